''' <summary>
''' Checks what MainClassD.Initialize does to the host's objects and how FormMain then behaves. The
''' first test inspects the values handed back. The second opens the main window and clicks its
''' Settings and Help buttons, with Dismiss closing each modal window. It then checks that closing
''' the main window saves the settings.
''' </summary>
Public Class HostTests
    <Fact>
    Public Sub InitializeHandsOverCodeReadMeSettingsAndTitle()
        Dim formMain As Form = New FormMain
        Dim s As New HostSettings
        Dim code As String = Nothing
        Assert.True(MainClassD.Initialize(formMain, Nothing, "read me", s, code))
        Assert.Equal("p1XNLGVcQUoaNcAPwFsLJA==", code)
        Assert.Equal("read me", MainClassD.GetReadMe())
        Assert.Equal(Application.StartupPath, s.SettingsKey)
        Assert.Equal(Application.ProductName, formMain.Text)
        formMain.Dispose()
    End Sub

    <Fact>
    Public Sub MainWindowOpensShowsHelpAndSettingsAndSavesOnClose()
        Dim formMain As New FormMain
        Join(formMain)
        formMain.Show()
        Assert.NotEqual(IntPtr.Zero, formMain.WebBrowser1Handle)
        Assert.NotEqual(IntPtr.Zero, formMain.PanelMenuHandle)
        Assert.Equal(formMain.Controls.Find("PanelMenu", True)(0).BackColor, formMain.PanelMenuBackColor)
        formMain.LabelNinsyouImageText = "ok"
        Assert.Equal("ok", formMain.Controls.Find("LabelNinsyouImage", True)(0).Text)
        Dim settingsButton As Button = CType(formMain.Controls.Find("ButtonSettings", True)(0), Button)
        ' The first Join gave no settings form, so clicking Settings opens no window of that title
        ' and Dismiss returns False.
        Assert.False(Dismiss("host settings", AddressOf settingsButton.PerformClick))

        Dim s As HostSettings = Join(formMain, New Form With {.Text = "host settings"}, "line 1" & vbCrLf & "line 2")
        Assert.True(Dismiss("host settings", AddressOf settingsButton.PerformClick))
        Dim help As String = Nothing
        Assert.True(Dismiss("ヘルプ", Sub() CType(formMain.Controls.Find("ButtonHelp", True)(0), Button).PerformClick(),
                            Sub(f) help = f.Controls.Find("TextBoxReadMe", True)(0).Text))
        Assert.Equal("line 1" & vbCrLf & "line 2", help)

        ' Flipping the stored value makes the check prove a save, whatever was saved before; a new
        ' HostSettings reads from the user store.
        Dim changed As Boolean = Not s.IsWriteLog2
        s.IsWriteLog2 = changed
        formMain.Close()
        Assert.Equal(changed, New HostSettings().IsWriteLog2)
    End Sub
End Class
