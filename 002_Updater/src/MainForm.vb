Imports System.IO

Public Partial Class MainForm
	
	dim appdir as String = application.StartupPath
	
	Dim wc As New Net.WebClient
	
	'boolean
	dim intCancel as Integer
	
	Public Sub New()
		Me.InitializeComponent()
	End Sub
	
	Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
	Process.Start("http://forum.doom9.org/showthread.php?t=142502")
	End Sub
	Public Sub MainFormLoad(sender As Object, e As EventArgs)
		dim p as New Process
		' Ends every running process with this name; when none run, the array is empty and the
		' loop does nothing.
		Dim prArray As Process() = Process.GetProcessesByName("ASXGui")

		Dim i As Integer = 0

		Do While i < prArray.Length
    		p = prArray(i)
            p.Kill()
    	i = i + 1
        Loop
	End Sub
	
	Public Sub TmrDownloadTick(sender As Object, e As EventArgs)
		' The timer is turned off first so the tick fires only once, because DoEvents inside the
		' download would otherwise let it fire again.
		tmrDownload.enabled = false
		DownloadChunks("http://www.updates.example/asxgui/ASXGui.7z", progressbar, appdir & "\ASXGui.7z")
	End Sub
	
	Public Sub DownloadChunks(sURL as string, pProgress as ProgressBar, Filename as string)
		dim outStream as new FileStream(Filename, filemode.Create)
		' 1000 bytes (indices 0 to 999), matching the count passed to Read.
		dim buffer(999) as byte
		dim bytesRead as integer
		
		Try
            Dim objRequest As Net.HttpWebRequest = Net.HttpWebRequest.Create(sUrl)
            Dim objResponse As Net.HttpWebResponse = objRequest.GetResponse
            Dim objStream As System.IO.Stream = objRequest.GetResponse.GetResponseStream
            pProgress.Maximum = objResponse.ContentLength

            Do
                ' Lets the form handle events between reads, so a click on the cancel button can
                ' set intCancel mid-download.
                Application.DoEvents()
                bytesRead = objStream.Read(buffer, 0, 1000)
                outstream.Write(buffer, 0, bytesRead)
                
                ' Keeps Value within the bar's range: Value 9500, Maximum 10000 and a 1000-byte
                ' read gives 10500, so Value becomes 10000.
                If pProgress.Value + bytesRead <= pProgress.Maximum Then
                    pProgress.Value += bytesRead
                Else
                    pProgress.Value = pProgress.Maximum
                End If
            Loop Until bytesRead = 0 Or intCancel = 1
            
            ' Cancel's Me.Close ran inside DoEvents, which under Mono drops the message that ends the program: end it here.
            If intCancel = 1 Then End
            pProgress.Value = pProgress.Maximum
            objStream.Close()
            outStream.Close()


            ' Runs only after both streams are closed, so the archive on disk is complete.
            Extract7z()

        Catch
            MsgBox(Err.Description)
        End Try
	End Sub
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		' Set before Close so the download loop stops after its current read.
		intCancel = 1
		Me.Close
		Shell("cmd /c ASXGui.exe", AppWinStyle.MinimizedFocus)
	End Sub
	
	Public Sub Extract7z()
		lblProgress.text = "Extracting Update"
        ' Makes the relative file names below resolve inside the startup folder.
        System.IO.Directory.SetCurrentDirectory(appdir)

        ' The batch file extracts the archive, overwriting existing files, then deletes it and
        ' starts the program.
        Dim myWriter As StreamWriter = File.CreateText("7z.bat")
        myWriter.WriteLine("7z x -y ASXGui.7z")
        myWriter.WriteLine("del asxgui.7z")
        myWriter.WriteLine("start ASXGui.exe")
        myWriter.Close()

        Dim updateProcess As New Process()
        updateProcess.StartInfo.FileName = "7z.bat"
        updateProcess.StartInfo.CreateNoWindow = True
        updateProcess.StartInfo.UseShellExecute = False
        updateProcess.Start()
        ' The form closes only after the batch file has finished.
        updateProcess.WaitForExit()
        Me.Close()
	End Sub
End Class
