' Part of the Edit form that handles the source file, the output path, the preview picture and the
' visibility of the encoding options. Remux_Evo writes a tsMuxer meta file, runs tsMuxer, reads
' its progress lines through tsMuxer_Data and then points editVid at the new .m2ts file. Opening a
' video clears editVid.key and editVid.screenshot and starts tmrScreen. The timer and a click on
' the preview then set screenval and start refresh_screenshot on a worker thread. The UI thread
' meanwhile pumps messages until editVid.screenshot is no longer empty. Most other handlers only
' show, hide, enable or relabel controls from the state of the checkboxes and from lblVFormat.
Imports System.IO
Imports TaskbarLib

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

#Region "TSMuxer"

    'USING TSMUXER TO REMUX EVO FILES

    Public Sub Remux_Evo(ByVal evov As String, ByVal evoa As String, ByVal vtrack As Integer, ByVal atrack As Integer)
        ' The meta file in tempDir is rebuilt on every call, so settings from an earlier remux
        ' never carry over.
        If File.Exists(tempDir & "\evo.meta") Then File.Delete(tempDir & "\evo.meta")
        Dim objWriter As StreamWriter
        objWriter = File.CreateText(tempDir & "\evo.meta")
        ' The first line holds the mux options. The next two lines name one video track and one
        ' audio track of the same source file, each by its track number. A codec string that
        ' matches no Case writes no line for that stream.
        objWriter.WriteLine("MUXOPT --no-pcr-on-video-pid --new-audio-pes --vbr  --vbv-len=500")
        Select Case evov
            Case "AVC"
                objWriter.WriteLine("V_MPEG4/ISO/AVC, """ & editVid.Video & """, track=" & vtrack)
            Case "VC-1"
                objWriter.WriteLine("V_MS/VFW/WVC1, """ & editVid.Video & """, track=" & vtrack)
            Case "MPEG Video"
                objWriter.WriteLine("V_MPEG-2, """ & editVid.Video & """, track=" & vtrack)
        End Select
        Select Case evoa
            Case "AC-3"
                objWriter.WriteLine("A_AC3, """ & editVid.Video & """, track=" & atrack)
            Case "DTS"
                objWriter.WriteLine("A_DTS, """ & editVid.Video & """, track=" & atrack)
            Case "AAC"
                objWriter.WriteLine("A_AAC, """ & editVid.Video & """, track=" & atrack)
            Case "MPEG Audio"
                objWriter.WriteLine("A_MP3, """ & editVid.Video & """, track=" & atrack)
            Case "LPCM"
                objWriter.WriteLine("A_LPCM, """ & editVid.Video & """, track=" & atrack)
        End Select
        objWriter.Close()

        ' tsmuxer is started through cmd.exe in toolDir. Its output is redirected so that each
        ' progress line reaches tsMuxer_Data instead of a console window.
        Dim Remux As New Process
        Remux.StartInfo.FileName = "cmd.exe"
        Remux.StartInfo.Arguments = "/c tsmuxer """ & tempDir & "\evo.meta"" """ & editVid.Video & ".m2ts"""
        Remux.StartInfo.WorkingDirectory = toolDir
        Remux.StartInfo.UseShellExecute = False
        Remux.StartInfo.RedirectStandardOutput = True
        Remux.StartInfo.CreateNoWindow = True
        AddHandler Remux.OutputDataReceived, AddressOf tsMuxer_Data
        ' tspercent is reset before the process starts, so a value left from an earlier remux is
        ' not seen as progress.
        tspercent = 0
        Dim tm As New TSMuxer
        tm.Show()
        ' The priority class and BeginOutputReadLine can only be set once the process has started.
        ' BeginOutputReadLine also needs RedirectStandardOutput set to True, as it is above.
        Remux.Start()
        Remux.PriorityClass = ProcessPriorityClass.Idle
        Remux.BeginOutputReadLine()
        ' WaitForExit blocks the UI thread until tsMuxer ends. Output lines arrive on another
        ' thread and only update tspercent.
        Remux.WaitForExit()
        tm.Close()
        File.Delete(tempDir & "\evo.meta")
        ' The new name matches the output path given to tsmuxer above, which is the source path
        ' with ".m2ts" added. The job name gets the same suffix.
        editVid.Video = editVid.Video & ".m2ts"
        txtVideo.Text = editVid.Video
        editVid.Jobname = editVid.Jobname & ".m2ts"
        'update video info structures
        MainForm.VideoInfo()
        Read_Videoinfo()
    End Sub
    ''' <summary>
    ''' Takes only lines that end in "% complete" and stores the number in front of that text in
    ''' tspercent. For example, "45.2% complete" has length 14, characters 5 to 14 match, and
    ''' Val("45.2") gives 45.2. Other lines are ignored. The final Nothing line has Len 0, so it
    ''' fails the length test.
    ''' </summary>
    Sub tsMuxer_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)
        Dim data As String = outLine.Data
        If Len(data) >= 10 AndAlso Mid(data, Len(data) - 9, 10) = "% complete" Then
            tspercent = Val(Mid(data, 1, Len(data) - 10))
            Exit Sub
        End If
    End Sub

#End Region


    Private Sub txtDelay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelay.TextChanged

    End Sub

    ''' <summary>
    ''' For Blu-ray output the path becomes a folder. The extension is therefore stripped from
    ''' editVid.outfile, and the container-only controls are hidden or disabled.
    ''' </summary>
    Private Sub optBluray_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBluray.CheckedChanged
        'if bluray it only uses normal options, no mpeg2
        If optBluray.Checked Then
            chkiPod.Visible = False
            chkRecompress.Visible = True
            Panel10.Enabled = False
            lblAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
            cboAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
            Dim decimal1 As Integer
            Dim dotfound As Boolean
            Dim largeoutfile As String
            largeoutfile = ""
            dotfound = False
            ' The scan runs backward from the next-to-last character and stops at a slash or
            ' backslash, so a dot in a folder name never counts as an extension. For
            ' "C:\out\movie.mkv" (16 characters), the dot is found at 13 and the result is
            ' "C:\out\movie". Because the last character is never checked, a trailing dot stays in
            ' place.
            decimal1 = Len(editVid.outfile)
            While decimal1 > 1 And dotfound = False
                decimal1 = decimal1 - 1
                If Mid(editVid.outfile, decimal1, 1) = "\" Or Mid(editVid.outfile, decimal1, 1) = "/" Then Exit While
                If Mid(editVid.outfile, decimal1, 1) = "." Then
                    dotfound = True
                End If
            End While
            If dotfound = False Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = Mid(editVid.outfile, 1, decimal1 - 1)
            End If
            If Directory.Exists(editVid.outfile) = True Or File.Exists(editVid.outfile) = True Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = editVid.outfile
            End If
            txtOutFile.Text = editVid.outfile

            optAAC.Visible = False
            optAC3.Visible = False

            Dim vidformat As Boolean
            Dim audformat As Boolean
            ' Only labels longer than 9 characters are checked. That keeps the start index of each
            ' tail Mid at 2 or more. The first group of tests looks at the start of the label and
            ' the second at the end. The remux box shows only when both groups match, for example
            ' a label that starts with "Matroska" and ends with "VC-1".
            Select Case Len(lblVFormat.Text)
                'AVC1 goes into ts/mp4, AVC/mp4 only goes into mp4
                Case Is > 9
                    If (Mid(lblVFormat.Text, 1, 3) = "AVC" Or Mid(lblVFormat.Text, 1, 4) = "H264" Or Mid(lblVFormat.Text, 1, 6) = "MPEG-4" Or Mid(lblVFormat.Text, 1, 7) = "MPEG-PS" Or Mid(lblVFormat.Text, 1, 4) = "BDAV") Then vidformat = True
                    If Mid(lblVFormat.Text, 1, 7) = "MPEG-TS" Then vidformat = True
                    If Mid(lblVFormat.Text, 1, 8) = "Matroska" Then vidformat = True

                    If (Mid(lblVFormat.Text, Len(lblVFormat.Text) - 2, 3) = "AVC" Or Mid(lblVFormat.Text, Len(lblVFormat.Text) - 3, 4) = "H263" Or Mid(lblVFormat.Text, Len(lblVFormat.Text) - 3, 4) = "H264" Or Mid(lblVFormat.Text, Len(lblVFormat.Text) - 8, 9) = "DVD-Video" Or Mid(lblVFormat.Text, Len(lblVFormat.Text) - 3, 4) = "VC-1") Then audformat = True
                    ' The 10-character tests need a length above 10, so Len - 9 stays at 2 or
                    ' more.
                    If Len(lblVFormat.Text) > 10 Then
                        If Mid(lblVFormat.Text, 1, 10) = "MPEG Video" Then vidformat = True
                        If Mid(lblVFormat.Text, Len(lblVFormat.Text) - 9, 10) = "MPEG Video" Then audformat = True
                    End If

                    ' Changing Visible also raises ChkRemuxVideoCheckedChanged through
                    ' VisibleChanged, so the picture and codec panels follow at once.
                    If vidformat = True And audformat = True Then chkRemuxVideo.Visible = True Else chkRemuxVideo.Visible = False
            End Select
        Else : Panel10.Enabled = True
        End If
    End Sub

    Private Sub optAAC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAAC.CheckedChanged
        lblAACMode.Visible = optAAC.Checked
        cboAACMode.Visible = optAAC.Checked
    End Sub

    Private Sub trackbar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackbar.Scroll

    End Sub

    ''' <summary>
    ''' One-shot: the timer switches itself off, so the first preview after a new source is loaded
    ''' only once. The frame is taken at 10% of the trackbar range.
    ''' </summary>
    Private Sub tmrScreen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScreen.Tick
        tmrScreen.Enabled = False
        imgLoad.Visible = True
        screenval = CInt(0.1 * trackbar.Maximum)
        trackbar.Value = screenval
        Dim refresh As New Threading.Thread(AddressOf refresh_screenshot)
        refresh.Priority = System.Threading.ThreadPriority.Lowest
        refresh.Start()
        ' CmdVideoOpenClick clears editVid.screenshot before it enables the timer. This loop
        ' therefore waits for the worker, and refresh_screenshot sets a path even when it fails.
        ' DoEvents keeps the form responsive while it waits.
        While editVid.screenshot = ""
            Application.DoEvents()
        End While
        refresh.Abort()

        If File.Exists(editVid.screenshot) Then
            Dim escreen As System.IO.FileStream
            Dim image As System.Drawing.Bitmap
            ' The bitmap is copied out of the stream-backed one, because a bitmap read from a
            ' stream needs that stream to stay open. The copy lets the file stream be closed, so
            ' the jpg is not left locked.
            escreen = New System.IO.FileStream(editVid.screenshot, IO.FileMode.Open)
            Using loaded As New System.Drawing.Bitmap(escreen)
                image = New System.Drawing.Bitmap(loaded)
            End Using
            escreen.Close()
            imgScreen.Image = image
            ' After a successful load, the trackbar is moved back to the position stored in
            ' editVid.trackbar. If the file is missing, the screenshot path is cleared and the
            ' loading image stays visible.
            trackbar.Value = editVid.trackbar
            imgLoad.Visible = False
        Else
            editVid.screenshot = ""
        End If
    End Sub

    Private Sub imgLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgLoad.Click

    End Sub

    ''' <summary>
    ''' Takes a new preview at the current trackbar position and remembers that position in
    ''' editVid.trackbar. Clearing editVid.screenshot first makes the loop below wait for the new
    ''' path instead of ending on the old one.
    ''' </summary>
    Private Sub imgScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgScreen.Click
        imgLoad.Visible = True
        editVid.trackbar = trackbar.Value
        screenval = trackbar.Value
        editVid.screenshot = ""

        Dim refresh As New Threading.Thread(AddressOf refresh_screenshot)
        refresh.Priority = System.Threading.ThreadPriority.Lowest
        refresh.Start()
        ' Loop Until tests after the first DoEvents, so messages are pumped at least once before
        ' the check.
        Do
            Application.DoEvents()
        Loop Until editVid.screenshot <> ""
        refresh.Abort()

        If File.Exists(editVid.screenshot) Then
            Dim escreen As System.IO.FileStream
            Dim image As System.Drawing.Bitmap
            escreen = New System.IO.FileStream(editVid.screenshot, IO.FileMode.Open)
            Using loaded As New System.Drawing.Bitmap(escreen)
                image = New System.Drawing.Bitmap(loaded)
            End Using
            escreen.Close()
            imgScreen.Image = image
            imgLoad.Visible = False
        Else
            editVid.screenshot = ""
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The suggested name is the job name without its extension, plus "_" and a frame number. The
    ''' frame number is screenval times the output or input frame rate, depending on which preview
    ''' is selected. For example, 120 × 23.976 = 2877.12, which becomes 2877 when stored as an
    ''' Integer.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim decimal1 As Integer
        Dim dotfound As Boolean
        Dim jobname As String
        jobname = ""
        dotfound = False
        decimal1 = Len(editVid.Jobname)
        ' Unlike the output-path scans, this one does not stop at a path separator. It ends at the
        ' first dot found from the right, not counting the last character.
        While decimal1 > 1 And dotfound = False
            decimal1 = decimal1 - 1
            If Mid(editVid.Jobname, decimal1, 1) = "." Then
                dotfound = True
            End If
        End While
        Dim frame As Integer
        If optOutput.Checked Then
            frame = screenval * editVid.outputfps
        Else
            frame = screenval * editVid.inputfps
        End If
        If dotfound = False Then
            savePic.FileName = editVid.Jobname & "_" & frame
        Else
            savePic.FileName = Mid(editVid.Jobname, 1, decimal1 - 1) & "_" & frame
        End If
        If savePic.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Copies the current preview jpg to the chosen name and overwrites a file already there.
        File.Copy(editVid.screenshot, savePic.FileName, True)
    End Sub

    Private Sub chkSample_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSample.CheckedChanged
        cboSample.Visible = chkSample.Checked
    End Sub
    ''' <summary>
    ''' Puts every field of editVid back to its baseline value: container and size options off, an
    ''' aspect ratio of 16/9 (1.7777…), 192 for the audio bitrate, 48000 for the sample rate, and
    ''' the listed x264 settings.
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

    Private Sub codec1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles codec1.Paint

    End Sub

    ''' <summary>
    ''' intdragdrop set to 1 means TxtVideoDragDrop has already put the dropped path in txtVideo.
    ''' The dialog is then skipped and that path is used. The flag is reset here, so the next button
    ''' click shows the dialog again.
    ''' </summary>
    Sub CmdVideoOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVideoOpen.Click
        If intdragdrop = 0 Then
            If openVideo.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Else
            openVideo.FileName = txtVideo.Text
        End If
        intdragdrop = 0
        ' A new source gets a new key, so its info and preview files are made afresh.
        editVid.Video = openVideo.FileName
        editVid.key = ""
        editVid.autocropped = False
        editVid.screenshot = ""
        editVid.mpeginfo = "" : editVid.avcinfo = ""
        editVid.Jobname = MainForm.Filename_Nodir()
        Me.Text = editVid.Jobname
        txtVideo.Text = editVid.Video
        editVid.videoinfo = MainForm.VideoInfo()
        Read_Videoinfo()
        ' The timer loads the first preview of the new source once this handler returns.
        tmrScreen.Enabled = True
    End Sub

    ''' <summary>
    ''' A drop of several files keeps only the last one, because each path overwrites txtVideo.Text.
    ''' enterdrop is True only while the text is being set from the drop. The open handler is then
    ''' called directly with intdragdrop = 1.
    ''' </summary>
    Sub TxtVideoDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtVideo.DragDrop, Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            intdragdrop = 1
            enterdrop = True
            For Each f As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                txtVideo.Text = f
            Next
            enterdrop = False
            CmdVideoOpenClick(New Object, New System.EventArgs)
        End If
    End Sub

    Sub CmdOutputClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click
        ' Blu-ray output is a folder, the other formats a file.
        If optBluray.Checked Then
            ' Only OK replaces the path, so a cancelled folder dialog leaves txtOutFile unchanged.
            folders.SelectedPath = txtOutFile.Text
            If folders.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutFile.Text = folders.SelectedPath
            Exit Sub
        End If
        saveVideo.FileName = txtOutFile.Text
        ' The filter follows the container chosen for output. The dialog's result is not checked
        ' before its FileName is copied back.
        If optMP4.Checked = True Then
            saveVideo.Filter = "MP4 Files|*.mp4|All Files|*.*"
        Else
            saveVideo.Filter = "MKV Files|*.mkv|All Files|*.*"
        End If
        saveVideo.ShowDialog()
        txtOutFile.Text = saveVideo.FileName
    End Sub

    ''' <summary>
    ''' MainForm's OptMKVCheckedChanged and OptMP4CheckedChanged on Edit's controls: the output gets
    ''' the container's extension and the remux option shows only for a remuxable source.
    ''' </summary>
    Sub OptMKVCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMKV.CheckedChanged, optMP4.CheckedChanged
        lblAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
        cboAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
        ' Both radio buttons raise this handler on a switch. The AAC mode controls update on both
        ' calls. Everything after this line runs only for the button that became checked, so the
        ' extension is changed only once.
        If Not sender.Checked Then Exit Sub
        Dim ext As String = IIf(optMKV.Checked, ".mkv", ".mp4")
        chkRecompress.Visible = optMKV.Checked
        chkiPod.Visible = optMP4.Checked
        optAAC.Visible = optMKV.Checked
        optAC3.Visible = optMKV.Checked
        Dim pos As Integer
        Dim found As Boolean = False
        ' Strips an existing extension with the same backward scan as the Blu-ray handler, then
        ' adds the new one. For example, "C:\out\movie.mp4" becomes "C:\out\movie.mkv". If that
        ' file exists, it becomes "C:\out\movie (2).mkv". Only one " (2)" name is tried.
        pos = Len(editVid.outfile)
        While pos > 1 And found = False
            pos -= 1
            If (Mid(editVid.outfile, pos, 1) = "\" Or Mid(editVid.outfile, pos, 1) = "/") Then Exit While
            If (Mid(editVid.outfile, pos, 1) = ".") Then found = True
        End While
        If found = True Then editVid.outfile = Mid(editVid.outfile, 1, pos - 1)
        If System.IO.File.Exists(editVid.outfile & ext) = False Then
            editVid.outfile = editVid.outfile & ext
        Else
            editVid.outfile = editVid.outfile & " (2)" & ext
        End If
        txtOutFile.Text = editVid.outfile
        Dim allowremux As Boolean = False
        Dim allowmp4 As Boolean = False
        Dim vfstring As String = lblVFormat.Text
        ' allowremux comes from the start of the label and allowmp4 from its end. The remux box
        ' needs both. MPEG-TS, H263 and H263+ at the start count only for MP4, and Matroska only
        ' for MKV. The guards on lengths above 9, 10 and 13 keep each tail Mid's start index
        ' positive.
        If Len(vfstring) > 9 Then
            If Mid(vfstring, 1, 3) = "AVI" Or Mid(vfstring, 1, 3) = "AVC" Or Mid(vfstring, 1, 3) = "OGG" Or Mid(vfstring, 1, 4) = "H264" Or Mid(vfstring, 1, 6) = "MPEG-4" Or Mid(vfstring, 1, 7) = "MPEG-PS" Or Mid(vfstring, 1, 9) = "Quicktime" Then allowremux = True
            If ((optMP4.Checked = True) And (Mid(vfstring, 1, 7) = "MPEG-TS" Or Mid(vfstring, 1, 4) = "H263" Or Mid(vfstring, 1, 5) = "H263+")) Then allowremux = True
            If (optMKV.Checked = True) And Mid(vfstring, 1, 8) = "Matroska" Then allowremux = True
            If Mid(vfstring, Len(vfstring) - 2, 3) = "AVC" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H263" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H264" Or Mid(vfstring, Len(vfstring) - 4, 5) = "H263+" Or Mid(vfstring, Len(vfstring) - 8, 9) = "DVD-Video" Then allowmp4 = True
            If (Len(vfstring) > 10) Then
                If Mid(vfstring, 1, 10) = "MPEG Video" Then allowremux = True
                If Mid(vfstring, Len(vfstring) - 9, 10) = "MPEG Video" Then allowmp4 = True
            End If
            If (Len(vfstring) > 13) Then
                If Mid(vfstring, 1, 13) = "MPEG-4 Visual" Then allowremux = True
                If Mid(vfstring, Len(vfstring) - 12, 13) = "MPEG-4 Visual" Then allowmp4 = True
            End If
            chkRemuxVideo.Visible = allowremux And allowmp4
        End If
    End Sub

    Sub OptCustomBitrateCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCustomBitrate.CheckedChanged, optAutoBitrate.CheckedChanged
        lblBitrate.Visible = optCustomBitrate.Checked
        txtBitrate.Visible = optCustomBitrate.Checked
        ' A target file size only applies with automatic bitrate.
        chkFileSize.Enabled = optAutoBitrate.Checked
        txtFileSize.Enabled = optAutoBitrate.Checked
        cboFileSize.Enabled = optAutoBitrate.Checked
    End Sub

    Sub OptCustomSizeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCustomSize.CheckedChanged, optAutoSize.CheckedChanged
        lblX.Visible = optCustomSize.Checked
        txtSizeX.Visible = optCustomSize.Checked
        txtSizeY.Visible = optCustomSize.Checked
        ' Calling the no-resize handler here makes the max-size controls follow optCustomSize as
        ' well as chkNoResize.
        ChkNoResizeCheckedChanged(sender, e)
    End Sub

    Sub ChkNoResizeCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoResize.CheckedChanged
        ' The second "=" is a comparison, so each control is enabled only while chkNoResize is
        ' unticked. In the lines below, the comparisons bind tighter than And. The max-size
        ' controls therefore also need custom size to be off.
        optAutoSize.Enabled = chkNoResize.Checked = False
        optCustomSize.Enabled = chkNoResize.Checked = False
        txtSizeX.Enabled = chkNoResize.Checked = False
        txtSizeY.Enabled = chkNoResize.Checked = False
        lblX.Enabled = chkNoResize.Checked = False
        chkMaxSize.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkUpscale.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkBlackBars.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        chkOAspect.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        cboOAspect.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        txtMaxX.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        txtMaxY.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
        lblMaxX.Enabled = chkNoResize.Checked = False And optCustomSize.Checked = False
    End Sub

    Sub ChkFileSizeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFileSize.CheckedChanged
        txtFileSize.Visible = chkFileSize.Checked
        cboFileSize.Visible = chkFileSize.Checked
    End Sub

    Sub ChkCropCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCrop.CheckedChanged
        lblCropL.Visible = chkCrop.Checked
        lblCropR.Visible = chkCrop.Checked
        lblCropT.Visible = chkCrop.Checked
        lblCropB.Visible = chkCrop.Checked
        txtCropL.Visible = chkCrop.Checked
        txtCropR.Visible = chkCrop.Checked
        txtCropT.Visible = chkCrop.Checked
        txtCropB.Visible = chkCrop.Checked
    End Sub

    ' A remux that is both offered and ticked leaves nothing to set for the picture or the codec.
    Sub ChkRemuxVideoCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRemuxVideo.CheckedChanged, chkRemuxVideo.VisibleChanged
        ' Because VisibleChanged is handled too, hiding the checkbox re-enables these panels even
        ' while it stays ticked.
        video1.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
        video2.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
        codec1.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
        panel9.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
    End Sub

    Sub LblAdvancedLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAdvanced.LinkClicked
        ' Acts like a modal dialog: the form is disabled and messages are pumped until the x264
        ' window is hidden, then focus comes back here.
        Dim options As New x264
        Me.Enabled = False
        options.Show()
        While (options.Visible)
            Application.DoEvents()
        End While
        Me.Enabled = True
        Me.Focus()
    End Sub

    Sub CboAspectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAspect.Click
        aspectclick = True
    End Sub

    Sub CboOAspectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOAspect.Click
        oaspectclick = True
    End Sub

    Sub ChkAspectCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAspect.CheckedChanged
        ' The label has four texts, one for each combination of black bars and the aspect
        ' override.
        If chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Input Aspect:"
        If chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Input Aspect"
        If Not chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Aspect Ratio:"
        If Not chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Aspect Ratio"
        cboAspect.Visible = chkAspect.Checked
    End Sub

    ''' <summary>
    ''' MainForm's chkMaxSize and chkBlackBars handlers (their bodies match but for the first four
    ''' lines): the output aspect controls show only while black bars are shown and ticked.
    ''' </summary>
    Sub ChkMaxSizeCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxSize.CheckedChanged, chkBlackBars.CheckedChanged
        lblMaxX.Visible = chkMaxSize.Checked
        txtMaxX.Visible = chkMaxSize.Checked
        txtMaxY.Visible = chkMaxSize.Checked
        chkUpscale.Visible = chkMaxSize.Checked
        chkBlackBars.Visible = chkMaxSize.Checked
        chkOAspect.Visible = (chkBlackBars.Visible = True And chkBlackBars.Checked = True)
        cboOAspect.Visible = (chkOAspect.Visible = True And chkOAspect.Checked = True)
        ' The aspect handler reads chkBlackBars.Checked, which can still be ticked while the box
        ' is hidden. When black bars are hidden, the plain wording is therefore set here.
        If chkBlackBars.Visible Then
            ChkAspectCheckedChanged(sender, e)
        ElseIf chkAspect.Checked Then
            chkAspect.Text = "Aspect Ratio:"
        Else
            chkAspect.Text = "Override Aspect Ratio"
        End If
        ' Brings the output aspect list and its label into line with the visibility just set
        ' above.
        ChkOAspectCheckedChanged(sender, e)
    End Sub

    Sub ChkOAspectCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOAspect.CheckedChanged
        cboOAspect.Visible = chkOAspect.Visible And chkOAspect.Checked
        If chkOAspect.Visible And chkOAspect.Checked Then
            chkOAspect.Text = "Ouput Aspect:"
        Else
            chkOAspect.Text = "Override Output Aspect"
        End If
    End Sub

    Private Sub chkUpscale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpscale.CheckedChanged
    End Sub

    Sub ChkMaxBitrateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxBitrate.CheckedChanged
        If chkMaxBitrate.Checked Then
            chkMaxBitrate.Text = "Max Bitrate:"
        Else
            chkMaxBitrate.Text = "Maximum Bitrate"
        End If
        txtMaxBitrate.Visible = chkMaxBitrate.Checked
    End Sub

    Sub Chk1PassCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk1Pass.CheckedChanged, chkCQ.CheckedChanged
        ' Constant quality exists only with one pass. Clearing chkCQ raises this same handler
        ' again, which then runs with CQ off. With CQ on, all bitrate and size targets are
        ' disabled. The file size controls also need automatic bitrate.
        If Not (chk1Pass.Checked) Then chkCQ.Checked = False
        chkCQ.Visible = chk1Pass.Checked
        numCQ.Visible = chk1Pass.Checked And chkCQ.Checked
        optAutoBitrate.Enabled = Not (chkCQ.Checked)
        optCustomBitrate.Enabled = Not (chkCQ.Checked)
        txtBitrate.Enabled = Not (chkCQ.Checked)
        chkFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        txtFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        cboFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        chkMaxBitrate.Enabled = Not (chkCQ.Checked)
        txtMaxBitrate.Enabled = Not (chkCQ.Checked)
        lblBitrate.Enabled = Not (chkCQ.Checked)
    End Sub

    Sub ChkDeinterlaceCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeinterlace.CheckedChanged, chkFPS2x.CheckedChanged
        chkFPS2x.Visible = chkDeinterlace.Checked
        ' Field order is offered only when deinterlacing doubles the frame rate.
        cboFieldOrder.Visible = chkDeinterlace.Checked And chkFPS2x.Checked
    End Sub

    Sub ChkFPSCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFPS.CheckedChanged
        cboFPS.Visible = chkFPS.Checked
    End Sub

    Sub ChkProfileCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfile.CheckedChanged
        cboProfile.Visible = chkProfile.Checked
        lblProfile.Visible = chkProfile.Checked
        cboLevel.Visible = chkProfile.Checked
    End Sub

    Sub ChkSubtitlesCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubtitles.CheckedChanged
        txtSubtitles.Enabled = chkSubtitles.Checked
        cmdSubtitles.Enabled = chkSubtitles.Checked
    End Sub

    Sub CmdSubtitlesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubtitles.Click
        ' The current container's subtitle types come first, so they are the filter shown by
        ' default. The dialog's result is not checked before its FileName is copied back.
        If editVid.MKV = True Then
            openSubs.Filter = "MKV Supported Subtitles|*.srt; *.ssa; *.ass; *.usf; *.xml; *.idx|MP4 Supported Subtitles|*.idx; *.srt; *.sub; *.xml; *.ttxt|All Files|*.*"
        Else
            openSubs.Filter = "MP4 Supported Subtitles|*.idx; *.srt; *.sub; *.xml; *.ttxt|MKV Supported Subtitles|*.srt; *.ssa; *.ass; *.usf; *.xml; *.idx|All Files|*.*"
        End If
        openSubs.FileName = txtSubtitles.Text
        openSubs.ShowDialog()
        txtSubtitles.Text = openSubs.FileName
    End Sub

    ' The preview switches between the source frame and the encoded frame at the same position.
    Sub OptInputCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInput.CheckedChanged, optOutput.CheckedChanged
        ' The loaded flag skips refreshes during form setup. The sender check means only the newly
        ' checked button takes a new preview.
        If loaded And sender.Checked Then imgScreen_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Runs on the thread started by tmrScreen and imgScreen: renders the frame at screenval and
    ''' stores the picture's path in editVid.screenshot. The path is set even when rendering fails,
    ''' because the UI thread waits until it is no longer empty.
    ''' </summary>
    Sub refresh_screenshot()
        Try
            editVid.screenshot = Screenshot(screenval)
        Catch
            ' On any exception the path falls back to a jpg name in tempDir built from
            ' editVid.key. The UI thread shows it only if that file exists and otherwise clears
            ' the path.
            editVid.screenshot = tempDir & "\" & editVid.key & "_000000.jpg"
        End Try
    End Sub

End Class
