' Stand-in for Nero's AAC encoder (neroAacEnc), which can't be had here. As the program calls it:
'   neroaacenc -ignorelength [-lc|-he|-hev2] -br <bits per second> -if - -of <out.mp4>   (WAV on standard input)
' Debian's ffmpeg encodes the WAV to AAC in an MP4 file; its own encoder makes AAC-LC only, so -he and -hev2 give LC too.
' Progress goes to standard error as "Processed N seconds...". ffmpeg runs as byname/neroAacEnc, so that the Stop
' button, which kills processes by the name neroAacEnc, ends the encoding.
Module neroaacenc
    Function Main(args As String()) As Integer
        Dim output As String = "", bitrate As String = ""
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "-br" : i += 1 : bitrate = args(i)
                Case "-of" : i += 1 : output = args(i)
            End Select
        Next
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "byname", "neroAacEnc"), _
            "-hide_banner -nostats -loglevel error -progress pipe:1 -f wav -ignore_length 1 -i pipe:0 -vn -c:a aac -b:a " & bitrate & _
            " -f mp4 -y """ & output & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Dim line As String = p.StandardOutput.ReadLine(), shown As Long = -1
        Do Until line Is Nothing
            If line.StartsWith("out_time_us=") AndAlso Int(Val(line.Substring(12)) / 1000000) <> shown Then
                shown = Int(Val(line.Substring(12)) / 1000000)
                Console.Error.WriteLine("Processed " & shown & " seconds...")
            End If
            line = p.StandardOutput.ReadLine()
        Loop
        p.WaitForExit()
        Return p.ExitCode
    End Function
End Module
