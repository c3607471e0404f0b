''' <summary>
''' Tests ctrlDatePicker, a typed date box whose first inner MaskedTextBox takes the text and whose
''' DateTimePickerEx serves as calendar. The tests cover parsing by DateFormat, validity and the
''' null rules under AllowNull, and when TextChanged, TimeTextChanged, DateChanged and
''' SelectedDropDown fire. They also cover the shared formatter, the clipboard helpers and the key
''' hook. NewPicker sets the format to DMY, so typed text reads day first.
''' </summary>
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

        ' A date that does not exist leaves Value Nothing; Day then throws "Date Error" and
        ' GetFormatedValue returns an empty string.
        dp.Text = "31/02/2024"
        Assert.False(dp.IsValid())
        Assert.Null(dp.Value)
        Assert.Equal("Date Error", Assert.Throws(Of Exception)(Sub() dp.Day()).Message)
        Assert.Equal("", dp.GetFormatedValue())
    End Sub

    <Fact>
    Public Sub DateFormatSetsTheOrderOfTypedText()
        Dim dp As ctrlDatePicker = NewPicker()
        dp.DateFormat = ctrlDatePicker.DateFormatTypes.MDY
        dp.Text = "12/25/2024"
        Assert.Equal(New Date(2024, 12, 25), dp.Value)
        dp.DateFormat = ctrlDatePicker.DateFormatTypes.YMD
        dp.Text = "2024/12/25"
        Assert.Equal(New Date(2024, 12, 25), dp.Value)
        ' Auto resolves to DMY in this test run, so GetDateFormat returns the concrete order and
        ' the day-first text parses.
        dp.DateFormat = ctrlDatePicker.DateFormatTypes.Auto
        Assert.Equal(ctrlDatePicker.DateFormatTypes.DMY, dp.GetDateFormat())
        dp.Text = "25/12/2024"
        Assert.Equal(New Date(2024, 12, 25), dp.Value)
        ' The year 1700 is rejected even though 1 January 1700 is a real date.
        dp.Text = "01/01/1700"
        Assert.False(dp.IsValid())
    End Sub

    <Fact>
    Public Sub TypingRaisesTextChangedAndTimeTextChanged()
        Dim dp As ctrlDatePicker = NewPicker()
        Dim box As MaskedTextBox = Inner(Of MaskedTextBox)(dp)
        Dim valid As New List(Of Boolean)
        Dim times As New List(Of Object)
        ' TextChanged carries the validity flag; TimeTextChanged carries the parsed Date, or
        ' Nothing when the text is invalid.
        AddHandler dp.TextChanged, Sub(s, bValid, sqlValue) valid.Add(bValid)
        AddHandler dp.TimeTextChanged, Sub(s, dtDate) times.Add(dtDate)

        box.Text = "05/03/2024"
        Assert.Equal(New Boolean() {True}, valid)
        Assert.Equal(New Object() {New Date(2024, 3, 5)}, times)
        Assert.Equal(Color.Black, box.ForeColor)

        ' Day 35 is invalid, so the box turns red and TimeTextChanged passes Nothing.
        box.Text = "35/03/2024"
        Assert.False(valid.Last())
        Assert.Null(times.Last())
        Assert.Equal(Color.Red, box.ForeColor)

        ' With AllowNull an empty box is valid, yet Value is Nothing and Year throws "Date is
        ' null"; turning AllowNull off makes the same empty text invalid.
        dp.AllowNull = True
        box.Text = ""
        Assert.True(valid.Last())
        Assert.Null(times.Last())
        Assert.Null(dp.Value)
        Assert.Equal("Date is null", Assert.Throws(Of Exception)(Sub() dp.Year()).Message)
        dp.AllowNull = False
        Assert.False(dp.IsValid())
    End Sub

    <Fact>
    Public Sub DateChangedOnEnterKeyAndOnLeavingChanged()
        Dim dp As ctrlDatePicker = NewPicker()
        Dim other As Button = Place(New Button() With {.Top = 60})
        Dim box As MaskedTextBox = Inner(Of MaskedTextBox)(dp)
        Dim changed As New List(Of Date)
        AddHandler dp.DateChanged, Sub(s, sqlValue) changed.Add(sqlValue.Value)

        dp.Text = "01/02/2024"
        box.Focus()
        ' Enter raises DateChanged with the typed date; leaving afterwards without editing raises
        ' nothing more, and leaving after an edit raises it again.
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(New Date() {New Date(2024, 2, 1)}, changed)

        other.Focus()
        Assert.Single(changed)

        box.Focus()
        dp.Text = "02/02/2024"
        other.Focus()
        Assert.Equal(New Date(2024, 2, 2), changed.Last())
        Assert.Equal(2, changed.Count)
    End Sub

    <Fact>
    Public Sub CalendarPickReachesTheBoxAtCloseUp()
        Dim dp As ctrlDatePicker = NewPicker()
        Dim cal As DateTimePicker = Inner(Of DateTimePickerEx)(dp)
        Dim picked As New List(Of Date)
        AddHandler dp.SelectedDropDown, Sub(s, d) picked.Add(d)
        dp.Text = "01/02/2024"

        ' While the calendar is dropped, its new value does not reach the box; only OnCloseUp
        ' writes 9 July into the text as 09/07/2024, raises SelectedDropDown and clears
        ' IsDropDown.
        Raise(cal, "OnDropDown", EventArgs.Empty)
        cal.Value = New Date(2024, 7, 9)
        Assert.Equal(New Date(2024, 2, 1), dp.Value)
        Raise(cal, "OnCloseUp", EventArgs.Empty)
        Assert.Equal("09/07/2024", dp.Text)
        Assert.Equal(New Date(2024, 7, 9), dp.Value)
        Assert.Equal(New Date() {New Date(2024, 7, 9)}, picked)
        Assert.False(dp.IsDropDown)

        ' Closing without a new pick raises no second SelectedDropDown.
        Raise(cal, "OnDropDown", EventArgs.Empty)
        Raise(cal, "OnCloseUp", EventArgs.Empty)
        Assert.Single(picked)
    End Sub

    <Fact>
    Public Sub SharedGetFormatedValueFollowsTheFormat()
        Dim d As New Date(2024, 3, 5)
        ' The shared overload writes day and month with two digits each, so 5 March gives
        ' 05/03/2024, 03/05/2024 or 2024/03/05.
        Assert.Equal("05/03/2024", ctrlDatePicker.GetFormatedValue(d, ctrlDatePicker.DateFormatTypes.DMY))
        Assert.Equal("03/05/2024", ctrlDatePicker.GetFormatedValue(d, ctrlDatePicker.DateFormatTypes.MDY))
        Assert.Equal("2024/03/05", ctrlDatePicker.GetFormatedValue(d, ctrlDatePicker.DateFormatTypes.YMD))
    End Sub

    <Fact>
    Public Sub ClipboardCopyCutPasteAndSelectAll()
        Dim dp As ctrlDatePicker = NewPicker()
        dp.Text = "25/12/2024"
        dp.SelectAll()
        dp.Copy()
        Assert.Equal("25/12/2024", Clipboard.GetText())
        ' Cut empties the box and leaves Value Nothing; pasting over a full selection parses the
        ' clipboard text.
        dp.Cut()
        Assert.Null(dp.Value)

        dp.SelectAll()
        Clipboard.SetText("01/01/2025")
        dp.Paste()
        Assert.Equal(New Date(2025, 1, 1), dp.Value)
    End Sub

    ''' <summary>
    ''' A hook that always claims the message and records which inner control sent it.
    ''' </summary>
    Private Class HookedPicker
        Inherits ctrlDatePicker
        Public ReadOnly Seen As New List(Of Object)
        Public Overrides Function CtrlPreProcessMessage(ByVal senderControl As Object, ByVal senderItem As Object, ByRef msg As Message) As Boolean
            Seen.Add(senderItem)
            Return True
        End Function
    End Class

    <Fact>
    Public Sub DerivedHookSeesTheInnerBoxKeysFirst()
        Dim dp As HookedPicker = Place(New HookedPicker())
        Dim box As MaskedTextBox = Inner(Of MaskedTextBox)(dp)
        Assert.True(box.PreProcessMessage(KeyDownMessage(box, Keys.D1)))
        Assert.Same(box, dp.Seen.Single())
    End Sub

End Class
