' Stand-in for tsMuxeR, for the call the program makes: TSMuxer "<meta file>" "<output>". Each stream line of the
' meta file (CODEC, "file"[, track=N]) names one stream: the one whose ID (the PID in a transport stream) is the last
' track= given, else the first video (V_...) or audio (A_...) stream of the file. Debian's ffmpeg copies the streams
' into an M2TS file, printing "nn.n% complete" (standard output); a raw H.264 stream is first put into a temporary
' MP4 at its own frame rate so that it has timestamps. With --blu-ray on the MUXOPT line the output is a folder that
' gets BDMV/STREAM/00000.m2ts (no playlist or clip info files); the other MUXOPT options are not carried over.
Module TSMuxer
    Function Main(args As String()) As Integer
        Dim output As String = args(1), inputs As String = "", maps As String = "", length As Double = 0
        Dim temps As New List(Of String), n As Integer = 0
        Try
            For Each line As String In File.ReadAllLines(args(0))
                If line.StartsWith("MUXOPT") And line.Contains("--blu-ray") Then
                    Directory.CreateDirectory(output & "/BDMV/STREAM")
                    output &= "/BDMV/STREAM/00000.m2ts"
                ElseIf line.Contains("""") Then
                    Dim q As Integer = line.IndexOf("""")
                    Dim source As String = line.Substring(q + 1, line.IndexOf("""", q + 1) - q - 1).Replace("\", "/")
                    Dim kind As String = If(line.StartsWith("V_"), "video", "audio"), map As String = n & ":" & kind(0) & ":0"
                    Dim info As String() = Probe(source)
                    If info(info.Length - 1).StartsWith("format_name=h264|") Then
                        temps.Add(Path.GetTempFileName())
                        If Run("-r " & info(0).Split("="c)(3) & " -i """ & source & """ -map 0:v:0 -c copy -f mp4 -y """ & temps(temps.Count - 1) & """", 0) <> 0 Then Return 1
                        source = temps(temps.Count - 1)
                        info = Probe(source)
                    ElseIf line.Contains("track=") Then
                        Dim id As Integer = Val(line.Substring(line.LastIndexOf("track=") + 6))
                        For Each stream As String In info
                            If stream.StartsWith("codec_type=" & kind & "|id=0x" & Hex(id).ToLower & "|") Then map = n & ":i:" & id
                        Next
                    End If
                    length = Math.Max(length, Val(info(info.Length - 1).Split("="c)(2)))
                    inputs &= " -i """ & source & """"
                    maps &= " -map " & map
                    n += 1
                End If
            Next
            Return Run(inputs & maps & " -c copy -f mpegts -mpegts_m2ts_mode 1 -y """ & output & """", length)
        Finally
            For Each temp As String In temps
                File.Delete(temp)
            Next
        End Try
    End Function

    ' Runs ffmpeg; with a length (seconds) it prints "nn.n% complete" as the written time grows towards it.
    Function Run(arguments As String, length As Double) As Integer
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo("ffmpeg", "-hide_banner -nostdin -nostats -loglevel error -progress pipe:1 " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Dim line As String = p.StandardOutput.ReadLine()
        Do Until line Is Nothing
            If line.StartsWith("out_time_us=") And length > 0 Then Show(Math.Min(99.9, Val(line.Substring(12)) / 10000 / length))
            line = p.StandardOutput.ReadLine()
        Loop
        p.WaitForExit()
        If p.ExitCode = 0 And length > 0 Then Show(100)
        Return p.ExitCode
    End Function

    Sub Show(percent As Double)
        Console.WriteLine(percent.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & "% complete")
    End Sub

    ' The file's streams ("codec_type=video|id=0x1011|r_frame_rate=24000/1001", ...), then "format_name=...|duration=...".
    Function Probe(file As String) As String()
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo("ffprobe", "-v error -show_entries stream=codec_type,id,r_frame_rate:format=format_name,duration -of compact=p=0 """ & file & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Probe = p.StandardOutput.ReadToEnd().Trim().Split(ControlChars.Lf)
        p.WaitForExit()
    End Function
End Module
