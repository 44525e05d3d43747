' Thin wrapper around Debian's MediaInfo command line (/usr/bin/mediainfo), which does the work. It
' stands in toolDir for the Windows mediainfo the program calls, only where the real one differs
' from what the program's parsers need: a call without --Language gets toolDir's ASXGui.csv (label
' in columns 1-32, value from column 36), and the "Frame rate" line of an audio section (AC-3 frames
' per second), which the parsers would take for the video's frame rate, is left out.
Module MediaInfo

    Function Main(ByVal args As String()) As Integer
        Dim arguments As New List(Of String)
        Dim language As Boolean = False
        For Each a As String In args
            If a.StartsWith("--Language=") Then language = True
            arguments.Add("""" & a & """")
        Next
        If Not language Then arguments.Add("""--Language=file://" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ASXGui.csv") & """")

        Dim p As New Process
        p.StartInfo.FileName = "/usr/bin/mediainfo"
        p.StartInfo.Arguments = String.Join(" ", arguments)
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.Start()
        Dim section As String = ""
        Dim line As String = p.StandardOutput.ReadLine()
        While line IsNot Nothing
            Dim cut As Integer = line.IndexOf(" : ")
            If cut < 0 And line <> "" Then section = line
            If Not (section.StartsWith("Audio") And cut > 0 AndAlso line.Substring(0, cut).TrimEnd = "Frame rate") Then Console.WriteLine(line)
            line = p.StandardOutput.ReadLine()
        End While
        p.WaitForExit()
        Return p.ExitCode
    End Function

End Module
