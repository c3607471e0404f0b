''' <summary>
''' Tests ctrlDateTimePicker: its state when new and empty, reading typed text by DateFormat
''' position, what an impossible or empty date gives, on-screen separators under another culture,
''' Value and clear, and applying a calendar pick at close-up. Unlike ctrlDatePicker, an empty or
''' invalid date here reads as DBNull.Value, and SQLValue gives year/month/day text. The Type helper
''' sets the text and then raises Enter on the inner box.
''' </summary>
Public Class DateTimePickerTests
    Inherits FormTest

    Private Function NewPicker(ByVal format As ctrlDateTimePicker.DateFormatTypes) As ctrlDateTimePicker
        Dim tp As ctrlDateTimePicker = Place(New ctrlDateTimePicker())
        tp.DateFormat = format
        Return tp
    End Function

    Private Shared Sub Type(ByVal tp As ctrlDateTimePicker, ByVal text As String)
        Dim box As MaskedTextBox = Inner(Of MaskedTextBox)(tp)
        box.Text = text
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Public Sub NewEmptyControlIsValid()
        Dim tp As New ctrlDateTimePicker()
        Dim validAtLoad As Boolean
        ' The Load handler is attached before Place so that it sees the control's validity at the
        ' moment it first loads.
        AddHandler tp.Load, Sub(s, e) validAtLoad = tp.isValid
        Place(tp)
        Assert.True(validAtLoad)
        Assert.True(tp.isValid)
        Assert.Equal(Color.Black, Inner(Of MaskedTextBox)(tp).ForeColor)
        Assert.Equal(DBNull.Value, tp.Value)
    End Sub

    <Theory>
    <InlineData(ctrlDateTimePicker.DateFormatTypes.DMY, "25/12/2024")>
    <InlineData(ctrlDateTimePicker.DateFormatTypes.MDY, "12/25/2024")>
    <InlineData(ctrlDateTimePicker.DateFormatTypes.YMD, "2024/12/25")>
    Public Sub TypedDateIsReadByPosition(ByVal format As ctrlDateTimePicker.DateFormatTypes, ByVal text As String)
        Dim tp As ctrlDateTimePicker = NewPicker(format)
        Dim times As New List(Of Object)
        AddHandler tp.TimeTextChanged, Sub(s, d) times.Add(d)
        Inner(Of MaskedTextBox)(tp).Text = text
        Assert.True(tp.isValid)
        Assert.Equal(New Date(2024, 12, 25), tp.Value)
        ' Whichever order is typed, SQLValue gives the date as 2024/12/25.
        Assert.Equal("2024/12/25", tp.SQLValue)
        Assert.Equal(New Short() {25, 12, 2024}, New Short() {tp.Day, tp.Month, tp.Year})
        Assert.Equal(New Date(2024, 12, 25), times.Last())
    End Sub

    <Fact>
    Public Sub ImpossibleDateIsRedAndEmpty()
        Dim tp As ctrlDateTimePicker = NewPicker(ctrlDateTimePicker.DateFormatTypes.DMY)
        Dim times As New List(Of Object)
        AddHandler tp.TimeTextChanged, Sub(s, d) times.Add(d)
        Inner(Of MaskedTextBox)(tp).Text = "31/02/2024"
        Assert.False(tp.isValid)
        Assert.Equal(Color.Red, Inner(Of MaskedTextBox)(tp).ForeColor)
        Assert.Equal(DBNull.Value, tp.Value)
        Assert.Equal(DBNull.Value, tp.SQLValue)
        ' Day reads 0 for an invalid date instead of throwing, and TimeTextChanged fires once with
        ' Nothing.
        Assert.Equal(0S, tp.Day)
        Assert.Null(times.Single())
    End Sub

    <Fact>
    Public Sub EmptyIsValidOnlyWithAllowNull()
        Dim tp As ctrlDateTimePicker = NewPicker(ctrlDateTimePicker.DateFormatTypes.DMY)
        ' Empty text after a valid date is valid because nulls are allowed by default.
        Type(tp, "25/12/2024")
        Type(tp, "")
        Assert.True(tp.isValid)
        Assert.Equal(DBNull.Value, tp.Value)

        tp.AllowNull = False
        ' Turning AllowNull off makes an empty control read today's date at once; typing empty
        ' again then marks it invalid with DBNull.Value.
        Assert.Equal(Date.Today, tp.Value)
        Type(tp, "")
        Assert.False(tp.isValid)
        Assert.Equal(DBNull.Value, tp.Value)
    End Sub

    <Fact>
    Public Sub SlashesStandForTheCultureSeparatorOnlyOnScreen()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the mask's slashes show as dots, as in 25.12.2024, while SQLValue keeps
        ' slashes; the thread culture is restored in Finally so later tests run under the original
        ' one.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim tp As ctrlDateTimePicker = NewPicker(ctrlDateTimePicker.DateFormatTypes.DMY)
            ' Only digits are typed; the mask places the separators.
            Type(tp, "25122024")
            Assert.Equal("25.12.2024", Inner(Of MaskedTextBox)(tp).Text)
            Assert.Equal("2024/12/25", tp.SQLValue)
            Type(tp, "")
            Assert.True(tp.isValid)
            Assert.Equal(DBNull.Value, tp.Value)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ClearAndValueShowTheDateInTheCurrentFormat()
        Dim tp As ctrlDateTimePicker = NewPicker(ctrlDateTimePicker.DateFormatTypes.YMD)
        Dim box As MaskedTextBox = Inner(Of MaskedTextBox)(tp)
        tp.Value = New Date(2023, 1, 5)
        Assert.Equal("2023/01/05", box.Text)
        Assert.True(tp.isValid)

        ' clear empties the control to DBNull.Value and it stays valid while nulls are allowed;
        ' without AllowNull it falls back to today.
        tp.clear()
        Assert.Equal(DBNull.Value, tp.Value)
        Assert.True(tp.isValid)

        tp.AllowNull = False
        tp.Value = New Date(2023, 1, 5)
        tp.clear()
        Assert.Equal(Date.Today, tp.Value)
    End Sub

    <Fact>
    Public Sub CalendarPickIsAppliedAtCloseUp()
        Dim tp As ctrlDateTimePicker = NewPicker(ctrlDateTimePicker.DateFormatTypes.DMY)
        Dim cal As DateTimePicker = Inner(Of DateTimePicker)(tp)
        Dim picked As New List(Of Date)
        AddHandler tp.SelectedDropDown, Sub(s, d) picked.Add(d)
        tp.Value = New Date(2024, 2, 1)

        Raise(cal, "OnDropDown", EventArgs.Empty)
        Assert.True(tp.IsDropDown)
        cal.Value = New Date(2024, 7, 9)
        ' During the drop the calendar still reads the old date, and the pick reaches Value and
        ' the DMY text only at OnCloseUp.
        Assert.Equal(New Date(2024, 2, 1), cal.Value)
        Raise(cal, "OnCloseUp", EventArgs.Empty)
        Assert.Equal(New Date(2024, 7, 9), tp.Value)
        Assert.Equal("09/07/2024", Inner(Of MaskedTextBox)(tp).Text)
        Assert.Equal(New Date() {New Date(2024, 7, 9)}, picked)

        ' A drop and close-up with no new pick raises no second SelectedDropDown.
        Raise(cal, "OnDropDown", EventArgs.Empty)
        Raise(cal, "OnCloseUp", EventArgs.Empty)
        Assert.Single(picked)
    End Sub

End Class
