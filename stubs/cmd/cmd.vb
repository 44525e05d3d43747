' Stand-in for the Windows command interpreter cmd.exe: runs the line after /c (already split into
' argv tokens, quotes removed) with what the program sends: "|" pipes, "&&", ">" (also glued to a
' token), ECHO, del, dir /b, move, rd, start (runs the program without waiting for it) and shutdown
' (only says what it would do). Other programs are looked up in the current folder first, then on
' PATH (with or without .exe, any case); *.exe runs through mono. Backslashes in paths become
' slashes. Exit code: that of the last command.
Module Cmd

    Function Main(ByVal args As String()) As Integer
        Dim words As New List(Of String)
        Dim started As Boolean = False
        For Each a As String In args
            If Not started Then
                started = (a.ToLower = "/c")
                Continue For
            End If
            a = a.Replace("\", "/")
            If a.Length > 1 And a.StartsWith(">") Then words.Add(">") : a = a.Substring(1)
            If a.Length > 1 And a.EndsWith(">") Then
                words.Add(a.Substring(0, a.Length - 1)) : words.Add(">")
            Else
                words.Add(a)
            End If
        Next

        ' "a && b": b runs only when a succeeded.
        Dim code As Integer = 0
        Dim command As New List(Of String)
        words.Add("&&")
        For Each w As String In words
            If w <> "&&" Then command.Add(w) : Continue For
            If command.Count > 0 Then
                code = RunPipeline(command)
                If code <> 0 Then Exit For
            End If
            command = New List(Of String)
        Next
        Console.Out.Flush()
        Return code
    End Function

    ' "a | b | c": each stage's stdout goes, byte for byte, into the next stage's stdin; the last
    ' stage writes to cmd's own stdout (live) unless it has "> file". Stderr is always cmd's own.
    Function RunPipeline(ByVal command As List(Of String)) As Integer
        Dim stages As New List(Of List(Of String))
        stages.Add(New List(Of String))
        For Each w As String In command
            If w = "|" Then stages.Add(New List(Of String)) Else stages(stages.Count - 1).Add(w)
        Next

        Dim input As Stream = Nothing
        Dim procs As New List(Of Process)
        Dim pumps As New List(Of Threading.Thread)
        Dim code As Integer = 0
        Dim lastProc As Process = Nothing
        For i As Integer = 0 To stages.Count - 1
            Dim stage As List(Of String) = stages(i)
            Dim target As String = Nothing
            Dim k As Integer = stage.IndexOf(">")
            If k >= 0 Then
                If k + 1 < stage.Count Then target = stage(k + 1)
                stage = stage.GetRange(0, k)
            End If
            Dim last As Boolean = (i = stages.Count - 1)
            lastProc = Nothing
            If stage.Count = 0 Then input = Nothing : Continue For

            Dim detached As Boolean = stage(0).ToLower = "start"
            If detached Then stage.RemoveAt(0)
            Dim output As New StringWriter
            Dim builtin As Boolean = True
            Select Case stage(0).ToLower
                Case "echo" : code = Echo(stage, output)
                Case "del" : code = Del(stage)
                Case "dir" : code = DirBare(stage, output)
                Case "move" : code = Move(stage, output)
                Case "rd" : code = Rd(stage)
                Case "shutdown" : code = Shutdown(stage, output)
                Case Else : builtin = False
            End Select

            If builtin Then
                Dim bytes As Byte() = Console.OutputEncoding.GetBytes(output.ToString)
                If target IsNot Nothing Then
                    File.WriteAllBytes(target, bytes)
                    input = Nothing
                ElseIf Not last Then
                    input = New MemoryStream(bytes)
                Else
                    Console.Out.Write(output.ToString)
                End If
                Continue For
            End If

            Dim program As String = Find(stage(0))
            If program Is Nothing Then
                Console.Error.WriteLine("'" & stage(0) & "' is not recognized as an internal or external command," & Environment.NewLine & "operable program or batch file.")
                code = 9009
                input = Nothing
                Continue For
            End If
            Dim p As New Process
            Dim arguments As New List(Of String)
            If program.ToLower.EndsWith(".exe") Then
                p.StartInfo.FileName = "mono"
                arguments.Add(Quote(program))
            Else
                p.StartInfo.FileName = program
            End If
            For j As Integer = 1 To stage.Count - 1
                arguments.Add(Quote(stage(j)))
            Next
            p.StartInfo.Arguments = String.Join(" ", arguments)
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardInput = input IsNot Nothing
            p.StartInfo.RedirectStandardOutput = target IsNot Nothing Or Not last
            p.Start()
            If detached Then Continue For
            procs.Add(p)
            lastProc = p
            If input IsNot Nothing Then pumps.Add(Pump(input, p.StandardInput.BaseStream))
            input = Nothing
            If target IsNot Nothing Then
                pumps.Add(Pump(p.StandardOutput.BaseStream, New FileStream(target, FileMode.Create)))
            ElseIf Not last Then
                input = p.StandardOutput.BaseStream
            End If
        Next

        For Each p As Process In procs
            p.WaitForExit()
        Next
        For Each t As Threading.Thread In pumps
            t.Join()
        Next
        If lastProc IsNot Nothing Then code = lastProc.ExitCode
        Return code
    End Function

    ' Copies a stream to another on its own thread and closes the destination at the end.
    Function Pump(ByVal source As Stream, ByVal destination As Stream) As Threading.Thread
        Dim t As New Threading.Thread(
            Sub()
                Try
                    source.CopyTo(destination)
                Catch ex As IOException
                    ' The reader has gone (killed): closing the source lets the writer end too.
                    source.Close()
                End Try
                Try
                    destination.Close()
                Catch ex As IOException
                End Try
            End Sub)
        t.Start()
        Return t
    End Function

    Function Quote(ByVal word As String) As String
        Return """" & word.Replace("""", "\""") & """"
    End Function

    ' The current folder first, then each PATH folder; a name without extension is tried with
    ' ".exe" first, then bare. Names compare without regard to case, as on Windows.
    Function Find(ByVal name As String) As String
        Dim folders As New List(Of String)
        If name.Contains("/") Then
            folders.Add(Path.GetDirectoryName(Path.GetFullPath(name)))
            name = Path.GetFileName(name)
        Else
            folders.Add(Directory.GetCurrentDirectory())
            folders.AddRange(Environment.GetEnvironmentVariable("PATH").Split(":"c))
        End If
        Dim names As String() = If(Path.HasExtension(name), {name}, {name & ".exe", name})
        For Each folder As String In folders
            If folder = "" Or Not Directory.Exists(folder) Then Continue For
            For Each n As String In names
                If File.Exists(Path.Combine(folder, n)) Then Return Path.Combine(folder, n)
                For Each f As String In Directory.GetFiles(folder)
                    If Path.GetFileName(f).ToLower = n.ToLower Then Return f
                Next
            Next
        Next
        Return Nothing
    End Function

    ' Arguments of a built-in command that are not switches such as /b.
    Function Operands(ByVal stage As List(Of String)) As List(Of String)
        Dim list As New List(Of String)
        For j As Integer = 1 To stage.Count - 1
            If Not (stage(j).Length = 2 And stage(j).StartsWith("/")) Then list.Add(stage(j))
        Next
        Return list
    End Function

    Function HasSwitch(ByVal stage As List(Of String), ByVal name As String) As Boolean
        For j As Integer = 1 To stage.Count - 1
            If stage(j).ToLower = name Then Return True
        Next
        Return False
    End Function

    ' Entries of a folder matching a Windows wildcard pattern (* and ?), without regard to case,
    ' sorted by name; "x.*" also matches "x" with no extension.
    Function Matches(ByVal pattern As String, ByVal filesOnly As Boolean) As List(Of String)
        Dim folder As String = Path.GetDirectoryName(pattern)
        If folder = "" Then folder = "."
        Dim mask As String = Path.GetFileName(pattern).ToLower.Replace("[", "[[]")
        Dim found As New List(Of String)
        If Not Directory.Exists(folder) Then Return found
        For Each f As String In If(filesOnly, Directory.GetFiles(folder), Directory.GetFileSystemEntries(folder))
            Dim n As String = Path.GetFileName(f).ToLower
            If n Like mask Or (mask.EndsWith(".*") And n Like mask.Substring(0, mask.Length - 2)) Then found.Add(f)
        Next
        found.Sort(StringComparer.OrdinalIgnoreCase)
        Return found
    End Function

    Function Echo(ByVal stage As List(Of String), ByVal output As TextWriter) As Integer
        stage.RemoveAt(0)
        output.WriteLine(String.Join(" ", stage))
        Return 0
    End Function

    Function Del(ByVal stage As List(Of String)) As Integer
        For Each pattern As String In Operands(stage)
            Dim found As List(Of String) = Matches(pattern, True)
            If found.Count = 0 Then Console.Error.WriteLine("Could Not Find " & Path.GetFullPath(pattern))
            For Each f As String In found
                File.Delete(f)
            Next
        Next
        Return 0
    End Function

    ' dir /b: bare names, pattern after pattern.
    Function DirBare(ByVal stage As List(Of String), ByVal output As TextWriter) As Integer
        Dim count As Integer = 0
        For Each pattern As String In Operands(stage)
            For Each f As String In Matches(pattern, False)
                output.WriteLine(Path.GetFileName(f))
                count += 1
            Next
        Next
        If count > 0 Then Return 0
        Console.Error.WriteLine("File Not Found")
        Return 1
    End Function

    ' move source destination: files matching source go into the destination folder (or are renamed
    ' to the destination), replacing files already there.
    Function Move(ByVal stage As List(Of String), ByVal output As TextWriter) As Integer
        Dim words As List(Of String) = Operands(stage)
        If words.Count < 2 Then Console.Error.WriteLine("The syntax of the command is incorrect.") : Return 1
        Dim found As List(Of String) = Matches(words(0), True)
        If found.Count = 0 Then Console.Error.WriteLine("The system cannot find the file specified.") : Return 1
        For Each f As String In found
            Dim destination As String = words(1)
            If Directory.Exists(destination) Then destination = Path.Combine(destination, Path.GetFileName(f))
            If File.Exists(destination) Then File.Delete(destination)
            File.Move(f, destination)
        Next
        output.WriteLine("        " & found.Count & " file(s) moved.")
        Return 0
    End Function

    Function Rd(ByVal stage As List(Of String)) As Integer
        Dim code As Integer = 0
        For Each folder As String In Operands(stage)
            Try
                Directory.Delete(folder)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                code = 1
            End Try
        Next
        Return code
    End Function

    ' Never shuts this machine down: only tells what Windows would have done.
    Function Shutdown(ByVal stage As List(Of String), ByVal output As TextWriter) As Integer
        Dim action As String = "shut down"
        If HasSwitch(stage, "/h") Then action = "hibernate"
        output.WriteLine(String.Join(" ", stage.ToArray) & ": Windows would " & action & " the computer now; this stand-in does nothing.")
        Return 0
    End Function

End Module
