' Stand-in for WMI (System.Management), which Windows serves and Mono does not implement. It holds
' only the members that SystemUtil calls and reads this machine's own files: Win32_OperatingSystem
' from /etc/machine-id, Win32_DiskDrive from /sys/block, Win32_NetworkAdapter from /sys/class/net.
' CALRADOR_WMI_ROOT names a folder laid out like / to read instead (/ when unset).
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management

    Public Class ManagementObject
        Private ReadOnly _Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ParamArray nameValues() As Object)
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                _Properties(CStr(nameValues(i))) = nameValues(i + 1)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return GetPropertyValue(propertyName)
            End Get
        End Property

        ''' <summary>
        ''' A name the object lacks gives Nothing here, unlike System.Management, which throws a
        ''' ManagementException.
        ''' </summary>
        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            Dim value As Object = Nothing
            _Properties.TryGetValue(propertyName, value)
            Return value
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Friend ReadOnly Items As New List(Of ManagementObject)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Items.Clear()
        End Sub
    End Class

    Public Class ManagementClass
        Inherits ComponentModel.Component
        Private ReadOnly _Path As String

        Public Sub New(ByVal path As String)
            _Path = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim moc As New ManagementObjectCollection
            Dim root As String = If(Environment.GetEnvironmentVariable("CALRADOR_WMI_ROOT"), "/")
            Select Case _Path.ToLower()
                Case "win32_operatingsystem"
                    Dim id As String = ReadOrNothing(Path.Combine(root, "etc/machine-id"))
                    If id IsNot Nothing Then
                        moc.Items.Add(New ManagementObject("SerialNumber", id))
                    End If
                Case "win32_diskdrive"
                    For Each disk As String In SortedEntries(Path.Combine(root, "sys/block"))
                        Dim serial As String = If(ReadOrNothing(Path.Combine(disk, "serial")), ReadOrNothing(Path.Combine(disk, "device/serial")))
                        If serial IsNot Nothing Then
                            moc.Items.Add(New ManagementObject("SerialNumber", serial))
                        End If
                    Next
                Case "win32_networkadapter"
                    For Each adapter As String In SortedEntries(Path.Combine(root, "sys/class/net"))
                        Dim mac As String = ReadOrNothing(Path.Combine(adapter, "address"))
                        ' ARPHRD_ETHER (1) is WMI's Ethernet 802.3, AdapterTypeID 0.
                        Dim typeId As Object = If(ReadOrNothing(Path.Combine(adapter, "type")) = "1", CObj(0), Nothing)
                        moc.Items.Add(New ManagementObject("MACAddress", If(mac Is Nothing, Nothing, mac.ToUpper()), "AdapterTypeID", typeId))
                    Next
                Case Else
                    ' An unknown class throws NotSupportedException here, whereas WMI reports an
                    ' invalid class with a ManagementException.
                    Throw New NotSupportedException("No stand-in for WMI class " & _Path)
            End Select
            Return moc
        End Function

        Private Shared Function SortedEntries(ByVal folder As String) As String()
            If Not Directory.Exists(folder) Then
                Return New String() {}
            End If
            Dim entries As String() = Directory.GetFileSystemEntries(folder)
            Array.Sort(entries, StringComparer.Ordinal)
            Return entries
        End Function

        Private Shared Function ReadOrNothing(ByVal file As String) As String
            Return If(IO.File.Exists(file), IO.File.ReadAllText(file).Trim(), Nothing)
        End Function
    End Class

    Public Class ManagementScope
        ' The local machine is always reachable.
        Public Sub Connect()
        End Sub
    End Class

    Public Class ObjectQuery
        Friend ReadOnly QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Inherits ComponentModel.Component
        Private ReadOnly _Query As ObjectQuery

        ''' <summary>
        ''' The scope is ignored and every query reads this machine's files, unlike
        ''' System.Management, which runs the query in the given scope.
        ''' </summary>
        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            _Query = query
        End Sub

        ''' <summary>
        ''' "select ... from Class [where Name=Value]": the instances of Class whose property Name
        ''' equals Value (quotes around Value dropped).
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            ' Only a from clause with at most one equality is understood, unlike WQL as WMI takes
            ' it, which also allows AND, OR, other operators and more.
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(_Query.QueryString,
                "\bfrom\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*'?([^']*?)'?\s*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then
                Throw New ArgumentException("Query not understood: " & _Query.QueryString)
            End If
            Dim all As ManagementObjectCollection = New ManagementClass(m.Groups(1).Value).GetInstances()
            If Not m.Groups(2).Success Then
                Return all
            End If
            Dim found As New ManagementObjectCollection
            For Each mo As ManagementObject In all
                Dim value As Object = mo.GetPropertyValue(m.Groups(2).Value)
                If value IsNot Nothing AndAlso String.Equals(value.ToString(), m.Groups(3).Value, StringComparison.OrdinalIgnoreCase) Then
                    found.Items.Add(mo)
                End If
            Next
            Return found
        End Function
    End Class

End Namespace
