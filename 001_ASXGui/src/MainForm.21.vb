' Event handlers and helpers of the main form that keep option controls consistent, run
' command-line tools and turn their console output into progress values. The profile import and
' export dialogs open modelessly while the main form is disabled; tmrImport and tmrOptions then
' poll the shared boolEdit flag until it is cleared, and only then re-enable the form and reload
' state. AVCInfo and Remux_Evo run external tools synchronously in tempDir or toolDir and write
' their results into the shared editVid record before re-reading stream information. The
' output-data handlers log each line to lWrite and store progress in the fields sngmuxbar and
' strMetext rather than updating controls directly.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Math
Imports Microsoft.Win32
Imports TaskbarLib.TaskbarList

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles redirected output lines of a muxing process, which arrive on a background reader
    ''' thread, so it only writes fields. Only lines starting with "Pro" carry progress: for
    ''' "Progress: 45%" the last colon is at 9, intStart is 10, and the length Len - intStart = 3
    ''' takes " 45", so Val gives 45, sngmuxbar becomes 135 and the text reads "45% Muxing -
    ''' ASXGui".
    ''' </summary>
    Sub MKV_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)
        Dim linedata As String
        Dim intIndex As Integer
        Dim intStart As Integer
        Dim sngPercent As Single
        linedata = outLine.Data
        ' Every line is logged before filtering, including the Nothing that ends the stream.
        lWrite.WriteLine(linedata)
        ' Lines that are short or empty cannot hold a progress value; this includes the
        ' end-of-stream Nothing, whose Len is 0.
        If Len(linedata) < 3 Then Exit Sub
        If Mid(linedata, 1, 3) <> "Pro" Then Exit Sub
        intStart = 1
        ' The position after the last colon wins, so any earlier colons in the prefix are skipped.
        For intIndex = 1 To Len(linedata)
            If Mid(linedata, intIndex, 1) = ":" Then intStart = intIndex + 1
        Next
        ' The length drops the final character, such as a percent sign, and Val stops at the first
        ' non-numeric character.
        sngPercent = Val(Mid(linedata, intStart, Len(linedata) - intStart))
        ' Progress is stored at three times the percentage, and the display text divides it back
        ' down.
        sngmuxbar = sngPercent * 3
        strMetext = CStr(Math.Round(sngmuxbar / 3, 0)) & "% Muxing - ASXGui"
    End Sub

    ''' <summary>
    ''' The profile count is taken as a snapshot so that tmrImport can tell whether the dialog added
    ''' profiles. The form is disabled and boolEdit is set, so the timer waits until boolEdit is
    ''' cleared.
    ''' </summary>
    Private Sub ImportProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportProfileToolStripMenuItem.Click
        Dim frmNew As ImportProfile
        frmNew = New ImportProfile
        profilecount = profilelist.Count
        frmNew.Show()
        boolEdit = True
        Me.Enabled = False
        tmrImport.Enabled = True
    End Sub

    Private Sub tmrImport_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrImport.Tick
        Dim frmUpdate As Updating
        ' The timer keeps polling while the dialog holds boolEdit, and stops itself only once the
        ' flag is clear.
        If boolEdit = True Then Exit Sub
        tmrImport.Enabled = False
        ' A reload happens only when the count differs, for example 5 profiles before and 6 after.
        If profilecount <> profilelist.Count Then
            frmUpdate = New Updating
            frmUpdate.Show()
            ' This loop pumps messages until the Updating form hides itself, and it has no other
            ' way out.
            While frmUpdate.Visible = True
                Application.DoEvents()
                frmUpdate.Refresh()
            End While
            frmUpdate.Close()
            ' Profiles are reloaded only after the Updating form is gone, and tmpVersion is then
            ' synced to version.
            LoadProfiles()
            tmpVersion = version
        End If
        ' The main form is re-enabled whether or not anything changed.
        Me.Enabled = True
        Me.Select()
    End Sub

    ''' <summary>
    ''' Export shares the import snapshot and timer, so an unchanged count skips the reload.
    ''' </summary>
    Private Sub ExportProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportProfileToolStripMenuItem.Click
        Dim frmNew As ExportProfile
        frmNew = New ExportProfile
        profilecount = profilelist.Count
        frmNew.Show()
        boolEdit = True
        Me.Enabled = False
        tmrImport.Enabled = True
    End Sub


    Private Sub GuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuideToolStripMenuItem.Click
        ' Process.Start is given a document path, so the PDF from appdir opens through its shell
        ' file association.
        System.Diagnostics.Process.Start(appdir & "\ASXGui.pdf")

    End Sub

    ''' <summary>
    ''' Counterpart wait for an options dialog: once boolEdit is clear, it stops polling and
    ''' re-enables the form.
    ''' </summary>
    Private Sub tmrOptions_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrOptions.Tick
        If boolEdit = True Then Exit Sub
        tmrOptions.Enabled = False
        Me.Enabled = True
        ' When no videos remain, the queue display and the cached per-video info strings in
        ' editVid are emptied so stale details do not linger.
        If videoList.Count = 0 Then
            JobQueue.Items.Clear()
            editVid.videoinfo = ""
            editVid.audioinfo = ""
            editVid.screenshot = ""
            editVid.mpeginfo = ""
            editVid.trackinfo = ""
        End If
        Me.Select()
    End Sub

    Private Sub AboutASXGuiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutASXGuiToolStripMenuItem.Click
        Dim frmNew As About
        frmNew = New About
        frmNew.Show()
    End Sub


    ''' <summary>
    ''' Adds editVid.outfile to the library through an iTunesLib application object. A Nothing
    ''' status and any exception both end as the same failure log line, and nothing is reported to
    ''' the caller.
    ''' </summary>
    Public Sub ImportItunes()
        Dim iITOpStat As iTunesLib.IITOperationStatus
        Dim iApp As iTunesLib.iTunesApp
        Try
            iApp = New iTunesLib.iTunesApp

            iITOpStat = iApp.LibraryPlaylist.AddFile(editVid.outfile)
            If iITOpStat Is Nothing Then
                lWrite.WriteLine("Failed to add file to iTunes Library")
                Exit Sub
            End If

            lWrite.WriteLine("Successfully added file to iTunes Library")
        Catch ex As Exception
            lWrite.WriteLine("Failed to add file to iTunes Library")
        End Try
    End Sub


    Private Sub chkUpscale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpscale.CheckedChanged
    End Sub

    ''' <summary>
    ''' Sets the aspect label from four combinations; for example, with black bars visible and
    ''' checked and chkAspect checked, it reads "Input Aspect:".
    ''' </summary>
    Private Sub chkBlackBars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlackBars.CheckedChanged
        ' chkOAspect's visibility is updated first, because the next line and the later text test
        ' read the new value.
        chkOAspect.Visible = chkBlackBars.Visible And chkBlackBars.Checked
        cboOAspect.Visible = chkOAspect.Visible And chkOAspect.Checked
        If chkBlackBars.Visible = True Then
            If chkBlackBars.Checked = True And chkAspect.Checked = True Then
                Me.chkAspect.Text = "Input Aspect:"
            End If
            If chkBlackBars.Checked = True And chkAspect.Checked = False Then
                Me.chkAspect.Text = "Override Input Aspect"
            End If
            If chkBlackBars.Checked = False And chkAspect.Checked = True Then
                Me.chkAspect.Text = "Aspect Ratio:"
            End If
            If chkBlackBars.Checked = False And chkAspect.Checked = False Then
                Me.chkAspect.Text = "Override Aspect Ratio"
            End If
        Else
            ' When the black-bars box is hidden, its checked state is ignored for the label.
            If chkAspect.Checked = True Then
                Me.chkAspect.Text = "Aspect Ratio:"
            Else
                Me.chkAspect.Text = "Override Aspect Ratio"
            End If
        End If
        ' This repeats the rule in chkOAspect_CheckedChanged, because changing Visible does not
        ' raise CheckedChanged.
        If chkOAspect.Visible = True And chkOAspect.Checked = True Then
            Me.chkOAspect.Text = "Ouput Aspect:"
        Else
            Me.chkOAspect.Text = "Override Output Aspect"
        End If
    End Sub

    Private Sub chkOAspect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOAspect.CheckedChanged
        ' The combo is shown only while its checkbox is both visible and checked.
        cboOAspect.Visible = chkOAspect.Visible And chkOAspect.Checked
        If chkOAspect.Visible = True And chkOAspect.Checked = True Then
            Me.chkOAspect.Text = "Ouput Aspect:"
        Else
            Me.chkOAspect.Text = "Override Output Aspect"
        End If
    End Sub

    Private Sub chkNoResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoResize.CheckedChanged
        ' Each line compares Checked with False, so these controls are enabled exactly when No
        ' Resize is unchecked.
        optAutoSize.Enabled = chkNoResize.Checked = False
        optCustomSize.Enabled = chkNoResize.Checked = False
        txtSizeX.Enabled = chkNoResize.Checked = False
        txtSizeY.Enabled = chkNoResize.Checked = False
        lblX.Enabled = chkNoResize.Checked = False
        ' The "=" comparisons bind tighter than And, so the max-size, upscale, black-bar and
        ' output-aspect controls also need optCustomSize unchecked. For example, with No Resize
        ' off and custom size on, they are disabled.
        chkMaxSize.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkUpscale.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkBlackBars.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkOAspect.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        cboOAspect.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        txtMaxX.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        txtMaxY.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        lblMaxX.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
    End Sub

    Private Sub chkNoAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoAudio.CheckedChanged
        ' Nearly every audio control is disabled while No Audio is checked.
        lblATrack.Enabled = chkNoAudio.Checked = False
        ' The track picker and the separate-audio path also require optSeparate.
        cboATrack.Enabled = chkNoAudio.Checked = False And optSeparate.Checked
        txtAudio.Enabled = chkNoAudio.Checked = False And optSeparate.Checked
        optVideo.Enabled = chkNoAudio.Checked = False
        optSeparate.Enabled = chkNoAudio.Checked = False
        cmdAudio.Enabled = chkNoAudio.Checked = False
        cmdTrackUp.Enabled = chkNoAudio.Checked = False
        cmdTrackDown.Enabled = chkNoAudio.Checked = False
        cmdTrackAdd.Enabled = chkNoAudio.Checked = False
        cmdTrackDel.Enabled = chkNoAudio.Checked = False
        Label28.Enabled = chkNoAudio.Checked = False
        lblTrack.Enabled = chkNoAudio.Checked = False
        ' Downmix is enabled only when there are more than 2 input channels: 6 channels enables
        ' it, 2 does not.
        chkDownmix.Enabled = chkNoAudio.Checked = False And editVid.inputChannels > 2
        chkABitrate.Enabled = chkNoAudio.Checked = False
        cboABitrate.Enabled = chkNoAudio.Checked = False
        optAC3.Enabled = chkNoAudio.Checked = False
        optAAC.Enabled = chkNoAudio.Checked = False
        lblDelay.Enabled = chkNoAudio.Checked = False
        txtDelay.Enabled = chkNoAudio.Checked = False
        chkADirectshow.Enabled = chkNoAudio.Checked = False
    End Sub

    Private Sub chkABitrate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkABitrate.CheckedChanged
        cboABitrate.Visible = chkABitrate.Checked
    End Sub

    ''' <summary>
    ''' Constant quality is offered with one pass only, and turns off every bitrate control.
    ''' </summary>
    Private Sub chk1Pass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk1Pass.CheckedChanged, chkCQ.CheckedChanged
        ' This handler also handles chkCQ.CheckedChanged, so clearing chkCQ here re-enters once
        ' with the same state before the rest runs.
        If Not (chk1Pass.Checked) Then chkCQ.Checked = False
        chkCQ.Visible = chk1Pass.Checked
        ' The quality value is shown only when both boxes are checked.
        numCQ.Visible = chk1Pass.Checked And chkCQ.Checked
        optAutoBitrate.Enabled = Not (chkCQ.Checked)
        optCustomBitrate.Enabled = Not (chkCQ.Checked)
        txtBitrate.Enabled = Not (chkCQ.Checked)
        ' The target-size controls also need optCustomBitrate unchecked, since a custom bitrate
        ' and a target size exclude each other here.
        chkFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        txtFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        cboFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        chkMaxBitrate.Enabled = Not (chkCQ.Checked)
        txtMaxBitrate.Enabled = Not (chkCQ.Checked)
        lblBitrate.Enabled = Not (chkCQ.Checked)
    End Sub

    ''' <summary>
    ''' Doubling the frame rate is offered only while deinterlacing, and the field order only while
    ''' both are ticked.
    ''' </summary>
    Private Sub chkDeinterlace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeinterlace.CheckedChanged, chkFPS2x.CheckedChanged
        ' Hiding chkFPS2x leaves its Checked value unchanged; cboFieldOrder still hides because it
        ' also tests chkDeinterlace.
        chkFPS2x.Visible = chkDeinterlace.Checked
        cboFieldOrder.Visible = chkDeinterlace.Checked And chkFPS2x.Checked
    End Sub

    Private Sub chkFPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFPS.CheckedChanged
        cboFPS.Visible = chkFPS.Checked
    End Sub

    Private Sub chkProfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfile.CheckedChanged
        ' The profile and level pickers appear and disappear together.
        cboProfile.Visible = chkProfile.Checked
        lblProfile.Visible = chkProfile.Checked
        cboLevel.Visible = chkProfile.Checked
    End Sub

    ''' <summary>
    ''' Indexes editVid.Video with DGAVCIndex unless editVid.avcinfo exists, and lists the demuxed
    ''' audio files into cboATrack. It makes the first track the default audio, with a delay parsed
    ''' from its name, checks the .dga log for film content, and returns the .dga path.
    ''' </summary>
    Function AVCInfo() As String
        Dim strtrackfile As String
        Dim frmAVC As AVC
        Dim objTrackInfo As StreamReader
        Dim trackstrAudio As String
        Dim intIndex As Integer
        Dim objreadstatus As StreamReader
        Dim strbuffer As String
        frmAVC = New AVC
        Me.Enabled = False
        frmAVC.Show()
        ' DoEvents lets the progress form paint before the blocking Shell calls.
        Application.DoEvents()
        If Not File.Exists(editVid.avcinfo) Then
            ' DGAVCIndex runs with toolDir as the working directory, and Wait True blocks until it
            ' exits.
            Directory.SetCurrentDirectory(toolDir)
            Shell("cmd /c DGAVCIndex -h -e" & " -i " & Chr(34) & editVid.Video & Chr(34) & _
            " -o " & Chr(34) & tempDir & "\" & editVid.key & ".dga" & Chr(34) & " -a", AppWinStyle.Hide, True)
        End If
        Directory.SetCurrentDirectory(tempDir)
        ' "dir /b" writes bare names of the key's audio files to key.trackinfo; if nothing
        ' matches, the list is empty and only "Default" remains.
        Shell("cmd /c dir /b " & editVid.key & "*.ac3 " & editVid.key & "*.wav " & editVid.key & "*.dts " & editVid.key & "*.pcm " & editVid.key _
        & "*.mp* " & editVid.key & "*.aac" & " > " & editVid.key & ".trackinfo", AppWinStyle.Hide, True)
        editVid.trackinfo = tempDir & "\" & editVid.key & ".trackinfo"
        objTrackInfo = File.OpenText(editVid.trackinfo)
        cboATrack.Items.Clear()
        ' "Default" always sits at index 0, so real tracks start at index 1.
        cboATrack.Items.Add("Default")
        cboATrack.SelectedIndex = 0
        Do While objTrackInfo.Peek > -1
            strtrackfile = objTrackInfo.ReadLine
            ' Lines of 12 characters or fewer are skipped, and longer ones keep only the text
            ' after character 12; that remainder is later appended to tempDir\key.dga to rebuild a
            ' path.
            If VB.Len(strtrackfile) > 12 Then cboATrack.Items.Add(Mid(strtrackfile, 13, Len(strtrackfile) - 12))
        Loop
        objTrackInfo.Close()
        ' The picker is shown only for two or more real tracks; a single track is used without
        ' asking.
        If cboATrack.Items.Count > 2 Then
            lblATrack.Visible = True
            cboATrack.Visible = True
        End If

        frmAVC.Close()
        If cboATrack.Items.Count > 1 Then
            ' The first real track becomes the default audio file.
            editVid.mpgaudio = tempDir & "\" & editVid.key & ".dga" & cboATrack.Items(1)
            editVid.defaultmpgaudio = editVid.mpgaudio
            editVid.delay = 0
            trackstrAudio = editVid.mpgaudio
            If Len(trackstrAudio) > 6 Then
                ' Every "DELAY " occurrence is parsed, so the last one wins; Val reads the leading
                ' number as milliseconds. For example, "DELAY -120ms.ac3" gives -120, stored as
                ' -0.12 seconds.
                For intIndex = 1 To Len(trackstrAudio) - 6
                    If Mid(trackstrAudio, intIndex, 6) = "DELAY " Then editVid.delay = Val(Mid(trackstrAudio, intIndex + 6, Len(trackstrAudio) - intIndex + 5)) / 1000
                Next
            End If
            ' Audio details are re-read from the chosen track.
            editVid.audioinfo = Audioinfo(-1)
            Read_AudioInfo()
        Else
            ' With no tracks found, the audio fields are cleared and the delay is reset to zero.
            editVid.mpgaudio = ""
            editVid.defaultmpgaudio = ""
            editVid.delay = 0
        End If
        ' The text box shows the delay in milliseconds, for example -0.12 becomes -120.
        txtDelay.Text = editVid.delay * 1000
        ' The film scan is skipped once editVid.film is already set.
        If editVid.film = False Then
            objreadstatus = File.OpenText(tempDir & "\" & editVid.key & ".dga")
            While objreadstatus.Peek > -1
                ' DoEvents is called on each line to keep the UI responsive while a long log is
                ' read.
                Application.DoEvents()
                strbuffer = objreadstatus.ReadLine
                ' A line starting with FINISHED and ending with FILM marks film content;
                ' percentfilm receives everything after the first 8 characters, including that
                ' trailing FILM.
                If Len(strbuffer) > 8 And Mid(strbuffer, 1, 8) = "FINISHED" Then
                    If Mid(strbuffer, Len(strbuffer) - 3, 4) = "FILM" Then
                        editVid.interlaced = True
                        editVid.film = True
                        editVid.percentfilm = Mid(strbuffer, 9, Len(strbuffer) - 8)
                    End If
                End If
            End While
            objreadstatus.Close()
        End If
        Me.Enabled = True
        Me.Select()
        ' The same .dga path is returned whether indexing ran during this call or was skipped.
        Return tempDir & "\" & editVid.key & ".dga"
    End Function

    Private Sub lblOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOther.Click
        ' The frame toggles between heights 14 and 73, and any other height collapses to 14; the
        ' form height is then recomputed from the frame's bottom edge.
        If otherFrame.Height = 14 Then
            otherFrame.Height = 73
        Else
            otherFrame.Height = 14
        End If
        Me.Height = otherFrame.Top + otherFrame.Height + 309
    End Sub

    Private Sub chkSubtitles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubtitles.CheckedChanged
        txtSubtitles.Enabled = chkSubtitles.Checked
        cmdSubtitles.Enabled = chkSubtitles.Checked
    End Sub

    Private Sub cmdSubtitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubtitles.Click
        ' The filter list for the current container is placed first, so it is the one shown when
        ' FilterIndex is 1.
        If editVid.MKV = True Then
            openSubs.Filter = "MKV Supported Subtitles|*.srt; *.ssa; *.ass; *.usf; *.xml; *.idx|MP4 Supported Subtitles|*.idx; *.srt; *.sub; *.xml; *.ttxt|All Files|*.*"
        Else
            openSubs.Filter = "MP4 Supported Subtitles|*.idx; *.srt; *.sub; *.xml; *.ttxt|MKV Supported Subtitles|*.srt; *.ssa; *.ass; *.usf; *.xml; *.idx|All Files|*.*"
        End If
        ' The dialog is preset from the text box, and its FileName is copied back without checking
        ' the result, so a cancel keeps the old name.
        openSubs.FileName = txtSubtitles.Text
        openSubs.ShowDialog()
        txtSubtitles.Text = openSubs.FileName
    End Sub

    ''' <summary>
    ''' Resets editVid's encoding options to fixed defaults. Fields not listed here, such as Video,
    ''' outfile, key and the info strings, keep their current values.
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
        ' 16 / 9 is floating-point division, about 1.778.
        editVid.AspectRatio = 16 / 9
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
        editVid.UseOAspect = False
        editVid.OAspect = 16 / 9
        editVid.NoResize = False
        editVid.NoAudio = False
        editVid.usesubs = False
        editVid.fastpass1 = False
        editVid.remuxvideo = False
        editVid.ADirectshow = False
        editVid.bluray = False
        editVid.AACMode = 0
        editVid.forcesample = False
        ' The sample rate is preset to 48000 even though forcesample is False, so turning that
        ' switch on has a value ready.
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

    Private Sub optAC3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAC3.CheckedChanged
    End Sub

    Private Sub chkRemuxVideo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRemuxVideo.VisibleChanged
        ' The video and codec frames are locked only when remuxing is both checked and visible;
        ' this handler runs on VisibleChanged, so optBluray re-triggers it.
        VideoFrame.Enabled = Not (chkRemuxVideo.Checked = True And chkRemuxVideo.Visible = True)
        codecFrame.Enabled = Not (chkRemuxVideo.Checked = True And chkRemuxVideo.Visible = True)
    End Sub

    Private Sub lblAudio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAudio.Click
        If audioFrame.Height = 14 Then
            audioFrame.Height = 73
        Else
            audioFrame.Height = 14
        End If
        ' otherFrame is kept 6 pixels below the audio frame, and the form height then follows
        ' otherFrame using the same formula as lblOther_Click.
        otherFrame.Top = audioFrame.Top + audioFrame.Height + 6
        Me.Height = otherFrame.Top + otherFrame.Height + 309
    End Sub

    ''' <summary>
    ''' Writes a tsmuxer meta file holding one video and one audio track of editVid.Video, remuxes
    ''' into editVid.Video &amp; ".m2ts", then points the job at the new file. Codec names that are
    ''' not recognised write no line for that stream.
    ''' </summary>
    Sub Remux_Evo(ByVal evov As String, ByVal evoa As String, ByVal vtrack As Integer, ByVal atrack As Integer)
        Dim objmeta As StreamWriter
        Dim frmA As TSMuxer
        Dim tsprocess As System.Diagnostics.Process
        If File.Exists(tempDir & "\" & "evo.meta") = True Then File.Delete(tempDir & "\" & "evo.meta")
        objmeta = File.CreateText(tempDir & "\" & "evo.meta")
        objmeta.WriteLine("MUXOPT --no-pcr-on-video-pid --new-audio-pes --vbr  --vbv-len=500")
        Select Case evov
            Case "AVC"
                ' For example, evov "AVC" with vtrack 1 writes: V_MPEG4/ISO/AVC, "path", track=1.
                objmeta.WriteLine("V_MPEG4/ISO/AVC, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & vtrack)
            Case "VC-1"
                objmeta.WriteLine("V_MS/VFW/WVC1, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & vtrack)
            Case "MPEG Video"
                objmeta.WriteLine("V_MPEG-2, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & vtrack)
        End Select
        Select Case evoa
            Case "AC-3"
                objmeta.WriteLine("A_AC3, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & atrack)
            Case "DTS"
                objmeta.WriteLine("A_DTS, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & atrack)
            Case "AAC"
                objmeta.WriteLine("A_AAC, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & atrack)
            Case "MPEG Audio"
                objmeta.WriteLine("A_MP3, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & atrack)
            Case "LPCM"
                objmeta.WriteLine("A_LPCM, " & Chr(34) & editVid.Video & Chr(34) & ", track=" & atrack)
        End Select
        objmeta.Close()
        tsprocess = New System.Diagnostics.Process
        tsprocess.StartInfo.FileName = "cmd.exe"
        ' The output name is the input path plus ".m2ts", so movie.evo becomes movie.evo.m2ts.
        tsprocess.StartInfo.Arguments = "/c tsmuxer " & Chr(34) & tempDir & "\" & "evo.meta" & Chr(34) & " " & Chr(34) & editVid.Video & ".m2ts" & Chr(34)
        tsprocess.StartInfo.WorkingDirectory = toolDir
        ' UseShellExecute must be False for redirection, and the redirected lines are routed to
        ' tsMuxer_Data.
        tsprocess.StartInfo.UseShellExecute = False
        tsprocess.StartInfo.RedirectStandardOutput = True
        tsprocess.StartInfo.CreateNoWindow = True
        AddHandler tsprocess.OutputDataReceived, AddressOf tsMuxer_Data
        ' The progress value is reset before the process starts, so no stale value is shown.
        tspercent = 0
        frmA = New TSMuxer
        frmA.Show()
        tsprocess.Start()
        ' PriorityClass can only be set after Start, because it needs a running process.
        tsprocess.PriorityClass = ProcessPriorityClass.Idle
        ' Asynchronous reading must begin after Start; WaitForExit then blocks this thread until
        ' tsmuxer ends.
        tsprocess.BeginOutputReadLine()
        tsprocess.WaitForExit()
        frmA.Close()
        File.Delete(tempDir & "\" & "evo.meta")
        ' Video, the text box and Jobname switch to the .m2ts, and VideoInfo and Read_Videoinfo
        ' re-read its properties.
        editVid.Video = editVid.Video & ".m2ts"
        txtVideo.Text = editVid.Video
        editVid.Jobname = editVid.Jobname & ".m2ts"
        VideoInfo()
        Read_Videoinfo()
    End Sub

    Private Sub optBluray_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBluray.CheckedChanged
        Dim intIndex As Integer
        Dim strbuffer As String
        Dim boolIndex As Boolean
        Dim videocontainer As Boolean
        Dim videocodec As Boolean
        ' And binds tighter than Or, so MP4 alone shows the AAC mode, while MKV shows it only when
        ' editVid.AAC is True.
        lblAACMode.Visible = optMP4.Checked Or optMKV.Checked And editVid.AAC
        cboAACMode.Visible = optMP4.Checked Or optMKV.Checked And editVid.AAC
        If optBluray.Checked Then
            chkIpod.Visible = False
            chkRecompress.Visible = True
            strbuffer = ""
            boolIndex = False
            ' The backward scan decrements before testing, so the last character is never checked,
            ' and it stops at a slash. For example, "C:\out\movie.mp4" becomes "C:\out\movie",
            ' while "C:\a.b\movie" is left unchanged.
            intIndex = Len(editVid.outfile)
            Do Until (intIndex <= 1) Or boolIndex
                intIndex = intIndex - 1
                If Mid(editVid.outfile, intIndex, 1) = "\" Or Mid(editVid.outfile, intIndex, 1) = "/" Then Exit Do
                If Mid(editVid.outfile, intIndex, 1) = "." Then boolIndex = True
            Loop
            If Not boolIndex Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = Mid(editVid.outfile, 1, intIndex - 1)
            End If
            If Directory.Exists(editVid.outfile) = True Or File.Exists(editVid.outfile) = True Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = editVid.outfile
            End If
            txtOutFile.Text = editVid.outfile
            ' Both audio codec choices are hidden in Blu-ray mode.
            optAAC.Visible = False
            optAC3.Visible = False
            strbuffer = lblVFormat.Text
            ' Format text of 9 characters or fewer leaves chkRemuxVideo's visibility as it was.
            If Len(strbuffer) > 9 Then
                ' The container is judged by the prefix and the codec by the suffix; "MPEG-TS AVC"
                ' passes both tests.
                If Mid(strbuffer, 1, 3) = "AVC" Or Mid(strbuffer, 1, 4) = "H264" Or Mid(strbuffer, 1, 6) = "MPEG-4" Or Mid(strbuffer, 1, 7) = "MPEG-PS" Or Mid(strbuffer, 1, 4) = "BDAV" Then videocontainer = True
                If Mid(strbuffer, 1, 7) = "MPEG-TS" Then videocontainer = True
                If Mid(strbuffer, 1, 8) = "Matroska" Then videocontainer = True
                If Mid(strbuffer, Len(strbuffer) - 2, 3) = "AVC" Or Mid(strbuffer, Len(strbuffer) - 3, 4) = "H263" Or _
                Mid(strbuffer, Len(strbuffer) - 3, 4) = "H264" Or Mid(strbuffer, Len(strbuffer) - 8, 9) = "DVD-Video" _
                Or Mid(strbuffer, Len(strbuffer) - 3, 4) = "VC-1" Then videocodec = True
                ' The "MPEG Video" tests need at least 10 characters, hence this separate length
                ' check.
                If Len(strbuffer) > 10 Then
                    If Mid(strbuffer, 1, 10) = "MPEG Video" Then videocontainer = True
                    If Mid(strbuffer, Len(strbuffer) - 9, 10) = "MPEG Video" Then videocodec = True
                End If
                ' Remuxing is offered only when both tests pass, and the visibility change
                ' triggers chkRemuxVideo_VisibleChanged.
                If videocontainer And videocodec Then
                    chkRemuxVideo.Visible = True
                Else
                    chkRemuxVideo.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses tsmuxer output lines ending in "% complete": "57.3% complete" gives Mid(1, 4) =
    ''' "57.3", and the text shows 57. Here sngmuxbar holds the plain percentage, not three times
    ''' it.
    ''' </summary>
    Sub tsMuxer_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)
        Dim linedata As String
        linedata = outLine.Data
        lWrite.WriteLine(linedata)
        ' Lines shorter than 10 characters, including the end-of-stream Nothing, would give Mid a
        ' start below 1.
        If Len(linedata) < 10 Then Exit Sub
        If Mid(linedata, Len(linedata) - 9, 10) <> "% complete" Then Exit Sub
        tspercent = Val(Mid(linedata, 1, Len(linedata) - 10))
        sngmuxbar = tspercent
        ' Math.Round uses round-half-to-even, so 56.5 displays as 56.
        strMetext = CStr(Math.Round(sngmuxbar, 0)) & "% Muxing - ASXGui " & strVersion
    End Sub

    Private Sub optAAC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAAC.CheckedChanged
        ' The AAC mode picker follows the AAC option directly.
        lblAACMode.Visible = optAAC.Checked
        cboAACMode.Visible = optAAC.Checked
    End Sub

End Class
