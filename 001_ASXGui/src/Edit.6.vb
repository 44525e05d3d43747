' Edits the settings of one job held in editVid and manages its audio, which is either taken from
' the video or comes from one or more separate files. The working track list edittracklist and the
' combo txtAudio are kept index-aligned, and currenttrack points at the track whose settings are
' shown; adding, deleting and moving tracks change both lists at the same index. When a track's
' source changes, Audioinfo runs mediainfo (or MainForm.AVSAudio for .avs scripts) into
' tempDir\key.audioinfo, and Read_AudioInfo then parses that file into the labels and the current
' track. The enterdrop flag stops txtAudio's text from being copied into its item list during
' programmatic edits, and loaded keeps the selection handler idle until Load_Settings has
' finished. Loading runs on a timer tick after Load, and closing records a save answer in
' intCancel and hands the list back to editVid.tracks.
Imports System.IO

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    Sub LblOLengthClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Adds an empty audio track after the current list and makes it current. If the job was using
    ''' audio from the video, it first switches to separate-file mode and stores the video's own
    ''' audio in the current track. For the container formats tested below, that audio is the
    ''' demuxed file in editVid.mpgaudio with editVid.delay; otherwise it is the video file itself.
    ''' </summary>
    Sub CmdAudioAddClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAudioAdd.Click

        Dim newtrack As New track

        editVid.separatefile = True

        If optVideo.Checked = True Then
            ' Checking optSeparate runs OptSeparateCheckedChanged, which raises currenttrack to at
            ' least 0 and shows the current item before the path is written.
            optSeparate.Checked = True
            Dim mpgaudio As Boolean

            Dim Format As String = lblVFormat.Text
            ' Len of 10 or more keeps the start argument of Mid at 1 or above; a shorter string
            ' would give 0 or less, which Mid rejects.
            If Len(Format) >= 10 Then

                ' Example: "MPEG-PS / MPEG Video" ends in "MPEG Video" and starts with "MPEG-PS",
                ' so mpgaudio stays True. "AVI / MPEG Video" passes the suffix test but fails the
                ' prefix test on the next line and ends False.
                If (Mid(Format, Len(Format) - 9, 10) = "MPEG Video" Or Mid(Format, Len(Format) - 8, 9) = "DVD-Video") Then mpgaudio = True

                If Not (Mid(Format, 1, 7) = "MPEG-TS" Or Mid(Format, 1, 4) = "BDAV" _
                Or Mid(Format, 1, 7) = "MPEG-PS" Or Mid(Format, 1, 10) = "MPEG Video") Then mpgaudio = False

            End If

            ' The AVC pairs listed here set mpgaudio even when the suffix test did not; any other
            ' format keeps the earlier result.
            If Len(Format) >= 9 Then

                If Format = "AVC / AVC" Then mpgaudio = True
                If Len(Format) >= 10 Then
                    If Format = "BDAV / AVC" Then mpgaudio = True
                    If Len(Format) >= 13 Then
                        If Format = "MPEG-TS / AVC" Or Format = "MPEG-PS / AVC" Then mpgaudio = True
                    End If
                End If
            End If

            If mpgaudio = True Then
                txtAudio.Text = editVid.mpgaudio
            Else
                txtAudio.Text = txtVideo.Text
            End If

            ' The chosen source goes into the current track. The delay is copied only for the
            ' demuxed case, so a video file used as audio keeps the track's own delay.
            Dim tempt As track
            tempt = edittracklist(currenttrack)
            tempt.path = txtAudio.Text
            If mpgaudio = True Then tempt.delay = editVid.delay
            edittracklist(currenttrack) = tempt
        End If

        ' currenttrack becomes the index the new track will get: with 2 tracks it is 2, and after
        ' the Add the label reads "3 / 3".
        currenttrack = edittracklist.Count


        ' The new track starts with no file and no delay but takes the bitrate, downmix,
        ' DirectShow, AAC mode and sample-rate settings currently shown; Val gives 0 for a
        ' non-numeric combo text.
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
        ' The empty item is added before the text is cleared, so txtAudio.Items(currenttrack),
        ' which TxtAudioTextChanged may write, already exists.
        txtAudio.Items.Add("")
        txtAudio.Text = ""
        txtAudio.Focus()

        lblTrack.Text = currenttrack + 1 & " / " & edittracklist.Count

    End Sub

    ''' <summary>
    ''' Runs for every close, including the Close calls from OK and Cancel. intCancel 0 means
    ''' neither button was used, so the user is asked; Yes stores 2 and No stores 1, the same values
    ''' the buttons use.
    ''' </summary>
    Sub EditClose(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If intCancel = 0 Then
            If MsgBox("Would you like to save the changes?", MsgBoxStyle.YesNo, "Save?") = MsgBoxResult.Yes Then
                intCancel = 2
            Else
                intCancel = 1
            End If
        End If

        ' The working list is handed back to editVid.tracks on every close, whatever intCancel
        ' holds, and boolEdit is cleared.
        editVid.tracks = edittracklist
        boolEdit = False

    End Sub

    Sub EditLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each edit starts without an answer, so EditClose asks again unless OK or Cancel gives one.
        intCancel = 0
        tmrLoad.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the form once it is shown: the job's tracks (a copy, so Cancel leaves the queued job's
    ''' list alone), its input info, the profile list and its settings, then starts the output
    ''' prediction.
    ''' </summary>
    Sub TmrLoadTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLoad.Tick
        ' Disabled first so the load runs only once.
        tmrLoad.Enabled = False
        edittracklist.AddRange(editVid.tracks)
        If editVid.videoinfo = "" Or Not File.Exists(editVid.videoinfo) Then editVid.videoinfo = MainForm.VideoInfo()
        Read_Videoinfo()
        LoadProfiles()
        Load_Settings()
        ' Track 0 is analysed only for separate-file jobs; Audioinfo(0) relies on edittracklist
        ' having been filled by the AddRange.
        If editVid.separatefile Then
            editVid.audioinfo = Audioinfo(0)
            Read_AudioInfo()
        End If
        tmrOutput.Enabled = True
    End Sub

    ' OK keeps the changes (the Yes answer of EditClose), Cancel drops them (No).
    Sub CmdOKClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' vbCancel is 2, the value EditClose stores for Yes, so EditClose skips its question.
        intCancel = vbCancel
        Close()
    End Sub

    Sub CmdCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        intCancel = 1
        Close()
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. The combo text is cleared with enterdrop on so the current
    ''' item keeps its path. The job-level audio settings are put back and the video info reread
    ''' only when audio comes from the video.
    ''' </summary>
    Sub OptVideoCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optVideo.CheckedChanged
        txtAudio.Enabled = False
        enterdrop = True
        txtAudio.Text = ""
        enterdrop = False
        lblTrack.Text = "1 / 1"
        If optVideo.Checked = True Then
            Read_Videoinfo()
            chkDownmix.Checked = editVid.Downmix
            chkABitrate.Checked = editVid.CustomABitrate
            chkRecompress.Checked = editVid.remuxaudio
            cboABitrate.Text = editVid.ABitrate
            txtDelay.Text = editVid.delay * 1000
            chkADirectshow.Checked = editVid.ADirectshow
            If editVid.AAC = True Then optAAC.Checked = True Else optAC3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Also runs on both check and uncheck. A negative currenttrack is raised to 0 so that the
    ''' Items lookup and SelectedIndex below stay in range.
    ''' </summary>
    Sub OptSeparateCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optSeparate.CheckedChanged
        txtAudio.Enabled = True
        enterdrop = True
        If currenttrack < 0 Then currenttrack = 0
        ' Load_Settings leaves the list empty for a job whose audio came from the video.
        If txtAudio.Items.Count = 0 Then txtAudio.Items.Add(edittracklist(currenttrack).path)
        txtAudio.Text = txtAudio.Items.Item(currenttrack)
        enterdrop = False
        lblTrack.Text = (currenttrack + 1) & " / " & edittracklist.Count
        txtAudio.SelectedIndex = currenttrack
    End Sub

    ''' <summary>
    ''' intdragdrop 1 means TxtAudioDragDrop already put the dropped path in the text, so the dialog
    ''' is skipped and its FileName is taken from the text. The flag is reset in both cases, so the
    ''' next click opens the dialog.
    ''' </summary>
    Sub CmdOpenAudioClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenAudio.Click
        If intdragdrop = 0 Then
            If openAudio.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Else
            openAudio.FileName = txtAudio.Text
        End If
        intdragdrop = 0
        txtAudio.Text = openAudio.FileName
        strfilename = txtAudio.Text
        ' An empty path stops before analysis; otherwise the current track is analysed and read
        ' into the labels.
        If strfilename = "" Then Exit Sub
        editVid.audioinfo = Audioinfo(currenttrack)
        Read_AudioInfo()
    End Sub

    ''' <summary>
    ''' Accepts file drops over the video box, the audio box and the form; only txtAudio handles the
    ''' drop itself.
    ''' </summary>
    Sub TxtAudioDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtAudio.DragEnter, txtVideo.DragEnter, Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All
    End Sub

    Sub TxtAudioDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtAudio.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            intdragdrop = 1
            ' When several files are dropped, each one overwrites the text, so only the last one
            ' is opened.
            For Each f As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                txtAudio.Text = f
            Next
            CmdOpenAudioClick(New Object, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Picks one of the job's audio streams in tempDir. A named item maps to tempDir\key, plus
    ''' ".dga" when avcinfo is set, plus the item text; "Default" maps to editVid.defaultmpgaudio.
    ''' The delay is read from that name, then mediainfo is run on the file and its info is read.
    ''' </summary>
    Sub CboATrackSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboATrack.SelectedIndexChanged
        If cboATrack.Visible = False Then Exit Sub
        Dim strATrack As String
        If cboATrack.Text <> "Default" Then strATrack = tempDir & "\" & editVid.key & IIf(editVid.avcinfo <> "", ".dga", "") & cboATrack.Text Else strATrack = editVid.defaultmpgaudio
        Dim i As Integer
        ' A single-audio job keeps the delay on editVid; a separate-file job puts the path in the
        ' combo and the delay on the current track.
        If editVid.separatefile = False Then
            If Len(strATrack) > 6 Then
                For i = 1 To Len(strATrack) - 6
                    ' Every "DELAY " in the name sets the delay from the number after it, in
                    ' milliseconds, so the last one wins. Example: "track DELAY -40ms.ac3" gives
                    ' Val("-40ms.ac3") = -40, stored as -0.04 seconds, because Val stops at the
                    ' first character that cannot be part of a number.
                    If Mid(strATrack, i, 6) = "DELAY " Then editVid.delay = Val(Mid(strATrack, i + 6, Len(strATrack) - i + 5)) / 1000
                Next
            End If
        Else
            txtAudio.Text = strATrack
            Dim curtrack As track = edittracklist(currenttrack)
            If Len(strATrack) > 6 Then
                For i = 1 To Len(strATrack) - 6
                    If Mid(strATrack, i, 6) = "DELAY " Then curtrack.delay = Val(Mid(strATrack, i + 6, Len(strATrack) - i + 5)) / 1000
                Next
            End If
            edittracklist(currenttrack) = curtrack
        End If
        ' The working directory is set to toolDir so cmd can find mediainfo there, and Shell waits
        ' for it to finish, so the file exists when Read_AudioInfo opens it. Unlike Audioinfo,
        ' this call passes no --Language file.
        IO.Directory.SetCurrentDirectory(toolDir)
        Shell("cmd /c mediainfo """ & strATrack & """ > """ & tempDir & "\" & editVid.key & ".audioinfo""", AppWinStyle.Hide, True)
        editVid.audioinfo = tempDir & "\" & editVid.key & ".audioinfo"
        Read_AudioInfo()
    End Sub

    Sub ChkNoAudioCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoAudio.CheckedChanged
        ' In each of these lines the second = is a comparison, so every control is enabled only
        ' while chkNoAudio is unchecked. Because = binds tighter than And, cboATrack and txtAudio
        ' also need optSeparate, and chkDownmix needs more than 2 input channels.
        lblATrack.Enabled = chkNoAudio.Checked = False
        cboATrack.Enabled = chkNoAudio.Checked = False And optSeparate.Checked
        txtAudio.Enabled = chkNoAudio.Checked = False And optSeparate.Checked
        optVideo.Enabled = chkNoAudio.Checked = False
        optSeparate.Enabled = chkNoAudio.Checked = False
        cmdOpenAudio.Enabled = chkNoAudio.Checked = False
        cmdUp.Enabled = chkNoAudio.Checked = False
        cmdDown.Enabled = chkNoAudio.Checked = False
        cmdAudioAdd.Enabled = chkNoAudio.Checked = False
        cmdAudioDel.Enabled = chkNoAudio.Checked = False
        label17.Enabled = chkNoAudio.Checked = False
        lblTrack.Enabled = chkNoAudio.Checked = False
        chkDownmix.Enabled = chkNoAudio.Checked = False And editVid.inputChannels > 2
        chkABitrate.Enabled = chkNoAudio.Checked = False
        cboABitrate.Enabled = chkNoAudio.Checked = False
        optAC3.Enabled = chkNoAudio.Checked = False
        optAAC.Enabled = chkNoAudio.Checked = False
        lblDelay.Enabled = chkNoAudio.Checked = False
        txtDelay.Enabled = chkNoAudio.Checked = False
        chkADirectshow.Enabled = chkNoAudio.Checked = False
    End Sub

    Sub ChkABitrateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkABitrate.CheckedChanged
        cboABitrate.Visible = chkABitrate.Checked
    End Sub

    ''' <summary>
    ''' Shows the picked track: its saved settings go into the controls, and its file is analysed
    ''' again.
    ''' </summary>
    Sub TxtAudioSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAudio.SelectedIndexChanged

        ' loaded is False while Load_Settings fills the combo, so selections made there are
        ' ignored.
        If loaded = False Then Exit Sub
        ' Any runtime error, such as a SelectedIndex of -1 making edittracklist(-1) fail, jumps to
        ' repair and leaves the remaining controls as they were.
        On Error GoTo repair
        currenttrack = txtAudio.SelectedIndex
        lblTrack.Text = currenttrack + 1 & " / " & edittracklist.Count
        cboABitrate.Text = edittracklist(currenttrack).bitrate
        chkABitrate.Checked = edittracklist(currenttrack).custombitrate
        chkDownmix.Checked = edittracklist(currenttrack).downmix
        chkRecompress.Checked = edittracklist(currenttrack).remux
        txtDelay.Text = edittracklist(currenttrack).delay * 1000
        chkADirectshow.Checked = edittracklist(currenttrack).directshow
        cboAACMode.SelectedIndex = edittracklist(currenttrack).AACMode
        chkSample.Checked = edittracklist(currenttrack).forcesample
        cboSample.Text = edittracklist(currenttrack).samplerate

        ' Turns text sync back on after txtAudioDropDown turned it off, now that currenttrack
        ' points at the picked item.
        enterdrop = False

        editVid.audioinfo = Audioinfo(currenttrack)
        Read_AudioInfo()

repair:
    End Sub

    ''' <summary>
    ''' Mirrors typed text into the combo item of the current track so the list shows it;
    ''' edittracklist is not changed here.
    ''' </summary>
    Sub TxtAudioTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAudio.TextChanged
        If enterdrop = True Then Exit Sub
        txtAudio.Items(currenttrack) = txtAudio.Text
    End Sub

    ''' <summary>
    ''' Opening the list turns text sync off, so the text change from picking an item is not copied
    ''' into the item at the old currenttrack; TxtAudioSelectedIndexChanged turns it on again.
    ''' </summary>
    Sub txtAudioDropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAudio.DropDown
        enterdrop = True
    End Sub

    ''' <summary>
    ''' Deletes the current track from both lists at the same index. The last remaining track is
    ''' never removed; only its path and item are cleared, so edittracklist(currenttrack) stays
    ''' valid for the rest of the form.
    ''' </summary>
    Sub CmdAudioDelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAudioDel.Click

        enterdrop = True

        If edittracklist.Count = 1 Then
            Dim newtrack As New track
            newtrack = edittracklist(currenttrack)
            txtAudio.Items(currenttrack) = ""
            txtAudio.Text = ""
            newtrack.path = ""
            edittracklist(currenttrack) = newtrack
        Else
            txtAudio.Items.RemoveAt(CInt(currenttrack))
            edittracklist.RemoveAt(CInt(currenttrack))
        End If

        ' Keeps the index in range after the final item is removed: with 3 tracks and currenttrack
        ' 2, the count drops to 2 and currenttrack becomes 1, giving the label "2 / 2".
        If currenttrack >= edittracklist.Count Then currenttrack = edittracklist.Count - 1
        lblTrack.Text = currenttrack + 1 & " / " & edittracklist.Count
        txtAudio.Text = edittracklist(CInt(currenttrack)).path
        ' One remaining track, whether cleared or left over, sends the job back to single-audio
        ' mode.
        If edittracklist.Count = 1 Then editVid.separatefile = False
        txtAudio.Focus()

        enterdrop = False

    End Sub

    ''' <summary>
    ''' Swaps the current track with the one above it in both lists so they stay aligned; at index 0
    ''' nothing moves. When the selection changes, TxtAudioSelectedIndexChanged reloads the controls
    ''' from the moved track and analyses its file again.
    ''' </summary>
    Sub CmdUpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        If currenttrack = 0 Then Exit Sub

        enterdrop = True

        Dim track1 As track
        Dim track2 As track
        track1 = edittracklist(currenttrack - 1)
        track2 = edittracklist(currenttrack)
        edittracklist(currenttrack - 1) = track2
        edittracklist(currenttrack) = track1

        txtAudio.Items(currenttrack - 1) = track2.path
        txtAudio.Items(currenttrack) = track1.path

        currenttrack = currenttrack - 1
        txtAudio.SelectedIndex = currenttrack
        enterdrop = False

    End Sub

    ''' <summary>
    ''' Same as CmdUpClick but one place down; the final track does not move.
    ''' </summary>
    Sub CmdDownClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        If currenttrack >= edittracklist.Count - 1 Then Exit Sub

        enterdrop = True

        Dim track1 As track
        Dim track2 As track
        track1 = edittracklist(currenttrack)
        track2 = edittracklist(currenttrack + 1)
        edittracklist(currenttrack) = track2
        edittracklist(currenttrack + 1) = track1

        txtAudio.Items(currenttrack) = track2.path
        txtAudio.Items(currenttrack + 1) = track1.path

        currenttrack = currenttrack + 1
        txtAudio.SelectedIndex = currenttrack
        enterdrop = False

    End Sub

    ''' <summary>
    ''' Copies the saved job values into the controls, and loaded stays False until the end so
    ''' selections made here do not reach TxtAudioSelectedIndexChanged. For separate-file jobs the
    ''' combo is rebuilt from edittracklist and the audio controls show the track at currenttrack.
    ''' Otherwise they show editVid's single-audio settings.
    ''' </summary>
    Sub Load_Settings()

        loaded = False
        enterdrop = True
        Dim loopt As Integer
        txtVideo.Text = editVid.Video
        enterdrop = False

        txtOutFile.Text = editVid.outfile


        If editVid.separatefile = True Then
            ' Rebuilding the items one per track, in list order, makes item i the path of track i.
            txtAudio.Items.Clear()

            For loopt = 0 To edittracklist.Count - 1
                txtAudio.Items.Add(edittracklist(loopt).path)
            Next

            lblTrack.Text = "1 / " & edittracklist.Count


            txtAudio.Text = edittracklist(currenttrack).path
            cboABitrate.Text = edittracklist(currenttrack).bitrate
            chkABitrate.Checked = edittracklist(currenttrack).custombitrate
            chkDownmix.Checked = edittracklist(currenttrack).downmix
            chkRecompress.Checked = edittracklist(currenttrack).remux
            txtDelay.Text = edittracklist(currenttrack).delay * 1000
            chkADirectshow.Checked = edittracklist(currenttrack).directshow
            cboAACMode.SelectedIndex = edittracklist(currenttrack).AACMode
            chkSample.Checked = edittracklist(currenttrack).forcesample
            cboSample.Text = edittracklist(currenttrack).samplerate

            If edittracklist(currenttrack).AAC = True Then
                optAAC.Checked = True
            Else
                optAC3.Checked = True
            End If
            optSeparate.Checked = True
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
            ' The text is cleared with enterdrop on because TxtAudioTextChanged would otherwise
            ' write Items(currenttrack) into a combo that may have no items.
            enterdrop = True
            txtAudio.Text = ""
        End If


        Me.Text = editVid.Jobname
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
        txtBitrate.Text = editVid.VBitrate
        txtMaxBitrate.Text = editVid.maxbitrate

        enterdrop = True

        chkAspect.Checked = editVid.UseAspect
        cboAspect.Text = editVid.AspectRatio
        ' A ratio that rounds to the same two decimals as 16/9 (1.78) or 4/3 (1.33) is shown by
        ' name: 1.7778 becomes "16:9", while 1.85 keeps its number.
        If Math.Round(editVid.AspectRatio, 2) = Math.Round(16 / 9, 2) Then cboAspect.Text = "16:9"
        If Math.Round(editVid.AspectRatio, 2) = Math.Round(4 / 3, 2) Then cboAspect.Text = "4:3"

        enterdrop = False

        cboFPS.Text = editVid.customfps
        cboLevel.Text = editVid.x264level
        txtFileSize.Text = editVid.filesize
        chkAutoCrop.Checked = editVid.autocrop
        If editVid.MKV = True Then
            optMKV.Checked = True
        Else : optMP4.Checked = True
        End If

        If editVid.bluray Then optBluray.Checked = True

        chkiPod.Checked = editVid.iPod
        chk1Pass.Checked = editVid.onepass
        chkCQ.Checked = editVid.CQ
        If editVid.CustomSize Then optCustomSize.Checked = True
        chkMaxSize.Checked = editVid.MaxSize
        chkCrop.Checked = editVid.CustomCrop
        chkDeinterlace.Checked = editVid.Deinterlace
        chkFPS2x.Checked = editVid.DoubleFPS
        If editVid.CustomBitrate Then optCustomBitrate.Checked = True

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
        numCQ.Value = editVid.Quality

        ' An empty screenshot path starts tmrScreen, and a saved file is shown along with the
        ' saved trackbar value. A path whose file no longer exists is cleared.
        If editVid.screenshot = "" Then
            tmrScreen.Enabled = True
        ElseIf File.Exists(editVid.screenshot) Then
            Dim fstream As New IO.FileStream(editVid.screenshot, IO.FileMode.Open)
            ' The picture is copied into a second Bitmap so the source bitmap and the stream can
            ' be closed at once; a Bitmap built on a stream needs that stream for its whole life
            ' and would keep the file open.
            Dim srcScreenbmp As New Bitmap(CType(fstream, IO.Stream))
            Dim imgScreenbmp As New Bitmap(srcScreenbmp)
            srcScreenbmp.Dispose()
            fstream.Close()

            imgScreen.Image = CType(imgScreenbmp, Image)
            trackbar.Value = editVid.trackbar
            imgLoad.Visible = False
        Else
            editVid.screenshot = ""
        End If

        ' Single-audio jobs have no combo items, so text sync stays off for them.
        enterdrop = Not editVid.separatefile
        loaded = True
    End Sub

    ''' <summary>
    ''' Downmix is offered only when the audio is not remuxed and the source has more than 2
    ''' channels. The channel count comes from editVid in single-audio mode and from the current
    ''' track otherwise.
    ''' </summary>
    Sub ChkRecompressCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecompress.CheckedChanged
        If editVid.separatefile = False Then
            chkDownmix.Enabled = Not chkRecompress.Checked And editVid.inputChannels > 2
        Else
            chkDownmix.Enabled = Not chkRecompress.Checked And edittracklist(currenttrack).inputchannels > 2
        End If
    End Sub

    ''' <summary>
    ''' Copies the form's x264 option fields into editVid one by one; no control is read here.
    ''' </summary>
    Sub BuildXArgs()
        'X264 AVS Restore
        editVid.deblocking = deblocking
        editVid.strength = strength
        editVid.thresh = thresh
        editVid.buffer = buffer
        editVid.blur = blur
        editVid.range = range
        editVid.scene = scene
        editVid.minQ = minQ
        editVid.maxQ = maxQ
        editVid.MaxQD = MaxQD
        editVid.chromaQP = chromaQP
        editVid.bframes = bframes
        editVid.bias = bias
        editVid.keyframe = keyframe
        editVid.gop = gop
        editVid.noise = noise
        editVid.threads = threads
        editVid.refframes = refframes
        editVid.algorithm = algorithm
        editVid.subpixel = subpixel
        editVid.bmode = bmode
        editVid.trellis = trellis
        editVid.ibuffer = ibuffer
        editVid.variance = variance
        editVid.QC = QC
        editVid.blurq = blurq
        editVid.iandp = iandp
        editVid.pandb = pandb
        editVid.stats = stats
        editVid.chroma = chroma
        editVid.pyramid = pyramid
        editVid.rdo = rdo
        editVid.weighted = weighted
        editVid.bidirectional = bidirectional
        editVid.adct = adct
        editVid.i4x4 = i4x4
        editVid.i8x8 = i8x8
        editVid.p8x8 = p8x8
        editVid.b8x8 = b8x8
        editVid.pnsr = pnsr
        editVid.ssim = ssim
        editVid.interlaced = interlaced
        editVid.mixed = mixed
        editVid.cabac = cabac
        editVid.dct = dct
        editVid.pskip = pskip

    End Sub

    ' MainForm's Read_AudioInfo and Audioinfo, working on Edit's own controls and track list.
    Sub Read_AudioInfo()
        ' The current track is read into currenttrack2, changed while parsing and stored back at
        ' currenttrack, so edittracklist(currenttrack) must exist even for single-audio jobs.
        Dim currenttrack2 As track
        currenttrack2 = edittracklist(currenttrack)

        Dim reader As StreamReader

        Dim text As String
        Dim mediainfoaudio As Integer
        ' trackcount 0 means no audio stream has been read yet. The first Sampling rate line sets
        ' it to 1, so bitrate, channels and sample rate come from the first stream only.
        editVid.trackcount = 0

        If IO.File.Exists(editVid.audioinfo) Then
            Directory.SetCurrentDirectory(toolDir)
            reader = IO.File.OpenText(editVid.audioinfo)

            ' mediainfoaudio follows the section: -1 before any heading, 0 after a line starting
            ' "Video", and 1 from the first line starting "Audio" onward. It never goes back, so
            ' every later section counts as audio.
            mediainfoaudio = -1

            While reader.Peek() > -1

                text = reader.ReadLine

                If Mid(text, 1, 5) = "Video" And mediainfoaudio = -1 Then
                    mediainfoaudio = 0
                End If

                If Mid(text, 1, 5) = "Audio" And (mediainfoaudio = 0 Or mediainfoaudio = -1) Then
                    mediainfoaudio = 1
                End If

                ' Labels are padded to 20 characters, and each value is taken from column 36 to
                ' the end of the line.
                Select Case Mid(text, 1, 20)
                    Case "Format              "
                        Select Case mediainfoaudio
                            Case 1
                                ' Format is not limited to the first stream, so the final Format
                                ' line after the first Audio heading wins; it is stored in the
                                ' track at once.
                                lblAFormat.Text = Mid(text, 36, text.Length - 35)
                                currenttrack2.format = Mid(text, 36, text.Length - 35)
                                edittracklist(currenttrack) = currenttrack2
                        End Select
                    Case "Bit rate            "
                        Select Case mediainfoaudio
                            Case 1
                                If editVid.trackcount = 0 Then
                                    lblABitrate.Text = Mid(text, 36, text.Length - 35)
                                End If
                        End Select
                    Case "Channel(s)          "
                        ' The channel count needs no audio heading, only that no sample rate has
                        ' been read yet. It goes to editVid in single-audio mode or to the track
                        ' otherwise, with output set equal to input, and it enables downmix above
                        ' 2 channels.
                        If editVid.trackcount = 0 Then
                            lblChannels.Text = Mid(text, 36, text.Length - 35)
                            If Not editVid.separatefile Then
                                editVid.outputChannels = CInt(Val(Mid(text, 36, text.Length - 35)))
                                editVid.inputChannels = editVid.outputChannels
                                If editVid.inputChannels > 2 Then
                                    chkDownmix.Enabled = True
                                Else
                                    chkDownmix.Enabled = False
                                End If
                            Else
                                currenttrack2.outputchannels = CInt(Val(Mid(text, 36, text.Length - 35)))
                                currenttrack2.inputchannels = currenttrack2.outputchannels
                                If currenttrack2.inputchannels > 2 Then
                                    chkDownmix.Enabled = True
                                Else
                                    chkDownmix.Enabled = False
                                End If
                            End If
                        End If

                    Case "Sampling rate       "
                        If editVid.trackcount = 0 Then
                            ' Rates are read in kHz: "48.0 KHz" gives Val 48 and so 48000 Hz, and
                            ' "44.1 KHz" gives 44100.
                            currenttrack2.inputsample = CInt(Val(Mid(text, 36, text.Length - 35)) * 1000)
                            editVid.trackcount += 1
                        End If

                End Select

            End While
            reader.Close()
        End If

        ' A track already forced to a rate skips the check.
        If currenttrack2.forcesample Then
            GoTo cont
        End If

        ' 0 (no rate read) and the listed standard rates need no change; any other rate is matched
        ' to the nearest standard one.
        Select Case currenttrack2.inputsample
            Case 0
            Case 8000
            Case 11025
            Case 16000
            Case 22050
            Case 24000
            Case 32000
            Case 44100
            Case 48000
            Case 88200
            Case 96000
            Case Else
                Dim inputrate As Single
                Dim closestsample As Integer
                Dim samplediff As Single
                Dim closest As MsgBoxResult
                inputrate = currenttrack2.inputsample
                ' Scans the rates upward with a strict <, so a tie keeps the lower rate. For
                ' example, 47950 Hz picks 48000 (50 away), while 46050 Hz, 1950 from both 44100
                ' and 48000, picks 44100.
                closestsample = 8000
                samplediff = Math.Abs(inputrate - CSng(8000))
                If Math.Abs(inputrate - CSng(11025)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(11025))
                    closestsample = 11025
                End If
                If Math.Abs(inputrate - CSng(16000)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(16000))
                    closestsample = 16000
                End If
                If Math.Abs(inputrate - CSng(22050)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(22050))
                    closestsample = 22050
                End If
                If Math.Abs(inputrate - CSng(24000)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(24000))
                    closestsample = 24000
                End If
                If Math.Abs(inputrate - CSng(32000)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(32000))
                    closestsample = 32000
                End If
                If Math.Abs(inputrate - CSng(44100)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(44100))
                    closestsample = 44100
                End If
                If Math.Abs(inputrate - CSng(48000)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(48000))
                    closestsample = 48000
                End If
                If Math.Abs(inputrate - CSng(88200)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(88200))
                    closestsample = 88200
                End If
                If Math.Abs(inputrate - CSng(96000)) < samplediff Then
                    samplediff = Math.Abs(inputrate - CSng(96000))
                    closestsample = 96000
                End If
                ' "Always Ask" asks the user, "Always Convert" forces the nearest rate without
                ' asking, and any other setting leaves the rate unchanged.
                Select Case strSample
                    Case "Always Ask"
                        closest = MsgBox("The audio sample rate is not a common value (" & inputrate & " Hz), would you like to force it to the nearest compatible sample rate? (" & closestsample & " Hz)", MsgBoxStyle.YesNo, "Chance Sample Rate?")
                    Case Else
                        closest = IIf(strSample = "Always Convert", MsgBoxResult.Yes, MsgBoxResult.No)
                End Select
                If closest = MsgBoxResult.Yes Then
                    currenttrack2.forcesample = True
                    currenttrack2.samplerate = closestsample
                End If

        End Select

cont:

        ' The track is stored even when no info file existed, so in that case only the rate
        ' decision can have changed it.
        edittracklist(currenttrack) = currenttrack2

    End Sub

    ''' <summary>
    ''' Runs the analysis for one source and returns the info file's path: an index of 0 or more
    ''' uses that track's path, and -1 uses editVid.mpgaudio. Every call writes and returns the same
    ''' tempDir\key.audioinfo, so each result must be read before the next call.
    ''' </summary>
    Function Audioinfo(ByVal track As Integer) As String
        Dim media As String

        If track > -1 Then
            media = edittracklist(track).path
        Else
            media = editVid.mpgaudio
        End If

        Directory.SetCurrentDirectory(toolDir)

        Dim filetype As Integer
        ' A path shorter than 3 characters runs nothing, and the returned file is whatever an
        ' earlier call left there, if anything.
        If Len(media) >= 3 Then
            filetype = Nothing
            ' The last three characters decide, ignoring case. For example, "clip.AVS" is a script
            ' handled by MainForm.AVSAudio, and the track's avsaudio flag is set from
            ' editVid.avsaudio = 1.
            If Mid(media, Len(media) - 2, 3).ToLower = "avs" Then
                filetype = 1
            Else
                filetype = 0
            End If
            If filetype = 1 Then
                MainForm.AVSAudio()
                If track > -1 Then
                    Dim currenttrack2 As track = edittracklist(track)
                    currenttrack2.avsaudio = (editVid.avsaudio = 1)
                    edittracklist(track) = currenttrack2
                End If
            Else

                ' mediainfo runs from toolDir with the ASXGui.csv language file, and its output is
                ' redirected into the shared info file; Shell waits for it to finish, and the
                ' track is marked as not AviSynth audio.
                Shell("cmd /c mediainfo """ & media & """ ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".audioinfo""", vbHide, True)     'Get media info for audio
                If track > -1 Then
                    Dim currenttrack2 As track = edittracklist(track)
                    currenttrack2.avsaudio = False
                    edittracklist(track) = currenttrack2
                End If
            End If
        End If

        Audioinfo = tempDir & "\" & editVid.key & ".audioinfo"
    End Function

End Class
