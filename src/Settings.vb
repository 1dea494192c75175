Imports System.Configuration
''' <summary>
''' Typed access to the ApplicationSettingsBase given to MainClassD.Initialize. Getters fall back to
''' defaults before that, but setters need it. Every setter saves at once.
''' </summary>
Friend Class Settings
    Protected Const SETTINGS_CODE As String = "Code"
    Private Const SETTINGS_KKTYPE As String = "KKType"
    Private Const SETTINGS_DEBUG_MODE As String = "DebugMode"
    Private Const SETTINGS_IS_WRITE_LOG2 As String = "IsWriteLog2"
    Private Const SETTINGS_SHOW_ERROR_MESSAGE As String = "ShowErrorMessage"
    Private Const SETTINGS_SHOW_PROCESS_END_MESSAGE As String = "ShowProcessEndMessage"
    Private Const SETTINGS_PROCESS_END_EXE As String = "ProcessEndExe"
    Private Const SETTINGS_IS_DELETE_COOKIE As String = "IsDeleteCookie"

    Private Const SETTINGS_USE_PASSIVE As String = "UsePassive"
    Private Const SETTINGS_FTP_TIMEOUT As String = "FTPTimeout"
    Private Const SETTINGS_AUTO_KIDOU As String = "AutoKidou"

    ''' <summary>
    ''' One instance, shared by every property here. Protected Friend lets other code in the
    ''' assembly assign it. Until it is set, each getter returns its type's default, and each setter
    ''' fails at the indexer with a null reference before Save is reached.
    ''' </summary>
    Protected Friend Shared _Settings As ApplicationSettingsBase = Nothing

    Friend Shared Property Code As String
        Get
            If _Settings Is Nothing Then
                Return Nothing
            End If
            ' The key must exist in the settings class or the indexer throws; a stored value that
            ' CStr, CBool or CInt cannot convert throws from the getter.
            Return CStr(_Settings(SETTINGS_CODE))
        End Get
        Set(ByVal value As String)
            ' No validation is done, so Nothing or an empty string is stored and saved as given.
            _Settings(SETTINGS_CODE) = value
            Save()
        End Set
    End Property

    Friend Shared Property KKType As String
        Get
            If _Settings Is Nothing Then
                Return Nothing
            End If
            ' CStr of a stored Nothing gives Nothing, so an unset value here reads the same as the
            ' uninitialized case.
            Return CStr(_Settings(SETTINGS_KKTYPE))
        End Get
        Set(ByVal value As String)
            _Settings(SETTINGS_KKTYPE) = value
            Save()
        End Set
    End Property

    Friend Shared Property DebugMode As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            ' CBool of a stored Nothing yields False, so a boolean setting with no value reads the
            ' same as before Initialize.
            Return CBool(_Settings(SETTINGS_DEBUG_MODE))
        End Get
        Set(ByVal value As Boolean)
            ' The indexer assignment changes only the in-memory value. The Save call that follows
            ' is what persists it.
            _Settings(SETTINGS_DEBUG_MODE) = value
            Save()
        End Set
    End Property

    Friend Shared Property IsWriteLog2 As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If

            ' Any failure here, not only a missing key, falls back to DebugMode.
            Try
                ' Example: the settings class defines DebugMode as True but has no IsWriteLog2
                ' property. The lookup throws, the catch runs, and this getter returns True.
                Return CBool(_Settings(SETTINGS_IS_WRITE_LOG2))
            Catch ex As Exception
                '古い形式の場合はDebugModeの変数を返す
                Return DebugMode
            End Try

        End Get
        Set(ByVal value As Boolean)
            ' On an older settings class this sets DebugMode instead, which also turns on
            ' exception logging to debug.txt.
            Try
                ' The catch below can only be reached from this assignment, because Save handles
                ' its own exceptions.
                _Settings(SETTINGS_IS_WRITE_LOG2) = value
                Save()
            Catch ex As Exception
                '古い形式の場合はDebugModeの変数を設定
                DebugMode = value
            End Try

        End Set
    End Property

    Friend Shared Property ShowErrorMessage As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            Return CBool(_Settings(SETTINGS_SHOW_ERROR_MESSAGE))
        End Get
        Set(ByVal value As Boolean)
            _Settings(SETTINGS_SHOW_ERROR_MESSAGE) = value
            Save()
        End Set
    End Property

    Friend Shared Property ShowProcessEndMessage As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            Return CBool(_Settings(SETTINGS_SHOW_PROCESS_END_MESSAGE))
        End Get
        Set(ByVal value As Boolean)
            _Settings(SETTINGS_SHOW_PROCESS_END_MESSAGE) = value
            Save()
        End Set
    End Property

    Friend Shared Property ProcessEndExe As String
        Get
            If _Settings Is Nothing Then
                Return Nothing
            End If
            Return CStr(_Settings(SETTINGS_PROCESS_END_EXE))
        End Get
        Set(ByVal value As String)
            _Settings(SETTINGS_PROCESS_END_EXE) = value
            Save()
        End Set
    End Property

    Friend Shared Property IsDeleteCookie As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            Return CBool(_Settings(SETTINGS_IS_DELETE_COOKIE))
        End Get
        Set(ByVal value As Boolean)
            _Settings(SETTINGS_IS_DELETE_COOKIE) = value
            Save()
        End Set
    End Property

    '----------------------------------------------------------------
    Friend Shared Property UsePassive As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            Return CBool(_Settings(SETTINGS_USE_PASSIVE))
        End Get
        Set(ByVal value As Boolean)
            _Settings(SETTINGS_USE_PASSIVE) = value
            Save()
        End Set
    End Property

    Friend Shared Property FTPTimeout As Integer
        Get
            If _Settings Is Nothing Then
                Return 0
            End If
            ' Returns 0 before Initialize.
            Return CInt(_Settings(SETTINGS_FTP_TIMEOUT))
        End Get
        Set(ByVal value As Integer)
            ' There is no range check, so zero or negative values are stored and saved unchanged.
            _Settings(SETTINGS_FTP_TIMEOUT) = value
            Save()
        End Set
    End Property

    Friend Shared Property AutoKidou As Boolean
        Get
            If _Settings Is Nothing Then
                Return False
            End If
            Return CBool(_Settings(SETTINGS_AUTO_KIDOU))
        End Get
        Set(ByVal value As Boolean)
            _Settings(SETTINGS_AUTO_KIDOU) = value
            Save()
        End Set
    End Property
    '----------------------------------------------------------------

    Friend Shared Sub Save()
        Try
            ' ApplicationSettingsBase.Save persists all current values, so settings changed in
            ' memory elsewhere are written along with the one just set.
            _Settings.Save()
        Catch ex As Exception
            ' A failed save is handed to DebugUtil.CatchException and not rethrown. This also
            ' covers a direct call made while _Settings is Nothing. The setter then returns
            ' normally, and the new value stays only in memory.
            DebugUtil.CatchException(ex)
        End Try
    End Sub


End Class
