Public Class DatePickerTests
    Inherits FormTest

    Private Function NewPicker() As ctrlDatePicker
        Dim dp As ctrlDatePicker = Place(New ctrlDatePicker())
        dp.DateFormat = ctrlDatePicker.DateFormatTypes.DMY
        Return dp
    End Function

    <Fact>
    Public Sub TypedDateGivesValue()
        Dim dp As ctrlDatePicker = NewPicker()
        dp.Text = "25/12/2024"
        Assert.True(dp.IsValid())
        Assert.Equal(New Date(2024, 12, 25), dp.Value)
        Assert.Equal(25S, dp.Day())
        Assert.Equal(12S, dp.Month())
        Assert.Equal(2024S, dp.Year())
        Assert.Equal("25/12/2024", dp.GetFormatedValue())

        dp.Text = "31/02/2024"
        Assert.False(dp.IsValid())
        Assert.Null(dp.Value)
        Assert.Equal("Date Error", Assert.Throws(Of Exception)(Sub() dp.Day()).Message)
        Assert.Equal("", dp.GetFormatedValue())
    End Sub

End Class
