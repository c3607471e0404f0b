''' <summary>
''' Extends the date picker so that its drop-down month calendar can show or hide the today line,
''' the circle around today's date and week numbers. The three Boolean properties only store these
''' choices. OnDropDown applies them each time the calendar opens: it fetches the calendar's window
''' handle, rewrites the calendar's style bits, and then resizes the calendar. The resize must come
''' after the style changes so that the size it measures matches the new style.
''' </summary>
Public Class DateTimePickerEx
    Inherits DateTimePicker

#Region "Unmanaged code"

    Private Declare Auto Function SendMessage Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' This overload passes the RECT by reference, so the calendar control can write the measured
    ''' rectangle back into the caller's variable.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As RECT) As Integer
    Private Declare Auto Function SetWindowPos Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal hwndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flags As Integer) As Boolean
    Private Declare Auto Function GetWindowLong Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal index As Integer) As Integer
    Private Declare Auto Function SetWindowLong Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal index As Integer, ByVal value As Integer) As Integer

    ' For spelunkers : visit http://msdn.microsoft.com/library/default.asp?url=/library/en-us/shellcc/platform/commctls/monthcal/monthcal.asp
    ' for month calendar control documentation.

    ' Windows constants pulled from Commctrl.h and Winuser.h.
    Private Const MCS_NOTODAY As Integer = &H10
    Private Const MCS_NOTODAYCIRCLE As Integer = &H8
    Private Const MCS_WEEKNUMBERS As Integer = &H4

    Private Const DTM_FIRST As Integer = &H1000
    ''' <summary>
    ''' OnDropDown treats a zero reply to this message as "no calendar" and skips all styling.
    ''' </summary>
    Private Const DTM_GETMONTHCAL As Integer = (DTM_FIRST + 8)

    Private Const MCM_FIRST As Integer = &H1000
    Private Const MCM_GETMAXTODAYWIDTH As Integer = (MCM_FIRST + 21)
    Private Const MCM_GETMINREQRECT As Integer = (MCM_FIRST + 9)

    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOZORDER As Integer = &H4

    Private Const GWL_STYLE As Integer = (-16)

#End Region

#Region "RECT Structure"

    ''' <summary>
    ''' The four Integer fields must stay in the Win32 RECT order so the by-reference SendMessage
    ''' fills them correctly.
    ''' </summary>
    Private Structure RECT
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure

#End Region

#Region "Private Methods"

    Private Function DateTime_GetMonthCal(ByVal hwnd As IntPtr) As IntPtr
        Return New IntPtr(SendMessage(hwnd, DTM_GETMONTHCAL, IntPtr.Zero, IntPtr.Zero))
    End Function

    Private Function MonthCal_GetMinReqRect(ByVal hwnd As IntPtr, ByRef rc As RECT) As Boolean
        ' Returns True when the control reports success; rc then holds the smallest rectangle the
        ' calendar needs.
        Return SendMessage(hwnd, MCM_GETMINREQRECT, IntPtr.Zero, rc) <> 0
    End Function

    Private Function MonthCal_GetMaxTodayWidth(ByVal hwnd As IntPtr) As Integer
        ' The width in pixels of the calendar's today text.
        Return SendMessage(hwnd, MCM_GETMAXTODAYWIDTH, IntPtr.Zero, IntPtr.Zero)
    End Function

    Private Sub MonthCal_RecalcLayout(ByVal hwnd As IntPtr)
        Dim rc As New RECT
        MonthCal_GetMinReqRect(hwnd, rc)

        ' Account for the Today text being the widest thing in the control.
        Dim style As Integer = GetWindowStyle(hwnd)
        ' The width of the today text counts only while the today line is shown. For example, a
        ' minimum rectangle 180 wide and today text 200 wide give a width of 200.
        If (style And MCS_NOTODAY) = 0 Then
            Dim w As Integer = MonthCal_GetMaxTodayWidth(hwnd)
            If rc.right < w Then rc.right = w
        End If

        ' The rectangle's right and bottom edges are used directly as the width and height.
        ' SWP_NOMOVE and SWP_NOZORDER keep the position and stacking order, so the zero x and y
        ' are ignored.
        SetWindowPos(hwnd, IntPtr.Zero, 0, 0, rc.right, rc.bottom, SWP_NOMOVE Or SWP_NOZORDER)
    End Sub

    Private Function GetWindowStyle(ByVal hwnd As IntPtr) As Integer
        Return GetWindowLong(hwnd, GWL_STYLE)
    End Function

    Private Function SetWindowStyle(ByVal hwnd As IntPtr, ByVal value As Integer) As Integer
        Return SetWindowLong(hwnd, GWL_STYLE, value)
    End Function

    Private Function ModifyWindowStyle(ByVal hwnd As IntPtr, ByVal add As Integer, ByVal remove As Integer) As Integer
        Dim style As Integer = GetWindowStyle(hwnd)
        ' The remove bits are cleared before the add bits are set, so a bit passed in both ends up
        ' set. For example, style &H14 with remove &H10 and add 0 gives &H4.
        Dim new_style As Integer = (style And Not remove) Or add
        Return SetWindowStyle(hwnd, new_style)
    End Function

#End Region

    ''' <summary>
    ''' Like the other two flags, this value is only stored here and takes effect the next time the
    ''' calendar drops down.
    ''' </summary>
    Private m_showToday As Boolean = True
    <System.ComponentModel.DefaultValue(True)> Public Property ShowToday() As Boolean
        Set(ByVal val As Boolean)
            m_showToday = val
        End Set
        Get
            Return m_showToday
        End Get
    End Property

    Private m_showTodayCircle As Boolean = True
    <System.ComponentModel.DefaultValue(True)> Public Property ShowTodayCircle() As Boolean
        Set(ByVal val As Boolean)
            m_showTodayCircle = val
        End Set
        Get
            Return m_showTodayCircle
        End Get
    End Property

    Private m_showWeekNumbers As Boolean = False
    <System.ComponentModel.DefaultValue(False)> Public Property ShowWeekNumbers() As Boolean
        Set(ByVal val As Boolean)
            m_showWeekNumbers = val
        End Set
        Get
            Return m_showWeekNumbers
        End Get
    End Property


    ''' <summary>
    ''' Styling happens before the base call raises DropDown, so DropDown handlers see the calendar
    ''' already restyled and resized.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Dim monthCal As IntPtr = DateTime_GetMonthCal(Me.Handle)
        If Not monthCal.Equals(IntPtr.Zero) Then
            If m_showToday Then
                ' The sense is inverted: showing the today line means clearing MCS_NOTODAY, and
                ' hiding it means setting that bit.
                ModifyWindowStyle(monthCal, 0, MCS_NOTODAY)
            Else
                ModifyWindowStyle(monthCal, MCS_NOTODAY, 0)
            End If

            If m_showTodayCircle Then
                ModifyWindowStyle(monthCal, 0, MCS_NOTODAYCIRCLE)
            Else
                ModifyWindowStyle(monthCal, MCS_NOTODAYCIRCLE, 0)
            End If

            ' The week-number flag maps directly onto its style bit: it is set when shown and
            ' cleared when hidden.
            If m_showWeekNumbers Then
                ModifyWindowStyle(monthCal, MCS_WEEKNUMBERS, 0)
            Else
                ModifyWindowStyle(monthCal, 0, MCS_WEEKNUMBERS)
            End If

            ' The layout is recalculated only once, after all three style bits are final.
            MonthCal_RecalcLayout(monthCal)
        End If
        MyBase.OnDropDown(e)
    End Sub

End Class
