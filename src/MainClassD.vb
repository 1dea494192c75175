' Holds shared state that Initialize fills in: the main and settings forms, the readme text, and
' the settings object it hands to Settings. DebugUtil and FormMain read the forms from here.
Imports System.Windows.Forms
Imports System.Configuration

Public Class MainClassD
    ''' <summary>
    ''' Returned to the caller through Initialize's code parameter.
    ''' </summary>
    Private Const DLL_CODE = "p1XNLGVcQUoaNcAPwFsLJA=="
    Public Shared _FormMain As Form = Nothing
    Friend Shared _FormSetting As Form = Nothing
    Friend Shared ReadMe As String = ""

    ''' <summary>
    ''' Returns True in every case. When a main form is given, its title is set to the product name.
    ''' </summary>
    Public Shared Function Initialize(ByRef formMain As Form, ByRef formSetting As Form, ByVal _ReadMe As String, _Settings As ApplicationSettingsBase, ByRef code As String) As Boolean
        code = DLL_CODE

        Settings._Settings = _Settings
        Settings._Settings.SettingsKey = Application.StartupPath
        ReadMe = _ReadMe
        _FormSetting = formSetting

        _FormMain = formMain
        If _FormMain IsNot Nothing Then
            _FormMain.Text = System.Windows.Forms.Application.ProductName
        End If

        Return True
    End Function

    Public Shared Function GetReadMe() As String
        Return ReadMe
    End Function

End Class
