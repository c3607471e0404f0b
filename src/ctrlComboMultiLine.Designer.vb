<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlComboMultiLine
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
        Me.cbCombo = New System.Windows.Forms.ComboBox
        Me.txtText = New System.Windows.Forms.TextBox
        Me.txtRef = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cbCombo
        '
        Me.cbCombo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbCombo.IntegralHeight = False
        Me.cbCombo.Location = New System.Drawing.Point(17, 3)
        Me.cbCombo.Name = "cbCombo"
        Me.cbCombo.Size = New System.Drawing.Size(103, 21)
        Me.cbCombo.TabIndex = 6
        '
        'txtText
        '
        Me.txtText.BackColor = System.Drawing.SystemColors.Window
        Me.txtText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtText.Location = New System.Drawing.Point(3, 43)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(100, 22)
        Me.txtText.TabIndex = 7
        '
        'txtRef
        '
        Me.txtRef.Enabled = False
        Me.txtRef.Location = New System.Drawing.Point(92, 15)
        Me.txtRef.Multiline = True
        Me.txtRef.Name = "txtRef"
        Me.txtRef.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRef.Size = New System.Drawing.Size(100, 100)
        Me.txtRef.TabIndex = 9
        Me.txtRef.Visible = False
        Me.txtRef.WordWrap = False
        '
        'ctrlComboMultiLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbCombo)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.txtRef)
        Me.Name = "ctrlComboMultiLine"
        Me.Size = New System.Drawing.Size(195, 118)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbCombo As System.Windows.Forms.ComboBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents txtRef As System.Windows.Forms.TextBox

End Class
