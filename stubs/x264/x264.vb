' Stand-in for the Windows x264.exe in the tools folder: a wrapper that hands the encode on to
' Debian's x264 (/usr/bin/x264). The .avs input is rendered by the AviSynth stand-in with ffmpeg as
' y4m into x264's stdin; the rest is translated for it: --fullrange on -> --range pc, a bare
' --nal-hrd -> --nal-hrd vbr, NUL (the Windows null device) -> /dev/null, backslashes in paths. An
' .mp4 output (not among Debian x264's muxers) is written as Matroska, then remuxed by ffmpeg.
' x264's own progress and error lines stay on stderr; its exit code is passed on.
Imports System.Linq

Module X264
    Function Main(ByVal args() As String) As Integer
        Dim a As New List(Of String)
        Dim script As String = Nothing, output As String = Nothing, encoded As String = Nothing
        Dim i As Integer = 0
        While i < args.Length
            Dim t As String = args(i)
            If t = "--fullrange" Then
                i += 1
                a.Add("--range")
                a.Add("pc")
            ElseIf t = "--nal-hrd" Then
                a.Add(t)
                a.Add("vbr")
            ElseIf t = "--output" And i + 1 < args.Length Then
                i += 1
                output = If(args(i).ToUpper() = "NUL", "/dev/null", AviSynth.Script.LocalPath(args(i), Directory.GetCurrentDirectory()))
                encoded = If(output.ToLower().EndsWith(".mp4"), output & ".x264.mkv", output)
                a.Add(t)
                a.Add(encoded)
            ElseIf Not t.StartsWith("-") And t.ToLower().EndsWith(".avs") Then
                script = t
                a.Add("-")
            Else
                a.Add(t.Replace("\", "/"))
            End If
            i += 1
        End While

        Dim x264 As New ProcessStartInfo("/usr/bin/x264") With {.UseShellExecute = False}
        Dim clip As AviSynth.Clip
        Try
            clip = AviSynth.Script.Load(script)
            If Not clip.HasVideo Then Throw New AviSynth.AvsError("script has no video data")
        Catch ex As AviSynth.AvsError
            Console.Error.WriteLine("avs [error]: " & ex.Text.Replace(vbLf, " "))
            Console.Error.WriteLine("x264 [error]: could not open input file `" & script & "'")
            Return 1
        End Try
        a.InsertRange(0, {"--frames", CStr(clip.Frames), "--demuxer", "y4m"})
        x264.RedirectStandardInput = True
        Dim ffmpeg As Process = Process.Start(New ProcessStartInfo("/usr/bin/ffmpeg", AviSynth.Graph.Command(clip, True, False, "-pix_fmt yuv420p -f yuv4mpegpipe pipe:1")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        x264.Arguments = String.Join(" ", a.Select(Function(x) If(x.Contains(" ") Or x = "", """" & x & """", x)))
        Dim p As Process = Process.Start(x264)
        Try
            ffmpeg.StandardOutput.BaseStream.CopyTo(p.StandardInput.BaseStream)
        Catch ex As IOException
        End Try
        Try
            p.StandardInput.Close()
        Catch ex As IOException
        End Try
        p.WaitForExit()
        If Not ffmpeg.HasExited Then ffmpeg.Kill()
        If p.ExitCode <> 0 Or encoded = output Then Return p.ExitCode
        Dim remux As Process = Process.Start(New ProcessStartInfo("/usr/bin/ffmpeg", "-nostdin -v error -y -i """ & encoded & """ -map 0 -c copy """ & output & """") With {.UseShellExecute = False})
        remux.WaitForExit()
        File.Delete(encoded)
        Return remux.ExitCode
    End Function
End Module
