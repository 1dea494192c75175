<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.ButtonOff = New System.Windows.Forms.Button()
        Me.LabelNinsyouImage = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonSettings = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.PanelMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.WebBrowser1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(680, 333)
        Me.Panel1.TabIndex = 1
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(680, 333)
        Me.WebBrowser1.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 333)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(680, 3)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.ButtonOff)
        Me.PanelMenu.Controls.Add(Me.LabelNinsyouImage)
        Me.PanelMenu.Controls.Add(Me.ButtonHelp)
        Me.PanelMenu.Controls.Add(Me.ButtonSettings)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMenu.Location = New System.Drawing.Point(0, 336)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(680, 66)
        Me.PanelMenu.TabIndex = 14
        '
        'ButtonOff
        '
        Me.ButtonOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOff.Location = New System.Drawing.Point(598, 4)
        Me.ButtonOff.Name = "ButtonOff"
        Me.ButtonOff.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOff.TabIndex = 17
        Me.ButtonOff.Text = "OFF"
        Me.ButtonOff.UseVisualStyleBackColor = True
        '
        'LabelNinsyouImage
        '
        Me.LabelNinsyouImage.AutoSize = True
        Me.LabelNinsyouImage.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNinsyouImage.Location = New System.Drawing.Point(96, 32)
        Me.LabelNinsyouImage.Name = "LabelNinsyouImage"
        Me.LabelNinsyouImage.Size = New System.Drawing.Size(0, 15)
        Me.LabelNinsyouImage.TabIndex = 20
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Location = New System.Drawing.Point(87, 4)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(60, 23)
        Me.ButtonHelp.TabIndex = 19
        Me.ButtonHelp.Text = "ヘルプ"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonSettings
        '
        Me.ButtonSettings.Location = New System.Drawing.Point(6, 4)
        Me.ButtonSettings.Name = "ButtonSettings"
        Me.ButtonSettings.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSettings.TabIndex = 18
        Me.ButtonSettings.Text = "設定変更"
        Me.ButtonSettings.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 402)
        Me.Controls.Add(Me.PanelMenu)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PriroRelTool"
        Me.Panel1.ResumeLayout(False)
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelMenu.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Protected Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Protected Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Protected Friend WithEvents ButtonOff As System.Windows.Forms.Button
    Protected Friend WithEvents ButtonSettings As System.Windows.Forms.Button
    Protected Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Protected Friend WithEvents LabelNinsyouImage As System.Windows.Forms.Label
    Protected Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
