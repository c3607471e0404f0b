Public Class ctrlSelectBox

    Private Sub ctrlSelectBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Sub New()
        ' ‚ÌŒÄ‚Ño‚µ‚Í Windows Form ƒfƒUƒCƒi‚Å•K—v‚Å‚·B
        InitializeComponent()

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
    End Sub

    Private Sub btSel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSelA.MouseDown, btSelB.MouseDown

    End Sub

End Class
