' Stand-in for the AviSynth frameserver (a Windows renderer, not rebuilt here), part 1: a clip is a
' description of what Debian's ffmpeg must do to render it. Sources are probed with ffprobe; filters
' become an ffmpeg filter graph; the tools (test, avs2avi, avs2wav, x264) run ffmpeg on it.
Imports System.Globalization
Imports System.Linq
Imports System.Text.RegularExpressions

Namespace AviSynth

    ''' <summary>An AviSynth error: its text is what the tools print.</summary>
    Public Class AvsError
        Inherits Exception
        Public Text As String
        Public Sub New(ByVal text As String)
            MyBase.New(text)
            Me.Text = text
        End Sub
        Public Overrides ReadOnly Property Message As String
            Get
                Return Text
            End Get
        End Property
    End Class

    Public Class Clip
        Public HasVideo As Boolean, Width, Height As Integer, FpsNum As Long = 25, FpsDen As Long = 1, Frames As Long, PixFmt As String = "yuv420p"
        Public HasAudio As Boolean, Rate, Channels As Integer, Samples As Long
        ' How ffmpeg gets it: a source file's streams, or the filters VF/AF (Nothing: unchanged) over
        ' the video of VIn and the audio of AIn.
        Public Src As String, VIdx As Integer = -1, AIdx As Integer = -1
        Public VIn As New List(Of Clip), AIn As New List(Of Clip)
        Public VF, AF As String
        ' ImageWriter: the filter choosing its frames and the output arguments of the files it writes.
        Public ImageTrim, ImageOut As String

        Public Function Derive() As Clip
            Dim n As Clip = CType(MemberwiseClone(), Clip)
            n.Src = Nothing : n.VF = Nothing : n.AF = Nothing : n.ImageOut = Nothing
            n.VIn = New List(Of Clip) From {Me}
            n.AIn = New List(Of Clip) From {Me}
            Return n
        End Function

        Public Function WithVideo(ByVal vf As String) As Clip
            Dim n As Clip = Derive()
            n.VF = vf
            Return n
        End Function

        Public Function WithAudio(ByVal af As String) As Clip
            Dim n As Clip = Derive()
            n.AF = af
            Return n
        End Function

        Public Function FrameToSample(ByVal f As Long) As Long
            Return CLng(Math.Round(CDbl(f) * Rate * FpsDen / FpsNum))
        End Function

        Public Shared Function Num(ByVal d As Double) As String
            Return d.ToString("0.######", CultureInfo.InvariantCulture)
        End Function

        Public Shared Function Q(ByVal s As String) As String
            Return """" & s & """"
        End Function

        ''' <summary>A frame rate as AviSynth keeps it: a fraction, N*1000/1001 for the NTSC rates.</summary>
        Public Shared Sub ToRational(ByVal f As Double, ByRef n As Long, ByRef d As Long)
            Dim n1001 As Double = Math.Round(f * 1.001)
            If Math.Abs(f - n1001 / 1.001) < 0.0005 AndAlso Math.Abs(f - Math.Round(f)) > 0.0005 Then
                n = CLng(n1001 * 1000) : d = 1001
                Return
            End If
            n = CLng(Math.Round(f * 1000)) : d = 1000
            Dim a As Long = n, b As Long = d
            While b <> 0
                Dim t As Long = a Mod b : a = b : b = t
            End While
            If a > 1 Then n \= a : d \= a
        End Sub

        ''' <summary>A source filter: the file's first video and/or audio stream, as ffprobe finds them.</summary>
        Public Shared Function Open(ByVal func As String, ByVal path As String, ByVal wantVideo As Boolean, ByVal wantAudio As Boolean, Optional ByVal fps As Double = 0) As Clip
            ' Opening a file here writes no index or cache file. FFMS2's FFVideoSource, by
            ' default, saves a .ffindex file beside the source on first use.
            If Not File.Exists(path) Then Throw New AvsError(func & ": couldn't open file " & path)
            Dim r As Integer
            Dim info As String = RunTool("/usr/bin/ffprobe", "-v error -show_streams -show_format " & Q(path), r)
            If r <> 0 Then Throw New AvsError(func & ": couldn't open file " & path & vbLf & info.Trim())
            Dim blocks As New List(Of Dictionary(Of String, String))
            For Each line As String In info.Split(ChrW(10))
                line = line.Trim()
                If line = "[STREAM]" Or line = "[FORMAT]" Then blocks.Add(New Dictionary(Of String, String))
                Dim eq As Integer = line.IndexOf("="c)
                If eq > 0 And blocks.Count > 0 Then blocks(blocks.Count - 1)(line.Substring(0, eq)) = line.Substring(eq + 1)
            Next
            Dim fmtDur As Double = Val(Gv(blocks(blocks.Count - 1), "duration", "0"))
            Dim c As New Clip With {.Src = path}
            For Each s As Dictionary(Of String, String) In blocks
                Dim kind As String = Gv(s, "codec_type", "")
                Dim dur As Double = Val(Gv(s, "duration", "0"))
                If dur = 0 And s.ContainsKey("TAG:DURATION") Then dur = TimeSpan.Parse(s("TAG:DURATION").Substring(0, 15), CultureInfo.InvariantCulture).TotalSeconds
                If dur = 0 Then dur = fmtDur
                If kind = "video" And wantVideo And c.VIdx < 0 Then
                    c.VIdx = CInt(s("index")) : c.HasVideo = True
                    c.Width = CInt(s("width")) : c.Height = CInt(s("height")) : c.PixFmt = Gv(s, "pix_fmt", "yuv420p")
                    Dim rate As String = Gv(s, "avg_frame_rate", "0/0")
                    If Val(rate) = 0 Then rate = Gv(s, "r_frame_rate", "25/1")
                    Dim parts() As String = rate.Split("/"c)
                    c.FpsNum = CLng(Val(parts(0))) : c.FpsDen = If(parts.Length > 1, CLng(Val(parts(1))), 1)
                    If c.FpsNum <= 0 Or c.FpsDen <= 0 Then c.FpsNum = 25 : c.FpsDen = 1
                    ' The frame count: the header's, else the demuxer's packet count (no decoding; a .ts prints it twice).
                    Dim count As Long = CLng(Val(Gv(s, "nb_frames", "0")))
                    If count = 0 Then count = CLng(Val(RunTool("/usr/bin/ffprobe", "-v error -count_packets -select_streams " & c.VIdx & " -show_entries stream=nb_read_packets -of default=nw=1:nk=1 " & Q(path), r).Split(CChar(vbLf))(0)))
                    If count = 0 Then count = CLng(Math.Round(dur * c.FpsNum / c.FpsDen))
                    If fps > 0 Then
                        Dim fn, fd As Long
                        ToRational(fps, fn, fd)
                        count = CLng(Math.Round(CDbl(count) * fn * c.FpsDen / (fd * c.FpsNum)))
                        c.FpsNum = fn : c.FpsDen = fd
                    End If
                    c.Frames = count
                    c.VF = "setpts=PTS-STARTPTS,fps=" & c.FpsNum & "/" & c.FpsDen & ",setsar=1,trim=end_frame=" & count
                End If
                If kind = "audio" And wantAudio And c.AIdx < 0 Then
                    c.AIdx = CInt(s("index")) : c.HasAudio = True
                    c.Rate = CInt(s("sample_rate")) : c.Channels = CInt(s("channels"))
                    c.Samples = CLng(Math.Round(dur * c.Rate))
                    c.AF = "asetpts=PTS-STARTPTS"
                End If
            Next
            ' DirectShowSource gives an audio-only clip for a file with no video.
            If wantVideo And Not c.HasVideo And Not (wantAudio And c.HasAudio) Then Throw New AvsError(func & ": no video stream in " & path)
            If wantAudio And Not wantVideo And Not c.HasAudio Then Throw New AvsError(func & ": no audio stream in " & path)
            Return c
        End Function

        ''' <summary>Autocrop: ffmpeg's cropdetect over key frames of the clip, then Crop.</summary>
        Public Function AutoCrop() As Clip
            ' AviSynth's AutoCrop plugin also takes arguments for width and height multiples, a
            ' threshold and sampling; none of them play a part here. The crop is the last one
            ' ffmpeg's cropdetect reports over a sample of key frames, so the result can differ
            ' from the plugin's.
            Dim probe As Clip = WithVideo("framestep=" & Math.Max(1, Frames \ 100) & ",cropdetect=limit=24:round=2:reset=0:skip=0")
            Dim r As Integer
            Dim log As String = RunTool("/usr/bin/ffmpeg", Graph.Command(probe, True, False, "-f null -", True).Replace("-v error", "-v info"), r)
            Dim found As MatchCollection = Regex.Matches(log, "crop=(\d+):(\d+):(\d+):(\d+)")
            If found.Count = 0 Then Return Me
            Dim m As Match = found(found.Count - 1)
            Dim n As Clip = WithVideo(m.Value)
            n.Width = CInt(m.Groups(1).Value) : n.Height = CInt(m.Groups(2).Value)
            Return n
        End Function

        ''' <summary>Normalize: the peak found by ffmpeg's volumedetect is raised to the given level.</summary>
        Public Function Normalize(ByVal level As Double) As Clip
            Dim r As Integer
            Dim log As String = RunTool("/usr/bin/ffmpeg", Graph.Command(WithAudio("volumedetect"), False, True, "-f null -").Replace("-v error", "-v info"), r)
            Dim m As Match = Regex.Match(log, "max_volume: (-?[0-9.]+) dB")
            If Not m.Success Then Return Me
            Dim gain As Double = 20 * Math.Log10(level) - Val(m.Groups(1).Value)
            If Math.Abs(gain) < 0.01 Then Return Me
            Return WithAudio("volume=" & Num(gain) & "dB")
        End Function

        Shared Function Gv(ByVal d As Dictionary(Of String, String), ByVal key As String, ByVal def As String) As String
            Return If(d.ContainsKey(key), d(key), def)
        End Function

        ''' <summary>Runs a program and returns what it wrote (stdout and stderr).</summary>
        Public Shared Function RunTool(ByVal exe As String, ByVal args As String, ByRef exitCode As Integer) As String
            Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                Dim errTask As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
                Dim out As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                exitCode = p.ExitCode
                Return out & errTask.Result
            End Using
        End Function
    End Class

    ''' <summary>The ffmpeg filter graph of a clip: each clip's video and audio is built once and split
    ''' to as many users as ask for it.</summary>
    Public Class Graph
        Class Split
            Public Label As String, Count As Integer
        End Class
        Public Inputs As New List(Of String), Outputs As New List(Of String), Chains As New List(Of String)
        Public KeyFramesOnly As Boolean
        Dim inputIndex As New Dictionary(Of String, Integer)
        Dim vs As New Dictionary(Of Clip, Split), aus As New Dictionary(Of Clip, Split)
        Dim id As Integer

        Function Input(ByVal path As String) As Integer
            If Not inputIndex.ContainsKey(path) Then
                inputIndex(path) = Inputs.Count
                Inputs.Add(If(KeyFramesOnly, "-skip_frame nokey ", "") & "-i " & Clip.Q(path))
            End If
            Return inputIndex(path)
        End Function

        Function Build(ByVal c As Clip, ByVal video As Boolean) As String
            Dim d As Dictionary(Of Clip, Split) = If(video, vs, aus)
            Dim s As Split = Nothing
            If Not d.TryGetValue(c, s) Then
                Dim ins As String = ""
                If c.Src IsNot Nothing Then
                    ins = "[" & Input(c.Src) & ":" & If(video, c.VIdx, c.AIdx) & "]"
                Else
                    For Each x As Clip In If(video, c.VIn, c.AIn)
                        ins &= Build(x, video)
                    Next
                End If
                id += 1
                s = New Split With {.Label = If(video, "v", "a") & id}
                Chains.Add(ins & If(If(video, c.VF, c.AF), If(video, "null", "anull")) & "[" & s.Label & "]")
                d(c) = s
                If video And c.ImageOut IsNot Nothing Then
                    s.Count += 1
                    Chains.Add("[" & s.Label & "_" & s.Count & "]" & c.ImageTrim & "[w" & id & "]")
                    Outputs.Add("-map [w" & id & "] " & c.ImageOut)
                End If
            End If
            s.Count += 1
            Return "[" & s.Label & "_" & s.Count & "]"
        End Function

        Function Text() As String
            Dim all As New List(Of String)(Chains)
            For Each pair As KeyValuePair(Of Clip, Split) In vs.Concat(aus)
                Dim s As Split = pair.Value
                Dim line As String = "[" & s.Label & "]" & If(s.Label.StartsWith("v"), "split", "asplit") & "=" & s.Count
                For i As Integer = 1 To s.Count
                    line &= "[" & s.Label & "_" & i & "]"
                Next
                all.Add(line)
            Next
            Return String.Join(";", all)
        End Function

        ''' <summary>The ffmpeg arguments that render the clip's video and/or audio with the output
        ''' arguments given (ImageWriter's files follow as further outputs).</summary>
        Public Shared Function Command(ByVal c As Clip, ByVal video As Boolean, ByVal audio As Boolean, ByVal outArgs As String, Optional ByVal keyFramesOnly As Boolean = False) As String
            Dim g As New Graph With {.KeyFramesOnly = keyFramesOnly}
            Dim maps As String = ""
            If video Then maps &= " -map " & g.Build(c, True)
            If audio Then maps &= " -map " & g.Build(c, False)
            Return "-nostdin -hide_banner -v error " & String.Join(" ", g.Inputs) & " -filter_complex " & Clip.Q(g.Text()) & maps & " " & outArgs & " " & String.Join(" ", g.Outputs)
        End Function
    End Class
End Namespace
