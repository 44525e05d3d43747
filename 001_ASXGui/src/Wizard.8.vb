' Part of the main Wizard form: it turns encoder and muxer progress into UI updates, handles the
' menu commands, and fills in default job settings. MKV_Data runs on process output and only
' writes shared fields such as sngmuxbar and strmetext. tmrLiveOutput_Tick copies those fields
' into the labels, bars and taskbar while strcmdGo reads "Stop Encoding". Once it reads anything
' else, the same tick does the end-of-run cleanup. Most child windows are opened modelessly with
' the form disabled and boolEdit set to True, and a per-dialog timer polls until boolEdit goes
' False before re-enabling the form.
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads one output line from the muxer and keeps only lines starting with "Pro". The
    ''' percentage is taken from the text after the last colon, and Mid drops the final character.
    ''' For example, "Progress: 45%" has its last colon at 9, so Mid(actual, 10, 3) gives " 45", Val
    ''' gives 45, sngmuxbar becomes 135 and the title becomes "45% Muxing - ASXGui ...". Null data
    ''' has length 0 and exits at the length check.
    ''' </summary>
    Public Sub MKV_Data(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
        Dim actual As String = outLine.Data
        lWrite.WriteLine(actual)
        If Len(actual) < 3 Then Exit Sub
        If Not Mid(actual, 1, 3) = "Pro" Then Exit Sub
        Dim i As Integer
        Dim pos As Integer
        Dim newpos As Single
        pos = 1
        ' Keeps scanning to the end so pos lands after the last colon. With no colon, pos stays 1
        ' and Val of the leading text yields 0.
        For i = 1 To Len(actual)
            If Mid(actual, i, 1) = ":" Then
                pos = i + 1
            End If
        Next i
        newpos = Val(Mid(actual, pos, Len(actual) - pos))

        ' The bar value is stored as three times the percentage and divided back by 3 for the
        ' title text.
        sngmuxbar = newpos * 3
        strmetext = Math.Round(sngmuxbar / 3, 0) & "% Muxing - ASXGui " & strVersion

    End Sub
    ''' <summary>
    ''' Runs on the UI thread and publishes the shared progress fields into controls. It does this
    ''' only while the Go button reads "Stop Encoding". On the first tick after that changes, it
    ''' disables itself and runs the finishing work once.
    ''' </summary>
    Private Sub tmrLiveOutput_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLiveOutput.Tick
        Dim item As New ListViewItem
        Dim data(1) As String
        If strcmdGo = "Stop Encoding" Then
            Application.DoEvents()
            If currentjob < videoList.Count Then
                If chkAppend.Checked = False Then
                    lblCurrentJob.Text = "Current Job: " & videoList.Item(currentjob).Jobname
                Else
                    lblCurrentJob.Text = "Current Job: Apended Job"
                End If
            End If
            ' setstatus, setencode, int1Pass and intnoaudio are one-shot signals. Each is applied
            ' once and then reset, so later ticks do not repeat the change.
            If setstatus = True And currentjob < videoList.Count Then
                ' The row is replaced with a new two-column item that keeps the job name in column
                ' 0 and puts the status in column 1.
                data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                data(1) = "Processing..."
                item = New ListViewItem(data)
                lstVideos.Items(currentjob) = item
                setstatus = False
            End If
            lblPass1Frame.Text = strPass1Frame
            lblPass1Time.Text = strPass1Time
            barPass1.Value = sngpass1Bar
            lblPass2Frame.Text = strpass2frame
            lblPass2Time.Text = strpass2time
            barPass2.Value = sngpass2bar

            ' Taskbar progress is out of 100 and a pass bar value of 1000 maps to 100. For one
            ' pass it is sngpass1Bar/10. For two passes it is the average, for example pass 1 at
            ' 1000 and pass 2 at 500 gives 50 + 25 = 75. When pass 2 reaches 1000, the taskbar
            ' shows indeterminate progress instead.
            If sngpass2bar < 1000 Then
                If win7 = True Then taskbar.SetProgressValue(Me.Handle.ToInt32, IIf(editVid.onepass = True, Int(sngpass1Bar / 10), Int(sngpass1Bar / 20 + sngpass2bar / 20)), 100)
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_NORMAL)
            Else
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_INDETERMINATE)
            End If

            lblAudioFrame.Text = straudioframe
            lblAudioTime.Text = straudiotime
            barAudio.Value = sngaudiobar
            lblFinalTime.Text = strmuxtime
            barFinal.Maximum = muxmax
            ' A ProgressBar throws if Value exceeds Maximum, so the mux value is clamped to
            ' muxmax. At 135 with muxmax 100, the bar shows 100.
            If sngmuxbar < muxmax Then
                barFinal.Value = sngmuxbar
            Else
                barFinal.Value = muxmax
            End If
            If chkAppend.Checked = False Then
                If currentjob < videoList.Count Then lblOutFile.Text = videoList.Item(currentjob).outfile
            Else
                lblOutFile.Text = appendadvanced.outfile
            End If
            Me.Text = strmetext


            ' int1Pass values: 0 means no change, 1 greys out the pass-2 controls, and any other
            ' positive value enables them.
            If int1Pass > 0 Then
                If int1Pass = 1 Then
                    barPass2.Enabled = False
                    lblPass2.Enabled = False
                    lblPass2Frame.Enabled = False
                    lblPass2Time.Enabled = False
                    lblP2F.Enabled = False
                    lblP2T.Enabled = False
                Else
                    barPass2.Enabled = True
                    lblPass2.Enabled = True
                    lblPass2Frame.Enabled = True
                    lblPass2Time.Enabled = True
                    lblP2F.Enabled = True
                    lblP2T.Enabled = True
                End If
                int1Pass = 0
            End If

            ' intnoaudio values: 1 enables the audio and final-mux controls, any other positive
            ' value disables them, and 0 means no change.
            If intnoaudio > 0 Then
                If intnoaudio = 1 Then
                    barAudio.Enabled = True
                    lblAudioFrame.Enabled = True
                    label24.Enabled = True
                    lblAudioTime.Enabled = True
                    label35.Enabled = True
                    barFinal.Enabled = True
                    label38.Enabled = True
                    lblFinalTime.Enabled = True
                Else
                    barAudio.Enabled = False
                    lblAudioFrame.Enabled = False
                    label24.Enabled = False
                    lblAudioTime.Enabled = False
                    label35.Enabled = False
                    barFinal.Enabled = False
                    label38.Enabled = False
                    lblFinalTime.Enabled = False
                End If
                intnoaudio = 0
            End If
            If setencode = True Then
                data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                data(1) = "Done"
                item = New ListViewItem(data)
                lstVideos.Items(currentjob) = item
                setencode = False
            End If
        Else
            Dim abort As Boolean
            ' The timer is disabled first so the kill, status and shutdown steps below run only
            ' once per stop.
            tmrLiveOutput.Enabled = False
            If chkAppend.Checked = True Then
                currentjob = 0
            End If
            Me.Text = tmpMeText
            lblPass1Frame.Text = strPass1Frame
            lblPass1Time.Text = strPass1Time
            barPass1.Value = sngpass1Bar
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
            ' Ends every running process with each of these tool names, whether or not this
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
            cmdGo.Text = "Start Encoding"
            If boolError = True And currentjob < videoList.Count Then
                data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                data(1) = "Error!"
                item = New ListViewItem(data)
                lstVideos.Items(currentjob) = item
                boolError = False
            End If
            ' A job whose encoded flag is still False at stop is marked Aborted. Setting abort
            ' then blocks the shutdown actions below.
            If editVid.encoded = False Then
                data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                data(1) = "Aborted"
                item = New ListViewItem(data)
                lstVideos.Items(currentjob) = item
                boolError = False
                abort = True
            End If
            ' Reuses currentjob as the loop counter to refresh every row's final status from its
            ' encoded flag. Unfinished jobs are marked Aborted only in append mode. The loop
            ' leaves currentjob at videoList.Count.
            For currentjob = 0 To videoList.Count - 1
                If videoList(currentjob).encoded = True Then
                    data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                    data(1) = "Done"
                    item = New ListViewItem(data)
                    lstVideos.Items(currentjob) = item
                ElseIf chkAppend.Checked = True Then
                    data(0) = lstVideos.Items(currentjob).SubItems(0).Text
                    data(1) = "Aborted"
                    item = New ListViewItem(data)
                    lstVideos.Items(currentjob) = item
                    abort = True
                End If
            Next currentjob
            If restartencode = True Then CmdGoClick(New Object, New EventArgs)
            ' The del patterns are relative, so the working directory must be tempDir first. Shell
            ' waits (True) until the deletion finishes.
            IO.Directory.SetCurrentDirectory(tempDir)
            Shell("cmd /c del audio*.avs avisynth.avs audio*.mp4 audio*.ac3 audio.bat bluray.meta video.264", vbHide, True)
            ' After the loop above, currentjob is videoList.Count (3 for three jobs, which is at
            ' least 2). Unless CmdGoClick changes it, abort alone decides whether the end action
            ' in strShutdown runs.
            If currentjob >= videoList.Count - 1 And abort = False Then
                If win7 = True Then taskbar.SetProgressState(Me.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_NOPROGRESS)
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
    ''' Polls until the edit window clears boolEdit, then runs once. When intCancel equals vbCancel,
    ''' editVid is written back into videoList and the row is reset to "Waiting...". Otherwise, temp
    ''' files named with editVid's key are removed if that key differs from the stored job's key.
    ''' Delete errors are ignored so one locked file does not stop the rest.
    ''' </summary>
    Private Sub tmrEdit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEdit.Tick
        If boolEdit = True Then Exit Sub
        tmrEdit.Enabled = False
        If intCancel = vbCancel Then
            videoList(editsindex) = editVid
            lstVideos.Items(editsindex).SubItems(0).Text = editVid.Jobname
            lstVideos.Items(editsindex).SubItems(1).Text = "Waiting..."
        Else
            If editVid.key <> videoList(editsindex).key Then
                IO.Directory.SetCurrentDirectory(tempDir)
                Try
                    For Each tmpFile As String In IO.Directory.GetFiles(tempDir, editVid.key & "*.*")
                        Try
                            IO.File.Delete(tmpFile)
                        Catch
                        End Try
                    Next
                Catch
                End Try
            End If
        End If
        LoadProfiles()
        Me.Enabled = True
        ' Restores the live-output timer to whatever liveoutput holds, rather than always starting
        ' it.
        tmrLiveOutput.Enabled = liveoutput
        Me.Select()
    End Sub
    ''' <summary>
    ''' Selects exactly the rows whose job is already encoded and clears all other selections, then
    ''' hands the selection to CmdDelClick. This relies on lstVideos rows matching videoList by
    ''' index.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Dim i As Integer
        For i = 0 To videoList.Count - 1
            If videoList(i).encoded = True Then
                lstVideos.Items(i).Selected = True
            Else
                lstVideos.Items(i).Selected = False
            End If
        Next i
        CmdDelClick(New Object, New EventArgs)
    End Sub
    Private Sub ImportProfileToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportProfileToolStripMenuItem1.Click
        Dim import As New ImportProfile
        ' The profile count taken before the import lets tmrImport_Tick detect whether anything
        ' was added.
        profilecount = profilelist.Count
        import.Show()
        boolEdit = True
        Me.Enabled = False
        tmrImport.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once the import window clears boolEdit. Profiles are reloaded only if the count
    ''' changed. The Updating form is pumped with DoEvents until it hides itself, and only then is
    ''' LoadProfiles called.
    ''' </summary>
    Private Sub tmrImport_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrImport.Tick
        If boolEdit = True Then Exit Sub
        tmrImport.Enabled = False
        If profilecount <> profilelist.Count Then
            Dim frmUpdating As New Updating
            frmUpdating.Show()
            Do While frmUpdating.Visible = True
                Application.DoEvents()
                frmUpdating.Refresh()
            Loop
            frmUpdating.Close()
            LoadProfiles()
            tmpVersion = version
        End If
        Me.Enabled = True
        Me.Select()
    End Sub

    Private Sub ExportProfileToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportProfileToolStripMenuItem1.Click
        Dim export As New ExportProfile
        Me.Enabled = False
        ' Export uses a modal dialog, so no polling timer is needed. The form is disabled only for
        ' the duration of ShowDialog.
        export.ShowDialog()
        Me.Enabled = True
    End Sub

    Private Sub GuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuideToolStripMenuItem.Click
        ' Opens the guide PDF from appdir with whatever program the system associates with PDF
        ' files.
        System.Diagnostics.Process.Start(appdir & "\ASXGui.pdf")
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim frmOptions As Options = New Options
        frmOptions.Show()
        boolEdit = True
        Me.Enabled = False
        tmrOptions.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once the Options window clears boolEdit. If the job list is empty, the list view and
    ''' editVid's cached media info strings are cleared.
    ''' </summary>
    Private Sub tmrOptions_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOptions.Tick
        If boolEdit = True Then Exit Sub
        tmrOptions.Enabled = False
        Me.Enabled = True
        If videoList.Count = 0 Then
            lstVideos.Items.Clear()
            editVid.videoinfo = ""
            editVid.audioinfo = ""
            editVid.screenshot = ""
            editVid.mpeginfo = ""
            editVid.trackinfo = ""
        End If
        Me.Select()
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        ' Differs from the Exit item only in setting visibility to True before Close.
        visibility = True
        Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub AboutASXGuiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutASXGuiToolStripMenuItem.Click
        Dim frmAbout As New About
        frmAbout.Show()
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub
    ''' <summary>
    ''' Adds editVid.outfile to the iTunes library through its COM interface and logs the outcome to
    ''' lWrite. A Nothing result and any exception, including failure to create the iTunes object,
    ''' both log the same failure line.
    ''' </summary>
    Public Sub ImportItunes()
        Try
            Dim iTunesApp As New iTunesLib.iTunesApp
            Dim importTrack As iTunesLib.IITOperationStatus
            importTrack = iTunesApp.LibraryPlaylist.AddFile(editVid.outfile)
            If importTrack Is Nothing Then
                lWrite.WriteLine("Failed to add file to iTunes Library")
            Else
                lWrite.WriteLine("Successfully added file to iTunes Library")
            End If
        Catch ex As Exception
            lWrite.WriteLine("Failed to add file to iTunes Library")
        End Try
    End Sub
    ''' <summary>
    ''' Resets editVid's encoding options to a fixed baseline. Fields not assigned here, such as
    ''' Jobname, outfile and key, keep their current values.
    ''' </summary>
    Sub Set_defaults()
        editVid.MKV = False
        editVid.iPod = False
        editVid.remuxaudio = False
        editVid.onepass = False
        editVid.CQ = False
        editVid.Quality = 0
        editVid.CustomSize = False
        editVid.UseAspect = False
        ' 1.7777777777777777 is 16/9.
        editVid.AspectRatio = 1.7777777777777777
        editVid.CustomX = 0
        editVid.CustomY = 0
        editVid.MaxSize = False
        editVid.MaxX = 0
        editVid.MaxY = 0
        editVid.autocrop = False
        editVid.CustomCrop = False
        editVid.CropL = 0
        editVid.CropR = 0
        editVid.CropT = 0
        editVid.CropB = 0
        editVid.Deinterlace = False
        editVid.DoubleFPS = False
        editVid.fieldorder = "TFF"
        editVid.CustomBitrate = False
        editVid.CustomABitrate = False
        editVid.ABitrate = 192
        editVid.VBitrate = 0
        editVid.Downmix = False
        editVid.EnforceProfile = False
        editVid.X264Profile = "High"
        editVid.x264level = 0
        editVid.usemaxrate = False
        editVid.maxbitrate = 0
        editVid.usetargetsize = False
        editVid.changefps = False
        editVid.customfps = 23.976
        editVid.filesize = 0
        editVid.filesizebytes = "MiB"
        editVid.directshow = False
        editVid.upscale = False

        editVid.AAC = False
        editVid.blackbars = False


        '''2.0 settings
        editVid.UseOAspect = False
        editVid.OAspect = 1.7777777777777777
        editVid.NoResize = False
        editVid.NoAudio = False
        editVid.usesubs = False
        editVid.fastpass1 = False
        editVid.remuxvideo = False
        editVid.ADirectshow = False
        editVid.bluray = False
        editVid.AACMode = 0
        editVid.forcesample = False
        editVid.samplerate = 48000
        editVid.deblocking = True
        editVid.chroma = True
        editVid.pyramid = 2
        editVid.rdo = True
        editVid.weighted = True
        editVid.bidirectional = True
        editVid.adct = True
        editVid.i4x4 = True
        editVid.p4x4 = True
        editVid.i8x8 = True
        editVid.p8x8 = True
        editVid.b8x8 = True
        editVid.pnsr = False
        editVid.ssim = False
        editVid.interlaced = False
        editVid.mixed = True
        editVid.cabac = True
        editVid.dct = False
        editVid.pskip = True
        editVid.fullrange = False
        editVid.strength = 0
        editVid.thresh = 0
        editVid.buffer = 0
        editVid.blur = 20
        editVid.range = 24
        editVid.scene = 40
        editVid.minQ = 1
        editVid.maxQ = 51
        editVid.MaxQD = 4
        editVid.chromaQP = 0
        editVid.bframes = 3
        editVid.bias = 0
        editVid.keyframe = 250
        editVid.gop = 25
        editVid.noise = 0
        editVid.threads = 0
        editVid.refframes = 3
        editVid.aqmode = 1
        editVid.algorithm = 1
        editVid.subpixel = 6
        editVid.bmode = 1
        editVid.trellis = 1
        editVid.adaptive = 1
        editVid.inter = 21
        editVid.intra = 11
        editVid.ibuffer = 0.9
        editVid.variance = 1
        editVid.QC = 0.6
        editVid.blurq = 0.5
        editVid.iandp = 1.4
        editVid.pandb = 1.3
        editVid.psyrd = 1
        editVid.psytrellis = 0
        editVid.stats = "video.stats"
        editVid.aqstrength = 1
        editVid.fullrange = False
        editVid.partitions = "All"
        editVid.lookahead = 40
        editVid.mbtree = True
        editVid.psychovisual = False
        editVid.preset = 4
        editVid.tuning = "Default"
        editVid.custom = ""
        editVid.slices = 0
        editVid.maxslice = 0
        editVid.maxslicembs = 0
        editVid.weightp = 2
        editVid.scenecut = True
        editVid.aud = False
        editVid.nalhrd = False
    End Sub


    ''' <summary>
    ''' The Append form edits tempsettings and tmpadvanced while this method pumps messages until
    ''' the form hides. Whatever those two hold afterwards is stored back into appendsettings and
    ''' appendadvanced.
    ''' </summary>
    Private Sub AppendSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppendSettingsToolStripMenuItem.Click
        tempsettings = appendsettings
        tmpadvanced = appendadvanced
        Dim frmAppend As New Append
        Me.Enabled = False
        frmAppend.Show()
        Do While frmAppend.Visible = True
            Application.DoEvents()
        Loop
        Me.Enabled = True
        Me.Select()
        appendsettings = tempsettings
        appendadvanced = tmpadvanced
    End Sub
End Class
