<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHelp
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxReadMe = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBoxReadMe
        '
        Me.TextBoxReadMe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxReadMe.Multiline = True
        Me.TextBoxReadMe.Name = "TextBoxReadMe"
        Me.TextBoxReadMe.ReadOnly = True
        Me.TextBoxReadMe.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxReadMe.TabIndex = 0
        '
        'FormHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.TextBoxReadMe)
        Me.Name = "FormHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ヘルプ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents TextBoxReadMe As System.Windows.Forms.TextBox
End Class
