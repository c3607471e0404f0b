<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlDatePicker
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtDate = New clsMSGMaskedTextBox()
        Me.txtRef = New System.Windows.Forms.TextBox()
        Me.dtpDate = New QuaveVia.DateTimePickerEx()
        Me.SuspendLayout()
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDate.Location = New System.Drawing.Point(4, 34)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(100, 13)
        Me.txtDate.TabIndex = 14
        '
        'txtRef
        '
        Me.txtRef.Enabled = False
        Me.txtRef.Location = New System.Drawing.Point(16, 53)
        Me.txtRef.Multiline = True
        Me.txtRef.Name = "txtRef"
        Me.txtRef.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRef.Size = New System.Drawing.Size(100, 100)
        Me.txtRef.TabIndex = 13
        Me.txtRef.Visible = False
        Me.txtRef.WordWrap = False
        '
        'dtpDate
        '
        Me.dtpDate.Location = New System.Drawing.Point(68, 8)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(77, 20)
        Me.dtpDate.TabIndex = 12
        Me.dtpDate.TabStop = False
        '
        'ctrlDatePicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.txtRef)
        Me.Controls.Add(Me.dtpDate)
        Me.Name = "ctrlDatePicker"
        Me.Size = New System.Drawing.Size(151, 163)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDate As clsMSGMaskedTextBox
    Friend WithEvents txtRef As System.Windows.Forms.TextBox
    Friend WithEvents dtpDate As QuaveVia.DateTimePickerEx

End Class
