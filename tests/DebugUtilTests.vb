''' <summary>
''' Checks DebugUtil's file logging and message boxes against files in the application's startup
''' folder. Each test first clears its files with Fresh, then hands a settings object to
''' MainClassD.Initialize, directly or through Join, and flips that object's values, since the
''' writers consult it on each call. DebugWriter writes whatever the settings, LogWriter with a
''' suffix follows IsWriteLog2, and settings lacking IsWriteLog2 make LogWriter follow DebugMode
''' instead. Dismiss closes each modal box by its title, so no test waits on a click.
''' </summary>
Public Class DebugUtilTests
    ''' <summary>
    ''' The pattern name*.txt also matches longer names and rotated copies: Fresh("log") deletes
    ''' log2.txt as well, and Fresh("debug") deletes debug_zzz.txt.
    ''' </summary>
    Private Shared Function Fresh(name As String) As String
        For Each f As String In Directory.GetFiles(Application.StartupPath, name & "*.txt")
            File.Delete(f)
        Next
        Return Path.Combine(Application.StartupPath, name & ".txt")
    End Function

    <Fact>
    Public Sub DebugWriterAppendsWhateverTheSettings()
        Dim file As String = Fresh("debug_zzz")
        Join()
        DebugUtil.DebugWriter("one")
        DebugUtil.DebugWriter("two")
        Assert.Equal({"one", "two"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub LogWritersWriteOnlyWhenIsWriteLog2IsOn()
        Dim file As String = Fresh("log2")
        Dim s As HostSettings = Join()
        s.IsWriteLog2 = False
        DebugUtil.LogWriter("off", "2")
        Assert.False(IO.File.Exists(file))
        s.IsWriteLog2 = True
        DebugUtil.LogWriter("plain", "2")
        DebugUtil.LogWriterAddDateTime("dated", "2")
        Dim lines As String() = IO.File.ReadAllLines(file)
        Assert.Equal("plain", lines(0))
        Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d dated$", lines(1))
    End Sub

    <Fact>
    Public Sub SettingsWithoutIsWriteLog2FallBackToDebugMode()
        Dim file As String = Fresh("log")
        Dim s As New OldHostSettings
        MainClassD.Initialize(Nothing, Nothing, "", s, Nothing)
        s.DebugMode = False
        DebugUtil.LogWriter("off")
        Assert.False(IO.File.Exists(file))
        s.DebugMode = True
        DebugUtil.LogWriter("on")
        Assert.Equal({"on"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub CatchExceptionLogsInDebugModeAndDropsObjectDisposed()
        Dim file As String = Fresh("debug")
        Dim s As HostSettings = Join()
        s.DebugMode = False
        DebugUtil.CatchException(New InvalidOperationException("quiet"))
        Assert.False(IO.File.Exists(file))
        s.DebugMode = True
        DebugUtil.CatchException(New ObjectDisposedException("gone"))
        Assert.False(IO.File.Exists(file))
        DebugUtil.CatchException(New InvalidOperationException("logged"))
        Assert.Contains("System.InvalidOperationException: logged", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub LogOverOneMebibyteIsRenamedAndRestarted()
        Dim file As String = Fresh("debug_zzz")
        ' Exactly 1,048,576 bytes is not over the limit, so the next write still appends to this
        ' file; the file is then larger, so the write after it renames it with a 14-digit time
        ' stamp and starts a fresh file.
        IO.File.WriteAllText(file, New String("x"c, 1024 * 1024))
        DebugUtil.DebugWriter("at the limit")
        Assert.Single(Directory.GetFiles(Application.StartupPath, "debug_zzz*.txt"))
        DebugUtil.DebugWriter("new file")
        Dim moved As String() = Directory.GetFiles(Application.StartupPath, "debug_zzz_*.txt")
        Assert.Matches("debug_zzz_\d{14}\.txt$", Assert.Single(moved))
        Assert.EndsWith("at the limit" & Environment.NewLine, IO.File.ReadAllText(moved(0)))
        Assert.Equal({"new file"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub MessageHelpersShowTheirBoxes()
        Assert.True(Dismiss("確認", Sub() DebugUtil.ShowMessageInformation("info")))
        Assert.True(Dismiss("警告", Sub() DebugUtil.ShowMessageWarning("warn")))
        Assert.True(Dismiss("エラー", Sub() DebugUtil.ShowMessageError("error")))
        Dim answer As DialogResult
        ' ShowMessageWarningYesNo returns whichever button closed the box, here No.
        Assert.True(Dismiss("警告", Sub() answer = DebugUtil.ShowMessageWarningYesNo("sure?"), result:=DialogResult.No))
        Assert.Equal(DialogResult.No, answer)
        Dim hostWindow As New Form
        hostWindow.Show()
        ' ShowSystemError shows an error box and then ends the application, closing every open
        ' form.
        Assert.True(Dismiss("エラー", Sub() DebugUtil.ShowSystemError("detail")))
        Assert.True(hostWindow.IsDisposed) ' Application.Exit closed it
        Application.DoEvents() ' takes the quit message that Application.Exit posted, so later windows open
    End Sub
End Class
