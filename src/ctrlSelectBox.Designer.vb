<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSelectBox
    Inherits System.Windows.Forms.UserControl

    'UserControl ‚Ístub ‚ğƒI[ƒoƒ‰ƒCƒh‚µ‚ÄLì¬‚·‚éˆ—‚ğƒNƒŠ[ƒ“ƒAƒbƒv‚·‚é‚½‚ß’è‹`‚³‚ê‚Ü‚µ‚½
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

    'UserControl ‚ÌƒfƒUƒCƒ“ƒƒXƒTƒ|[ƒg‚ÉK—v
    Private components As System.ComponentModel.IContainer

    'm’FF Windows Form ƒfƒUƒCƒi‚ğg‚Á‚Ä•ÏX‚Å‚«‚Ü‚·B  
    'ƒR[ƒh ƒGƒfƒBƒ^‚ğg‚Á‚ÄC³‚µ‚È‚¢‚Å‚­‚¾‚³‚¢B
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtBorder = New System.Windows.Forms.TextBox()
        Me.btSelA = New System.Windows.Forms.Button()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.tmListFocus = New System.Windows.Forms.Timer(Me.components)
        Me.btSelB = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtBorder
        '
        Me.txtBorder.Location = New System.Drawing.Point(3, 3)
        Me.txtBorder.Name = "txtBorder"
        Me.txtBorder.Size = New System.Drawing.Size(75, 20)
        Me.txtBorder.TabIndex = 1
        '
        'btSelA
        '
        Me.btSelA.Font = New System.Drawing.Font("Wingdings 3", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btSelA.Location = New System.Drawing.Point(46, 29)
        Me.btSelA.Name = "btSelA"
        Me.btSelA.Size = New System.Drawing.Size(20, 20)
        Me.btSelA.TabIndex = 2
        Me.btSelA.Text = "q"
        Me.btSelA.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtText.Location = New System.Drawing.Point(3, 34)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(37, 13)
        Me.txtText.TabIndex = 3
        '
        'tmListFocus
        '
        '
        'btSelB
        '
        Me.btSelB.Font = New System.Drawing.Font("Wingdings 3", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btSelB.Location = New System.Drawing.Point(72, 29)
        Me.btSelB.Name = "btSelB"
        Me.btSelB.Size = New System.Drawing.Size(20, 20)
        Me.btSelB.TabIndex = 2
        Me.btSelB.Text = "q"
        Me.btSelB.UseVisualStyleBackColor = True
        '
        'ctrlSelectBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.btSelB)
        Me.Controls.Add(Me.btSelA)
        Me.Controls.Add(Me.txtBorder)
        Me.Name = "ctrlSelectBox"
        Me.Size = New System.Drawing.Size(98, 74)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBorder As System.Windows.Forms.TextBox
    Friend WithEvents btSelA As System.Windows.Forms.Button
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents tmListFocus As System.Windows.Forms.Timer
    Friend WithEvents btSelB As System.Windows.Forms.Button

End Class
