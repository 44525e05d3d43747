' Stand-in for the Windows indexers DGIndex (MPEG-2) and DGAVCIndex (AVC); the DGAVCIndex project
' builds this same file. Called as
'   DGIndex -HIDE -EXIT -AT=[template.avs] -AIF=[video] -OF=[out]   (writes out.d2v and out.avs)
'   DGAVCIndex -h -e -i video -o out.dga -a                         (writes out.dga)
' With Debian's ffprobe and ffmpeg it writes the index file (the source path, then a
' "FINISHED nn.nn% FILM|VIDEO" line counted from the frames' repeat-field flags), demuxes every audio
' track beside it as "out T80 2_0ch 448Kbps DELAY -5ms.ac3" (a transport stream: "out PID 101 ..."),
' the delay being the track's start against the video's, and fills DGIndex's template: __aud__ the
' first audio track, __del__ its delay in seconds.
Module DGIndex

    Function Main(ByVal args As String()) As Integer
        Dim line As String = String.Join(" ", args).Replace("\", "/")
        Dim video, output, index, template, header As String
        If line.Contains("-AIF=[") Then
            video = Bracket(line, "-AIF=[") : output = Bracket(line, "-OF=[") : template = Bracket(line, "-AT=[")
            index = output & ".d2v" : header = "DGIndexProjectFile16"
        Else
            video = args(Array.IndexOf(args, "-i") + 1) : output = args(Array.IndexOf(args, "-o") + 1)
            index = output : template = "" : header = "DGAVCIndexFile"
        End If
        If Not File.Exists(video) Then Console.Error.WriteLine("Cannot open " & video) : Return 1

        ' One dictionary per stream, from lines like "index=1|codec_name=ac3|codec_type=audio|id=0x80|...".
        Dim streams As New List(Of Dictionary(Of String, String))
        Dim seen As New List(Of String)
        Dim probe As String = Run("ffprobe", "-v", "error", "-show_entries", "stream=index,codec_type,codec_name,id,channels,channel_layout,bit_rate,start_time", "-of", "compact=p=0", video)
        For Each l As String In probe.Split(ControlChars.Lf)
            If Not l.Contains("codec_type=") Then Continue For
            Dim s As New Dictionary(Of String, String)
            For Each pair As String In l.Split("|"c)
                If pair.Contains("=") Then s(pair.Substring(0, pair.IndexOf("="))) = pair.Substring(pair.IndexOf("=") + 1).Trim
            Next
            If Not seen.Contains(s("index")) Then seen.Add(s("index")) : streams.Add(s)
        Next
        Dim videoStart As Double = 0
        For Each s As Dictionary(Of String, String) In streams
            If s("codec_type") = "video" Then videoStart = Val(Value(s, "start_time")) : Exit For
        Next

        Dim transport As Boolean = Run("ffprobe", "-v", "error", "-show_entries", "format=format_name", "-of", "csv=p=0", video).Contains("mpegts")
        Dim demux As New List(Of String) From {"-v", "error", "-y", "-i", video}
        Dim firstAudio As String = ""
        Dim firstDelay As Integer = 0
        For Each s As Dictionary(Of String, String) In streams
            If s("codec_type") <> "audio" Then Continue For
            Dim codec As String = s("codec_name")
            Dim extension As String, options As String()
            If codec = "ac3" Then
                extension = "ac3" : options = {"-c", "copy", "-f", "ac3"}
            ElseIf codec = "mp1" Or codec = "mp2" Or codec = "mp3" Then
                extension = "mpa" : options = {"-c", "copy", "-f", If(codec = "mp3", "mp3", "mp2")}
            ElseIf codec = "dts" Then
                extension = "dts" : options = {"-c", "copy", "-f", "dts"}
            ElseIf codec = "aac" Then
                extension = "aac" : options = {"-c", "copy", "-f", "adts"}
            ElseIf codec.StartsWith("pcm") Then
                extension = "wav" : options = {"-f", "wav"}
            Else
                Continue For
            End If
            Dim id As Integer = CInt(Val("&H" & Value(s, "id").Replace("0x", "")))
            Dim name As String = If(transport, "PID " & Hex(id), "T" & Hex(id And &HFF).PadLeft(2, "0"c))
            If codec = "ac3" Then
                Dim channels As Integer = CInt(Val(Value(s, "channels")))
                If Value(s, "channel_layout").Contains(".1") Then channels -= 1
                name &= " " & Math.Min(channels, 3) & "_" & channels - Math.Min(channels, 3) & "ch " & CInt(Val(Value(s, "bit_rate")) / 1000) & "Kbps"
            End If
            Dim delay As Integer = CInt(Math.Round((Val(Value(s, "start_time")) - videoStart) * 1000))
            Dim track As String = output & " " & name & " DELAY " & delay & "ms." & extension
            demux.AddRange({"-map", "0:" & s("index")})
            demux.AddRange(options)
            demux.Add(track)
            If firstAudio = "" Then firstAudio = track : firstDelay = delay
        Next
        If firstAudio <> "" Then Run("ffmpeg", demux.ToArray)

        ' Film: the share of coded frames in a 3:2 pattern, where every other frame repeats a field.
        Dim frames, repeats As Integer
        For Each l As String In Run("ffprobe", "-v", "error", "-select_streams", "v:0", "-show_entries", "frame=repeat_pict", "-of", "csv=p=0", video).Split(ControlChars.Lf)
            If l.Trim = "" Then Continue For
            frames += 1
            If Val(l) > 0 Then repeats += 1
        Next
        Dim film As Double = If(frames = 0, 0, Math.Min(100, 200 * repeats / frames))
        File.WriteAllText(index, header & vbCrLf & "1" & vbCrLf & video & vbCrLf & vbCrLf &
            "FINISHED  " & film.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & "% " & If(film >= 50, "FILM", "VIDEO") & vbCrLf)

        If template <> "" AndAlso File.Exists(template) Then
            File.WriteAllText(output & ".avs", File.ReadAllText(template).Replace("__aud__", firstAudio).Replace("__del__", (firstDelay / 1000).ToString(Globalization.CultureInfo.InvariantCulture)))
        End If
        Return 0
    End Function

    ' The text between "-XX=[" and "]".
    Function Bracket(ByVal line As String, ByVal key As String) As String
        Dim i As Integer = line.IndexOf(key)
        If i < 0 Then Return ""
        i += key.Length
        Return line.Substring(i, line.IndexOf("]", i) - i)
    End Function

    Function Value(ByVal s As Dictionary(Of String, String), ByVal key As String) As String
        If s.ContainsKey(key) Then Return s(key)
        Return ""
    End Function

    ' Runs a program and returns its standard output; its errors go to ours.
    Function Run(ByVal program As String, ByVal ParamArray arguments As String()) As String
        Dim p As New Process
        p.StartInfo.FileName = program
        For Each a As String In arguments
            p.StartInfo.Arguments &= " """ & a.Replace("""", "\""") & """"
        Next
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.Start()
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

End Module
