' Moves a job's audio-track and encode settings between the edit objects (editVid, edittracklist)
' and the form's controls, lets the user add, delete and reorder separate audio tracks, saves the
' job queue to disk, refreshes the queue and profile lists, and runs an autocrop probe through
' external tools. currenttrack indexes both edittracklist and txtAudio.Items, so every add, delete
' or swap changes both together. The enterdrop flag stops TxtAudioTextChanged from copying text
' into the list while code sets the box itself. The loaded flag keeps TxtAudioSelectedIndexChanged
' idle until Load_Settings has finished filling the controls.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Imports TaskbarLib

Partial Public Class MainForm
	Inherits Form

	''' <summary>
	''' CheckedChanged fires on both check and uncheck, so the reads below run only when optVideo
	''' becomes checked. The box is cleared under enterdrop so the empty text is not written into
	''' txtAudio.Items. Audio options then come from editVid, with the delay held in seconds and
	''' shown in milliseconds (0.12 shows as 120).
	''' </summary>
	Sub OptVideoCheckedChanged(sender As Object, e As EventArgs) Handles optVideo.CheckedChanged
		txtAudio.Enabled = False
		enterdrop = True
		txtAudio.Text = ""
		enterdrop = False
		lblTrack.Text = "1 / 1"
		If optVideo.Checked = True Then Read_Videoinfo()
		If optVideo.Checked = True Then
			chkDownmix.Checked = editVid.Downmix
			chkABitrate.Checked = editVid.CustomABitrate
			chkRecompress.Checked = editVid.remuxaudio
			cboABitrate.Text = editVid.ABitrate
			txtDelay.Text = editVid.delay * 1000
			chkADirectshow.Checked = editVid.ADirectshow
			If editVid.AAC = True Then
				optAAC.Checked = True
			Else
				optAC3.Checked = True
			End If
		End If
	End Sub
	''' <summary>
	''' A negative currenttrack is clamped to 0 before it indexes Items. Setting SelectedIndex last
	''' raises TxtAudioSelectedIndexChanged, which loads that track's settings once loaded is True.
	''' </summary>
	Sub OptSeparateCheckedChanged(sender As Object, e As EventArgs) Handles optSeparate.CheckedChanged
		txtAudio.Enabled = True
		enterdrop = True
		If currenttrack < 0 Then currenttrack = 0
		txtAudio.Text = txtAudio.Items.Item(currenttrack)
		enterdrop = False
		lblTrack.Text = (currenttrack + 1) & " / " & edittracklist.Count
		txtAudio.SelectedIndex = currenttrack
	End Sub
	''' <summary>
	''' Any error, such as SelectedIndex being -1 so that Item(-1) throws, jumps to abort and leaves
	''' the controls as far as they got. Clearing enterdrop here ends the suppression that
	''' txtAudioDropDown starts when the list opens.
	''' </summary>
	Sub TxtAudioSelectedIndexChanged(sender As Object, e As EventArgs) Handles txtAudio.SelectedIndexChanged
		If loaded = False Then Exit Sub
		On Error GoTo abort
		currenttrack = txtAudio.SelectedIndex
		lblTrack.Text = currenttrack + 1 & " / " & edittracklist.Count
		cboABitrate.Text = edittracklist.Item(currenttrack).bitrate
		chkABitrate.Checked = edittracklist.Item(currenttrack).custombitrate
		chkDownmix.Checked = edittracklist.Item(currenttrack).downmix
		chkRecompress.Checked = edittracklist.Item(currenttrack).remux
		txtDelay.Text = edittracklist.Item(currenttrack).delay * 1000
		chkADirectshow.Checked = edittracklist.Item(currenttrack).directshow
		cboAACMode.SelectedIndex = edittracklist.Item(currenttrack).AACMode
		chkSample.Checked = edittracklist.Item(currenttrack).forcesample
		cboSample.Text = edittracklist.Item(currenttrack).samplerate
		enterdrop = False
		editVid.audioinfo = Audioinfo(currenttrack)
		Call Read_AudioInfo()
abort:
	End Sub
	''' <summary>
	''' Typed text replaces the item at currenttrack. The handler exits while enterdrop is set, so
	''' code-driven changes and picks from the open list do not overwrite the current entry.
	''' </summary>
	Sub TxtAudioTextChanged(sender As Object, e As EventArgs) Handles txtAudio.TextChanged
		If enterdrop = True Then Exit Sub
		txtAudio.Items(currenttrack) = txtAudio.Text
	End Sub
	Sub txtAudioDropDown(sender As Object, e As EventArgs) Handles txtAudio.DropDown
		enterdrop = True
	End Sub
	''' <summary>
	''' loaded stays False until the end so the selection handler does not react halfway. In
	''' separate-file mode the list is rebuilt from edittracklist, and currenttrack must be a valid
	''' index into it. The label always reads "1 / n", whatever currenttrack is.
	''' </summary>
	Sub Load_Settings()
		loaded = False
		optSeparate.Enabled = True
		optVideo.Enabled = True
		chkNoAudio.Enabled = True
		enterdrop = True
		txtVideo.Text = editVid.Video
		If editVid.separatefile = True Then
			txtAudio.Items.Clear()
			For i = 0 To edittracklist.Count - 1
				txtAudio.Items.Add(edittracklist.Item(i).path)
			Next
			lblTrack.Text = "1 / " & edittracklist.Count
			txtAudio.Text = edittracklist.Item(currenttrack).path
			cboABitrate.Text = edittracklist.Item(currenttrack).bitrate
			chkABitrate.Checked = edittracklist.Item(currenttrack).custombitrate
			chkDownmix.Checked = edittracklist.Item(currenttrack).downmix
			chkRecompress.Checked = edittracklist.Item(currenttrack).remux
			txtDelay.Text = edittracklist.Item(currenttrack).delay * 1000
			chkADirectshow.Checked = edittracklist.Item(currenttrack).directshow
			cboAACMode.SelectedIndex = edittracklist.Item(currenttrack).AACMode
			chkSample.Checked = edittracklist.Item(currenttrack).forcesample
			cboSample.Text = edittracklist.Item(currenttrack).samplerate
			If edittracklist.Item(currenttrack).AAC = True Then
				optAAC.Checked = True
			Else
				optAC3.Checked = True
			End If
			optSeparate.Checked = True
			' loaded is still False here, so this selection does not reload the track through the
			' handler.
			txtAudio.SelectedIndex = currenttrack
		Else
			txtAudio.Text = editVid.Audio
			cboABitrate.Text = editVid.ABitrate
			chkABitrate.Checked = editVid.CustomABitrate
			chkDownmix.Checked = editVid.Downmix
			chkRecompress.Checked = editVid.remuxaudio
			txtDelay.Text = editVid.delay * 1000
			chkADirectshow.Checked = editVid.ADirectshow
			cboAACMode.SelectedIndex = editVid.AACMode
			chkSample.Checked = editVid.forcesample
			cboSample.Text = editVid.samplerate
			If editVid.AAC = True Then
				optAAC.Checked = True
			Else
				optAC3.Checked = True
			End If
			' In video-audio mode the box is emptied under enterdrop so the cleared text is not
			' stored in Items.
			enterdrop = True
			txtAudio.Text = ""
		End If

		Text = "ASXGui " & strVersion & " - " & editVid.Jobname
		txtOutFile.Text = editVid.outfile
		cboFieldOrder.Text = editVid.fieldorder
		cboProfile.Text = editVid.X264Profile
		cboFileSize.Text = editVid.filesizebytes

		txtSizeX.Text = editVid.CustomX
		txtSizeY.Text = editVid.CustomY
		txtMaxX.Text = editVid.MaxX
		txtMaxY.Text = editVid.MaxY
		txtCropL.Text = editVid.CropL
		txtCropR.Text = editVid.CropR
		txtCropT.Text = editVid.CropT
		txtCropB.Text = editVid.CropB
		' Runs in both branches, so in separate-file mode it replaces the per-track bitrate set
		' above. chkABitrate and chkDownmix are likewise set again from editVid further down.
		cboABitrate.Text = editVid.ABitrate
		txtBitrate.Text = editVid.VBitrate
		txtMaxBitrate.Text = editVid.maxbitrate
		enterdrop = True
		chkAspect.Checked = editVid.UseAspect
		cboAspect.Text = editVid.AspectRatio
		' Ratios are compared at two decimals: 1.7778 rounds to 1.78, which equals 16/9 rounded,
		' so it shows as "16:9". A ratio such as 2.35 keeps its number.
		If Math.Round(editVid.aspectratio, 2) = Math.Round(16 / 9, 2) Then cboAspect.Text = "16:9"
		If Math.Round(editVid.aspectratio, 2) = Math.Round(4 / 3, 2) Then cboAspect.Text = "4:3"
		enterdrop = False
		cboFPS.Text = editVid.customfps
		cboLevel.Text = editVid.x264level
		txtFileSize.Text = editVid.filesize

		chkAutoCrop.Checked = editVid.autocrop

		If editVid.MKV = True Then
			optMKV.Checked = True
		Else
			optMP4.Checked = True
		End If

		If editVid.bluray = True Then
			optBluray.Checked = True
		End If
		chkIpod.Checked = editVid.iPod

		chk1Pass.Checked = editVid.onepass
		chkCQ.Checked = editVid.CQ

		If editVid.CustomSize = True Then optCustomSize.Checked = True
		chkMaxSize.Checked = editVid.MaxSize

		chkCrop.Checked = editVid.CustomCrop
		chkDeinterlace.Checked = editVid.Deinterlace
		chkFPS2x.Checked = editVid.DoubleFPS
		If editVid.CustomBitrate = True Then optCustomBitrate.Checked = True
		chkABitrate.Checked = editVid.CustomABitrate
		chkDownmix.Checked = editVid.Downmix
		chkProfile.Checked = editVid.EnforceProfile
		chkMaxBitrate.Checked = editVid.usemaxrate
		chkFileSize.Checked = editVid.usetargetsize
		chkFPS.Checked = editVid.changefps
		chkUpscale.Checked = editVid.upscale
		chkDirectshow.Checked = editVid.directshow
		chkBlackBars.Checked = editVid.blackbars

		chkOAspect.Checked = editVid.UseOAspect
		cboOAspect.Text = editVid.OAspect
		If Math.Round(editVid.OAspect, 2) = Math.Round(16 / 9, 2) Then cboOAspect.Text = "16:9"
		If Math.Round(editVid.OAspect, 2) = Math.Round(4 / 3, 2) Then cboOAspect.Text = "4:3"

		chkNoResize.Checked = editVid.NoResize
		chkNoAudio.Checked = editVid.NoAudio

		chkSubtitles.Checked = editVid.usesubs
		txtSubtitles.Text = editVid.subtitle
		chkFastPass1.Checked = editVid.fastpass1
		chkRemuxVideo.Checked = editVid.remuxvideo
		If editVid.separatefile = False Then
			chkSample.Checked = editVid.forcesample
			cboSample.Text = editVid.samplerate
		End If

		' loaded is set last, so the handlers start responding only once every control holds the
		' job's values.
		numCQ.Value = editVid.Quality
		loaded = True
	End Sub
	''' <summary>
	''' Swaps the current track with the previous one in both edittracklist and Items. enterdrop
	''' blocks the item writes from echoing back. With 3 tracks and currenttrack 2, tracks 1 and 2
	''' swap and currenttrack becomes 1. The new SelectedIndex reloads the label and settings.
	''' </summary>
	Sub CmdTrackUpClick(sender As Object, e As EventArgs) Handles cmdTrackUp.Click
		If currenttrack = 0 Then Exit Sub
		enterdrop = True
		Dim temp, tempup As New track()
		temp = edittracklist.Item(currenttrack - 1)
		tempup = edittracklist.Item(currenttrack)
		edittracklist(currenttrack - 1) = tempup
		edittracklist(currenttrack) = temp
		txtAudio.Items(currenttrack - 1) = tempup.path
		txtAudio.Items(currenttrack) = temp.path
		currenttrack = currenttrack - 1
		txtAudio.SelectedIndex = currenttrack
		enterdrop = False
	End Sub
	''' <summary>
	''' Mirrors the move-up handler. The last track cannot move down, because currenttrack must stay
	''' below Count - 1.
	''' </summary>
	Sub CmdTrackDownClick(sender As Object, e As EventArgs) Handles cmdTrackDown.Click
		If currenttrack >= edittracklist.Count - 1 Then Exit Sub
		enterdrop = True
		Dim temp, tempdn As New track()
		temp = edittracklist.Item(currenttrack)
		tempdn = edittracklist.Item(currenttrack + 1)
		edittracklist(currenttrack) = tempdn
		edittracklist(currenttrack + 1) = temp
		txtAudio.Items(currenttrack) = tempdn.path
		txtAudio.Items(currenttrack + 1) = temp.path
		currenttrack = currenttrack + 1
		txtAudio.SelectedIndex = currenttrack
		enterdrop = False
	End Sub
	''' <summary>
	''' If audio came from the video file, that source first becomes track currenttrack's path.
	''' Mpgvid is True when lblVFormat ends in "MPEG Video" or "DVD-Video" and starts with MPEG-TS,
	''' BDAV, MPEG-PS or MPEG Video, or when it equals one of the AVC pairs. In that case
	''' editVid.mpgaudio and its delay are used. "MPEG-4 / MPEG Video" fails the prefix test, so the
	''' video path itself is used.
	''' </summary>
	Sub CmdTrackAddClick(sender As Object, e As EventArgs) Handles cmdTrackAdd.Click
		Dim newtrack As New track()
		editVid.separatefile = True
		If optVideo.Checked = True Then
			optSeparate.Checked = True
			Dim Mpgvid As Boolean
            Dim cur As track
            Dim t As String = lblVFormat.Text
            If Len(t) >= 10 Then
                If Mid(t, Len(t) - 9, 10) = "MPEG Video" Or Mid(t, Len(t) - 8, 9) = "DVD-Video" Then Mpgvid = True
                If Not (Mid(t, 1, 7) = "MPEG-TS" Or Mid(t, 1, 4) = "BDAV" Or Mid(t, 1, 7) = "MPEG-PS" Or Mid(t, 1, 10) = "MPEG Video") Then Mpgvid = False
            End If
            If Len(t) >= 9 Then
                If t = "AVC / AVC" Then Mpgvid = True
                If Len(t) >= 10 Then
                    If t = "BDAV / AVC" Then Mpgvid = True
                    If Len(t) >= 13 Then
                        If t = "MPEG-TS / AVC" Or t = "MPEG-PS / AVC" Then Mpgvid = True
                    End If
                End If
            End If
            If Mpgvid = True Then
                txtAudio.Text = editVid.mpgaudio
            Else
                txtAudio.Text = txtVideo.Text
            End If
            cur = edittracklist(currenttrack)
            cur.path = txtAudio.Text
            If Mpgvid = True Then cur.delay = editVid.delay
            edittracklist(currenttrack) = cur
        End If
        ' currenttrack is set to Count before Add, so it becomes the new track's index: with 2
        ' tracks it is 2 and the label shows "3 / 3". The new track copies the current audio
        ' controls as defaults, and Val gives 0 for non-numeric text.
        currenttrack = edittracklist.Count
        newtrack.path = ""
        newtrack.delay = 0
        newtrack.downmix = chkDownmix.Checked
        newtrack.custombitrate = chkABitrate.Checked
        newtrack.bitrate = Val(cboABitrate.Text)
        newtrack.directshow = chkADirectshow.Checked
        newtrack.AACMode = cboAACMode.SelectedIndex
        newtrack.forcesample = chkSample.Checked
        newtrack.samplerate = Val(cboSample.Text)
        edittracklist.Add(newtrack)
        txtAudio.Items.Add("")
        txtAudio.Text = ""
        txtAudio.Focus()
        lblTrack.Text = (currenttrack + 1) & " / " & edittracklist.Count
    End Sub
	''' <summary>
	''' The last remaining track is never removed; only its path is blanked, so later
	''' Item(currenttrack) lookups still find an entry. Otherwise the track leaves both lists and
	''' the index is clamped. Deleting index 2 of 3 leaves Count 2 and currenttrack 1, shown as "2 /
	''' 2". Once a single track is left, separatefile goes back to False.
	''' </summary>
	Sub CmdTrackDelClick(sender As Object, e As EventArgs) Handles cmdTrackDel.Click
		enterdrop = True
		If edittracklist.Count = 1 Then
			Dim tempdel As track
			tempdel = edittracklist.Item(currenttrack)
			txtAudio.Items(currenttrack) = ""
			txtAudio.Text = ""
			tempdel.path = ""
			edittracklist(currenttrack) = tempdel
			currenttrack = 0
		Else
			txtAudio.Items.RemoveAt(currenttrack)
			edittracklist.RemoveAt(currenttrack)
		End If
		If currenttrack >= edittracklist.Count Then currenttrack = edittracklist.Count - 1
		lblTrack.Text = currenttrack + 1 & " / " & edittracklist.Count
		txtAudio.Text = edittracklist.Item(currenttrack).path
		If edittracklist.Count = 1 Then editVid.separatefile = False
		txtAudio.Focus()
		enterdrop = False
	End Sub

	''' <summary>
	''' CmdClearClick runs first. videoList is then serialized with BinaryFormatter into memory and
	''' written over appdir\jobs.bin, since append is False. Errors are shown in a message box and
	''' not rethrown.
	''' </summary>
	Sub JobWrite()
		CmdClearClick(New Object, New EventArgs)
		Try
			Dim jobsWrite As New BinaryFormatter
			Dim outVid As New MemoryStream()
			jobsWrite.Serialize(outVid, videoList)
			My.Computer.FileSystem.WriteAllBytes(appdir & "\jobs.bin", outVid.GetBuffer(), False)
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Builds one two-column row per job, holding the job name and either "Done" or "Waiting...".
	''' The array is refilled for each job, and each row is created from its current strings.
	''' </summary>
	Sub UpdateJobs()
        JobQueue.Items.Clear()
        Dim nextitem(1) As String
        For i = 0 To videoList.Count - 1
            nextitem(0) = videoList.Item(i).Jobname
            If videoList.Item(i).encoded = True Then
                nextitem(1) = "Done"
            Else
                nextitem(1) = "Waiting..."
            End If
            Dim lvt As New ListViewItem(nextitem)
            JobQueue.Items.Add(lvt)
        Next
    End Sub
	''' <summary>
	''' Returns the combo's entries in their current display order.
	''' </summary>
	Function UpdateProfiles() As List(Of String)
		Dim profiles As New List(Of String)()
		For i = 0 To cboSettings.Items.Count - 1
			profiles.Add(cboSettings.Items.Item(i))
		Next
		Return profiles
	End Function
	''' <summary>
	''' profilelist is sorted in place before display. The export menu is enabled only when at least
	''' one profile exists.
	''' </summary>
	Sub LoadProfiles()
		cboSettings.Items.Clear()
		profilelist.Sort()
		If profilelist.Count = 0 Then ExportProfileToolStripMenuItem.Enabled = False Else ExportProfileToolStripMenuItem.Enabled = True
		If profilelist.Count = 0 Then Exit Sub
		For i = 0 To profilelist.Count - 1
			cboSettings.Items.Add(profilelist.Item(i))
		Next
	End Sub
	''' <summary>
	''' The main form and tmrOutput are disabled while the Crop form is shown. A format starting
	''' with "MPEG" but not "MPEG-4" sets corner to 1 and loads editVid.mpeginfo through DGDecode.
	''' Otherwise mov, mp4, mkv or avi files without the DirectShow box use ffvideosource, and
	''' everything else uses DirectShowSource at inputfps.
	''' </summary>
	Sub autocrop()
		Dim Mpeginput As Boolean
		Dim cropform As New Crop()
		cropform.Show()
		Enabled = False
		cropform.Refresh()
		tmrOutput.Enabled = False
		Dim sr As StreamReader
		Dim corner As Integer
		Dim wr As New StreamWriter(New FileStream(tempDir & "\crop.avs", FileMode.Create), System.Text.Encoding.Default)
		Dim VFormat, ext As String
		Dim outputAspect As Single
		Dim temp As String
        VFormat = lblVFormat.Text
		' Takes the last three characters in lower case, so "clip.MKV" gives "mkv".
		ext = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
		If Mid(VFormat, 1, 4) = "MPEG" And Not Mid(VFormat, 1, 6) = "MPEG-4" Then corner = 1
		If (ext = "mov" Or ext = "mp4" Or ext = "mkv" Or ext = "avi") And chkDirectshow.Checked = False Then Mpeginput = True Else Mpeginput = False
		If Mpeginput = True Then wr.WriteLine("Loadplugin(""" & toolDir & "\ffms2.dll"")")
		If corner = 0 Then
			If Mpeginput = False Then
				wr.WriteLine("Directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps & ")")
			Else
				wr.WriteLine("ffvideosource(""" & editVid.Video & """)")
			End If
		Else
			wr.WriteLine("LoadPlugin(""" & appdir & "\tools\DGDecode.dll"")")
			wr.WriteLine("mpeg2source(""" & editVid.mpeginfo & """)")
		End If
		wr.WriteLine("LoadPlugin(""" & appdir & "\tools\autocrop.dll"")")
		wr.WriteLine("ConverttoYV12()")
		wr.WriteLine("Autocrop(0)")
		wr.Close()

		Directory.SetCurrentDirectory(toolDir)
		' Runs hidden and waits for the command to finish. The echo feeds "y" to avs2avi's input.
		' mediainfo runs only if avs2avi succeeds, because of &&, and writes its report to
		' <key>.cropinfo using the csv language file from toolDir.
		Shell("cmd /c ECHO y | avs2avi """ & tempDir & "\crop.avs"" """ & tempDir & "\crop.avi"" && mediainfo """ & tempDir & "\crop.avi"" ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".cropinfo""", AppWinStyle.Hide, True)
		File.Delete(tempDir & "\crop.avs")
		File.Delete(tempDir & "\crop.avi")

        ' Fields are read by fixed columns: the label is in the first 20 characters and the value
        ' starts at column 36. Width and height drop the line's last six characters, and Val reads
        ' the leading number while ignoring spaces. If the report is missing, OpenText throws, and
        ' Finally still restores the form.
        Try
        sr = File.OpenText(tempDir & "\" & editVid.key & ".cropinfo")
        While (sr.Peek() > -1)
            Application.DoEvents()
            temp = sr.ReadLine()
            Select Case Mid(temp, 1, 20) 'read in mediainfo
                Case "Width               " 'width
                    editVid.autocroppedwidth = Val(Mid(temp, 36, temp.Length - 41))
                Case "Height              " 'height
                    editVid.autocroppedheight = Val(Mid(temp, 36, temp.Length - 41))
                Case "Display aspect ratio" 'display aspect
                    Dim input As String
                    Dim j As Integer
                    Dim tempaspect As Single
                    input = Mid(temp, 36, (temp.Length - 35))
                    tempaspect = 0
                    For j = 1 To Len(input)
                        ' The last "/" or ":" splits the ratio, so "16:9" gives 1.778. A value
                        ' with no separator, such as "2.35", leaves 0, and Val(input) is used
                        ' instead.
                        If Mid(input, j, 1) = "/" Or Mid(input, j, 1) = ":" Then tempaspect = Val(Mid(input, 1, j - 1)) / Val(Mid(input, j + 1, Len(input) - 1))
                    Next
                    If tempaspect = 0 Then tempaspect = Val(input)
                    ' Scales the cropped ratio by output/input; with equal input and output
                    ' aspects it is unchanged.
                    outputAspect = editVid.outputAspect / editVid.inputAspect * tempaspect

                    editVid.autocropAspect = tempaspect

                    If editVid.UseAspect = True Then cboAspect.Text = Math.Round(outputAspect, 2)

                    ' For anamorphic input, a 720x480 source at 16/9 has a storage ratio of 1.5,
                    ' so the cropped aspect is multiplied by about 1.185.
                    If Math.Round(editVid.inputAspect, 2) <> Math.Round(editVid.inputWidth / editVid.inputHeight, 2) Then
                        editVid.autocropAspect = editVid.autocropAspect * editVid.inputAspect / (editVid.inputWidth / editVid.inputHeight)
                    End If

                    ' Snaps values within 0.02 of common ratios; the five ranges do not overlap,
                    ' so at most one applies.
                    If Math.Abs(editVid.autocropAspect - 1.33) < 0.02 Then editVid.autocropAspect = 4 / 3
                    If Math.Abs(editVid.autocropAspect - 1.78) < 0.02 Then editVid.autocropAspect = 16 / 9
                    If Math.Abs(editVid.autocropAspect - 1.85) < 0.02 Then editVid.autocropAspect = 1.85
                    If Math.Abs(editVid.autocropAspect - 2.35) < 0.02 Then editVid.autocropAspect = 2.35
                    If Math.Abs(editVid.autocropAspect - 2.4) < 0.02 Then editVid.autocropAspect = 2.4
            End Select
        End While
		sr.Close()
		File.Delete(tempDir & "\" & editVid.key & ".cropinfo")
		' autocropped becomes True only after the whole report was read. If it is still False,
		' Finally unchecks chkAutoCrop, and it always re-enables the form and timer and closes the
		' Crop form.
		editVid.autocropped = True
		Finally
			If sr IsNot Nothing Then sr.Close()
			If editVid.autocropped = False Then chkAutoCrop.Checked = False
			tmrOutput.Enabled = True
			Enabled = True
			cropform.Close()
		End Try
	End Sub
End Class
