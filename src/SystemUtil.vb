' Reads machine identifiers from environment values and WMI: the domain and user names, the first
' OS and disk serial numbers, the first Ethernet MAC address, the processor identifier and the
' startup path. Each value passes through ReplaceCheckName, which lowercases it, strips spaces,
' hyphens, colons and slashes, and warns the user when the value is empty. IsDevelopmentPC
' compares several of these values with fixed strings. SetReg uses that result to decide whether
' to also register the debugger host executable name for the browser emulation setting.
Imports System.Management
Imports Microsoft.Win32
Imports System.Text

Public Class SystemUtil

    Public Shared Function GetUserDomainName() As String
        Dim name As String = Environment.UserDomainName
        ' On success the name comes back normalized by ReplaceCheckName. On failure the caller
        ' gets the text produced by CStr(False), not Nothing.
        If ReplaceCheckName(name, "PC名") Then
            Return name
        Else
            Return CStr(False)
        End If
    End Function

    Public Shared Function GetNinsyouUserName() As String
        Dim name As String = Environment.UserName
        If ReplaceCheckName(name, "PCユーザー名") Then
            Return name
        Else
            Return CStr(False)
        End If
    End Function

    Public Shared Function GetOSInfo() As String
        Dim mc As New ManagementClass("Win32_OperatingSystem")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim sb As New System.Text.StringBuilder
        ' Only the first instance's SerialNumber is used. A missing value appends nothing, which
        ' leaves an empty string that ReplaceCheckName reports as a failure.
        For Each mo As ManagementObject In moc
            sb.Append(mo("SerialNumber"))
            Exit For
        Next
        moc.Dispose()
        mc.Dispose()
        Dim SerialNumber As String = sb.ToString

        If ReplaceCheckName(SerialNumber, "OS情報") Then
            Return SerialNumber
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetDDInfo() As String
        Dim mc As New ManagementClass("Win32_DiskDrive")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim sb As New System.Text.StringBuilder
        For Each mo As ManagementObject In moc
            sb.Append(mo("SerialNumber"))
            Exit For
        Next
        moc.Dispose()
        mc.Dispose()
        Dim SerialNumber As String = sb.ToString

        ' An empty disk serial is returned as is with no warning, because AndAlso stops before
        ' ReplaceCheckName runs. Only a non-empty serial is normalized; for example, "WD-AB 12"
        ' becomes "wdab12".
        If Not String.IsNullOrWhiteSpace(SerialNumber) AndAlso Not ReplaceCheckName(SerialNumber, "HDD情報") Then
            Return Nothing
        Else
            Return SerialNumber
        End If
    End Function

    Public Shared Function GetMacAddress() As String
        Dim mac As String = GetMacAddressMain()
        If ReplaceCheckName(mac, "MACアドレス") Then
            Return mac
        Else
            Return Nothing
        End If
    End Function

    Private Shared Function GetMacAddressMain() As String
        Try
            Dim ms As ManagementScope = New ManagementScope()
            ms.Connect()
            ' AdapterTypeID=0 selects Ethernet 802.3 adapters. Only the first match is taken, and
            ' Trim removes the trailing separator space.
            Dim mq As ObjectQuery = New ObjectQuery("select MACAddress from Win32_NetworkAdapter where AdapterTypeID=0")
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(ms, mq)
            Dim moc As ManagementObjectCollection = mos.Get()
            Dim sb As StringBuilder = New StringBuilder()
            For Each ob As ManagementObject In moc
                sb.Append(ob.GetPropertyValue("MACAddress")).Append(" ")
                Exit For
            Next
            moc.Dispose()
            mos.Dispose()
            Return sb.ToString().Trim()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function GetProcessorText() As String
        Dim processorText As String = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
        ' For example, "Intel64 Family 6 Model 158 Stepping 10, GenuineIntel" becomes
        ' "Intel64Family6Model158Stepping10" here and is lowercased below. A comma at position 0
        ' is not cut.
        processorText = processorText.Replace(" ", "")
        Dim index As Integer = processorText.IndexOf(",")
        If index > 0 Then
            processorText = processorText.Substring(0, index)
        End If

        ' The return value is ignored, but the ByRef call still lowercases and strips the text.
        ReplaceCheckName(processorText, "CPU情報")

        Return processorText
    End Function

    Public Shared Function GetSPath() As String
        Dim s As String = Application.StartupPath
        ReplaceCheckName(s, "StartupPath")
        Return s
    End Function

    Public Shared Function ReplaceCheckName(ByRef str As String, ByVal strName As String) As Boolean
        If String.IsNullOrEmpty(str) Then
            DebugUtil.ShowMessageWarning(strName & "の取得に失敗しました。")
            Return False
        Else
            ' For example, "00:1A:2B-3C" becomes "001a2b3c", and "C:\Src\bin\Release" becomes
            ' "csrcbinrelease".
            str = str.ToLower.Replace(" ", "").Replace("-", "").Replace(":", "").Replace("\", "").Replace("/", "")
            Return True
        End If
    End Function


    Public Shared Function IsDevelopmentPC() As Boolean
        ' Passes the raw domain name, not the normalized one, which is why the check below accepts
        ' both an upper-case hyphenated spelling and a lower-case plain one.
        Return IsDevelopmentPC(Environment.UserDomainName)
    End Function

    Protected Shared Function IsDevelopmentPC(ByVal ninsyouPCName As String) As Boolean
        Dim osSerialNumber As String = GetOSInfo()
        Dim processorText As String = GetProcessorText()
        Dim sPath As String = GetSPath()
        Dim macAddress As String = GetMacAddress()
        Return IsDevelopmentPC(ninsyouPCName, osSerialNumber, macAddress, processorText, sPath)
    End Function


    ''' <summary>
    ''' Every check must pass. The OS serial, processor text and path arrive normalized, so the path
    ''' test looks for "binrelease" or "bindebug" rather than "bin\Release".
    ''' </summary>
    Protected Shared Function IsDevelopmentPC(ByVal ninsyouPCName As String, ByVal osSerialNumber As String, ByVal macAddress As String, ByVal processorText As String, ByVal sPath As String) As Boolean
        If ninsyouPCName <> "desktopdev01" AndAlso ninsyouPCName <> "DESKTOP-DEV01" Then
            Return False
        End If

        If Not osSerialNumber.Contains("00000000000000aaoem") Then
            Return False
        End If

        If Not processorText.Contains("2amd64intel64family6model69stepping1") AndAlso Not processorText.Contains("intel64family6model158stepping10") Then
            Return False
        End If

        If Not sPath.Contains("prirorel開発ソース") OrElse (Not sPath.Contains("binrelease") AndAlso Not sPath.Contains("bindebug")) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes under HKCU, so no admin rights are needed. The default is 11000.
    ''' Failures are reported and return False.
    ''' </summary>
    Public Shared Function SetReg(Optional ByVal value As Int32 = 11000) As Boolean
        Try
            Dim s As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION\"

            Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(s)

            Dim exeName As String = Application.ExecutablePath
            ' Keeps only the file name after the last backslash; for example, C:\App\Tool.EXE
            ' gives Tool.EXE.
            Dim index As Integer = exeName.LastIndexOf("\")
            exeName = exeName.Substring(index + 1)
            regKey.SetValue(exeName, value)

            ' For example, Tool.EXE first becomes Tool.exe and then Tool.vshost.exe, so that name
            ' gets the same value as well.
            If IsDevelopmentPC() Then
                'Debug時のEXE名に置換以外にデバッグ中の実行ファイル名もその名前に変換
                exeName = exeName.Replace(".EXE", ".exe").Replace(".exe", ".vshost.exe")
                regKey.SetValue(exeName, value)
            End If

            regKey.Close()

            ' Lets pending window messages run before returning.
            Application.DoEvents()
            Return True

        Catch ex As Exception
            DebugUtil.CatchException(ex)
            Return False
        End Try
    End Function

End Class
