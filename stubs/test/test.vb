' Stand-in for AviSynth's script checker "test" (a Windows tool): test <script.avs> loads the script
' with the AviSynth stand-in and renders it through Debian's ffmpeg (so ImageWriter's frames are
' written). It prints nothing when the script works, else the error text, on stdout.
Module Test
    Function Main(ByVal args() As String) As Integer
        Try
            Dim c As AviSynth.Clip = AviSynth.Script.Load(args(0))
            Dim r As Integer
            Dim log As String = AviSynth.Clip.RunTool("/usr/bin/ffmpeg", AviSynth.Graph.Command(c, c.HasVideo, c.HasAudio, "-f null -"), r)
            If r = 0 Then Return 0
            Console.WriteLine(log.Trim())
        Catch ex As AviSynth.AvsError
            Console.WriteLine(ex.Text)
        End Try
        Return 1
    End Function
End Module
