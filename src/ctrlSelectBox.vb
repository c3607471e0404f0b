Public Class ctrlSelectBox

    Private Sub ctrlSelectBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ' The list this box shows; it hides rather than closes, so the same instance is shown again.
    Private _PopupList As New ctrlSelectPopupList()

    Sub New()
        ' ‚ÌŒÄ‚Ño‚µ‚Í Windows Form ƒfƒUƒCƒi‚Å•K—v‚Å‚·B
        InitializeComponent()
        _PopupList._ParentControl = Me

        ' InitializeComponent() ŒÄ‚Ño‚µ‚ğ’Ç‰Á‚µ‚½Œã‚ÅŒ^‰Šú‰»‚ğs‚¢‚Ü‚·B

    End Sub

    ''' <summary>
    ''' Lays out the children from system metrics rather than designer positions, so the borderless
    ''' text sits inside txtBorder's sunken edge and the arrow button stays at the right edge.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        txtBorder.Left = 0
        btSelA.Top = SystemInformation.Border3DSize.Height
        txtBorder.Top = 0
        btSelA.Width = SystemInformation.HorizontalScrollBarArrowWidth
        btSelA.Height = SystemInformation.HorizontalScrollBarArrowWidth
        btSelA.Left = Me.Width - btSelA.Width - SystemInformation.Border3DSize.Width
        txtBorder.Width = Me.Width
        txtText.Left = SystemInformation.Border3DSize.Width
        txtText.Top = SystemInformation.Border3DSize.Height
        txtText.Width = btSelA.Left - txtText.Left * 2
        txtText.Height = txtBorder.Height - txtText.Top * 2
        ' Height always follows the bordered text box, so the control cannot be made taller than
        ' one line.
        Me.Height = txtBorder.Height
        MyBase.OnResize(e)
    End Sub

    Private Sub btSel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSelA.MouseDown, btSelB.MouseDown
        ' Just below the box and as wide as it, in screen coordinates.
        _PopupList.Location = Me.PointToScreen(New Point(0, Me.Height))
        _PopupList.Width = Me.Width
        _PopupList.Show()
        ' The list takes the focus once the mouse-down has ended.
        tmListFocus.Start()
    End Sub

    Private Sub tmListFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmListFocus.Tick
        tmListFocus.Stop()
        _PopupList.Activate()
        _PopupList.lvList.Focus()
    End Sub

End Class
