''' <summary>
''' Runs the built postupdate.exe under mono as a child process with a device type, a process name,
''' a source, a destination and an optional fifth argument, then checks its output and the files
''' left behind. Each test builds its files in a fresh temp folder that the constructor creates and
''' Dispose deletes. With "ProfWEC", every run checked here prints "Set_SoftReset(1)". A file source
''' replaces the destination, and a folder source is merged over it or, with "1", replaces it. An
''' unknown device type prints nothing.
''' </summary>
Public Class PostUpdateTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own GUID-named folder and
    ''' sees no other test's files.
    ''' </summary>
    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
    End Sub

    ' Runs postupdate.exe as built, under Mono, and returns what it printed.
    Private Shared Function RunPostUpdate(ByVal ParamArray args() As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "postupdate.exe")
        ' Only the exe path is quoted, so each argument passed here must contain no spaces or it
        ' reaches the tool as several arguments.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            ' Output is read to the end before waiting, so the child cannot stall on a full
            ' redirected pipe.
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' A nonzero exit code fails the test before any output is checked.
            Assert.Equal(0, p.ExitCode)
            Return output
        End Using
    End Function

    Private Function MakeFile(ByVal name As String, ByVal text As String) As String
        Dim fileName As String = Path.Combine(work, name)
        ' Parent folders are created first, so names such as "src/sub/b.txt" work.
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        File.WriteAllText(fileName, text)
        Return fileName
    End Function

    <Fact>
    Public Sub FileReplacesDestinationOnceProcessEnds()
        Dim src As String = MakeFile("new.bin", "new")
        Dim dst As String = MakeFile("app.bin", "old")
        ' "sleep 1" gives the tool a running process named "sleep"; HasExited being true
        ' afterwards shows the tool returned only after that process ended.
        Using sleeper As Process = Process.Start("sleep", "1")
            Dim output As String = RunPostUpdate("ProfWEC", "sleep", src, dst)
            Assert.True(sleeper.HasExited)
            Assert.Contains("Set_SoftReset(1)", output)
        End Using
        ' The destination now holds the source's text, and the source file has been moved away.
        Assert.Equal("new", File.ReadAllText(dst))
        Assert.False(File.Exists(src))
    End Sub

    <Fact>
    Public Sub FolderWithoutFifthArgumentIsMergedOverDestination()
        MakeFile("src/a.txt", "new a")
        MakeFile("src/sub/b.txt", "new b")
        MakeFile("dst/a.txt", "old a")
        MakeFile("dst/keep.txt", "kept")
        ' "no-such-process" names a process that is not running.
        Dim output As String = RunPostUpdate("ProfWEC", "no-such-process", Path.Combine(work, "src"), Path.Combine(work, "dst"))
        Assert.Contains("Set_SoftReset(1)", output)
        Assert.Equal("new a", File.ReadAllText(Path.Combine(work, "dst/a.txt")))
        Assert.Equal("new b", File.ReadAllText(Path.Combine(work, "dst/sub/b.txt")))
        ' keep.txt survives, so without a fifth argument the source files are laid over the
        ' destination rather than replacing the whole folder.
        Assert.Equal("kept", File.ReadAllText(Path.Combine(work, "dst/keep.txt")))
        Assert.False(Directory.Exists(Path.Combine(work, "src")))
    End Sub

    <Fact>
    Public Sub FolderReplacesClearedDestination()
        MakeFile("src/a.txt", "new a")
        MakeFile("dst/old.txt", "old")
        ' With "1" as the fifth argument, the old entry is gone and only a.txt remains.
        Dim output As String = RunPostUpdate("ProfWEC", "no-such-process", Path.Combine(work, "src"), Path.Combine(work, "dst"), "1")
        Assert.Contains("Set_SoftReset(1)", output)
        Assert.Equal({"a.txt"}, Directory.GetFileSystemEntries(Path.Combine(work, "dst")).Select(AddressOf Path.GetFileName))
        Assert.False(Directory.Exists(Path.Combine(work, "src")))
    End Sub

    <Fact>
    Public Sub DeviceTypeAloneOnlyResets()
        Assert.Contains("Set_SoftReset(1)", RunPostUpdate("ProfWEC"))
    End Sub

    <Fact>
    Public Sub UnknownDeviceTypeDoesNothing()
        Dim src As String = MakeFile("new.bin", "new")
        ' No output at all, and the source below is left in place.
        Assert.Equal("", RunPostUpdate("OtherDevice", "no-such-process", src, Path.Combine(work, "app.bin")))
        Assert.True(File.Exists(src))
    End Sub
End Class
