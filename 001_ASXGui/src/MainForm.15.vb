Imports TaskbarLib
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Text


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub LinkLabel1LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_donations&business=donations%40mail%2eexample&item_name=ASXGui&no_shipping=0&no_note=1&tax=0&currency_code=USD&lc=US&bn=PP%2dDonationsBF&charset=UTF%2d8")

    End Sub
    ''' <summary>
    ''' Only file-drop data gets a drop effect, so only files dropped from the shell reach the
    ''' DragDrop handler; any other data keeps the default no-drop cursor.
    ''' </summary>
    Public Sub txtvideo_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtVideo.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' Only the last path of a multi-file drop stays in txtVideo, and only that file is opened.
    ''' enterdrop is True just while the text is assigned, so code that runs on that text change can
    ''' tell it came from a drop. intDragDrop is set to 1 for other code to read.
    ''' </summary>
    Public Sub txtvideo_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtVideo.DragDrop
        Dim objo As Object
        Dim eve As System.EventArgs
        Dim n As Integer
        Dim MyFiles() As String
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            intDragDrop = 1
            ' Assign the files to an array.
            MyFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            enterdrop = True
            ' Example: dropping a.mkv and b.mkv sets the text twice and leaves b.mkv.
            For n = 0 To (MyFiles.Length - 1)
                txtVideo.Text = MyFiles(n)
            Next
            enterdrop = False
            objo = New Object
            eve = New System.EventArgs
            ' Runs the Open button's handler directly with throwaway sender and args, so a dropped
            ' file goes through the same load path as one picked by hand.
            CmdOpenVideoClick(objo, eve)
        End If
    End Sub

    ''' <summary>
    ''' Drops on the form itself are accepted the same way as drops on the video box.
    ''' </summary>
    Public Sub MEDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' A file dropped anywhere on the window is treated as a video drop and becomes the input
    ''' video.
    ''' </summary>
    Public Sub MEDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        txtvideo_DragDrop(sender, e)
    End Sub

    Public Sub txtAudio_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtAudio.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the video drop but without the enterdrop flag. It ends by running the audio
    ''' button handler on the last dropped path.
    ''' </summary>
    Public Sub txtAudio_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtAudio.DragDrop
        Dim objo As Object
        Dim eve As System.EventArgs
        Dim n As Integer
        Dim MyFiles() As String
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            intDragDrop = 1
            ' Assign the files to an array.
            MyFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For n = 0 To (MyFiles.Length - 1)
                txtAudio.Text = MyFiles(n)
            Next
            objo = New Object
            eve = New System.EventArgs
            CmdAudioClick(objo, eve)
        End If
    End Sub

    ''' <summary>
    ''' The button caption picks the mode. "Add Job" appends editVid as a new queue entry. Any other
    ''' caption replaces the entry whose key equals editVid.key. videoList and JobQueue rows share
    ''' indices, so both are written at the same position.
    ''' </summary>
    Public Sub CmdAddJobClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddJob.Click
        Dim objLV As ListViewItem
        Dim arr(2) As String
        Dim i As Integer
        ' The counter goes up before the empty-input check, so it also counts clicks that are
        ' rejected by the message box.
        intJobCount += 1
        If txtVideo.Text = "" Then

            MsgBox("Please select Input file first!")

        Else
            ' The current track list is attached and encoded is cleared, so CmdStartClick shows
            ' the job as Waiting and CmdClearClick leaves it in the queue.
            editVid.tracks = edittracklist
            editVid.encoded = False
            If cmdAddJob.Text = "Add Job" Then
                videoList.Add(editVid)
                ' Column 0 holds the job name and column 1 the status text that the live-output
                ' tick rewrites later.
                arr(0) = editVid.Jobname
                arr(1) = "Waiting..."
                objLV = New ListViewItem(arr)

                JobQueue.Items.Add(objLV)
            Else
                ' In edit mode the key, not the name, identifies the job. A key that matches no
                ' entry leaves both lists unchanged.
                For i = 0 To videoList.Count - 1
                    If editVid.key = videoList(i).key Then
                        arr(0) = editVid.Jobname
                        arr(1) = "Waiting..."
                        objLV = New ListViewItem(arr)
                        JobQueue.Items(i) = objLV
                        videoList(i) = editVid
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected queue entry together with its info files and intermediate streams in
    ''' tempDir. The loop walks from the end so that RemoveAt does not shift entries that are still
    ''' to be checked. It relies on JobQueue row i matching videoList item i.
    ''' </summary>
    Public Sub CmdDelJobClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelJob.Click
        Dim curvideo As video
        If videoList.Count = 0 Then

        Else
            For i = videoList.Count - 1 To 0 Step -1
                If JobQueue.Items(i).Selected = True Then
                    Select Case i
                        Case Is <= -1

                            MsgBox("Please select a video!")

                            Exit Sub
                        Case Else
                            curvideo = videoList(i)
                        ' While encoding, the job at currentjob cannot be removed. Deleting an
                        ' earlier job shifts the running job down one slot, so currentjob is
                        ' decremented to keep pointing at it. Example: with currentjob 3, deleting
                        ' row 1 makes currentjob 2.
                        If strcmdGo = "Stop Encoding" And i = currentjob Then
                            MsgBox("Cannot delete current encoding job")
                        Else
                            If strcmdGo = "Stop Encoding" And i < currentjob Then
                                currentjob -= 1
                            End If


                            ' Each info path is checked before deleting, so empty or never-created
                            ' paths are skipped.
                            If IO.File.Exists(curvideo.videoinfo) Then
                                IO.File.Delete(curvideo.videoinfo)
                            End If

                            If IO.File.Exists(curvideo.audioinfo) Then
                                IO.File.Delete(curvideo.audioinfo)
                            End If

                            If IO.File.Exists(curvideo.screenshot) Then
                                IO.File.Delete(curvideo.screenshot)

                            End If
                            If IO.File.Exists(curvideo.mpeginfo) Then
                                IO.File.Delete(curvideo.mpeginfo)
                            End If

                            If IO.File.Exists(curvideo.trackinfo) Then
                                IO.File.Delete(curvideo.trackinfo)
                            End If

                            If IO.File.Exists(curvideo.avcinfo) Then
                                IO.File.Delete(curvideo.avcinfo)
                            End If

                            ' The del patterns are relative, so tempDir must be the current
                            ' directory first. The key prefix limits deletion to this job's files;
                            ' key abcdefgh removes abcdefgh*.d2v, abcdefgh*.ac3 and so on. Shell
                            ' waits for cmd to finish.
                            IO.Directory.SetCurrentDirectory(tempDir)
                            Shell("cmd /c del " & curvideo.key & "*.d2v " & curvideo.key & "*.ac3 " & curvideo.key & "*.dts " & curvideo.key & "*.wav " & curvideo.key & "*.aac " & curvideo.key & "*.mp* " & curvideo.key & "*.pcm", AppWinStyle.Hide, True)

                            ' When the deleted job is the one loaded in the editor, its info paths
                            ' are blanked because those files are gone. An empty videoinfo makes
                            ' JobQueue_DoubleClick run VideoInfo again.
                            If editVid.key = curvideo.key Then
                                editVid.videoinfo = ""
                                editVid.audioinfo = ""
                                editVid.screenshot = ""
                                editVid.mpeginfo = ""
                                editVid.trackinfo = ""
                                editVid.avcinfo = ""
                            End If

                            ' Both lists are trimmed at the same index so they stay aligned.
                            JobQueue.Items.RemoveAt(i)
                            videoList.RemoveAt(i)
                            JobQueue.Select()
                        End If
                    End Select
                End If

            Next


        End If


    End Sub

    ''' <summary>
    ''' Loads a queued job back into the editor. It copies the entry into editVid, resets its row to
    ''' Waiting, rebuilds missing info and rereads settings. tmrOutput stays off during the load and
    ''' is turned back on afterwards.
    ''' </summary>
    Public Sub JobQueue_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JobQueue.DoubleClick
        Dim currentitem As Integer
        aspectclick = False
        Dim obj As ListViewItem
        Dim arr(2) As String
        ' With several rows selected, the last one wins. currentitem starts at 0, so with no
        ' selection the first entry is used.
        For Each lvi As ListViewItem In JobQueue.SelectedItems
            currentitem = lvi.Index
        Next
        If currentitem >= 0 Then
            tmrOutput.Enabled = False
            editVid = videoList.Item(currentitem)

            arr(0) = JobQueue.Items(currentitem).SubItems(0).Text
            arr(1) = "Waiting..."
            obj = New ListViewItem(arr)
            JobQueue.Items(currentitem) = obj

            ' An empty videoinfo path, for example after the job's files were deleted, is rebuilt
            ' by probing the video again.
            If editVid.videoinfo = "" Then
                editVid.videoinfo = VideoInfo()
            End If
            If editVid.avs = True Then
                ' avsaudio 0 means the script's audio has not been checked yet. Answering No
                ' stores 2, the same value AVSAudio sets when it finds no audio, so this job is
                ' not asked again.
                If editVid.avsaudio = 0 Then
                    If MsgBox("Would you like to try to load the audio from the avisynth script?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        editVid.audioinfo = AVSAudio()
                    Else
                        editVid.avsaudio = 2
                    End If
                End If
            End If

            Read_Videoinfo()
            Load_Settings()
            ' For a job whose audio comes from a separate file, the audio info is rebuilt through
            ' Audioinfo(0) and then read.
            If editVid.separatefile = True Then

                editVid.audioinfo = Audioinfo(0)

                Read_AudioInfo()


            End If
            tmrOutput.Enabled = True
        End If
    End Sub

    Public Sub JobQueueSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JobQueue.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Toggles on strcmdGo. During encoding it asks for confirmation and only flips strcmdGo to
    ''' "Start Encoding"; the live-output tick sees that change and runs the kill and cleanup path.
    ''' Otherwise it queues the current input, if there is one, and starts the queue. Adding honours
    ''' the cmdAddJob caption, so in edit mode the matching job is replaced instead.
    ''' </summary>
    Public Sub CmdAddtoOneClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddtoOne.Click
        If strcmdGo = "Stop Encoding" Then
            If MsgBox("Are you sure you want to stop encoding?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            Else
                strcmdGo = "Start Encoding"
            End If
        Else
            If txtVideo.Text <> "" Then
                CmdAddJobClick(New Object, New System.EventArgs)
            End If
            CmdStartClick(New Object, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Builds the path of the chosen demuxed audio track and probes it with mediainfo into the
    ''' job's .audioinfo file, then reads that file. In separate-file mode, the delay is stored on
    ''' the current track instead of the job.
    ''' </summary>
    Public Sub CboATrackSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboATrack.SelectedIndexChanged
        Dim strATrack As String
        If cboATrack.Visible = True Then
            If cboATrack.Text <> "Default" Then
                ' Example: key abcdefgh with track text X gives tempDir\abcdefgh.dgaX when avcinfo
                ' is set, and tempDir\abcdefghX otherwise. "Default" uses the stored default audio
                ' path instead.
                strATrack = tempDir & "\" & editVid.key & IIf(editVid.avcinfo <> "", ".dga", "") & cboATrack.Text
            Else
                strATrack = editVid.defaultmpgaudio
            End If
        End If


        ' Nothing below runs while the combo is hidden, so strATrack is only used after it was set
        ' above.
        If cboATrack.Visible = True Then
            If editVid.separatefile = False Then

                ' Looks for "DELAY " and parses the number after it as milliseconds, stored in
                ' seconds. Val stops at the first non-numeric character, so "DELAY -120ms.ac3"
                ' gives -120 / 1000 = -0.12. If the marker appears more than once, the last one
                ' wins.
                If Len(strATrack) > 6 Then
                    Dim i As Integer
                    For i = 1 To Len(strATrack) - 6
                        If Mid(strATrack, i, 6) = "DELAY " Then
                            editVid.delay = Val(Mid(strATrack, i + 6, Len(strATrack) - i + 5)) / 1000
                        End If
                    Next
                End If

                ' mediainfo is started from toolDir. Its output is redirected into
                ' tempDir\key.audioinfo, which Read_AudioInfo then parses.
                IO.Directory.SetCurrentDirectory(toolDir)

                Shell("cmd /c mediainfo """ & strATrack & """ > """ & tempDir & "\" & editVid.key & ".audioinfo""", AppWinStyle.Hide, True)

                editVid.audioinfo = tempDir & "\" & editVid.key & ".audioinfo"
                Read_AudioInfo()
            Else
                ' Separate-file mode shows the track path in the audio box and puts the delay on
                ' the current track entry instead of on the job.
                txtAudio.Text = strATrack
                Dim curtrack As track
                ' The entry is read out, given the parsed delay and written back at the same
                ' currenttrack index.
                curtrack = edittracklist(currenttrack)
                If Len(strATrack) > 6 Then
                    Dim i As Integer
                    For i = 1 To Len(strATrack) - 6
                        If Mid(strATrack, i, 6) = "DELAY " Then
                            curtrack.delay = Val(Mid(strATrack, i + 6, Len(strATrack) - i + 5)) / 1000

                        End If
                    Next
                End If
                edittracklist(currenttrack) = curtrack
                Shell("cmd /c mediainfo """ & strATrack & """ > """ & tempDir & "\" & editVid.key & ".audioinfo""", AppWinStyle.Hide, True)

                editVid.audioinfo = tempDir & "\" & editVid.key & ".audioinfo"
                Read_AudioInfo()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes finished jobs by selecting exactly the rows whose encoded flag is set and passing
    ''' them to the delete handler, which also removes their temp files. Any selection the user made
    ''' is overwritten.
    ''' </summary>
    Public Sub CmdClearClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Dim i As Integer
        For i = 0 To videoList.Count - 1
            If videoList(i).encoded = True Then
                JobQueue.Items(i).Selected = True

            Else
                JobQueue.Items(i).Selected = False

            End If
        Next

        CmdDelJobClick(New Object, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The filter follows the container option. The dialog's FileName is copied back whatever the
    ''' result, so a cancel keeps the name set just before.
    ''' </summary>
    Public Sub CmdSaveVideoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveVideo.Click
        saveVideo.FileName = txtOutFile.Text
        If optMP4.Checked = True Then
            saveVideo.Filter = "MP4 Files|*.mp4|All Files|*.*"

        Else
            saveVideo.Filter = "MKV Files|*.mkv|All Files|*.*"

        End If

        saveVideo.ShowDialog()
        txtOutFile.Text = saveVideo.FileName
    End Sub

    ''' <summary>
    ''' Toggles the video panel between 14 and 159 pixels high. It then restacks the panels below
    ''' with 6-pixel gaps and sizes the form to the last panel's bottom plus 309.
    ''' </summary>
    Public Sub LblVideoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVideo.Click
        If VideoFrame.Height > 14 Then
            VideoFrame.Height = 14
        Else
            VideoFrame.Height = 159
        End If
        ' Example: VideoFrame.Top 10, collapsed to 14, puts codecFrame.Top at 30.
        codecFrame.Top = VideoFrame.Top + VideoFrame.Height + 6
        audioFrame.Top = codecFrame.Top + codecFrame.Height + 6
        otherFrame.Top = audioFrame.Top + audioFrame.Height + 6
        Me.Height = otherFrame.Top + otherFrame.Height + 309
    End Sub

    ''' <summary>
    ''' Same toggle for the codec panel, between 14 and 115 pixels, restacking only the panels below
    ''' it.
    ''' </summary>
    Public Sub LblCodecClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCodec.Click
        If codecFrame.Height > 14 Then
            codecFrame.Height = 14
        Else

            codecFrame.Height = 115
        End If
        audioFrame.Top = codecFrame.Top + codecFrame.Height + 6
        otherFrame.Top = audioFrame.Top + audioFrame.Height + 6
        Me.Height = otherFrame.Top + otherFrame.Height + 309
    End Sub

    ''' <summary>
    ''' Starts the queue. It marks each row Done or Waiting from the job's encoded flag, sets
    ''' strcmdGo to "Stop Encoding", starts Start_encoder on a lowest-priority thread, and enables
    ''' the timer that copies the encoder's shared progress fields onto the controls.
    ''' </summary>
    Public Sub CmdStartClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        useWizardGUIToolStripMenuItem.Enabled = False
        If videoList.Count = 0 Then
            MsgBox("Add Videos First")
            Exit Sub
        End If

        tabMedia.SelectTab(3)
        ' Cleared here so the stop path only restarts the queue if something sets the flag again
        ' during the run.
        restartencode = False
        Test_Videos()

        cmdAddtoOne.Text = "Stop Encoding"
        cmdStart.Enabled = False
        ' Must be set before the thread starts, because the tick handler treats any other value as
        ' the run having ended.
        strcmdGo = "Stop Encoding"
        Dim x As Integer

        Dim encodeThread As Threading.Thread
        Dim obj As New ListViewItem
        Dim arr(1) As String
        For x = 0 To videoList.Count - 1
            If videoList(x).encoded = False Then
                arr(0) = JobQueue.Items.Item(x).SubItems(0).Text
                arr(1) = "Waiting..."
                obj = New ListViewItem(arr)
                JobQueue.Items(x) = obj
            Else
                arr(0) = JobQueue.Items.Item(x).SubItems(0).Text
                arr(1) = "Done"
                obj = New ListViewItem(arr)
                JobQueue.Items(x) = obj
            End If
        Next


        encodeThread = New System.Threading.Thread(AddressOf Start_encoder)
        encodeThread.Priority = Threading.ThreadPriority.Lowest
        encodeThread.Start()

        ' tmpMeText keeps the title to restore when encoding stops. strMetext is what the tick
        ' writes to the title while encoding.
        tmpMeText = Me.Text
        strMetext = tmpMeText

        tmrLiveOutput.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the fields written by the encode thread and the output handlers onto this window's
    ''' bars, labels, title and queue rows. Once encoding stops, it runs the stop and cleanup path once.
    ''' </summary>
    Private Sub tmrLiveOutput_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLiveOutput.Tick
        Dim item As New ListViewItem
        Dim data(1) As String
        If strcmdGo = "Stop Encoding" Then
            Application.DoEvents()
            ' currentjob can reach videoList.Count after the last job, hence the bounds checks
            ' before indexing.
            If currentjob < videoList.Count Then
                lblOutFile.Text = videoList.Item(currentjob).outfile
            End If
            ' setstatus is a one-shot flag: the row is set to Processing once and the flag is
            ' cleared.
            If setstatus = True And currentjob < videoList.Count Then
                data(0) = JobQueue.Items(currentjob).SubItems(0).Text
                data(1) = "Processing..."
                item = New ListViewItem(data)
                JobQueue.Items(currentjob) = item
                setstatus = False
            End If
            lblPass1Frame.Text = strpass1frame
            lblPass1Time.Text = strpass1time
            barPass1.Value = sngPass1bar
            lblPass2Frame.Text = strpass2frame
            lblPass2Time.Text = strpass2time
            barPass2.Value = sngpass2bar
            ' Taskbar percent: one-pass uses pass-1 bar / 10, two-pass uses pass1 / 20 + pass2 /
            ' 20. Example: 600 and 200 give 30 + 10 = 40. Once pass 2 reaches 1000, the taskbar
            ' shows indeterminate instead.
            If sngpass2bar < 1000 Then
                If win7 = True Then taskbar.SetProgressValue(Me.Handle.ToInt32, IIf(editVid.onepass = True, Int(sngPass1bar / 10), Int(sngPass1bar / 20 + sngpass2bar / 20)), 100)
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_NORMAL)
            Else
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_INDETERMINATE)
            End If
            lblAudioFrame.Text = straudioframe
            lblAudioTime.Text = straudiotime
            barAudio.Value = sngaudiobar
            lblFinalTime.Text = strmuxtime
            ' Maximum follows muxmax on every tick and the value is clamped to it, because a
            ' ProgressBar throws when Value exceeds Maximum.
            barFinal.Maximum = muxmax
            If sngmuxbar < muxmax Then
                barFinal.Value = sngmuxbar
            Else
                barFinal.Value = muxmax
            End If
            Me.Text = strMetext
            ' int1Pass is a one-shot request: 1 disables the pass-2 controls, any other positive
            ' value enables them, and 0 means no change.
            If int1Pass > 0 Then
                barPass2.Enabled = (int1Pass <> 1)
                lblPass2.Enabled = (int1Pass <> 1)
                lblPass2Frame.Enabled = (int1Pass <> 1)
                lblPass2Time.Enabled = (int1Pass <> 1)
                lblP2F.Enabled = (int1Pass <> 1)
                lblP2T.Enabled = (int1Pass <> 1)
                int1Pass = 0
            End If
            ' intnoaudio works the same way: 1 enables the audio and final-mux controls, any other
            ' positive value disables them, and then it is reset to 0.
            If intnoaudio > 0 Then
                barAudio.Enabled = (intnoaudio = 1)
                lblAudioFrame.Enabled = (intnoaudio = 1)
                label24.Enabled = (intnoaudio = 1)
                lblAudioTime.Enabled = (intnoaudio = 1)
                label35.Enabled = (intnoaudio = 1)
                barFinal.Enabled = (intnoaudio = 1)
                label38.Enabled = (intnoaudio = 1)
                lblFinalTime.Enabled = (intnoaudio = 1)
                intnoaudio = 0
            End If
            ' Marking the row Done and clearing setencode lets the encode thread go on to the next job.
            If setencode = True Then
                data(0) = JobQueue.Items(currentjob).SubItems(0).Text
                data(1) = "Done"
                item = New ListViewItem(data)
                JobQueue.Items(currentjob) = item
                setencode = False
            End If
        Else
            Dim abort As Boolean
            ' Turning the timer off first makes this branch run once per stop. The final progress
            ' values are then copied so the last state stays visible.
            tmrLiveOutput.Enabled = False
            Me.Text = tmpMeText
            lblPass1Frame.Text = strpass1frame
            lblPass1Time.Text = strpass1time
            barPass1.Value = sngPass1bar
            lblPass2Frame.Text = strpass2frame
            lblPass2Time.Text = strpass2time
            barPass2.Value = sngpass2bar
            lblAudioFrame.Text = straudioframe
            lblAudioTime.Text = straudiotime
            barAudio.Value = sngaudiobar
            lblFinalTime.Text = strmuxtime
            If sngmuxbar < muxmax Then
                barFinal.Value = sngmuxbar
            Else
                barFinal.Value = muxmax
            End If
            lblOutFile.Text = editVid.outfile
            Dim procAbort As New Process
            ' Kills every running process with each of these image names, whether or not this
            ' program started it.
            For Each procAbort In Process.GetProcessesByName("x264")
                procAbort.Kill()
            Next procAbort
            For Each procAbort In Process.GetProcessesByName("avs2wav")
                procAbort.Kill()
            Next procAbort
            For Each procAbort In Process.GetProcessesByName("MP4Box")
                procAbort.Kill()
            Next procAbort
            For Each procAbort In Process.GetProcessesByName("neroAacEnc")
                procAbort.Kill()
            Next procAbort
            For Each procAbort In Process.GetProcessesByName("mkvmerge")
                procAbort.Kill()
            Next procAbort
            ' CmdStartClick changed these three when the run started.
            cmdAddtoOne.Text = "Start Encoding"
            cmdStart.Enabled = True
            useWizardGUIToolStripMenuItem.Enabled = True
            ' boolError marks the current row "Error!". If editVid.encoded is False, the next
            ' block overwrites that row with "Aborted".
            If boolError = True And currentjob < videoList.Count Then
                data(0) = JobQueue.Items(currentjob).SubItems(0).Text
                data(1) = "Error!"
                item = New ListViewItem(data)
                JobQueue.Items(currentjob) = item
                boolError = False
            End If
            ' Setting abort here skips the taskbar reset and the after-queue action below.
            If editVid.encoded = False Then
                data(0) = JobQueue.Items(currentjob).SubItems(0).Text
                data(1) = "Aborted"
                item = New ListViewItem(data)
                JobQueue.Items(currentjob) = item
                boolError = False
                abort = True
            End If
            ' currentjob itself is the loop variable, so after this loop it equals
            ' videoList.Count.
            For currentjob = 0 To videoList.Count - 1
                If videoList(currentjob).encoded = True Then
                    data(0) = JobQueue.Items(currentjob).SubItems(0).Text
                    data(1) = "Done"
                    item = New ListViewItem(data)
                    JobQueue.Items(currentjob) = item
                End If
            Next currentjob
            ' restartencode lets code running during the run ask for a fresh start once this stop
            ' path has run.
            If restartencode = True Then CmdStartClick(New Object, New EventArgs)
            IO.Directory.SetCurrentDirectory(tempDir)
            ' Removes the shared intermediate files in tempDir. These names carry no job key,
            ' unlike the per-job files CmdDelJobClick removes.
            Shell("cmd /c del audio*.avs avisynth.avs audio*.mp4 audio*.ac3 audio.bat bluray.meta video.264", vbHide, True)
            If abort = False Then
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_NOPROGRESS)
                ' strShutdown selects what happens after the queue ends: shutdown /s powers off
                ' and shutdown /h hibernates, and the program exits right after issuing either.
                ' Any other value does nothing.
                Select Case strShutdown
                    Case "Shutdown"
                        Shell("cmd /c shutdown /s", vbHide)
                        Application.Exit()
                    Case "Hibernate"
                        Shell("cmd /c shutdown /h", vbHide)
                        Application.Exit()
                    Case "Exit ASXGui"
                        Application.Exit()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-shot update check: the timer disables itself on its first tick whatever boolUpdate
    ''' holds. Any runtime error after On Error jumps to L0 and ends the check without a message.
    ''' </summary>
    Public Sub TmrUpdateTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        If boolUpdate = False Then
            tmrUpdate.Enabled = False
        Else

            tmrUpdate.Enabled = False
            Directory.SetCurrentDirectory(Application.StartupPath)


            On Error GoTo L0
            Application.DoEvents()

            Dim myWebClient As System.Net.WebClient = New System.Net.WebClient()
            ' Before checking, it clears the update folder and unrar.exe from appdir, and moves
            ' the files of appdir\temp into appdir before removing that folder.
            If IO.File.Exists(appdir & "\update\Updater.exe") Then
                Shell("cmd /c ECHO Y | del """ & appdir & "\update\*.*"" && rd """ & appdir & "\update""", AppWinStyle.Hide, True)
            End If
            If IO.File.Exists(appdir & "\unrar.exe") Then
                IO.File.Delete(appdir & "\unrar.exe")
            End If

            ' A temp GUI.ini is dropped when appdir already has one; otherwise the move below,
            ' answered with A for all, would overwrite the existing file.
            If IO.File.Exists(appdir & "\temp\GUI.ini") And System.IO.File.Exists(appdir & "\GUI.ini") Then
                IO.File.Delete(appdir & "\temp\GUI.ini")
            End If
            If System.IO.Directory.Exists(appdir & "\temp") Then
                Shell("cmd /c ECHO A | move """ & Application.StartupPath & "\temp\*.*"" """ & appdir & """ && rd """ & appdir & "\temp""", AppWinStyle.Hide, True)
            End If

            ' The downloaded file's first line is a number compared with version. Its second line
            ' is the text shown to the user.
            myWebClient.DownloadFile("http://updates.example/app/version.txt", appdir & "\update.txt")

            Dim updateFile As IO.StreamReader = IO.File.OpenText(appdir & "\update.txt")
            ' Val reads the leading number, and an unparsable line gives 0.
            Dim newVersion As Double = Val(updateFile.ReadLine)
            Dim strNewVersion As String = updateFile.ReadLine
            updateFile.Close()
            If newVersion > version Then



                If MsgBox("New version detected, would you like to download?" _
               & vbCrLf & vbCrLf & "New Version: " & strNewVersion & vbCrLf & "Current Version: " _
               & strVersion, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' lWrite is closed before the updater is started and this form closes.
                    lWrite.Close()
                    Shell("cmd /c Updater.exe", vbMinimizedFocus)

                    Me.Close()
                End If

            End If
        End If

L0:
    End Sub

    ''' <summary>
    ''' Applies the visibility flag on each tick. Once the form is visible, the timer stops and the
    ''' startup work runs once: restore jobs, reload the editor's job if it has a name, show the
    ''' updating form when tmpVersion is older, and show the notice while strWarn is "False".
    ''' </summary>
    Public Sub TmrVisibilityTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrVisibility.Tick
        Me.Visible = visibility
        If visibility = True Then
            tmrVisibility.Enabled = False
            UpdateJobs()
            If editVid.Jobname <> "" Then
                Load_Settings()
                ' A job restored with a missing videoinfo file is probed again before its info is
                ' read.
                If IO.File.Exists(editVid.videoinfo) = False Then
                    editVid.videoinfo = VideoInfo()
                End If
                Read_Videoinfo()
                tmrOutput.Enabled = True
                LoadProfiles()
            End If
            ' The Updating form is shown modelessly and pumped with DoEvents until its Visible
            ' turns False. tmpVersion is then raised so this does not repeat for the same version.
            If tmpVersion < version And IO.File.Exists(appdir & "\Profiles.ini") Then
                Dim update As New Updating
                update.Show()
                While update.Visible = True
                    Application.DoEvents()
                    update.Refresh()
                End While
                update.Close()
                tmpVersion = version
            End If
            If strWarn = "False" Then
                MessageBox.Show("Warning! Classic GUI will be discontinued as of ASXGui 3.0. Please learn to use the Wizard GUI (File -> Use Wizard GUI) as it will be the default GUI from 3.0 onward. It's a much nicer GUI than classic GUI and tends to be more stable.")
                strWarn = "True"
            End If
        End If
        ' Opacity is set to 1 on every tick, whether or not the form is visible yet.
        Me.Opacity = 1
    End Sub

    ''' <summary>
    ''' Returns the part of editVid.Video after the last \ or /, and leaves the full path in
    ''' strFileName. Example: C:\clips\a.mkv gives a.mkv. With no separator, intTemp stays 0 and Mid
    ''' returns the whole string.
    ''' </summary>
    Public Function Filename_Nodir() As String

        strFileName = editVid.Video
        Dim i As Integer
        Dim strtemp As String
        Dim intTemp As Integer
        For i = 1 To Len(strFileName)
            strtemp = Mid(strFileName, i, 1)

            If strtemp = "\" Or strtemp = "/" Then
                intTemp = i
            End If
        Next

        Return Mid(strFileName, intTemp + 1, Len(strFileName) - intTemp)


    End Function

    ''' <summary>
    ''' Each character code is 65 plus 26 times NextDouble, rounded by Convert.ToInt32; a draw of
    ''' 0.5 gives 78, which is "N". lowerCase lowercases the whole result.
    ''' </summary>
    Public Function RandomString(ByVal size As Integer, ByVal lowerCase As Boolean) As String
        Dim builder As New StringBuilder
        Dim ch As Char
        Dim random As New Random()
        For i As Integer = 0 To size - 1
            ch = Convert.ToChar(Convert.ToInt32(26 * random.NextDouble() + 65))
            builder.Append(ch)
        Next
        If lowerCase Then
            Return builder.ToString.ToLower
        Else
            Return builder.ToString
        End If
    End Function

    ''' <summary>
    ''' Probes editVid.Video with mediainfo into tempDir\key.videoinfo and returns that path. Along
    ''' the way it sets the avs flag from the extension and gives the job a key if it has none. A
    ''' script is first rendered to avs2avi.avi so mediainfo reads a real media file.
    ''' </summary>
    Public Function VideoInfo() As String
        ' Mid is 1-based, so starting at Len - 2 takes the last three characters, lowercased.
        ' "clip.AVS" therefore counts as a script.
        If Mid(editVid.Video.ToLower, Len(editVid.Video) - 2, 3) = "avs" Then
            editVid.avs = True
        Else
            editVid.avs = False
        End If
        ' The key prefixes every temp file of the job, so a new 8-letter key is drawn until no
        ' queued entry already uses it.
        If editVid.key = "" Then

            Dim boolkeymatch As Boolean
            Dim i As Integer
            Dim tmpDVid As video
            Do
                editVid.key = RandomString(8, True)
                boolkeymatch = False
                For i = 0 To videoList.Count - 1
                    tmpDVid = videoList.Item(i)
                    If tmpDVid.key = editVid.key Then
                        boolkeymatch = True

                    End If
                Next
            Loop While boolkeymatch

        End If
        If editVid.avs Then
            ' Resetting avsaudio to 0 marks the script's audio as unchecked, which makes
            ' JobQueue_DoubleClick offer to probe it.
            editVid.avsaudio = 0
            Directory.SetCurrentDirectory(toolDir)
            Shell("cmd /c ECHO y  | avs2avi """ & editVid.Video & """ """ & tempDir & "\avs2avi.avi"" && mediainfo """ & tempDir & "\avs2avi.avi"" ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".videoinfo""", AppWinStyle.Hide, True)
        Else
            Directory.SetCurrentDirectory(toolDir)
            Shell("cmd /c mediainfo """ & editVid.Video & """ ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".videoinfo""", AppWinStyle.Hide, True)

        End If

        Return tempDir & "\" & editVid.key & ".videoinfo"
    End Function
    ''' <summary>
    ''' Checks whether an AviSynth script has audio. It writes a wrapper script that imports it,
    ''' runs the test tool on that wrapper and scans the output. If no usable result comes out,
    ''' avs2wav extracts audio.wav and mediainfo probes it into the job's .audioinfo. The main form
    ''' is disabled and the AVSWAV window is shown while the blocking shells run.
    ''' </summary>
    Public Function AVSAudio() As String
        Dim AVSwriter As IO.StreamWriter
        Dim boolAudio As Boolean
        Dim AVSWAV1 As New AVSWAV
        Dim AVSReader As IO.StreamReader
        Dim strOut As String
        Me.Enabled = False
        AVSWAV1.Show()
        AVSWAV1.Refresh()
        Directory.SetCurrentDirectory(toolDir)
        AVSwriter = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\atest.avs", System.IO.FileMode.Create), System.Text.Encoding.Default)
        AVSwriter.WriteLine("Import(""" & editVid.Video & """)")
        ' The trim end is outputfps rounded to a whole number. Example: 23.976 gives 24, so the
        ' test covers frames 0 to 24.
        AVSwriter.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
        AVSwriter.WriteLine("DelayAudio(0)")
        AVSwriter.Close()

        Directory.SetCurrentDirectory(toolDir)
        Shell("cmd /c test """ & tempDir & "\atest.avs""> """ & tempDir & "\atest.txt""", AppWinStyle.Hide, True)
        AVSReader = IO.File.OpenText(tempDir & "\atest.txt")
        strOut = ""
        boolAudio = False
        ' The scan stops at the first line that is shorter than 7 characters or does not start
        ' with "Reading". Only when every line starts with "Reading" does the else branch run
        ' avs2wav.
        Do While AVSReader.Peek > -1 And boolAudio = False
            strOut = AVSReader.ReadLine
            If Len(strOut) >= 0 Then
                If Len(strOut) >= 7 Then
                    If Mid(strOut, 1, 7) <> "Reading" Then
                        boolAudio = True
                    Else
                        boolAudio = False

                    End If
                Else
                    boolAudio = True

                End If
            End If
        Loop
        ' In that case the rest of the output is appended to strOut and no extraction is run.
        If boolAudio = True Then
            Do While AVSReader.Peek > -1
                strOut = strOut & vbCrLf & AVSReader.ReadLine
            Loop
            AVSReader.Close()
        Else
            AVSReader.Close()

            Shell("cmd /c avs2wav """ & tempDir & "\atest.avs"" """ & tempDir & "\audio.wav"" && mediainfo """ & tempDir & "\audio.wav"" ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".audioinfo""", AppWinStyle.Hide, True)
        End If
        IO.File.Delete(tempDir & "\atest.avs")
        IO.File.Delete(tempDir & "\atest.txt")
        ' The outcome is decided by whether tempDir\audio.wav exists: 1 means audio was found, 2
        ' means none.
        If IO.File.Exists(tempDir & "\audio.wav") Then


            editVid.avsaudio = 1
        Else
            editVid.avsaudio = 2
            MsgBox("No audio stream detected in AVS Script")
        End If
        AVSWAV1.Close()
        Me.Enabled = True
        ' The .audioinfo path is returned only when audio was found. Otherwise the result is an
        ' empty string, which JobQueue_DoubleClick stores in editVid.audioinfo.
        If editVid.avsaudio = 1 Then
            Return tempDir & "\" & editVid.key & ".audioinfo"
        Else
            Return ""
        End If

    End Function
End Class
