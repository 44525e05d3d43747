' Keeps the edit form and the job being edited in step, and predicts what the encode will produce.
' On each tick, TmrOutputTick copies every control into editVid and, in separate-file mode, into
' the selected entry of edittracklist. It then works out audio bitrates, output aspect, frame
' size, frame rate, length, video bitrate and file size, and writes them to the output labels.
' Autocrop is called from the tick once per job while auto-crop is on and editVid.autocropped is
' false. It runs AviSynth through avs2avi, reads the mediainfo report and fills the autocropped
' width, height and aspect that later ticks use.
Imports System.IO
Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    Public Sub TmrOutputTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOutput.Tick
        Dim decode As Boolean
        Dim total As String
        Dim tmptrack As track
        Dim second As Long = 1
        Dim tsratio As Double
        Dim overhead As Long
        Dim inputstr, outputstr As String
        ' tsratio, overhead and second feed the bitrate and size formulas further down. Every
        ' branch here leaves them at 1, 0 and 1, so those formulas reduce to a plain conversion of
        ' 125 bytes per kbps per second.
        If editVid.MKV Then
            tsratio = 1
            overhead = 0
        Else
            tsratio = 1
            overhead = 0
        End If
        If editVid.bluray Then
            tsratio = 1
            overhead = 0
        End If

        ' Skipped once the user has clicked the aspect combo (aspectclick), so typed text is not
        ' overwritten every tick. Each snap band is ±0.025 wide. For example, 1.7778 falls in the
        ' 1.755 to 1.805 band, so it shows "16:9" and the stored ratio becomes exactly 16/9.
        If Not aspectclick Then
            cboAspect.Text = Math.Round(editVid.AspectRatio, 2)
            If Math.Abs(editVid.AspectRatio - 1.78) < 0.025 Then
                cboAspect.Text = "16:9"
                editVid.AspectRatio = 16 / 9
            End If
            If Math.Abs(editVid.AspectRatio - 1.33) < 0.025 Then
                cboAspect.Text = "4:3"
                editVid.AspectRatio = 4 / 3
            End If
            If Math.Abs(editVid.AspectRatio - 1.85) < 0.025 Then
                cboAspect.Text = "1.85"
                editVid.AspectRatio = 1.85
            End If
            If Math.Abs(editVid.AspectRatio - 2.35) < 0.025 Then
                cboAspect.Text = "2.35"
                editVid.AspectRatio = 2.35
            End If
            If Math.Abs(editVid.AspectRatio - 2.4) < 0.025 Then
                cboAspect.Text = "2.40"
                editVid.AspectRatio = 2.4
            End If
        End If

        ' Same snapping for the output aspect, but only the combo text changes. editVid.OAspect
        ' keeps its unsnapped value until the user clicks the combo.
        If Not oaspectclick Then
            cboOAspect.Text = Math.Round(editVid.OAspect, 2)
            If Math.Abs(editVid.OAspect - 1.78) < 0.025 Then
                cboOAspect.Text = "16:9"
            End If
            If Math.Abs(editVid.OAspect - 1.33) < 0.025 Then
                cboOAspect.Text = "4:3"
            End If
            If Math.Abs(editVid.OAspect - 1.85) < 0.025 Then
                cboOAspect.Text = "1.85"
            End If
            If Math.Abs(editVid.OAspect - 2.35) < 0.025 Then
                cboOAspect.Text = "2.35"
            End If
            If Math.Abs(editVid.OAspect - 2.4) < 0.025 Then
                cboOAspect.Text = "2.40"
            End If
        End If
        ' Runs only while black bars are on and the output-aspect checkbox is still hidden.
        ' chkBlackBars.Checked is true inside this block, so the label depends only on whether
        ' black bars are visible.
        If chkBlackBars.Checked And Not chkOAspect.Visible Then
            chkOAspect.Visible = (chkBlackBars.Visible And chkBlackBars.Checked)
            cboOAspect.Visible = (chkOAspect.Visible And chkOAspect.Checked)
            If chkBlackBars.Checked And chkBlackBars.Visible Then
                chkAspect.Text = "Override Input Aspect"
            Else
                chkAspect.Text = "Override Aspect Ratio"
            End If
        End If

        editVid.directshow = chkDirectshow.Checked

        ' editVid.Video is updated before Read_Videoinfo, so the same path is not read again on
        ' the next tick. A path that does not exist on disk is ignored.
        If File.Exists(txtVideo.Text) And txtVideo.Text <> editVid.Video Then
            editVid.Video = txtVideo.Text
            Read_Videoinfo()
        End If

        editVid.separatefile = optSeparate.Checked
        editVid.Audio = txtAudio.Text
        editVid.remuxaudio = chkRecompress.Checked
        editVid.Downmix = chkDownmix.Checked
        editVid.ABitrate = Val(cboABitrate.Text)
        editVid.CustomABitrate = chkABitrate.Checked
        editVid.AAC = optAAC.Checked
        ' The text box holds milliseconds; editVid.delay and the track delay are kept in seconds,
        ' so 250 becomes 0.25.
        editVid.delay = Val(txtDelay.Text) / 1000
        editVid.ADirectshow = chkADirectshow.Checked
        editVid.AACMode = cboAACMode.SelectedIndex

        editVid.forcesample = chkSample.Checked
        editVid.samplerate = Val(cboSample.Text)

        ' In separate-file mode the shared audio controls edit only edittracklist(currenttrack),
        ' and the entry is written back at the end of this block.
        If editVid.separatefile Then
            Dim tmporder As Integer
            tmptrack = edittracklist(currenttrack)

            tmptrack.path = txtAudio.Text
            tmptrack.remux = chkRecompress.Checked
            tmptrack.downmix = chkDownmix.Checked
            tmptrack.bitrate = Val(cboABitrate.Text)
            tmptrack.custombitrate = chkABitrate.Checked
            tmptrack.AAC = optAAC.Checked
            tmptrack.delay = Val(txtDelay.Text) / 1000
            tmptrack.directshow = chkADirectshow.Checked
            tmptrack.AACMode = cboAACMode.SelectedIndex

            tmptrack.forcesample = chkSample.Checked
            tmptrack.samplerate = Val(cboSample.Text)

            ' A path that differs from the stored entry's path counts as a newly chosen file. Its
            ' delay is reset and parsed again from the file name, and decode forces its audio info
            ' to be read again once the entry is stored.
            If tmptrack.path <> edittracklist(currenttrack).path Then
                decode = True
                Dim tmpstr As String
                tmpstr = tmptrack.path
                tmptrack.delay = 0
                ' Scans every position for "DELAY ", so the last occurrence in the name wins. Val
                ' stops at the first character that is not part of a number. For "x DELAY
                ' 120ms.ac3" it reads 120, giving 0.12 s, and the text box is rewritten as 120.
                If Len(tmpstr) > 6 Then
                    For tmporder = 1 To Len(tmpstr) - 6
                        If Mid(tmpstr, tmporder, 6) = "DELAY " Then
                            tmptrack.delay = Val(Mid(tmpstr, tmporder + 6, Len(tmpstr) - tmporder + 5)) / 1000
                            txtDelay.Text = tmptrack.delay * 1000
                        End If
                    Next
                End If
            End If
            edittracklist(currenttrack) = tmptrack
            ' Read_AudioInfo runs only after edittracklist(currenttrack) holds the new path.
            If decode Then
                editVid.audioinfo = Audioinfo(currenttrack)
                Read_AudioInfo()
            End If
        End If
        ' MKV is true for any container choice other than MP4, Blu-ray included. The Blu-ray flag
        ' is kept separately.
        If optMP4.Checked Then
            editVid.MKV = False
        Else
            editVid.MKV = True
        End If
        editVid.bluray = optBluray.Checked
        editVid.iPod = chkiPod.Checked

        editVid.outfile = txtOutFile.Text

        editVid.UseAspect = chkAspect.Checked
        ' Val stops at the colon, so "16:9" would read as 16. The next two lines replace such
        ' ratio text with the exact fraction. Decimal text such as "1.85" is taken as typed.
        If aspectclick Then editVid.AspectRatio = Val(cboAspect.Text)
        If (cboAspect.Text = "16:9" Or cboAspect.Text = "16/9") And aspectclick Then editVid.AspectRatio = 16 / 9
        If (cboAspect.Text = "4:3" Or cboAspect.Text = "4/3") And aspectclick Then editVid.AspectRatio = 4 / 3
        editVid.CustomSize = optCustomSize.Checked
        editVid.CustomX = Val(txtSizeX.Text)
        editVid.CustomY = Val(txtSizeY.Text)
        editVid.MaxSize = chkMaxSize.Checked
        editVid.upscale = chkUpscale.Checked
        editVid.MaxX = Val(txtMaxX.Text)
        editVid.MaxY = Val(txtMaxY.Text)
        editVid.autocrop = chkAutoCrop.Checked
        editVid.CustomCrop = chkCrop.Checked
        editVid.CropL = Val(txtCropL.Text)
        editVid.CropT = Val(txtCropT.Text)
        editVid.CropR = Val(txtCropR.Text)
        editVid.CropB = Val(txtCropB.Text)
        editVid.Deinterlace = chkDeinterlace.Checked
        editVid.DoubleFPS = chkFPS2x.Checked
        editVid.fieldorder = cboFieldOrder.Text
        editVid.changefps = chkFPS.Checked
        editVid.customfps = Val(cboFPS.Text)
        editVid.CustomBitrate = optCustomBitrate.Checked
        editVid.onepass = chk1Pass.Checked
        editVid.CQ = chkCQ.Checked
        ' While the quality control has focus its value is not copied, so a number still being
        ' typed does not reach editVid until focus leaves.
        If Not numCQ.Focused Then editVid.Quality = numCQ.Value
        editVid.VBitrate = Val(txtBitrate.Text)
        editVid.EnforceProfile = chkProfile.Checked
        editVid.X264Profile = cboProfile.Text
        editVid.x264level = Val(cboLevel.Text)
        editVid.usemaxrate = chkMaxBitrate.Checked
        editVid.maxbitrate = Val(txtMaxBitrate.Text)
        editVid.usetargetsize = chkFileSize.Checked
        editVid.filesize = Val(txtFileSize.Text)
        editVid.filesizebytes = cboFileSize.Text
        editVid.blackbars = chkBlackBars.Checked
        editVid.UseOAspect = chkOAspect.Checked
        ' Same handling as the input aspect: "4:3" or "4/3" becomes 4/3, and any other text goes
        ' through Val.
        If oaspectclick Then editVid.OAspect = Val(cboOAspect.Text)
        If (cboOAspect.Text = "16:9" Or cboOAspect.Text = "16/9") And oaspectclick Then editVid.OAspect = 16 / 9
        If (cboOAspect.Text = "4:3" Or cboOAspect.Text = "4/3") And oaspectclick Then editVid.OAspect = 4 / 3
        editVid.NoResize = chkNoResize.Checked
        editVid.NoAudio = chkNoAudio.Checked

        editVid.usesubs = chkSubtitles.Checked
        editVid.subtitle = txtSubtitles.Text
        editVid.fastpass1 = chkFastPass1.Checked
        ' Video remux counts only while its checkbox is visible, so a checked but hidden box has
        ' no effect.
        editVid.remuxvideo = (chkRemuxVideo.Visible And chkRemuxVideo.Checked)

        Dim tmpcount As Integer
        Dim writeencfile As Boolean
        For tmpcount = 0 To videoList.Count - 1
            With videoList.Item(tmpcount)
                If .key = editVid.key Then
                    writeencfile = True
                End If
            End With
        Next

        Dim i As Integer
        Dim hh, mm, ss As Integer
        ' From here on, any runtime error, including one raised inside Autocrop, jumps to skip.
        ' The labels not yet written keep their old text, and editVid.calculated is not set on
        ' that tick.
        On Error GoTo skip

        ' editVid.autocropped is set only by a successful Autocrop, so the crop pass runs once per
        ' job rather than on every tick.
        If editVid.autocrop And Not editVid.autocropped Then Autocrop()

        ' The output format labels are written only when an input audio format is known and audio
        ' is not disabled. AACMode indexes 0 to 3 map to the four AAC names; any other index
        ' leaves the label unchanged.
        If Not editVid.MKV Then
            lblOVFormat.Text = "MPEG-4 / AVC"
            If lblAFormat.Text <> "" And Not editVid.NoAudio Then
                If Not editVid.separatefile Then
                    Select Case editVid.AACMode
                        Case 0 : lblOAFormat.Text = "AAC"
                        Case 1 : lblOAFormat.Text = "AAC LC"
                        Case 2 : lblOAFormat.Text = "AAC HE"
                        Case 3 : lblOAFormat.Text = "AAC HEv2"
                    End Select
                Else
                    ' In separate-file mode the label shows the settings of the currently selected
                    ' track, not those of editVid.
                    Select Case edittracklist(currenttrack).AACMode
                        Case 0 : lblOAFormat.Text = "AAC"
                        Case 1 : lblOAFormat.Text = "AAC LC"
                        Case 2 : lblOAFormat.Text = "AAC HE"
                        Case 3 : lblOAFormat.Text = "AAC HEv2"
                    End Select
                End If
            End If
        Else
            If editVid.bluray = False Then
                lblOVFormat.Text = "Matroska / AVC"
            Else
                lblOVFormat.Text = "BDAV / AVC"
            End If
            If lblAFormat.Text <> "" And Not editVid.NoAudio Then
                If editVid.bluray = False Then
                    If Not editVid.separatefile Then
                        If editVid.AAC = False Then
                            lblOAFormat.Text = "AC-3"
                        Else
                            Select Case editVid.AACMode
                                Case 0 : lblOAFormat.Text = "AAC"
                                Case 1 : lblOAFormat.Text = "AAC LC"
                                Case 2 : lblOAFormat.Text = "AAC HE"
                                Case 3 : lblOAFormat.Text = "AAC HEv2"
                            End Select
                        End If
                    Else
                        If edittracklist(currenttrack).AAC = False Then
                            lblOAFormat.Text = "AC-3"
                        Else
                            Select Case edittracklist(currenttrack).AACMode
                                Case 0 : lblOAFormat.Text = "AAC"
                                Case 1 : lblOAFormat.Text = "AAC LC"
                                Case 2 : lblOAFormat.Text = "AAC HE"
                                Case 3 : lblOAFormat.Text = "AAC HEv2"
                            End Select
                        End If
                    End If
                Else
                    ' Blu-ray output is always labelled AC-3, whatever the AAC option says.
                    lblOAFormat.Text = "AC-3"
                End If
            End If
        End If

        ' Audio disabled blanks all three output audio labels. TotalABitrate stays 0, so the whole
        ' size budget goes to video.
        If editVid.NoAudio Then
            lblOAFormat.Text = ""
            lblOABitrate.Text = ""
            lblOChannels.Text = ""
        End If

        tmptrack = Nothing
        ' TotalABitrate is rebuilt from zero on every tick, so it always equals the sum of the
        ' current per-track or single-stream figures.
        editVid.TotalABitrate = 0

        If Not editVid.NoAudio Then
            If editVid.separatefile Then
                For i = 0 To edittracklist.Count - 1
                    tmptrack = edittracklist(i)
                    ' Downmix caps output at two channels only when the input has more than two.
                    ' Otherwise the output channel count equals the input count.
                    If (tmptrack.inputchannels > 2) And (tmptrack.downmix = True) Then
                        tmptrack.outputchannels = 2
                    Else
                        tmptrack.outputchannels = tmptrack.inputchannels
                    End If
                    ' This default runs after outputchannels was taken. A track with 0 input
                    ' channels therefore keeps 0 output channels on this tick, and its estimated
                    ' bitrate drops to the 16 or 32 kbps floor.
                    If tmptrack.inputchannels = 0 Then tmptrack.inputchannels = 2
                    If Not tmptrack.custombitrate Then
                        Dim samplerate As Integer
                        Dim bitrate, sqrtfactor As Double
                        ' A forced sample rate replaces the detected one in the estimate. The
                        ' estimate scales with (channels × rate / 48000) ^ 0.75.
                        If tmptrack.forcesample Then
                            samplerate = tmptrack.samplerate
                        Else
                            samplerate = tmptrack.inputsample
                        End If
                        ' Same test as the single-stream branch below, because optMP4 is the only
                        ' source of MKV being false. AAC is used for MP4, and for AAC tracks in
                        ' Matroska but not on Blu-ray.
                        If optMP4.Checked Or (tmptrack.AAC And Not editVid.bluray) Then
                            If tmptrack.AACMode <> 1 Then
                                bitrate = 38.0546
                            Else
                                bitrate = 57.0819
                            End If
                            sqrtfactor = Math.Pow(tmptrack.outputchannels * (samplerate / 48000), 0.75)
                            ' Result is rounded to a multiple of 16 kbps. For stereo at 48 kHz the
                            ' factor is 2^0.75 = 1.6818: times 38.0546 gives 64 kbps, and times
                            ' 57.0819 (mode 1) gives 96. For six channels, 3.8337 × 38.0546 =
                            ' 145.9, which rounds to 144.
                            tmptrack.outputbitrate = Math.Round(sqrtfactor * bitrate / 16 + 0.001, 0, MidpointRounding.AwayFromZero) * 16
                            ' If the estimate rounds to 0, for example with a zero sample rate or
                            ' channel count, the smallest step of 16 kbps is used.
                            tmptrack.outputbitrate = IIf(tmptrack.outputbitrate > 0, tmptrack.outputbitrate, 16)
                        Else
                            ' The AC-3 estimate is rounded to multiples of 32 kbps. Stereo at 48
                            ' kHz gives 1.6818 × 115.512 = 194.3, so 192. Six channels give 442.8,
                            ' which rounds to 448. The floor is 32.
                            bitrate = 115.512
                            sqrtfactor = Math.Pow(tmptrack.outputchannels * (samplerate / 48000), 0.75)
                            tmptrack.outputbitrate = Math.Round(sqrtfactor * bitrate / 32 + 0.001, 0, MidpointRounding.AwayFromZero) * 32
                            tmptrack.outputbitrate = IIf(tmptrack.outputbitrate > 0, tmptrack.outputbitrate, 32)
                        End If
                    Else
                        ' A custom bitrate is used as entered, with no rounding or minimum.
                        tmptrack.outputbitrate = tmptrack.bitrate
                    End If
                    ' When remuxing into Matroska, the track's real bitrate is read from its audio
                    ' info report and replaces the estimate.
                    If tmptrack.remux And editVid.MKV Then
                        editVid.audioinfo = Audioinfo(i)
                        If File.Exists(editVid.audioinfo) Then
                            Directory.SetCurrentDirectory(toolDir)
                            Dim input As StreamReader = File.OpenText(editVid.audioinfo)
                            Dim tracktype As Integer
                            ' tracktype starts at -1. If the first line is not a "Video" heading
                            ' it jumps straight to 1 (audio). Otherwise it stays 0 until an
                            ' "Audio" heading appears. editVid.trackcount is reset per track and
                            ' used here as a take-first-only flag.
                            tracktype = -1
                            editVid.trackcount = 0
                            While input.Peek > -1
                                inputstr = input.ReadLine
                                If Mid(inputstr, 1, 5) = "Video" And tracktype = -1 Then
                                    tracktype = 0
                                End If
                                If (Mid(inputstr, 1, 5) = "Audio" And tracktype = 0) Or tracktype = -1 Then
                                    tracktype = 1
                                End If
                                If Mid(inputstr, 1, 20) = "Bit rate            " Then
                                    If tracktype = 1 And editVid.trackcount = 0 Then
                                        ' Takes the value from column 36 on. Val skips blanks and
                                        ' stops at the unit, so "1 536 Kbps" reads as 1536. Only
                                        ' the first bit-rate line inside the audio section is
                                        ' used.
                                        tmptrack.outputbitrate = Val(Mid(inputstr, 36, inputstr.Length - 35))
                                        editVid.trackcount = editVid.trackcount + 1
                                    End If
                                End If
                            End While
                            input.Close()
                        End If
                    End If
                    ' Every track, remuxed or encoded, adds its output bitrate to the total used
                    ' for size and video-bitrate maths.
                    editVid.TotalABitrate = editVid.TotalABitrate + tmptrack.outputbitrate
                    edittracklist(i) = tmptrack
                Next
            Else
                ' The single-stream path repeats the per-track rules on editVid's own fields. The
                ' results go to OutputABitrate instead of a track entry.
                If (editVid.inputChannels > 2) And (editVid.Downmix = True) Then
                    editVid.outputChannels = 2
                Else
                    editVid.outputChannels = editVid.inputChannels
                End If
                If editVid.inputChannels = 0 Then editVid.inputChannels = 2
                If editVid.CustomABitrate = False Then
                    Dim samplerate As Integer
                    Dim bitrate, sqrtfactor As Double
                    If editVid.forcesample Then
                        samplerate = editVid.samplerate
                    Else
                        samplerate = editVid.inputsample
                    End If
                    If editVid.MKV = False Or (editVid.AAC And Not editVid.bluray) Then
                        If editVid.AACMode <> 1 Then
                            bitrate = 38.0546
                        Else
                            bitrate = 57.0819
                        End If
                        sqrtfactor = Math.Pow(editVid.outputChannels * (samplerate / 48000), 0.75)
                        editVid.OutputABitrate = Math.Round(sqrtfactor * bitrate / 16 + 0.001, 0, MidpointRounding.AwayFromZero) * 16
                        editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 16)
                    Else
                        bitrate = 115.512
                        sqrtfactor = Math.Pow(editVid.outputChannels * (samplerate / 48000), 0.75)
                        editVid.OutputABitrate = Math.Round(sqrtfactor * bitrate / 32 + 0.001, 0, MidpointRounding.AwayFromZero) * 32
                        editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 32)
                    End If
                Else
                    editVid.OutputABitrate = editVid.ABitrate
                End If
                ' A single-stream remux into Matroska takes its bitrate from the input label. That
                ' label is read with Val, so only its leading number counts.
                If editVid.remuxaudio And editVid.MKV Then
                    editVid.OutputABitrate = Val(lblABitrate.Text)
                End If
                editVid.TotalABitrate = editVid.TotalABitrate + editVid.OutputABitrate
            End If
        End If

        If Not editVid.NoAudio Then
            If lblAFormat.Text <> "" Then
                If editVid.separatefile Then
                    lblOChannels.Text = CStr(edittracklist(currenttrack).outputchannels) & " channels"
                Else
                    lblOChannels.Text = CStr(editVid.outputChannels) & " channels"
                End If
            End If
            ' The total is added only when there are several tracks. total is assigned only
            ' in separate-file mode.
            If editVid.separatefile Then
                If edittracklist.Count > 1 Then
                    total = " (" & editVid.TotalABitrate & " kbps total)"
                Else
                    total = ""
                End If
            End If
            If lblAFormat.Text <> "" Then
                If editVid.separatefile Then
                    lblOABitrate.Text = edittracklist(currenttrack).outputbitrate & " kbps" & total
                Else
                    lblOABitrate.Text = editVid.OutputABitrate & " kbps"
                End If
            End If
            ' For an audio remux into Matroska, the output labels simply mirror the input format
            ' and bitrate.
            If chkRecompress.Checked And editVid.MKV Then
                lblOAFormat.Text = lblAFormat.Text
                lblOABitrate.Text = lblABitrate.Text
            End If
        End If

        ' Output aspect priority: the user's override first, then the aspect found by autocrop,
        ' then the input's own display aspect.
        If editVid.UseAspect Then
            editVid.outputAspect = editVid.AspectRatio
        ElseIf editVid.autocrop Then
            editVid.outputAspect = editVid.autocropAspect
        Else
            editVid.outputAspect = editVid.inputAspect
        End If
        ' With a maximum size, black bars and an output aspect all on, the picture aspect is
        ' rescaled to the pixel shape of the max frame. For example, 16:9 content in a 720 × 480
        ' frame with OAspect 4/3 gives 1.7778 × (1.5 / 1.3333) = 2.0.
        If editVid.MaxSize And editVid.blackbars And editVid.UseOAspect Then
            Dim outputOAspect As Double
            outputOAspect = editVid.MaxX / editVid.MaxY
            editVid.outputAspect = editVid.outputAspect * (outputOAspect / editVid.OAspect)
        End If
        ' hh and mm hold width and height here. Further down they are reused for hours and
        ' minutes.
        If Not editVid.autocrop Then
            hh = editVid.inputWidth
        Else
            hh = editVid.autocroppedwidth
        End If
        If Not editVid.autocrop Then
            mm = editVid.inputHeight
        Else
            mm = editVid.autocroppedheight
        End If
        ' Manual crop is applied on top of the autocropped or input size.
        If chkCrop.Checked Then
            hh = hh - editVid.CropL - editVid.CropR
            mm = mm - editVid.CropT - editVid.CropB
            If Not editVid.UseAspect And Not (editVid.MaxSize And editVid.blackbars And editVid.UseOAspect) Then
                ' Keeps the input pixel shape across the crop. A 720 × 480 source shown at 4:3 has
                ' pixel aspect 1.3333 / 1.5 = 0.8889. Cropped to 704 × 480, this gives 0.8889 ×
                ' 1.4667 = 1.304.
                editVid.outputAspect = editVid.inputAspect / (editVid.inputWidth / editVid.inputHeight) * (hh / mm)
            End If
        End If

        ' Only one dimension is stretched to reach the output aspect, never shrunk. For 720 × 480
        ' at 16:9, 1.7778 × 480 = 853 ≥ 720, so the scaled size is 853 × 480.
        If Not editVid.NoResize Then
            If editVid.outputAspect * mm >= hh Then
                editVid.scaledWidth = editVid.outputAspect * mm
                editVid.scaledHeight = mm
            Else
                editVid.scaledHeight = hh / editVid.outputAspect
                editVid.scaledWidth = hh
            End If
        Else
            editVid.scaledWidth = hh
            editVid.scaledHeight = mm
        End If

        ' Without upscaling, the max box is clipped to the scaled size on each axis, so a maximum
        ' never enlarges the picture. With upscaling, the max values are used directly.
        If chkMaxSize.Checked Then
            If chkUpscale.Checked Then
                editVid.MaxWidth = editVid.MaxX
                editVid.MaxHeight = editVid.MaxY
            Else
                If editVid.MaxX < editVid.scaledWidth Then
                    editVid.MaxWidth = editVid.MaxX
                Else
                    editVid.MaxWidth = editVid.scaledWidth
                End If
                If editVid.MaxY < editVid.scaledHeight Then
                    editVid.MaxHeight = editVid.MaxY
                Else
                    editVid.MaxHeight = editVid.scaledHeight
                End If
            End If
        Else
            editVid.MaxWidth = editVid.scaledWidth
            editVid.MaxHeight = editVid.scaledHeight
        End If

        ' Automatic sizing restarts from the uncropped or autocropped size and ignores manual
        ' crop, then applies the same stretch rule as above.
        If Not editVid.CustomSize Then
            If editVid.autocrop Then
                hh = editVid.autocroppedwidth
                mm = editVid.autocroppedheight
            Else
                hh = editVid.inputWidth
                mm = editVid.inputHeight
            End If

            If editVid.outputAspect * mm >= hh Then
                editVid.outputWidth = editVid.outputAspect * mm
                editVid.outputHeight = mm
            Else
                editVid.outputHeight = hh / editVid.outputAspect
                editVid.outputWidth = hh
            End If

            ' Upscaling fits the picture inside the max box by comparing aspects. The wider one is
            ' limited by width, the taller one by height.
            If editVid.upscale And editVid.MaxSize Then
                If editVid.outputAspect > editVid.MaxWidth / editVid.MaxHeight Then
                    editVid.outputWidth = editVid.MaxWidth
                    editVid.outputHeight = editVid.MaxWidth / editVid.outputAspect
                Else
                    editVid.outputHeight = editVid.MaxHeight
                    editVid.outputWidth = editVid.MaxHeight * editVid.outputAspect
                End If
            End If

            ' Width is clamped first and height then checked, so both limits hold. For example,
            ' 1920 × 1080 at 16:9 with a 1280 × 720 maximum becomes 1280 × 720.
            If editVid.outputWidth > editVid.MaxWidth Then
                editVid.outputWidth = editVid.MaxWidth
                editVid.outputHeight = editVid.MaxWidth / editVid.outputAspect
            End If
            If editVid.outputHeight > editVid.MaxHeight Then
                editVid.outputHeight = editVid.MaxHeight
                editVid.outputWidth = editVid.MaxHeight * editVid.outputAspect
            End If
        Else
            editVid.outputWidth = editVid.CustomX
            editVid.outputHeight = editVid.CustomY
        End If

        ' Both sides are rounded to multiples of 16. Math.Round uses banker's rounding, and the
        ' +0.001 pushes exact halves up. So 712 / 16 = 44.5 gives 45, i.e. 720, instead of 44. And
        ' 1080 / 16 = 67.5 gives 68, i.e. 1088.
        editVid.outputWidth = Math.Round(editVid.outputWidth / 16 + 0.001, 0) * 16
        editVid.outputHeight = Math.Round(editVid.outputHeight / 16 + 0.001, 0) * 16

        ' No-resize keeps the cropped size exactly and undoes the multiple-of-16 rounding.
        If editVid.NoResize Then
            editVid.outputWidth = editVid.scaledWidth
            editVid.outputHeight = editVid.scaledHeight
        End If

        ' The aspect label shows the frame shape that the other settings produce. Normally that is
        ' the picture aspect; with black bars and a max size it is the max box shape; with an
        ' output aspect also set it is OAspect.
        If Not (editVid.MaxSize And editVid.blackbars And editVid.UseOAspect) Then
            If Not (editVid.MaxSize And editVid.blackbars) Then
                ' Select Case first compares against 1.78 and 1.33 exactly. Otherwise the label
                ' shows the two-decimal value, snapped to 16:9 or 4:3 within ±0.025.
                Select Case Math.Round(editVid.outputAspect, 2)
                    Case Math.Round(16 / 9, 2)
                        lblOAspect.Text = "16:9"
                    Case Math.Round(4 / 3, 2)
                        lblOAspect.Text = "4:3"
                    Case Else
                        lblOAspect.Text = Math.Round(editVid.outputAspect, 2)
                        If Math.Abs(editVid.outputAspect - 1.78) < 0.025 Then
                            lblOAspect.Text = "16:9"
                        End If
                        If Math.Abs(editVid.outputAspect - 1.33) < 0.025 Then
                            lblOAspect.Text = "4:3"
                        End If
                End Select
            Else
                Dim tmpoaspect As Double
                tmpoaspect = editVid.MaxWidth / editVid.MaxHeight
                Select Case Math.Round(tmpoaspect, 2)
                    Case Math.Round(16 / 9, 2)
                        lblOAspect.Text = "16:9"
                    Case Math.Round(4 / 3, 2)
                        lblOAspect.Text = "4:3"
                    Case Else
                        lblOAspect.Text = Math.Round(tmpoaspect, 2)
                        If Math.Abs(tmpoaspect - 1.78) < 0.025 Then
                            lblOAspect.Text = "16:9"
                        End If
                        If Math.Abs(tmpoaspect - 1.33) < 0.025 Then
                            lblOAspect.Text = "4:3"
                        End If
                End Select
            End If
        Else
            Select Case Math.Round(editVid.OAspect, 2)
                Case Math.Round(16 / 9, 2)
                    lblOAspect.Text = "16:9"
                Case Math.Round(4 / 3, 2)
                    lblOAspect.Text = "4:3"
                Case Else
                    lblOAspect.Text = Math.Round(editVid.OAspect, 2)
                    If Math.Abs(editVid.OAspect - 1.78) < 0.025 Then
                        lblOAspect.Text = "16:9"
                    End If
                    If Math.Abs(editVid.OAspect - 1.33) < 0.025 Then
                        lblOAspect.Text = "4:3"
                    End If
            End Select
        End If

        ' Doubling needs both deinterlace and double-rate checked. A custom frame rate then
        ' overrides either result.
        If chkDeinterlace.Checked And chkFPS2x.Checked Then
            editVid.outputfps = editVid.inputfps * 2
        Else
            editVid.outputfps = editVid.inputfps
        End If
        If chkFPS.Checked Then
            editVid.outputfps = editVid.customfps
        End If

        lblOFPS.Text = editVid.outputfps & " fps"

        hh = 0
        mm = 0
        ss = 0

        ' Splits the length in seconds into whole hours, minutes and seconds. For example, 5025 s
        ' gives 1hr 23mn 45s. Zero parts are omitted, so a zero length leaves the label empty.
        hh = Int(editVid.length / 3600)
        mm = Int((editVid.length - hh * 3600) / 60)
        ss = Int(editVid.length - hh * 3600 - mm * 60)

        lblOLength.Text = ""

        If hh > 0 Then
            lblOLength.Text = CStr(hh) & "hr "
        End If
        If mm > 0 Then
            lblOLength.Text = lblOLength.Text & CStr(mm) & "mn "
        End If
        If ss > 0 Then
            lblOLength.Text = lblOLength.Text & CStr(ss) & "s"
        End If

        If optAutoBitrate.Checked Then
            ' A target size drives the bitrate only when video is being encoded. A video remux
            ' falls through to the estimate-and-size path below.
            If chkFileSize.Checked And Not editVid.remuxvideo Then
                ' Unit labels are matched exactly and case-sensitively. Decimal units use powers
                ' of 1000, binary ones powers of 1024. Text matching none of them leaves
                ' outputfilesize at its previous value.
                Select Case cboFileSize.Text
                    Case "B" : editVid.outputfilesize = editVid.filesize
                    Case "KB" : editVid.outputfilesize = editVid.filesize * 1000
                    Case "MB" : editVid.outputfilesize = editVid.filesize * 1000000
                    Case "GB" : editVid.outputfilesize = editVid.filesize * 1000000000
                    Case "Kib" : editVid.outputfilesize = editVid.filesize * 1024
                    Case "MiB" : editVid.outputfilesize = editVid.filesize * 1024 * 1024
                    Case "GiB" : editVid.outputfilesize = editVid.filesize * 1024 * 1024 * 1024
                End Select
                ' The size label always uses binary units, whatever unit was typed.
                Select Case editVid.outputfilesize
                    Case Is < 1024 : lblOSize.Text = Math.Round(CDec(editVid.outputfilesize), 2) & " B"
                    Case Is < (1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / 1024, 2) & " KiB"
                    Case Is < (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024), 2) & " MiB"
                    Case Is >= (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024 * 1024), 2) & " GiB"
                End Select
                ' 125 bytes per second equals 1 kbps. With the constants above, video kbps = (size
                ' − 125 × audio kbps × length) / (125 × length). For example, 700,000,000 bytes
                ' over 5400 s with 192 kbps audio gives 570,400,000 / 675,000 = 845 kbps.
                editVid.OutputVBitrate = ((-overhead) + editVid.outputfilesize - (((125 * editVid.TotalABitrate) * tsratio) * editVid.length)) / (((125 * tsratio) * editVid.length) * second)
                ' The maximum bitrate is applied after the size-based figure, so the resulting
                ' file can be smaller than the target.
                If editVid.usemaxrate And editVid.maxbitrate < editVid.OutputVBitrate Then editVid.OutputVBitrate = editVid.maxbitrate
                ' Under 1000 the raw kbps value is shown unrounded. Above that it is shown in Mbps
                ' or Gbps with two decimals.
                Select Case editVid.OutputVBitrate
                    Case Is < 1000
                        lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
                    Case Is < 1000 * 1000
                        lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000, 2) & " Mbps"
                    Case Is >= 1000 * 1000
                        lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000000, 2) & " Gbps"
                End Select
                Dim baselineadjustment As Double
                Dim onepassadjustment As Integer
                Dim outsize As Single
                ' The frame size is predicted from the bitrate only when sizing is automatic and
                ' resizing is allowed, and not when the picture is upscaled to the max box.
                If Not editVid.CustomSize And Not editVid.NoResize And Not (editVid.MaxSize And editVid.upscale) Then
                    baselineadjustment = 1
                    ' The baseline profile multiplies the bitrate by 1.215 and one-pass by 2 in
                    ' the estimate. Here both factors are applied in reverse, so the same bitrate
                    ' predicts a smaller frame.
                    If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then baselineadjustment = 1.215
                    If editVid.onepass Then
                        onepassadjustment = 2
                    Else
                        onepassadjustment = 1
                    End If

                    ' Height predicted from bitrate. With baseline factor 1 this inverts the bitrate formula,
                    ' since 21.5443 is 100^(2/3). Example: 3,325 kbps, 16:9, 25 fps, factor 1
                    ' gives about 720, so 1280 x 720.
                    outsize = 21.5443 * Math.Sqrt(editVid.OutputVBitrate) * (editVid.OutputVBitrate * baselineadjustment) ^ (1 / 6) / (Math.Sqrt(editVid.outputAspect) * Math.Sqrt(editVid.outputfps) * Math.Sqrt(onepassadjustment) * Math.Sqrt(baselineadjustment))

                    ' The predicted frame is then limited by the max box, width first, and rounded
                    ' to multiples of 16, as in automatic sizing above.
                    editVid.outputWidth = editVid.outputAspect * outsize
                    editVid.outputHeight = outsize

                    If editVid.outputWidth > editVid.MaxWidth Then
                        editVid.outputWidth = editVid.MaxWidth
                        editVid.outputHeight = editVid.MaxWidth / editVid.outputAspect
                    End If
                    If editVid.outputHeight > editVid.MaxHeight Then
                        editVid.outputHeight = editVid.MaxHeight
                        editVid.outputWidth = editVid.MaxHeight * editVid.outputAspect
                    End If
                    editVid.outputWidth = Math.Round(editVid.outputWidth / 16 + 0.001, 0) * 16
                    editVid.outputHeight = Math.Round(editVid.outputHeight / 16 + 0.001, 0) * 16
                End If
            Else
                Dim baselineadjustment As Double
                Dim onepassadjustment As Integer
                baselineadjustment = 1
                If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then baselineadjustment = 1.215
                If editVid.onepass Then
                    onepassadjustment = 2
                Else
                    onepassadjustment = 1
                End If
                If Not (editVid.MaxSize And editVid.blackbars) Then
                    ' Bitrate grows with the 3/4 power of pixels per second. Example: 1280 x 720
                    ' at 25 fps, factor 1, baseline factor 1 gives about 3,325 kbps. A factor of 2 for
                    ' one-pass multiplies the result by about 1.68.
                    editVid.OutputVBitrate = ((editVid.outputWidth * editVid.outputHeight * editVid.outputfps * onepassadjustment) ^ (3 / 4)) * 0.01 * baselineadjustment
                Else
                    ' With black bars and a max size the encoded frame is the full max box, so the
                    ' bitrate is estimated from its area rather than from the picture.
                    editVid.OutputVBitrate = ((editVid.MaxWidth * editVid.MaxHeight * editVid.outputfps * onepassadjustment) ^ (3 / 4)) * 0.01 * baselineadjustment
                End If
                If editVid.usemaxrate And editVid.maxbitrate < editVid.OutputVBitrate Then editVid.OutputVBitrate = editVid.maxbitrate

                ' A video remux reports the input bitrate instead. A label ending in "Mbps" is
                ' scaled by 1000, so "4.5 Mbps" becomes 4500 kbps.
                If editVid.remuxvideo Then
                    Dim tstr As String
                    tstr = lblVBitrate.Text
                    editVid.OutputVBitrate = Val(tstr)
                    If Mid(tstr, Len(tstr) - 3, 4) = "Mbps" Then
                        editVid.OutputVBitrate = editVid.OutputVBitrate * 1000
                    End If
                End If
                Select Case editVid.OutputVBitrate
                    Case Is < 1000
                        lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
                    Case Is < 1000 * 1000
                        lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000, 2) & " Mbps"
                    Case Is >= 1000 * 1000
                        lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000000, 2) & " Gbps"
                End Select
                ' The inverse of the target-size formula: bytes = 125 × length × (audio + video
                ' kbps). For example, 5400 s at 192 + 845 kbps gives about 700,000,000 bytes.
                editVid.outputfilesize = overhead + ((125 * tsratio) * editVid.length) * (editVid.TotalABitrate + (editVid.OutputVBitrate * second))
                Select Case editVid.outputfilesize
                    Case Is < 1024 : lblOSize.Text = Math.Round(CDec(editVid.outputfilesize), 2) & " B"
                    Case Is < (1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / 1024, 2) & " KiB"
                    Case Is < (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024), 2) & " MiB"
                    Case Is >= (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024 * 1024), 2) & " GiB"
                End Select
            End If
        Else
            ' With a manual bitrate, the same cap, remux substitution, label formats and size
            ' formula apply as in the estimate path.
            editVid.OutputVBitrate = editVid.VBitrate
            If editVid.usemaxrate And editVid.maxbitrate < editVid.OutputVBitrate Then editVid.OutputVBitrate = editVid.maxbitrate
            If editVid.remuxvideo Then
                editVid.OutputVBitrate = Val(lblVBitrate.Text)
                If lblVBitrate.Text.EndsWith("Mbps") Then
                    editVid.OutputVBitrate = editVid.OutputVBitrate * 1000
                End If
            End If
            Select Case editVid.OutputVBitrate
                Case Is < 1000
                    lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
                Case Is < 1000 * 1000
                    lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000, 2) & " Mbps"
                Case Is >= 1000 * 1000
                    lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000000, 2) & " Gbps"
            End Select
            editVid.outputfilesize = overhead + ((125 * tsratio) * editVid.length) * (editVid.TotalABitrate + (editVid.OutputVBitrate * second))
            Select Case editVid.outputfilesize
                Case Is < 1024 : lblOSize.Text = Math.Round(CDec(editVid.outputfilesize), 2) & " B"
                Case Is < (1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / 1024, 2) & " KiB"
                Case Is < (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024), 2) & " MiB"
                Case Is >= (1024 * 1024 * 1024) : lblOSize.Text = Math.Round(editVid.outputfilesize / (1024 * 1024 * 1024), 2) & " GiB"
            End Select
            ' Same prediction of frame size from bitrate as in the target-size path, using the
            ' entered bitrate after the cap.
            If Not editVid.CustomSize And Not editVid.NoResize And Not (editVid.MaxSize And editVid.upscale) Then
                Dim baselineadjustment As Double
                Dim onepassadjustment As Integer
                Dim outsize As Single
                baselineadjustment = 1
                If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then baselineadjustment = 1.215
                If editVid.onepass Then
                    onepassadjustment = 2
                Else
                    onepassadjustment = 1
                End If

                outsize = 21.5443 * Math.Sqrt(editVid.OutputVBitrate) * (editVid.OutputVBitrate * baselineadjustment) ^ (1 / 6) / (Math.Sqrt(editVid.outputAspect) * Math.Sqrt(editVid.outputfps) * Math.Sqrt(onepassadjustment) * Math.Sqrt(baselineadjustment))

                editVid.outputWidth = editVid.outputAspect * outsize
                editVid.outputHeight = outsize

                If editVid.outputWidth > editVid.MaxWidth Then
                    editVid.outputWidth = editVid.MaxWidth
                    editVid.outputHeight = editVid.MaxWidth / editVid.outputAspect
                End If
                If editVid.outputHeight > editVid.MaxHeight Then
                    editVid.outputHeight = editVid.MaxHeight
                    editVid.outputWidth = editVid.MaxHeight * editVid.outputAspect
                End If
                editVid.outputWidth = Math.Round(editVid.outputWidth / 16 + 0.001, 0) * 16
                editVid.outputHeight = Math.Round(editVid.outputHeight / 16 + 0.001, 0) * 16
            End If
        End If
        ' One pass with constant quality has no fixed bitrate, so both labels show "Unknown" and
        ' overwrite whatever was computed above.
        If chk1Pass.Checked And chkCQ.Checked Then
            lblOVBitrate.Text = "Unknown"
            lblOSize.Text = "Unknown"
        End If

        ' Every path ends with at least a 16 × 16 frame, even when a bitrate or size of zero
        ' predicts nothing.
        If editVid.outputWidth < 16 Then
            editVid.outputWidth = 16
        End If
        If editVid.outputHeight < 16 Then
            editVid.outputHeight = 16
        End If

        ' Rounding to multiples of 16 turns 1080 into 1088, as shown above. This maps it back to
        ' 1080.
        If editVid.outputHeight = 1088 Then
            editVid.outputHeight = 1080
        End If

        ' A video remux keeps the source frame, whatever sizing produced above.
        If editVid.remuxvideo Then
            editVid.outputWidth = editVid.inputWidth
            editVid.outputHeight = editVid.inputHeight
        End If

        ' With black bars and a max size the label shows the padded frame from the max box, not
        ' the scaled picture inside it.
        If Not (editVid.MaxSize And editVid.blackbars) Then
            lblOResolution.Text = editVid.outputWidth & " x " & editVid.outputHeight
        Else
            lblOResolution.Text = editVid.MaxX & " x " & editVid.MaxY
        End If
        ' Set only when the whole calculation finishes; an error jumps past it to skip.
        editVid.calculated = True
skip:
    End Sub

    ' MainForm's autocrop, working on Edit's own controls.
    Sub Autocrop()
        ' Mpeginput selects the ffms2 source for mov, mp4, mkv and avi files when DirectShow is
        ' off. corner selects DGDecode for MPEG formats other than MPEG-4.
        Dim Mpeginput As Boolean
        ' The crop window is shown and the form disabled before work starts. The timer is stopped
        ' because the DoEvents call below would otherwise let a tick run during the crop and call
        ' this method again.
        Dim cropform As New Crop()
        cropform.Show()
        Enabled = False
        cropform.Refresh()
        tmrOutput.Enabled = False
        Dim sr As StreamReader
        Dim corner As Integer
        ' The script is written in the system default encoding, so file paths with non-ASCII
        ' characters pass through that code page.
        Dim wr As New StreamWriter(New FileStream(tempDir & "\crop.avs", FileMode.Create), System.Text.Encoding.Default)
        Dim VFormat, ext As String
        Dim outputAspect As Single
        Dim temp As String
        VFormat = lblVFormat.Text
        ' The extension is taken as the last three characters of the path, lower-cased. A
        ' four-letter extension therefore never matches.
        ext = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
        If Mid(VFormat, 1, 4) = "MPEG" And Not Mid(VFormat, 1, 6) = "MPEG-4" Then corner = 1
        If (ext = "mov" Or ext = "mp4" Or ext = "mkv" Or ext = "avi") And chkDirectshow.Checked = False Then Mpeginput = True Else Mpeginput = False
        ' The ffms2 plugin is loaded from toolDir. DGDecode and autocrop are loaded from appdir's
        ' tools folder.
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
        ' The script ends by converting to YV12 and calling Autocrop(0), so avs2avi renders the
        ' cropped clip.
        wr.WriteLine("LoadPlugin(""" & appdir & "\tools\autocrop.dll"")")
        wr.WriteLine("ConverttoYV12()")
        wr.WriteLine("Autocrop(0)")
        wr.Close()

        Directory.SetCurrentDirectory(toolDir)
        ' Shell waits for cmd to finish. mediainfo runs only if avs2avi succeeds, because of the
        ' &&. Its report, using the ASXGui.csv language file, goes to a file named after the job
        ' key.
        Shell("cmd /c ECHO y | avs2avi """ & tempDir & "\crop.avs"" """ & tempDir & "\crop.avi"" && mediainfo """ & tempDir & "\crop.avi"" ""--Language=file://" & toolDir & "\ASXGui.csv"" > """ & tempDir & "\" & editVid.key & ".cropinfo""", AppWinStyle.Hide, True)
        ' The script and rendered clip are deleted as soon as the report exists; only the report
        ' is parsed.
        File.Delete(tempDir & "\crop.avs")
        File.Delete(tempDir & "\crop.avi")

        ' There is no Catch. Errors pass to the tick's On Error handler, and Finally restores the
        ' form and timer either way.
        Try
        sr = File.OpenText(tempDir & "\" & editVid.key & ".cropinfo")
        While (sr.Peek() > -1)
            Application.DoEvents()
            temp = sr.ReadLine()
            ' mediainfo lines carry a 20-character padded field name, with the value starting at
            ' column 36.
            Select Case Mid(temp, 1, 20) 'read in mediainfo
                Case "Width               " 'width
                    ' Drops the last six characters of the value before Val reads the leading
                    ' number. A missing line leaves the previous autocropped size in place.
                    editVid.autocroppedwidth = Val(Mid(temp, 36, temp.Length - 41))
                Case "Height              " 'height
                    editVid.autocroppedheight = Val(Mid(temp, 36, temp.Length - 41))
                Case "Display aspect ratio" 'display aspect
                    Dim input As String
                    Dim j As Integer
                    Dim tempaspect As Single
                    input = Mid(temp, 36, (temp.Length - 35))
                    tempaspect = 0
                    ' Each "/" or ":" splits the value into numerator and denominator, and the
                    ' last separator found wins. For example, "16:9" gives 1.7778.
                    For j = 1 To Len(input)
                        If Mid(input, j, 1) = "/" Or Mid(input, j, 1) = ":" Then tempaspect = Val(Mid(input, 1, j - 1)) / Val(Mid(input, j + 1, Len(input) - 1))
                    Next
                    ' A value with no separator, such as "2.35", is read directly with Val.
                    If tempaspect = 0 Then tempaspect = Val(input)
                    ' The local ratio carries the current output-to-input aspect scaling over to
                    ' the cropped shape. It is shown in the aspect combo only while the aspect
                    ' override is on.
                    outputAspect = editVid.outputAspect / editVid.inputAspect * tempaspect

                    editVid.autocropAspect = tempaspect

                    If editVid.UseAspect = True Then cboAspect.Text = Math.Round(outputAspect, 2)

                    ' For sources whose display aspect differs from their storage shape, the
                    ' cropped ratio is rescaled by the pixel aspect. For example, a 720 × 576
                    ' source at 4:3 cropped to 704 × 576 gives 1.2222 × (1.3333 / 1.25) = 1.304.
                    If Math.Round(editVid.inputAspect, 2) <> Math.Round(editVid.inputWidth / editVid.inputHeight, 2) Then
                        editVid.autocropAspect = editVid.autocropAspect * editVid.inputAspect / (editVid.inputWidth / editVid.inputHeight)
                    End If

                    ' Snaps to the common ratios within ±0.02, a narrower band than the ±0.025
                    ' used for the combo boxes.
                    If Math.Abs(editVid.autocropAspect - 1.33) < 0.02 Then editVid.autocropAspect = 4 / 3
                    If Math.Abs(editVid.autocropAspect - 1.78) < 0.02 Then editVid.autocropAspect = 16 / 9
                    If Math.Abs(editVid.autocropAspect - 1.85) < 0.02 Then editVid.autocropAspect = 1.85
                    If Math.Abs(editVid.autocropAspect - 2.35) < 0.02 Then editVid.autocropAspect = 2.35
                    If Math.Abs(editVid.autocropAspect - 2.4) < 0.02 Then editVid.autocropAspect = 2.4
            End Select
        End While
        sr.Close()
        ' The report is deleted and autocropped set only after a full read. On error the report
        ' file stays on disk.
        File.Delete(tempDir & "\" & editVid.key & ".cropinfo")
        editVid.autocropped = True
        Finally
            If sr IsNot Nothing Then sr.Close()
            ' If cropping failed, auto-crop is unchecked so the tick does not call Autocrop again
            ' on every run. The form and timer are restored in every case.
            If editVid.autocropped = False Then chkAutoCrop.Checked = False
            tmrOutput.Enabled = True
            Enabled = True
            cropform.Close()
        End Try
    End Sub

End Class
