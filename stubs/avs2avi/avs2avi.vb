' Stand-in for avs2avi (a Windows tool): avs2avi <in.avs> <out.avi> renders the script's video with
' the AviSynth stand-in into an AVI file (MPEG-4 video, by Debian's ffmpeg). The "y" piped to it
' answers a prompt it does not ask.
Module Avs2Avi
    Function Main(ByVal args() As String) As Integer
        Try
            Dim c As AviSynth.Clip = AviSynth.Script.Load(args(0))
            If Not c.HasVideo Then Throw New AviSynth.AvsError("avs2avi: the script has no video")
            Dim output As String = AviSynth.Script.LocalPath(args(1), Directory.GetCurrentDirectory())
            Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/ffmpeg", AviSynth.Graph.Command(c, True, False, "-c:v mpeg4 -q:v 10 -y -f avi " & AviSynth.Clip.Q(output))) With {.UseShellExecute = False})
            p.WaitForExit()
            Return p.ExitCode
        Catch ex As AviSynth.AvsError
            Console.WriteLine(ex.Text)
            Return 1
        End Try
    End Function
End Module
