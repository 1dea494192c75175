' The host's part: its settings, its settings form and its read-me, handed to the library, then
' the library's main form is run.
Public Class HostSettings
    Inherits ApplicationSettingsBase

    ''' <summary>
    ''' User-scoped with a False default, as are the two settings below; the grid on the settings
    ''' form edits them, and closing the main form saves them.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("False")>
    Public Property DebugMode As Boolean
        Get
            Return CBool(Me("DebugMode"))
        End Get
        Set(value As Boolean)
            Me("DebugMode") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("False")>
    Public Property IsWriteLog2 As Boolean
        Get
            Return CBool(Me("IsWriteLog2"))
        End Get
        Set(value As Boolean)
            Me("IsWriteLog2") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("False")>
    Public Property ShowErrorMessage As Boolean
        Get
            Return CBool(Me("ShowErrorMessage"))
        End Get
        Set(value As Boolean)
            Me("ShowErrorMessage") = value
        End Set
    End Property
End Class

Public Module Program
    ''' <summary>Usage: Example.exe [read-me file]</summary>
    <STAThread()>
    Public Sub Main(args As String())
        ' With no argument the read-me is empty; a file that cannot be read throws here, before
        ' any form is built.
        Dim readMe As String = If(args.Length > 0, IO.File.ReadAllText(args(0)), "")
        Dim hostSettings As New HostSettings
        Dim formSetting As New Form With {.Text = "Settings"}
        formSetting.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = hostSettings})
        Dim formMain As Form = New FormMain
        Dim code As String = Nothing
        ' Must run before Application.Run: it hands over the settings form that the Settings
        ' button opens and the read-me that FormHelp shows, and it fills code by reference.
        MainClassD.Initialize(formMain, formSetting, readMe, hostSettings, code)
        Application.Run(formMain)
    End Sub
End Module
