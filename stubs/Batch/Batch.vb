' Stand-in for Windows running a batch file by its name (the Updater's Process.Start("7z.bat")): found on PATH
' under that name, it runs the batch file of its own name in the current folder line by line through the
' command interpreter (cmd /c <line>) and ends with the exit code of the last line.
Module Batch
    Function Main() As Integer
        Dim name As String = Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        If name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then name = Path.GetFileNameWithoutExtension(name)
        Dim code As Integer = 0
        For Each line As String In File.ReadAllLines(name)
            If line.Trim() = "" Then Continue For
            Dim p As Process = Process.Start(New ProcessStartInfo("cmd", "/c " & line) With {.UseShellExecute = False})
            p.WaitForExit()
            code = p.ExitCode
        Next
        Return code
    End Function
End Module
