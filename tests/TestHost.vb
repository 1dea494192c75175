Imports System.Configuration

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A settings class of the older form, without IsWriteLog2.</summary>
Public Class OldHostSettings
    Inherits ApplicationSettingsBase

    <UserScopedSetting(), DefaultSettingValue("False")>
    Public Property DebugMode As Boolean
        Get
            Return CBool(Me("DebugMode"))
        End Get
        Set(value As Boolean)
            Me("DebugMode") = value
        End Set
    End Property
End Class

Public Module TestHost
    ''' <summary>Joins the library as the example host does and returns the host's settings.</summary>
    Public Function Join(Optional formMain As Form = Nothing, Optional formSetting As Form = Nothing, Optional readMe As String = "") As HostSettings
        Dim s As New HostSettings
        MainClassD.Initialize(formMain, formSetting, readMe, s, Nothing)
        Return s
    End Function

    ''' <summary>
    ''' Runs show, which opens a modal window; the first open form titled title is handed to
    ''' inspect, then closed with result, so that no test waits for a click. True when one was seen.
    ''' </summary>
    Public Function Dismiss(title As String, show As Action, Optional inspect As Action(Of Form) = Nothing, Optional result As DialogResult = DialogResult.OK) As Boolean
        Dim found As Boolean = False
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Text = title Then
                                       t.Stop()
                                       found = True
                                       inspect?.Invoke(f)
                                       f.DialogResult = result
                                       f.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        show()
        t.Dispose()
        Return found
    End Function
End Module
