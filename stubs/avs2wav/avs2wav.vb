' Stand-in for avs2wav (a Windows tool): avs2wav <in.avs> <out.wav|-> renders the script's audio with
' the AviSynth stand-in into a 16-bit WAV file, or to stdout with "-" (Debian's ffmpeg does the
' work). A script without audio gives no file and exit code 1.
Module Avs2Wav
    Function Main(ByVal args() As String) As Integer
        Try
            Dim c As AviSynth.Clip = AviSynth.Script.Load(args(0))
            If Not c.HasAudio Then Throw New AviSynth.AvsError("avs2wav: the script has no audio")
            Dim output As String = If(args(1) = "-", "pipe:1", AviSynth.Clip.Q(AviSynth.Script.LocalPath(args(1), Directory.GetCurrentDirectory())))
            Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/ffmpeg", AviSynth.Graph.Command(c, False, True, "-c:a pcm_s16le -y -f wav " & output)) With {.UseShellExecute = False})
            p.WaitForExit()
            Return p.ExitCode
        Catch ex As AviSynth.AvsError
            Console.Error.WriteLine(ex.Text)
            Return 1
        End Try
    End Function
End Module
