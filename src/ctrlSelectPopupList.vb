''' <summary>
''' Provides a pop-up list that a ctrlSelectBox shows beneath itself. It copies the first-column
''' text of the chosen row into that box. When the list loses activation it hides instead of
''' closing, so the box can show the same instance again. A click on the list or the Enter key
''' chooses a row, and both go through ChooseRow.
''' </summary>
Public Class ctrlSelectPopupList

    Private Sub ctrlSelectPopupList_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

        ' Hiding when another window is activated dismisses the list on an outside click while
        ' keeping the instance for reuse.
        Me.Hide()
    End Sub

    ' The list is owner-drawn; its header, rows and cells are drawn as it draws them itself.
    Private Sub lvList_DrawColumnHeader(ByVal sender As Object, ByVal e As DrawListViewColumnHeaderEventArgs) Handles lvList.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    Private Sub lvList_DrawItem(ByVal sender As Object, ByVal e As DrawListViewItemEventArgs) Handles lvList.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub lvList_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles lvList.DrawSubItem
        e.DrawDefault = True
    End Sub

    Private Sub lvList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.Click
        ' The list hides after a click even when no row is selected.
        ChooseRow()
    End Sub

    Private Sub ctrlSelectPopupList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' All other keys are ignored here.
        If e.KeyCode = Keys.Enter Then ChooseRow()
    End Sub

    ''' <summary>
    ''' The chosen row's first column goes into the owning box's text; with no owning box the list
    ''' only hides.
    ''' </summary>
    Private Sub ChooseRow()
        ' When several rows are selected, only the first entry in SelectedItems is used.
        If _ParentControl IsNot Nothing AndAlso lvList.SelectedItems.Count > 0 Then
            _ParentControl.txtText.Text = lvList.SelectedItems(0).Text
        End If
        Me.Hide()
    End Sub

#Region "Windows Calls"
    Private Const WM_CREATE As Integer = &H1
    Private Const WM_KILLFOCUS As Integer = &H8
    Private Const WM_ACTIVATEAPP As Integer = 28
    Private Const WM_ACTIVATE As Integer = 6

    Private Const WM_USER As Integer = &H400

    Private Const GWL_STYLE As Integer = (-16)
    Private Const GWL_EXSTYLE As Integer = (-20)
    ''' <summary>
    ''' The literal sets only the top bit, so as an Integer its value is negative; combine it with
    ''' And and Or rather than comparing its sign.
    ''' </summary>
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_BORDER As Integer = &H800000

    Private Const WS_SYSMENU As Integer = &H80000

    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_TOPMOST As Integer = &H8

    ''' <summary>
    ''' These are the low-word values carried in the wParam of WM_ACTIVATE.
    ''' </summary>
    Public Const WA_INACTIVE As Integer = 0
    Public Const WA_ACTIVE As Integer = 1
    Public Const WA_CLICKACTIVE As Integer = 2

    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongW" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer

    Public Declare Function PostMessage Lib "user32" Alias "PostMessageW" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageW" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function ReleaseCapture Lib "user32" () As Integer

#End Region ' Windows Calls

    ''' <summary>
    ''' The owning ctrlSelectBox assigns this field after construction; ChooseRow writes into that
    ''' box's txtText.
    ''' </summary>
    Public _ParentControl As ctrlSelectBox
    Sub New()
        MyBase.New()


        ' While this field is Nothing, ChooseRow only hides the list.
        Me._ParentControl = Nothing

        ' ‚ÌŒÄ‚Ño‚µ‚Í Windows Form ƒfƒUƒCƒi‚Å•K—v‚Å‚·B
        InitializeComponent()
        ' These settings come after InitializeComponent, so they override the designer's values,
        ' and the list fills the whole pop-up.
        Me.lvList.BorderStyle = BorderStyle.FixedSingle
        Me.lvList.Dock = DockStyle.Fill


        ' InitializeComponent() ŒÄ‚Ño‚µ‚ğ’Ç‰Á‚µ‚½Œã‚ÅŒ^‰Šú‰»‚ğs‚¢‚Ü‚·B
    End Sub

End Class
