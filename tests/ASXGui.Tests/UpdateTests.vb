Imports ASXGui

''' <summary>
''' The update check and the Updater, against the update server stand-in on port 80 (the hosts file points
''' updates.example and www.updates.example at this machine). The Updater and the program it starts again
''' run as processes of their own, from the program folder, as "mono &lt;folder&gt;/&lt;exe&gt;".
''' </summary>
Public Class UpdateTests
    Private ReadOnly Served As New List(Of String)
    Private ReadOnly VersionFile As String = Path.Combine(Program, "version.txt")

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As ULong) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal button As Integer, ByVal press As Integer, ByVal delay As ULong) As Integer

    ''' <summary>Starts the server on a folder holding version.txt (the version it serves is one up) and extra bytes; waits until it serves.</summary>
    Private Function StartServer(ByVal version As String, Optional ByVal extra As Integer = 0, Optional ByVal slow As String = "") As Process
        Dim pack As String = Path.Combine(Work, "pack")
        Directory.CreateDirectory(pack)
        File.WriteAllLines(Path.Combine(pack, "version.txt"), New String() {version, version})
        Dim bytes(extra - 1) As Byte
        Call New Random().NextBytes(bytes)
        File.WriteAllBytes(Path.Combine(pack, "extra.bin"), bytes)
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Tools, "UpdateServer.exe") & """ """ & pack & """ " & slow) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler server.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then SyncLock Served : Served.Add(e.Data) : End SyncLock
        server.BeginOutputReadLine()
        Assert.True(Pump(Function() Has("Serving")))
        Return server
    End Function

    Private Function Has(ByVal text As String) As Boolean
        SyncLock Served
            Return Served.Exists(Function(l) l.StartsWith(text))
        End SyncLock
    End Function

    ''' <summary>Processes running the program folder's exe.</summary>
    Private Function Running(ByVal exe As String) As List(Of Process)
        Dim found As New List(Of Process)
        For Each p As Process In Process.GetProcesses()
            Try
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(Path.Combine(Program, exe) & vbNullChar) Then found.Add(p)
            Catch ex As IOException
            End Try
        Next
        Return found
    End Function

    ''' <summary>Starts the classic window as a new process would (the default instance), with AutoUpdate on.</summary>
    Private Function Start() As MainForm
        WriteOptions("Wizard", "False", "AutoUpdate", "True")
        File.WriteAllLines(Path.Combine(Program, "GUI.ini"), New String() {"Open", "Open", "Open", "Open", "True"})
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END"})
        File.Delete(Path.Combine(Program, "update.txt"))
        Return StartProgram()
    End Function

    <Fact>
    Public Sub UpdateCheckAsksAndTheUpdaterUnpacksAndStartsTheProgramAgain()
        AppFolder.Reset()
        Dim version As String() = File.ReadAllLines(VersionFile)
        Dim server As Process = StartServer(version(0))
        Try
            Dim boxes As List(Of String) = AnswerBoxes(DialogResult.No)
            Dim form As MainForm = Start()
            Assert.True(Pump(Function() boxes.Count = 1))
            Assert.Equal("New version detected, would you like to download?" & vbCrLf & vbCrLf & "New Version: 2" & vbCrLf & "Current Version: " & version(1), boxes(0))
            Pump(Function() False, 1)
            Assert.False(form.IsDisposed)
            form.Close()

            Dim started As Date = Now
            boxes = AnswerBoxes(DialogResult.Yes)
            form = Start()
            Assert.True(Pump(Function() form.IsDisposed))
            ' cmd /c Updater.exe: the Updater downloads the archive, unpacks it here and starts ASXGui.exe again.
            Assert.True(Pump(Function() Running("ASXGui.exe").Count = 1))
            Assert.True(Has("GET http://www.updates.example/asxgui/ASXGui.7z"))
            Assert.Equal("2", File.ReadAllLines(VersionFile)(0))
            Assert.True(File.GetLastWriteTime(VersionFile) >= started.AddSeconds(-1))
            Assert.False(File.Exists(Path.Combine(Program, "ASXGui.7z")))
            ' The batch file starts the program without waiting for it, so the Updater closes while the program runs.
            Assert.True(Pump(Function() Running("Updater.exe").Count = 0))
            Assert.Equal(1, Running("ASXGui.exe").Count)
            Running("ASXGui.exe")(0).Kill()
        Finally
            server.Kill()
            File.WriteAllLines(VersionFile, version)
            File.Delete(Path.Combine(Program, "extra.bin"))
        End Try
    End Sub

    <Fact>
    Public Sub UpdaterCancelDuringASlowDownloadStartsTheProgramAgain()
        AppFolder.Reset()
        WriteOptions("Wizard", "False", "AutoUpdate", "False")
        Dim server As Process = StartServer("1.0", 100000, "/slow")
        Try
            ' Where the Updater's Cancel button shows on this screen.
            Dim probe As New Global.Updater.MainForm
            probe.Show()
            Dim cancel As Control = probe.Controls.Find("button1", True)(0)
            Dim point As Drawing.Point = cancel.PointToScreen(New Drawing.Point(cancel.Width \ 2, cancel.Height \ 2))
            probe.Dispose()

            Dim updater As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Program, "Updater.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = Program})
            Assert.True(Pump(Function() Has("GET http://www.updates.example/asxgui/ASXGui.7z")))
            Pump(Function() False, 1)
            Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
            XTestFakeMotionEvent(display, -1, point.X, point.Y, 0)
            XTestFakeButtonEvent(display, 1, 1, 0)
            XTestFakeButtonEvent(display, 1, 0, 0)
            XCloseDisplay(display)
            Assert.True(updater.WaitForExit(10000))
            Assert.True(Pump(Function() Running("ASXGui.exe").Count = 1))
            Running("ASXGui.exe")(0).Kill()
            Assert.True(New FileInfo(Path.Combine(Program, "ASXGui.7z")).Length < 100000)
        Finally
            server.Kill()
            File.Delete(Path.Combine(Program, "ASXGui.7z"))
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckCleansUpAndAsksOnlyForANewerVersion()
        AppFolder.Reset()
        ' What an earlier update left: update\ is removed, the files in temp\ move into the program folder.
        Directory.CreateDirectory(Path.Combine(Program, "update"))
        File.WriteAllText(Path.Combine(Program, "update", "Updater.exe"), "")
        Directory.CreateDirectory(Path.Combine(Program, "temp"))
        File.WriteAllText(Path.Combine(Program, "temp", "left.txt"), "")
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.No)
        Dim form As MainForm = Start()
        Assert.True(Pump(Function() File.Exists(Path.Combine(Program, "left.txt")), 20))
        File.Delete(Path.Combine(Program, "left.txt"))
        Assert.False(Directory.Exists(Path.Combine(Program, "update")) Or Directory.Exists(Path.Combine(Program, "temp")))
        ' No server: the download fails and the check ends without a word.
        Pump(Function() False, 2)
        Assert.False(File.Exists(Path.Combine(Program, "update.txt")))
        Assert.False(form.IsDisposed)
        form.Close()

        ' The server's version equal to the program's: no question.
        Dim server As Process = StartServer("0.0")
        Try
            form = Start()
            Assert.True(Pump(Function() File.Exists(Path.Combine(Program, "update.txt"))))
            Pump(Function() False, 1)
            Assert.False(form.IsDisposed)
            form.Close()
        Finally
            server.Kill()
        End Try
        Assert.Empty(boxes)
        ' Ends the box answerer, which has had nothing to answer.
        boxes.Add("")
    End Sub
End Class
