' Stand-in for GPAC's MP4Box (not in Debian), for the call the program makes:
'   mp4box [-ipod] -add "file[#trackID[:fps=rate]]" [-add ...] -new "out.mp4"
' Each -add input is imported by Debian's ffmpeg (stream copy into a temporary MP4: the track with that ID, or every
' track; the :fps= rate is kept by the MP4 input itself; subtitles become MP4 timed text), printing
' "Importing <file>: |====| (n/100)"; then all are written into the -new file, an iPod MP4 with -ipod, printing
' "ISO File Writing: |====| (n/100)" (standard output). ffmpeg runs as byname/MP4Box, so that the Stop button, which
' kills processes by the name MP4Box, ends the muxing.
Module mp4box
    ReadOnly ffmpeg As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "byname", "MP4Box")

    Function Main(args As String()) As Integer
        Dim adds As New List(Of String), output As String = "", muxer As String = "mp4"
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "-ipod" : muxer = "ipod"
                Case "-add" : i += 1 : adds.Add(args(i))
                Case "-new" : i += 1 : output = args(i)
            End Select
        Next
        Dim temps As New List(Of String), inputs As String = "", maps As String = "", total As Long = 0, rc As Integer
        Try
            For Each add As String In adds
                Dim file As String = add.Split("#"c)(0), track As String = (add & "#").Split("#"c)(1).Split(":"c)(0)
                Dim map As String = If(track = "", "0", "0:i:" & track)
                temps.Add(Path.GetTempFileName())
                rc = Run("-i """ & file & """ -map " & map & " -c copy -c:s mov_text -f mp4 -y """ & temps(temps.Count - 1) & """", "Importing " & Path.GetFileName(file) & ":", New FileInfo(file).Length)
                If rc <> 0 Then Return rc
                inputs &= " -i """ & temps(temps.Count - 1) & """"
                maps &= " -map " & temps.Count - 1
                total += New FileInfo(temps(temps.Count - 1)).Length
            Next
            Return Run(inputs & maps & " -c copy -f " & muxer & " -y """ & output & """", "ISO File Writing:", total)
        Finally
            For Each temp As String In temps
                File.Delete(temp)
            Next
        End Try
    End Function

    ' Runs ffmpeg and prints "<label> |====| (n/100)" as its output grows towards the expected size.
    Function Run(arguments As String, label As String, expected As Long) As Integer
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo(ffmpeg, "-hide_banner -nostdin -nostats -loglevel error -progress pipe:1 " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Show(label, 0)
        Dim line As String = p.StandardOutput.ReadLine()
        Do Until line Is Nothing
            If line.StartsWith("total_size=") Then Show(label, Math.Min(99, CInt(Int(Val(line.Substring(11)) * 100 / Math.Max(expected, 1)))))
            line = p.StandardOutput.ReadLine()
        Loop
        p.WaitForExit()
        If p.ExitCode = 0 Then Show(label, 100)
        Return p.ExitCode
    End Function

    Sub Show(label As String, percent As Integer)
        Console.WriteLine(label & " |" & New String("="c, percent \ 5).PadRight(20) & "| (" & percent & "/100)")
    End Sub
End Module
