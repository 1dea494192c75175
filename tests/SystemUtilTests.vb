Imports Microsoft.Win32

''' <summary>
''' Inherits SystemUtil so its members are called directly; xUnit builds a fresh instance per test,
''' so the constructor writes a fake tree under a random temp folder, and Dispose removes it and
''' clears CALRADOR_WMI_ROOT.
''' </summary>
Public Class SystemUtilTests
    Inherits SystemUtil
    Implements IDisposable

    ' A folder laid out like / for the WMI stand-in.
    Private ReadOnly _Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Put("etc/machine-id", "5F2E9A0C7B1D4E8F9A6B3C2D1E0F4A5B" & vbLf)
        ' loop0 has no serial, sda has one only under device/serial and vdb only at the top;
        ' sorted ordinally they come loop0, sda, vdb, so loop0 yields no instance and sda's serial
        ' is first.
        Directory.CreateDirectory(Path.Combine(_Root, "sys/block/loop0"))
        Put("sys/block/sda/device/serial", "WD-WX12 AB34" & vbLf)
        Put("sys/block/vdb/serial", "second")
        ' can0 sorts before eth0 but is not type 1 and has an empty address, so the expected MAC
        ' below comes from eth0.
        Put("sys/class/net/can0/type", "280")
        Put("sys/class/net/can0/address", "")
        Put("sys/class/net/eth0/type", "1")
        Put("sys/class/net/eth0/address", "02:fc:00:0a:0b:01" & vbLf)
        Environment.SetEnvironmentVariable("CALRADOR_WMI_ROOT", _Root)
        Join()
    End Sub

    Private Sub Put(file As String, text As String)
        Dim full As String = Path.Combine(_Root, file)
        Directory.CreateDirectory(Path.GetDirectoryName(full))
        IO.File.WriteAllText(full, text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("CALRADOR_WMI_ROOT", Nothing)
        Directory.Delete(_Root, True)
    End Sub

    <Fact>
    Public Sub IdentityReadsAreNormalised()
        Assert.Equal(Environment.UserDomainName.ToLower(), GetUserDomainName())
        Assert.Equal(Environment.UserName.ToLower(), GetNinsyouUserName())
        Assert.Equal(Application.StartupPath.ToLower().Replace("/", ""), GetSPath())
        Dim saved As String = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
        ' Worked example: the result is lowercased, has its spaces dropped and lacks the part from
        ' the comma on.
        Environment.SetEnvironmentVariable("PROCESSOR_IDENTIFIER", "Intel64 Family 6 Model 158 Stepping 10, GenuineIntel")
        Assert.Equal("intel64family6model158stepping10", GetProcessorText())
        Environment.SetEnvironmentVariable("PROCESSOR_IDENTIFIER", saved)
    End Sub

    <Fact>
    Public Sub ReplaceCheckNameNormalisesOrWarns()
        ' Passed by reference: colons, hyphens, spaces and both slashes go and letters are
        ' lowercased, giving aabbccdd and True.
        Dim text As String = "AA:BB-CC \/dd"
        Assert.True(ReplaceCheckName(text, "x"))
        Assert.Equal("aabbccdd", text)
        Dim empty As String = ""
        Dim result As Boolean = True
        Assert.True(Dismiss("警告", Sub() result = ReplaceCheckName(empty, "x")))
        Assert.False(result)
    End Sub

    <Fact>
    Public Sub MachineReadsComeFromWmi()
        Assert.Equal("5f2e9a0c7b1d4e8f9a6b3c2d1e0f4a5b", GetOSInfo())
        Assert.Equal("wdwx12ab34", GetDDInfo())
        Assert.Equal("02fc000a0b01", GetMacAddress())
        ' Whitespace trims to an empty, not missing, serial, so sda still yields an instance and
        ' GetDDInfo gives an empty string rather than vdb's serial.
        Put("sys/block/sda/device/serial", "   ")
        Assert.Equal("", GetDDInfo())
        Environment.SetEnvironmentVariable("CALRADOR_WMI_ROOT", Nothing)
        Assert.Equal(IO.File.ReadAllText("/etc/machine-id").Trim(), GetOSInfo())
    End Sub

    <Fact>
    Public Sub DevelopmentPCNeedsAllFourChecks()
        Assert.False(IsDevelopmentPC())
        Const OS As String = "x00000000000000aaoemy"
        Const CPU As String = "intel64family6model158stepping10"
        Const PATH_OK As String = "dprirorel開発ソースtoolbinrelease"
        Assert.True(IsDevelopmentPC("DESKTOP-DEV01", OS, Nothing, CPU, PATH_OK))
        Assert.True(IsDevelopmentPC("desktopdev01", OS, Nothing, "2amd64intel64family6model69stepping1", "prirorel開発ソースbindebug"))
        ' Each false case below changes one value of a passing call: the name desktop-dev01, a
        ' shorter OS string, a cut CPU string, or a path ending in objrelease or holding only
        ' toolbinrelease.
        Assert.False(IsDevelopmentPC("desktop-dev01", OS, Nothing, CPU, PATH_OK))
        Assert.False(IsDevelopmentPC("desktopdev01", "00000000000000aaoe", Nothing, CPU, PATH_OK))
        Assert.False(IsDevelopmentPC("desktopdev01", OS, Nothing, "intel64family6model158", PATH_OK))
        Assert.False(IsDevelopmentPC("desktopdev01", OS, Nothing, CPU, "prirorel開発ソースobjrelease"))
        Assert.False(IsDevelopmentPC("desktopdev01", OS, Nothing, CPU, "toolbinrelease"))
    End Sub

    <Fact>
    Public Sub SetRegWritesTheBrowserEmulationValue()
        ' The value name is the executable's file name after the last backslash.
        Dim name As String = Application.ExecutablePath.Substring(Application.ExecutablePath.LastIndexOf("\") + 1)
        Const KEY As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        For Each value As Integer In {10001, 11000}
            ' SetReg without an argument writes 11000; the 10001 pass runs first, so the second
            ' pass shows the value is overwritten.
            Assert.True(If(value = 11000, SetReg(), SetReg(value)))
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KEY)
                Assert.Equal(value, k.GetValue(name))
            End Using
        Next
    End Sub
End Class
