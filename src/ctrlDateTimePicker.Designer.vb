<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlDateTimePicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.txtRef = New System.Windows.Forms.TextBox
        Me.txtDate = New System.Windows.Forms.MaskedTextBox
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Location = New System.Drawing.Point(81, 3)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(77, 20)
        Me.dtpDate.TabIndex = 2
        Me.dtpDate.TabStop = False
        '
        'txtRef
        '
        Me.txtRef.Enabled = False
        Me.txtRef.Location = New System.Drawing.Point(29, 48)
        Me.txtRef.Multiline = True
        Me.txtRef.Name = "txtRef"
        Me.txtRef.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRef.Size = New System.Drawing.Size(100, 100)
        Me.txtRef.TabIndex = 10
        Me.txtRef.Visible = False
        Me.txtRef.WordWrap = False
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDate.Location = New System.Drawing.Point(17, 29)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(100, 13)
        Me.txtDate.TabIndex = 11
        '
        'ctrlDateTimePicker
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.txtRef)
        Me.Controls.Add(Me.dtpDate)
        Me.Name = "ctrlDateTimePicker"
        Me.Size = New System.Drawing.Size(199, 167)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtRef As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.MaskedTextBox

End Class
