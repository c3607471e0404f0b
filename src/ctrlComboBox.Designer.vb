<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlComboBox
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbText = New QuaveVia.clsMSGComboBox
        Me.txtText = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cbText
        '
        Me.cbText.Location = New System.Drawing.Point(16, 3)
        Me.cbText.Name = "cbText"
        Me.cbText.Size = New System.Drawing.Size(121, 21)
        Me.cbText.TabIndex = 0
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(3, 4)
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.Size = New System.Drawing.Size(100, 20)
        Me.txtText.TabIndex = 1
        '
        'ctrlComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbText)
        Me.Controls.Add(Me.txtText)
        Me.Name = "ctrlComboBox"
        Me.Size = New System.Drawing.Size(150, 25)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbText As QuaveVia.clsMSGComboBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox

End Class
