' Drives the wizard's encoding run: the Go button toggles between starting and stopping, prepares
' the status list, and launches a low-priority worker thread that either encodes each pending
' video in turn or runs the append path. The shared flag strcmdGo carries the stop request from
' the UI to the worker loop, which checks it before each job. Page buttons swap the progress page
' in and out, and the resize handler lays out the progress bars relative to that page.
Imports System.Text
Imports System.Threading
Imports System.IO

Partial Public Class Wizard
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds the last worker thread started, so a new run can tell whether the previous one is
	''' still alive.
	''' </summary>
	Private encWorker As Thread

	Public Sub LstVideosSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
	End Sub
	
	Public Sub CmdGoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
		' Stopping only flips strcmdGo; Start_encoder sees it before its next job, so the current
		' video still runs to the end.
		If strcmdGo = "Stop Encoding" Then
			If MsgBox("Are you sure you want to stop encoding?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
			strcmdGo = "Start Encoding"
		Else
			' A live worker blocks a new run unless restartencode is set, in which case the UI
			' waits on Join until that worker ends.
			If encWorker IsNot Nothing AndAlso encWorker.IsAlive Then
				If Not restartencode Then
					MsgBox("Wait for the current video to finish")
					Exit Sub
				End If
				encWorker.Join()
			End If
            If videoList.Count = 0 Then
                MsgBox("Add Videos First")
				Exit Sub
			End If
			restartencode = False
			cmdPage1.Visible = True
			cmdPage2.Visible = True
			' Shows the progress page before the calculation and the worker start, so progress
			' appears there.
			CmdPage2Click(New Object(), New EventArgs()) 'switch to second page
            ' Blocks until the Testing form closes, so every video is calculated before its status
            ' row is rebuilt.
            Test_Videos() 'calculate everything
			cmdGo.Text = "Stop Encoding"
			strcmdGo = "Stop Encoding"
			Dim item As New ListViewItem
            Dim str(1) As String
            Dim i As Integer
            ' Rebuilds each row from its first column, showing "Done" for encoded videos and a
            ' pending label for the rest.
            For i = 0 To videoList.Count - 1
                If Not videoList(i).encoded Then
                    str(0) = lstVideos.Items(i).SubItems(0).Text
                    If Not chkAppend.Checked Then
                        str(1) = "Waiting..."
                    Else
                        str(1) = "Processing..."
                    End If
                    item = New ListViewItem(str)
                    lstVideos.Items(i) = item
                Else
                    str(0) = lstVideos.Items(i).SubItems(0).Text
                    str(1) = "Done"
                    item = New ListViewItem(str)
                    lstVideos.Items(i) = item
                End If
            Next
			' The plain encoder thread is created first and replaced by Append_Setup when
			' appending is checked.
			Dim encThread As New Thread(AddressOf Start_encoder)
			If chkAppend.Checked = True Then
                encThread = New Thread(AddressOf Append_Setup)
            End If
            If chkAppend.Checked = True Then
                If appendadvanced.MKV Then
                    saveFile.Filter = "MKV Files|*.mkv|All Files|*.*"
                Else
                    saveFile.Filter = "MP4 Files|*.mp4|All Files|*.*"
                End If
                If customoutput Then
                    ' Mid keeps all but the last four characters, so "clip.mp4" becomes "clip" as
                    ' the suggested name.
                    saveFile.FileName = Mid(videoList(0).outfile, 1, Len(videoList(0).outfile) - 4)
                Else
                    saveFile.FileName = Mid(videoList(0).outfile, 1, Len(videoList(0).outfile) - 4)
                End If
				saveFile.Title = "Save Appended File"
                ' Cancelling the dialog puts the button back to start and resets pending rows
                ' before any thread runs.
                If saveFile.ShowDialog() <> DialogResult.OK Then
                    cmdGo.Text = "Start Encoding"
                    strcmdGo = "Start Encoding"
                    For i = 0 To videoList.Count - 1
                        If Not videoList(i).encoded Then lstVideos.Items(i).SubItems(1).Text = "Waiting..."
                    Next
                    Exit Sub
                End If
                appendadvanced.outfile = saveFile.FileName
			End If
			' The encoder runs at the lowest priority so the form stays responsive.
			encThread.Priority = ThreadPriority.Lowest
			encWorker = encThread
			encThread.Start()
			tmpMeText = Me.Text
			strmetext = tmpMeText
			' The timer is enabled only after the worker has started.
			tmrLiveOutput.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Each character is floor(26·x)+65 with x in [0,1), giving codes 65 to 90, the letters A to Z;
	''' for example, x = 0.5 gives 78, "N".
	''' </summary>
	Private Function RandomString(ByVal size As Integer, ByVal lowerCase As Boolean) As String
		Dim builder As New StringBuilder
        Dim rd As New Random()
        Dim ch As Char
        Dim i As Integer
		For i = 0 To size - 1
			ch = Convert.ToChar(Convert.ToInt32(Math.Floor((26 * rd.NextDouble()) + 65)))
			builder.Append(ch)
		Next
		If lowerCase Then
			Return builder.ToString.ToLower
		End If
		
		Return builder.ToString
	End Function

	''' <summary>
	''' Hides the list editing controls while the progress page is shown; CmdPage1Click reverses
	''' each of these settings.
	''' </summary>
	Public Sub CmdPage2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPage2.Click
		Page2.Visible = True
		cmdPage2.Enabled = False
		cmdPage1.Enabled = True
		cmdOpen.Visible = False
		cmdDel.Visible = False
		cmdEdit.Visible = False
		cmdUp.Visible = False
		cmdDown.Visible = False
		chkAppend.Visible = False
		cmdClear.Visible = False
		
	End Sub
	
	Public Sub CmdPage1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPage1.Click
		Page2.Visible = False
		cmdPage1.Enabled = False
		cmdPage2.Enabled = True
		cmdOpen.Visible = True
		
		cmdDel.Visible = True
		cmdEdit.Visible = True
		cmdUp.Visible = True
		cmdDown.Visible = True
		chkAppend.Visible = True
		cmdClear.Visible = True
	End Sub
	
	''' <summary>
	''' Opens a fixed donation page through the system's default handler.
	''' </summary>
	Public Sub LinkLabel1LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel1.LinkClicked
		Dim myProcess As Process = System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_donations&business=donate%40example%2ecom&item_name=ASXGui&no_shipping=0&no_note=1&tax=0&currency_code=USD&lc=US&bn=PP%2dDonationsBF&charset=UTF%2d8")
	End Sub
	
	
	''' <summary>
	''' Page2 keeps fixed margins from the form; for example, a form 596 tall gives a page 391 tall.
	''' Bars and labels then take fractions of that height, and the texts below each bar sit 3
	''' pixels under it.
	''' </summary>
	Public Sub WizardResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Page2.Width = Me.Width - 279
		Page2.Height = Me.Height - 205
		label5.Top = CInt(0.18848167539267016 * Page2.Height)
		barPass1.Top = label5.Top
		barPass1.Width = Page2.Width - 93
		barPass1.Height = CInt(0.06806282722513089 * Page2.Height)
		label5.Height = barPass1.Height
		label18.Top = barPass1.Top + barPass1.Height + 3
		lblPass1Frame.Top = label18.Top
		lblPass1Frame.Width = Page2.Width - 329
		label16.Top = label18.Top
		label16.Left = Page2.Width - 166
		lblPass1Time.Top = label18.Top
		lblPass1Time.Left = Page2.Width - 106
		lblPass2.Top = CInt(0.35602094240837695 * Page2.Height)
		barPass2.Top = lblPass2.Top
		barPass2.Width = Page2.Width - 93
		barPass2.Height = CInt(0.06806282722513089 * Page2.Height)
		lblPass2.Height = barPass2.Height
		lblP2F.Top = barPass2.Top + barPass2.Height + 3
		lblPass2Frame.Top = lblP2F.Top
		lblPass2Frame.Width = Page2.Width - 329
		lblP2T.Top = lblP2F.Top
		lblP2T.Left = label16.Left
		lblPass2Time.Top = lblP2F.Top
		lblPass2Time.Left = lblPass1Time.Left
		label35.Top = CInt(0.5235602094240838 * Page2.Height)
		barAudio.Top = label35.Top
		barAudio.Width = Page2.Width - 93
		barAudio.Height = CInt(0.06806282722513089 * Page2.Height)
		label35.Height = barAudio.Height
		label24.Top = barAudio.Top + barAudio.Height + 3
		lblAudioFrame.Top = label24.Top
		lblAudioFrame.Width = Page2.Width - 329
		lblAudioTime.Top = label24.Top
		lblAudioTime.Left = lblPass1Time.Left
        label38.Top = CInt(0.6910994764397905 * Page2.Height)
		barFinal.Top = label38.Top
		barFinal.Width = Page2.Width - 93
		barFinal.Height = CInt(0.06806282722513089 * Page2.Height)
		label38.Height = barFinal.Height
		lblFinalTime.Top = barFinal.Top + barFinal.Height + 3
		lblFinalTime.Left = lblPass1Time.Left
		lblOutFile.Top = barFinal.Top + barFinal.Height + 16
		lblOutFile.Height = Page2.Height - lblOutFile.Top - 11
		lblOutFile.Width = Page2.Width - 31
		JobName.Width = Me.Width - resizefactor
	End Sub
	
	''' <summary>
	''' After each encode, currentjob goes back to 0, so the list is rescanned from the top and
	''' already encoded entries are skipped. The loop ends when every entry is encoded or a stop is
	''' requested, then it resets strcmdGo.
	''' </summary>
	Public Sub Start_encoder()
		If chkAppend.Checked = False Then
			currentjob = 0
			boolLog = True
			Do While currentjob < videoList.Count And Not strcmdGo = "Start Encoding"
				editVid = videoList(currentjob)
				If editVid.encoded Then
					currentjob += 1
				Else
					If Not editVid.calculated Then
						Test_Videos()
					End If
					Encode_Video()
					currentjob = 0
				End If
			Loop
			strcmdGo = "Start Encoding"
		Else
			Append_Setup()
		End If
	End Sub
    ''' <summary>
    ''' Pumps messages with DoEvents until the Testing form hides itself, making the call wait
    ''' without freezing the window.
    ''' </summary>
    Public Sub Test_Videos()
        Dim testform As New Testing
        testform.Show()
        testform.Refresh()
        While testform.Visible
            Application.DoEvents()
        End While
    End Sub
End Class
