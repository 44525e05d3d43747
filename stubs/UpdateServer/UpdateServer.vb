' Stand-in for the update server (updates.example, www.updates.example; /etc/hosts points both at this
' machine): serves over HTTP on port 80 app/version.txt, one version above the program folder's
' version.txt, and asxgui/ASXGui.7z, packed with p7zip from the program folder with that new version.txt
' and without file times, so that unpacking gives the files new dates.
' Usage: UpdateServer <program folder> [/slow]   (/slow sends the archive at about 10 KB a second)
Module UpdateServer
    Dim versionText As String
    Dim archive As Byte()
    Dim slow As Boolean

    Sub Main(ByVal args As String())
        Dim folder As String = Path.GetFullPath(args(0))
        slow = Array.IndexOf(args, "/slow") > 0
        Dim newVersion As Double = Val(File.ReadAllLines(Path.Combine(folder, "version.txt"))(0)) + 1
        versionText = newVersion & vbCrLf & newVersion & vbCrLf

        Dim work As String = Path.Combine(Path.GetTempPath(), "UpdateServer")
        If Directory.Exists(work) Then Directory.Delete(work, True)
        Directory.CreateDirectory(work)
        File.WriteAllText(Path.Combine(work, "version.txt"), versionText)
        Dim file7z As String = Path.Combine(work, "ASXGui.7z")
        Process.Start("7z", "a -bd -mtm=off """ & file7z & """ """ & Path.Combine(folder, "*") & """").WaitForExit()
        Process.Start("7z", "a -bd -mtm=off """ & file7z & """ """ & Path.Combine(work, "version.txt") & """").WaitForExit()
        archive = File.ReadAllBytes(file7z)

        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://*:80/")
        listener.Start()
        Console.WriteLine("Serving version " & newVersion & " and ASXGui.7z (" & archive.Length & " bytes) on port 80")
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim t As New Threading.Thread(Sub() Answer(context))
            t.Start()
        Loop
    End Sub

    Sub Answer(ByVal context As Net.HttpListenerContext)
        Dim url As String = context.Request.Url.AbsolutePath
        Console.WriteLine(context.Request.HttpMethod & " " & context.Request.Url.ToString)
        Dim body As Byte() = Nothing
        If url = "/app/version.txt" Then body = Text.Encoding.ASCII.GetBytes(versionText)
        If url = "/asxgui/ASXGui.7z" Then body = archive
        Try
            context.Response.ContentLength64 = body.Length
            Dim chunk As Integer = If(slow And body Is archive, 2048, body.Length)
            For i As Integer = 0 To body.Length - 1 Step chunk
                context.Response.OutputStream.Write(body, i, Math.Min(chunk, body.Length - i))
                If chunk < body.Length Then Threading.Thread.Sleep(200)
            Next
            context.Response.Close()
        Catch ex As Exception
            Console.WriteLine(url & ": " & ex.Message)
        End Try
    End Sub
End Module
