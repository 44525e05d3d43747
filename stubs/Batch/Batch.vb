' Stand-in for Windows running a batch file by its name (the Updater's Process.Start("7z.bat")): found on PATH
' under that name, it runs the batch file of its own name in the current folder line by line through the
' command interpreter (cmd /c <line>).
Module Batch
    Sub Main()
        For Each line As String In File.ReadAllLines(Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location))
            Process.Start(New ProcessStartInfo("cmd", "/c " & line) With {.UseShellExecute = False}).WaitForExit()
        Next
    End Sub
End Module
