''' <summary>
''' Tests that DateTimePickerEx applies ShowToday, ShowWeekNumbers and ShowTodayCircle to its month
''' calendar each time it drops, by reading the calendar window's style and rectangle through direct
''' native calls after each drop. The calendar handle is fetched once and read again after the
''' second drop, so the same window is expected to be restyled.
''' </summary>
Public Class DateTimePickerExTests

    Private Const DTM_GETMONTHCAL As Integer = &H1008
    Private Const GWL_STYLE As Integer = -16
    Private Const MCS_WEEKNUMBERS As Integer = &H4
    Private Const MCS_NOTODAYCIRCLE As Integer = &H8
    Private Const MCS_NOTODAY As Integer = &H10

    Private Structure RECT
        Dim left, top, right, bottom As Integer
    End Structure

    ' The stand-in's own library, read directly to see what the picker left in it.
    Private Declare Function SendMessage Lib "user32stub" (ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    Private Declare Function GetWindowLong Lib "user32stub" (ByVal hwnd As IntPtr, ByVal index As Integer) As Integer
    Private Declare Function GetWindowRect Lib "user32stub" (ByVal hwnd As IntPtr, ByRef rc As RECT) As Integer

    ' Mono's drop-down raises the DropDown event without calling OnDropDown, so drop as Windows does.
    Private Class DroppingPicker
        Inherits DateTimePickerEx
        Public Sub Drop()
            OnDropDown(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub CalendarIsRestyledAtEachDropDown()
        Using frm As New Form()
            Dim dtp As New DroppingPicker()
            frm.Controls.Add(dtp)
            frm.Show()
            ' The properties are set before Drop, which is when the calendar is expected to take
            ' them.
            dtp.ShowToday = False
            dtp.ShowWeekNumbers = True
            dtp.Drop()
            Dim monthCal As New IntPtr(SendMessage(dtp.Handle, DTM_GETMONTHCAL, IntPtr.Zero, IntPtr.Zero))
            Dim rc As RECT
            GetWindowRect(monthCal, rc)
            ' The style must equal these flags exactly, so any other MCS bit left set fails the
            ' test.
            Assert.Equal(MCS_NOTODAY Or MCS_WEEKNUMBERS, GetWindowLong(monthCal, GWL_STYLE))
            Assert.Equal(New Size(184, 142), New Size(rc.right, rc.bottom))

            dtp.ShowToday = True
            dtp.ShowWeekNumbers = False
            dtp.ShowTodayCircle = False
            dtp.Drop()
            GetWindowRect(monthCal, rc)
            Assert.Equal(MCS_NOTODAYCIRCLE, GetWindowLong(monthCal, GWL_STYLE))
            Assert.Equal(New Size(164, 160), New Size(rc.right, rc.bottom))
        End Using
    End Sub

End Class
