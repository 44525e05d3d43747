' Joins every clip in videoList into one encode. It first derives a single target setting in
' appendadvanced (frame size, aspect, frame rate, channels, bitrates) from the clips. It then
' pushes those limits back into each clip, tightens them further when a level is enforced, and
' calls Test_Videos to recompute. Next it writes video{n}.avs and Audio{n}.avs per clip, splices
' them into AppendVideo.avs and AppendAudio.avs, and test-runs both. Finally it runs x264, an
' audio encoder and a muxer in turn, logging to lWrite. editVid is the shared working record, and
' a strcmdGo of "Start Encoding" sends control to Finish, which deletes the temporary files.
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports System.Math


Partial Public Class Wizard

    ''' <summary>
    ''' Expects videoList to hold at least one clip, since several steps read videoList(0) and
    ''' divide by videoList.Count. appendadvanced supplies the starting values, such as container,
    ''' codec, pass and profile choices, that the derived settings are merged into. On return
    ''' appendadvanced describes the combined job, and videoList has been set back to templist.
    ''' </summary>
    Sub Append_Setup()


        ' Both cultures are switched to invariant for the whole run. Numbers concatenated into
        ' script and command text, such as bitrates and frame rates, then use a dot as the decimal
        ' separator (ChangeFPS(23.976), not 23,976) whatever the regional settings are.
        Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.InvariantCulture
        Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        'First, build an output video setting
        Dim intAWidth As Integer, intAHeight As Integer, intAChannel As Integer
        Dim x As Integer, sngAAspect As Single, boolchanneldiff As Boolean

        ' editVid starts as appendadvanced, so any field not recalculated below keeps the user's
        ' append settings. The "keep original" modes rely on this.
        editVid = appendadvanced

        Dim sWrite As System.IO.StreamWriter
        Dim aWrite As System.IO.StreamWriter

        Dim currentvid As video
        'do the resolution
        Select Case appendsettings.sizemode
            ' Takes the largest width and the largest height independently, so the result may
            ' match no single clip: 1280x544 and 960x720 give 1280x720.
            Case 0
                'use the largest
                currentvid = videoList(0)
                Dim intWidthTemp As Integer = currentvid.outputWidth
                Dim intHeightTemp As Integer = currentvid.outputHeight
                For x = 0 To videoList.Count - 1
                    currentvid = videoList(x)
                    If currentvid.outputWidth > intWidthTemp Then
                        intWidthTemp = currentvid.outputWidth
                    End If
                    If currentvid.outputHeight > intHeightTemp Then
                        intHeightTemp = currentvid.outputHeight
                    End If
                Next
                editVid.outputWidth = intWidthTemp
                editVid.outputHeight = intHeightTemp
            Case 1
                'average
                Dim intWidthTotal As Integer = 0, intHeightTotal As Integer = 0
                ' Sums the sizes for a mean that is then snapped to a multiple of 16. The +0.001
                ' stops Round's default banker's rounding from taking exact halves down. For
                ' example, widths 1280 and 720 average 1000, 1000/16 = 62.5, and 62.501 rounds to
                ' 63, giving 1008.
                For x = 0 To videoList.Count - 1
                    intWidthTotal += videoList(x).outputWidth
                    intHeightTotal += videoList(x).outputHeight
                Next
                'round to MB-sized
                intWidthTotal = Round((intWidthTotal / videoList.Count) / 16 + 0.001, 0) * 16
                intHeightTotal = Round((intHeightTotal / videoList.Count) / 16 + 0.001, 0) * 16
                'bound to 16x16
                If intWidthTotal <= 0 Then intWidthTotal = 16
                ' A mean below 8 pixels rounds to 0 blocks and is raised to one 16-pixel block, so
                ' the target size is never zero.
                If intHeightTotal <= 0 Then intHeightTotal = 16
                'handle the rare case when average is 1080
                If intHeightTotal = 1088 Then intHeightTotal = 1080

                ' Two clips of height 1080 average 1080, but 1080/16 = 67.5 rounds up to 68
                ' blocks, i.e. 1088. The check just above turns that one value back into 1080.
                ' Widths get no such correction.
                editVid.outputWidth = intWidthTotal
                editVid.outputHeight = intHeightTotal

        End Select

        ' The combined record's input size is set equal to its output size, as are its aspect, fps
        ' and channels further down. This is because the splice scripts already deliver the target
        ' format.
        editVid.inputWidth = editVid.outputWidth : editVid.inputHeight = editVid.outputHeight

        'aspect ratio
        Select Case appendsettings.aspectmode
            ' Mode 0 takes the shape of the pixel grid, so 1280x720 gives 1.7778. Modes 1 and 2
            ' take the largest or the mean display aspect of the clips. Mode 3 leaves the value
            ' from appendadvanced.
            Case 0
                'recalculate the proper aspect
                editVid.outputAspect = editVid.outputWidth / editVid.outputHeight
            Case 1
                'the largest
                currentvid = videoList(0)
                Dim sngAspectTemp As Single = currentvid.outputAspect
                For x = 0 To videoList.Count - 1
                    currentvid = videoList(x)
                    If currentvid.outputAspect > sngAspectTemp Then
                        sngAspectTemp = currentvid.outputAspect
                    End If
                Next
                editVid.outputAspect = sngAspectTemp
            Case 2
                'average
                Dim sngAspectTotal As Single = 0
                For x = 0 To videoList.Count - 1
                    sngAspectTotal += videoList(x).outputAspect
                Next
                editVid.outputAspect = sngAspectTotal / videoList.Count
            Case 3
                'keep original.
        End Select
        'set the proper aspect ratio
        If Abs(editVid.outputAspect - 1.78) < 0.025 Then editVid.outputAspect = 16 / 9
        ' Values within 0.025 of a common ratio are replaced by it: 1.7778 becomes exactly 16/9,
        ' 1.34 becomes 4/3, and 2.40 becomes 2.39. The mean of a 4:3 and a 16:9 clip, about 1.555,
        ' matches none of these and is kept.
        If Abs(editVid.outputAspect - 1.33) < 0.025 Then editVid.outputAspect = 4 / 3
        If Abs(editVid.outputAspect - 1.85) < 0.025 Then editVid.outputAspect = 1.85
        If Abs(editVid.outputAspect - 2.35) < 0.025 Then editVid.outputAspect = 2.35
        If Abs(editVid.outputAspect - 2.4) < 0.025 Then editVid.outputAspect = 2.39

        editVid.inputAspect = editVid.outputAspect

        ' Mode 0 takes the highest clip frame rate. Mode 1 takes the plain mean without rounding,
        ' so 25 and 29.97 give 27.485. Mode 2 keeps appendadvanced's rate.
        Select Case appendsettings.fpsmode
            Case 0
                'largest
                currentvid = videoList(0)
                Dim sngfpsTemp As Single = currentvid.outputfps
                For x = 0 To videoList.Count - 1
                    currentvid = videoList(x)
                    If currentvid.outputfps > sngfpsTemp Then
                        sngfpsTemp = currentvid.outputfps
                    End If
                Next
                editVid.outputfps = sngfpsTemp
            Case 1
                'average
                Dim sngFPSTotal As Single = 0
                For x = 0 To videoList.Count - 1
                    sngFPSTotal += videoList(x).outputfps
                Next
                editVid.outputfps = sngFPSTotal / videoList.Count
            Case 2
                'keep original

        End Select

        editVid.inputfps = editVid.outputfps

        'determine what we have to do with channels
        currentvid = videoList(0)
        ' Every clip is compared with the first clip's output channel count. Any mismatch turns on
        ' downmixing and gives a stereo target, so a 6-channel clip next to a 2-channel clip gives
        ' 2 channels. When all counts are equal, that count is kept.
        Dim intChannelTemp As Integer = currentvid.outputChannels
        For x = 0 To videoList.Count - 1
            If intChannelTemp <> videoList(x).outputChannels Then
                boolchanneldiff = True
            End If
        Next
        'if we're downmixing, we need this
        If boolchanneldiff = True Then
            editVid.Downmix = True
        Else
            editVid.Downmix = False
        End If

        If boolchanneldiff = True Then
            editVid.outputChannels = 2
        Else
            editVid.outputChannels = intChannelTemp
        End If
        editVid.inputChannels = editVid.outputChannels

        ' The total length in seconds is the sum of the clip lengths. It divides the size-targeted
        ' video bitrate and multiplies the estimated file size below.
        Dim sngCombinedTime As Single = 0
        For x = 0 To videoList.Count - 1
            sngCombinedTime += videoList(x).length
        Next
        editVid.length = sngCombinedTime

        Dim intCombinedHours As Integer = 0, intCombinedMinutes As Integer = 0, intCombinedSeconds As Integer = 0
        'calculate preset time
        intCombinedHours = Int(editVid.length / 3600)
        intCombinedMinutes = Int((editVid.length - intCombinedHours * 3600) / 60)
        intCombinedSeconds = Int(editVid.length - (intCombinedHours * 3600) - (intCombinedMinutes * 60))

        Dim intAudioSamps As Integer
        ' The sample rate fed to the bitrate curve is the forced rate when forcesample is set,
        ' otherwise 48000. At 48 kHz the rate factor is therefore just the channel count.
        intAudioSamps = IIf(editVid.forcesample = True, editVid.samplerate, 48000)


        'handle the audio bitrate
        Select Case appendsettings.bitratemode
            Case 0
                'AUTOMATIC
                If editVid.MKV = False Or (editVid.AAC = True And editVid.bluray = False) Then
                    ' AAC is chosen unless the output is MKV carrying AC-3, which means MKV
                    ' without AAC, or MKV with AAC on Blu-ray. The bitrate follows (channels ×
                    ' rate/48000)^0.75 and is rounded to 16 kbps steps. Stereo gives 1.682 ×
                    ' 38.0546 ≈ 64 kbps for LC and 1.682 × 57.0819 ≈ 96 for HE; six channels give
                    ' 3.834 × 38.0546 ≈ 145.9, hence 144 kbps LC.
                    Dim dblAAC As Double
                    If editVid.AACMode <> 1 Then
                        'AAC LC
                        dblAAC = 38.0546
                    Else
                        'AAC HE
                        dblAAC = 57.0819
                    End If
                    'AAC MP4
                    editVid.OutputABitrate = (Round(Pow((editVid.outputChannels * intAudioSamps / 48000), 0.75) * dblAAC / 16 + 0.001, 0, MidpointRounding.AwayFromZero) * 16)
                    ' A result rounded down to zero, from an estimate under 8 kbps, is raised to
                    ' the 16 kbps step.
                    editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 16)
                Else
                    'AC3 MKV
                    editVid.OutputABitrate = (Round(Pow((editVid.outputChannels * intAudioSamps / 48000), 0.75) * 115.512 / 32 + 0.001, 0, MidpointRounding.AwayFromZero) * 32)
                    ' The AC-3 curve above uses the factor 115.512 and 32 kbps steps. Stereo gives
                    ' 194.3, rounded to 192 kbps, and six channels give 442.8, rounded to 448
                    ' kbps. A zero result becomes 32.
                    editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 32)
                End If

                ' The audio total is needed before the video rate because the size-targeted
                ' formula below subtracts it.
                editVid.TotalABitrate = editVid.OutputABitrate

                'calculating video bitrate
                If editVid.CustomSize = False Then
                    'guess it based on passes
                    Dim tempInt As Integer
                    ' Without a target size, the video bitrate is estimated from pixels per second
                    ' to the power 0.75, times 0.01. One-pass doubles the input, which multiplies
                    ' the result by about 1.68. For example, 1280×720 at 30 fps gives about 3810
                    ' kbps for two passes and about 6410 for one.
                    If editVid.onepass = True Then tempInt = 2 Else tempInt = 1
                    editVid.OutputVBitrate = (Pow((editVid.outputWidth * editVid.outputHeight * editVid.outputfps * tempInt), 0.75)) * 0.01
                Else
                    ' Converts the target size to bytes, using powers of 1000 for the decimal
                    ' units and powers of 1024 for the binary ones. The unit string must equal one
                    ' of the listed cases exactly, including case; otherwise outputfilesize keeps
                    ' its previous value.
                    Select Case editVid.filesizebytes
                        Case "B"
                            editVid.outputfilesize = editVid.filesize
                        Case "KB"
                            editVid.outputfilesize = editVid.filesize * 1000
                        Case "MB"
                            editVid.outputfilesize = editVid.filesize * 1000000
                        Case "GB"
                            editVid.outputfilesize = editVid.filesize * 1000000000
                        Case "Kib"
                            editVid.outputfilesize = editVid.filesize * 1024
                        Case "MiB"
                            editVid.outputfilesize = editVid.filesize * 1024 * 1024
                        Case "GiB"
                            editVid.outputfilesize = editVid.filesize * 1024 * 1024 * 1024
                    End Select

                    ' Bytes divided by 125 give kilobits, divided by the total seconds give kbps,
                    ' and the audio rate is then taken off. For example, 700,000,000 bytes over
                    ' 3600 s gives 1555.6 kbps, minus 128 leaves 1427.6 kbps of video. A size of
                    ' zero or less leaves the video rate untouched.
                    If editVid.outputfilesize > 0 Then
                        editVid.OutputVBitrate = editVid.outputfilesize / 125 / editVid.length - editVid.TotalABitrate
                    End If
                    ' With a maximum rate enabled, the size-based video rate is lowered to that
                    ' maximum when it exceeds it.
                    If editVid.usemaxrate = True And editVid.maxbitrate < editVid.OutputVBitrate Then editVid.OutputVBitrate = editVid.maxbitrate
                End If
            Case 1
                'LARGEST, non video dependent
                currentvid = videoList(0)
                ' Modes 1 and 2 take the clips' own output bitrates instead of the formulas. Mode
                ' 1 picks the largest video and the largest audio rate separately, possibly from
                ' different clips; mode 2 takes their means.
                Dim intMainV As Integer = currentvid.OutputVBitrate
                Dim intMainA As Integer = currentvid.OutputABitrate
                For x = 0 To videoList.Count - 1
                    currentvid = videoList(x)
                    If currentvid.OutputVBitrate > intMainV Then
                        intMainV = currentvid.OutputVBitrate
                    End If
                    If currentvid.OutputABitrate > intMainA Then
                        intMainA = currentvid.OutputABitrate
                    End If
                Next
                editVid.OutputVBitrate = intMainV
                editVid.OutputABitrate = intMainA
            Case 2
                'AVERAGE, non video dependent
                Dim intTotalV As Integer = 0, intTotalA As Integer = 0
                For x = 0 To videoList.Count - 1
                    intTotalV += videoList(x).OutputVBitrate
                    intTotalA += videoList(x).OutputABitrate
                Next
                editVid.OutputVBitrate = intTotalV / videoList.Count
                ' The mean audio rate is snapped to 16 kbps steps but the video rate is not: 128
                ' and 192 give 160 kbps, and 96 and 128 give 112. Mode 3 keeps appendadvanced's
                ' rates.
                editVid.OutputABitrate = Round((intTotalA / videoList.Count) / 16 + 0.001, 0) * 16
            Case 3
                'keep them the same.
        End Select
        editVid.TotalABitrate = editVid.OutputABitrate
        ' The estimated size in bytes is the size formula run backwards: (1500 + 128) kbps × 125 ×
        ' 3600 s = 732,600,000 bytes.
        editVid.outputfilesize = ((editVid.OutputVBitrate + editVid.TotalABitrate) * 125 * editVid.length)
        'transfer codecs and settings here.
        appendadvanced = editVid
        templist = videoList

        For currentjob = 0 To videoList.Count - 1
            'editvid becomes the current one in the list
            editVid = videoList(currentjob)
            ' Each clip is told to fit inside the target box with black bars and upscaling
            ' allowed, and to change to the target fps. UseOAspect is on for every aspect mode
            ' except recalculation, so that OAspect carries the target display aspect. Downmix is
            ' only ever switched on here, never off.
            editVid.MaxSize = True
            editVid.MaxX = appendadvanced.outputWidth
            editVid.MaxY = appendadvanced.outputHeight
            editVid.blackbars = True
            editVid.upscale = True
            editVid.changefps = True
            editVid.customfps = appendadvanced.outputfps
            If appendsettings.aspectmode > 0 Then
                editVid.UseOAspect = True
            Else
                editVid.UseOAspect = False
            End If
            editVid.OAspect = appendadvanced.outputAspect
            If appendadvanced.Downmix = True Then editVid.Downmix = True

            ' Every clip is flagged as not calculated and written back before Test_Videos runs
            ' over the list. The next loop reads each clip's output size and fps after that call.
            editVid.calculated = False
            videoList(currentjob) = editVid
        Next
        Test_Videos()
        ' x264Level holds the chosen level as a number such as 1, 1.1 or 3.1. Each case below
        ' checks the size and frame-rate pairs that level accepts.
        Dim x264Level As Single = appendadvanced.x264level
        'CHECKIPODSETTINGS
        For currentjob = 0 To videoList.Count - 1
            'editvid becomes the current one in the list
            editVid = videoList(currentjob)
            Dim fps As Single = editVid.outputfps, iWidth As Integer = editVid.outputWidth, iHeight As Integer = editVid.outputHeight
            'if no specific profile is needed, it won't matter
            If appendadvanced.EnforceProfile = False Then x264Level = 0
            Select Case x264Level
                Case 1
                    ' Level 1 accepts 128x96 up to 30.9 fps or 176x144 up to 15 fps. A 320x240
                    ' clip at 25 fps falls in the band above 15 and is boxed to 128x96, with its
                    ' rate left alone.
                    If Not ((iWidth <= 128 And iHeight <= 96 And fps <= 30.9) Or (iWidth <= 176 And iHeight <= 144 And fps <= 15)) Then
                        Select Case fps
                            Case Is > 30.9
                                editVid.changefps = True
                                editVid.customfps = 30.9
                                If iWidth > 128 Or iHeight > 96 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 128
                                    editVid.MaxY = 96
                                End If
                            Case Is > 15
                                If iWidth > 128 Or iHeight > 96 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 128
                                    editVid.MaxY = 96
                                End If
                            Case Else
                                If iWidth > 176 Or iHeight > 144 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 176
                                    editVid.MaxY = 144
                                End If
                        End Select
                    End If
                Case 1.1
                    If Not ((iWidth <= 176 And iHeight <= 144 And fps <= 30.3) Or (iWidth <= 320 And iHeight <= 240 And fps <= 10) Or (iWidth <= 352 And iHeight <= 288 And fps <= 7.5)) Then
                        Select Case fps
                            Case Is > 30.3
                                editVid.changefps = True
                                editVid.customfps = 30.3
                                If iWidth > 176 Or iHeight > 144 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 176
                                    editVid.MaxY = 144
                                End If
                            Case Is > 10
                                If iWidth > 176 Or iHeight > 144 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 176
                                    editVid.MaxY = 144
                                End If
                            Case Is > 7.5
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Else
                                If iWidth > 352 Or iHeight > 288 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 288
                                End If
                        End Select
                    End If
                Case 1.2
                    If Not ((iWidth <= 320 And iHeight <= 240 And fps <= 20) Or (iWidth <= 352 And iHeight <= 288 And fps <= 15.2)) Then
                        Select Case fps
                            Case Is > 20
                                editVid.changefps = True
                                editVid.customfps = 20
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Is > 15.2
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Else
                                If iWidth > 352 Or iHeight > 288 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 288
                                End If
                        End Select
                    End If
                Case 1.3
                    If Not ((iWidth <= 320 And iHeight <= 240 And fps <= 36) Or (iWidth <= 352 And iHeight <= 288 And fps <= 30)) Then
                        Select Case fps
                            Case Is > 36
                                editVid.changefps = True
                                editVid.customfps = 36
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Is > 30
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Else
                                If iWidth > 352 Or iHeight > 288 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 288
                                End If
                        End Select
                    End If
                Case 2
                    If Not ((iWidth <= 320 And iHeight <= 240 And fps <= 36) Or (iWidth <= 352 And iHeight <= 288 And fps <= 30)) Then
                        Select Case fps
                            Case Is > 36
                                editVid.changefps = True
                                editVid.customfps = 36
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Is > 30
                                If iWidth > 320 Or iHeight > 240 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 320
                                    editVid.MaxY = 240
                                End If
                            Case Else
                                If iWidth > 352 Or iHeight > 288 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 288
                                End If
                        End Select
                    End If
                Case 2.1
                    If Not ((iWidth <= 352 And iHeight <= 480 And fps <= 30) Or (iWidth <= 352 And iHeight <= 576 And fps <= 25)) Then
                        Select Case fps
                            Case Is > 30
                                editVid.changefps = True
                                editVid.customfps = 30
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Is > 25
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Else
                                If iWidth > 352 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 576
                                End If
                        End Select
                    End If
                Case 2.2
                    ' Level 2.2 accepts 352x480 to 30.7 fps, 352x576 to 25.6, 720x480 to 15 and
                    ' 720x576 to 12.5. A 720x576 clip at 25 fps lands in the band above 15 and is
                    ' boxed to 352x576.
                    If Not ((iWidth <= 352 And iHeight <= 480 And fps <= 30.7) Or (iWidth <= 352 And iHeight <= 576 And fps <= 25.6) Or (iWidth <= 720 And iHeight <= 480 And fps <= 15) Or (iWidth <= 720 And iHeight <= 576 And fps <= 12.5)) Then
                        Select Case fps
                            Case Is > 30.7
                                editVid.changefps = True
                                editVid.customfps = 30.7
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Is > 25.6
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Is > 15
                                If iWidth > 352 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 576
                                End If
                            Case Is > 12.5
                                If iWidth > 720 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 480
                                End If
                            Case Else
                                If iWidth > 720 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 576
                                End If
                        End Select
                    End If
                Case 3
                    If Not ((iWidth <= 352 And iHeight <= 480 And fps <= 61.4) Or (iWidth <= 352 And iHeight <= 576 And fps <= 51.1) Or (iWidth <= 720 And iHeight <= 480 And fps <= 30) Or (iWidth <= 720 And iHeight <= 576 And fps <= 25)) Then
                        Select Case fps
                            Case Is > 61.4
                                editVid.changefps = True
                                editVid.customfps = 61.4
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Is > 51.1
                                If iWidth > 352 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 480
                                End If
                            Case Is > 30
                                If iWidth > 352 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 352
                                    editVid.MaxY = 576
                                End If
                            Case Is > 25
                                If iWidth > 720 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 480
                                End If
                            Case Else
                                If iWidth > 720 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 576
                                End If
                        End Select
                    End If
                Case 3.1
                    If Not ((iWidth <= 720 And iHeight <= 480 And fps <= 80) Or (iWidth <= 720 And iHeight <= 576 And fps <= 66.7) Or (iWidth < 1280 And iHeight <= 720 And fps <= 30)) Then
                        Select Case fps
                            Case Is > 80
                                editVid.changefps = True
                                editVid.customfps = 80
                                If iWidth > 720 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 480
                                End If
                            Case Is > 66.7
                                If iWidth > 720 Or iHeight > 480 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 480
                                End If
                            Case Is > 30
                                If iWidth > 720 Or iHeight > 576 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 720
                                    editVid.MaxY = 576
                                End If
                            Case Else
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                        End Select
                    End If
                Case 3.2
                    ' Level 3.2 accepts 1280x720 up to 60 fps and 1280x1024 up to 42.2. A
                    ' 1920x1080 clip at 30 fps lands in the last band and is boxed to 1280x1024.
                    If Not ((iWidth <= 1280 And iHeight <= 720 And fps <= 60) Or (iWidth <= 1280 And iHeight <= 1024 And fps <= 42.2)) Then
                        Select Case fps
                            Case Is > 60
                                editVid.changefps = True
                                editVid.customfps = 60
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case Is > 42.2
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case Else
                                If iWidth > 1280 Or iHeight > 1024 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 1024
                                End If
                        End Select
                    End If
                Case 4
                    If Not ((iWidth <= 1280 And iHeight <= 720 And fps <= 68.3) Or (iWidth <= 1920 And iHeight <= 1088 And fps <= 30.1) Or (iWidth <= 2048 And iHeight <= 1024 And fps <= 30)) Then
                        Select Case fps
                            Case Is > 68.3
                                editVid.changefps = True
                                editVid.customfps = 68.3
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case Is > 30.1
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case 30
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Else
                                If iWidth > 2048 Or iHeight > 1024 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2048
                                    editVid.MaxY = 1024
                                End If
                        End Select
                    End If
                Case 4.1
                    If Not ((iWidth <= 1280 And iHeight <= 720 And fps <= 68.3) Or (iWidth <= 1920 And iHeight <= 1088 And fps <= 30.1) Or (iWidth <= 2048 And iHeight <= 1024 And fps <= 30)) Then
                        Select Case fps
                            Case Is > 68.3
                                editVid.changefps = True
                                editVid.customfps = 68.3
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case Is > 30.1
                                If iWidth > 1280 Or iHeight > 720 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1280
                                    editVid.MaxY = 720
                                End If
                            Case 30
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Else
                                If iWidth > 2048 Or iHeight > 1024 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2048
                                    editVid.MaxY = 1024
                                End If
                        End Select
                    End If
                Case 4.2
                    If Not ((iWidth <= 1920 And iHeight <= 1088 And fps <= 64) Or (iWidth <= 2048 And iHeight <= 1088 And fps <= 60)) Then
                        Select Case fps
                            Case Is > 64
                                editVid.changefps = True
                                editVid.customfps = 64
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 60
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Else
                                If iWidth > 2048 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2048
                                    editVid.MaxY = 1088
                                End If
                        End Select
                    End If
                Case 5
                    ' Level 5 runs from 1920x1088 above 72 fps down to 3680x1536 at 26.7 fps or
                    ' less. A 3840x2160 clip at 24 fps matches no pair, lands in the last band and
                    ' is boxed to 3680x1536.
                    If Not ((iWidth <= 1920 And iHeight <= 1088 And fps <= 72.3) Or (iWidth <= 2048 And iHeight <= 1024 And fps <= 72) Or (iWidth <= 2048 And iHeight <= 1088 And fps <= 67.8) Or (iWidth <= 2560 And iHeight <= 1920 And fps <= 30.7) Or (iWidth <= 3680 And iHeight <= 1536 And fps <= 26.7)) Then
                        Select Case fps
                            Case Is > 72.3
                                editVid.changefps = True
                                editVid.customfps = 72.3
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 72
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 67.8
                                If iWidth > 2048 Or iHeight > 1024 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2048
                                    editVid.MaxY = 1024
                                End If
                            Case Is > 30.7
                                If iWidth > 2048 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2048
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 26.7
                                If iWidth > 2560 Or iHeight > 1920 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 2560
                                    editVid.MaxY = 1920
                                End If
                            Case Else
                                If iWidth > 3680 Or iHeight > 1536 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 3680
                                    editVid.MaxY = 1536
                                End If
                        End Select
                    End If
                Case 5.1
                    ' Level 5.1 accepts up to 4096x2304 at 26.7 fps, so a 3840x2160 clip at 25 fps
                    ' passes the first test unchanged.
                    If Not ((iWidth <= 1920 And iHeight <= 1088 And fps <= 120.5) Or (iWidth <= 4096 And iHeight <= 2048 And fps <= 30) Or (iWidth <= 4096 And iHeight <= 2304 And fps <= 26.7)) Then
                        Select Case fps
                            Case Is > 120.5
                                editVid.changefps = True
                                editVid.customfps = 120.5
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 30
                                If iWidth > 1920 Or iHeight > 1088 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 1920
                                    editVid.MaxY = 1088
                                End If
                            Case Is > 26.7
                                If iWidth > 4096 Or iHeight > 2048 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 4096
                                    editVid.MaxY = 2048
                                End If
                            Case Else
                                If iWidth > 4096 Or iHeight > 2304 Then
                                    editVid.MaxSize = True
                                    editVid.MaxX = 4096
                                    editVid.MaxY = 2304
                                End If
                        End Select
                    End If
            End Select
            ' Test_Videos runs again only for a clip that a level actually tightened, meaning a
            ' box smaller than its current output or an fps cap below its current rate. The record
            ' is written back before the call and read back after it.
            If x264Level > 0 AndAlso ((editVid.MaxSize And (editVid.MaxX < editVid.outputWidth Or editVid.MaxY < editVid.outputHeight)) Or (editVid.changefps And editVid.customfps < editVid.outputfps)) Then
                editVid.calculated = False
                videoList(currentjob) = editVid
                Test_Videos()
                editVid = videoList(currentjob)
            End If
        Next


        For currentjob = 0 To videoList.Count - 1
            'editvid becomes the current one in the list
            editVid = videoList(currentjob)
            Dim boolIsMPEG As Boolean, boolmpeg2 As Boolean, boolisavc As Boolean, boolffms As Boolean, boolvpaudio As Boolean
            ' The last three characters of the file name, lowercased, choose the decoder: mov,
            ' mp4, mkv and avi go through ffms2 unless the clip is marked for DirectShow. For
            ' example, "clip.MKV" gives "mkv".
            Dim strInputext As String = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
            If strInputext = "mov" Or strInputext = "mp4" Or strInputext = "mkv" Or strInputext = "avi" Then
                boolffms = True
            Else
                boolffms = False
            End If
            If editVid.directshow = True Then boolffms = False

            Dim strVideoinput As String = editVid.inputformat
            ' MPEG-2 needs a format string that ends in "MPEG Video" or "DVD-Video" and starts
            ' with MPEG-TS, BDAV, MPEG-PS or MPEG Video. "MPEG-PS / MPEG Video" qualifies. The
            ' length checks keep Mid from reading before the start of the string.
            If Len(strVideoinput) >= 10 Then
                'handle mpeg2 input formats
                If Mid(strVideoinput, Len(strVideoinput) - 9, 10) = "MPEG Video" Or Mid(strVideoinput, Len(strVideoinput) - 8, 9) = "DVD-Video" Then boolmpeg2 = True
                If Not (Mid(strVideoinput, 1, 7) = "MPEG-TS" Or Mid(strVideoinput, 1, 4) = "BDAV" Or Mid(strVideoinput, 1, 7) = "MPEG-PS" Or Mid(strVideoinput, 1, 10) = "MPEG Video") Then boolmpeg2 = False
            End If
            ' AVC is recognised only by the exact strings "AVC / AVC", "BDAV / AVC", "MPEG-TS /
            ' AVC" and "MPEG-PS / AVC". The nested length checks only guard each comparison.
            If Len(strVideoinput) >= 9 Then
                'handle AVC input formats
                If strVideoinput = "AVC / AVC" Then boolisavc = True
                If Len(strVideoinput) >= 10 Then
                    If strVideoinput = "BDAV / AVC" Then boolisavc = True
                    If Len(strVideoinput) >= 13 Then
                        If strVideoinput = "MPEG-TS / AVC" Or strVideoinput = "MPEG-PS / AVC" Then boolisavc = True
                    End If
                End If
            End If

            'echo out some white space
            lWrite.WriteLine()
            lWrite.WriteLine()
            lWrite.WriteLine("***video" & currentjob & ".avs***")

            ' video{n}.avs is written in the system ANSI code page, and FileMode.Create replaces
            ' any earlier copy. Plugins come first, then the source, then filters in a fixed
            ' order: colour conversion, deinterlacing, frame-rate change, crop, resize and
            ' borders.
            Dim sWrite5 As New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\video" & currentjob & ".avs", IO.FileMode.Create), System.Text.Encoding.Default)
            'start writing the file
            If boolffms = True Then
                sWrite5.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\ffms2.dll" & Chr(34) & ")")
            End If
            If boolmpeg2 = True Then
                sWrite5.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\dgdecode.dll" & Chr(34) & ")")
            End If
            If boolisavc = True Then
                sWrite5.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\dgavcdecode.dll" & Chr(34) & ")")
            End If

            ' Deinterlacing combined with a frame-rate change loads decomb, which supplies the
            ' FieldDeinterlace, Telecide and Decimate used further down. Otherwise Yadif is loaded
            ' through the stdcall loader.
            If editVid.Deinterlace = True Then
                If editVid.changefps = True Then
                    sWrite5.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\decomb.dll" & Chr(34) & ")")
                Else
                    sWrite5.WriteLine("Load_Stdcall_plugin(" & Chr(34) & toolDir & "\yadif.dll" & Chr(34) & ")")
                End If
            End If
            If editVid.autocrop = True Then
                sWrite5.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\autocrop.dll" & Chr(34) & ")")
            End If

            'load the video(FFVideoSource)
            If boolffms = True Then
                ' Source priority is ffms2 first, then DGDecode on the mpeginfo index, then
                ' DGAVCDecode on avcinfo. After those comes DirectShow with the known input fps,
                ' or Import when the clip is itself an AviSynth script.
                sWrite5.WriteLine("ffvideosource(" & Chr(34) & editVid.Video & Chr(34) & ")")
            ElseIf boolmpeg2 = True Then
                sWrite5.WriteLine("mpeg2source(" & Chr(34) & editVid.mpeginfo & Chr(34) & ")")
            ElseIf boolisavc = True Then
                sWrite5.WriteLine("avcsource(" & Chr(34) & editVid.avcinfo & Chr(34) & ")")
            Else
                If editVid.avs = False Then
                    sWrite5.WriteLine("directshowsource(" & Chr(34) & editVid.Video & Chr(34) & ", fps=" & editVid.inputfps.ToString(InvariantCulture) & ")")
                Else
                    sWrite5.WriteLine("Import(" & Chr(34) & editVid.Video & Chr(34) & ")")
                End If
            End If

            'convert to yuv
            If boolmpeg2 = False And boolisavc = False Then
                ' Converts to YV12 only when the clip is not YV12 already. The MPEG-2 and AVC
                ' branches skip this line.
                sWrite5.WriteLine("IsYV12 ? Last : ConvertToYV12()")
            End If

            'deinterlace here.
            If editVid.Deinterlace = True And editVid.DoubleFPS = True Then
                ' Double-rate deinterlacing uses DGbob with the field order: 1 for top field
                ' first, 0 for anything else.
                If editVid.fieldorder = "TFF" Then
                    sWrite5.WriteLine("DGbob(1)")
                Else
                    sWrite5.WriteLine("DGbob(0)")
                End If
            End If
            ' Yadif is written only when no other deinterlacing path applies, meaning no
            ' frame-rate change and no double rate.
            If editVid.Deinterlace = True AndAlso editVid.changefps = False AndAlso editVid.DoubleFPS = False Then
                sWrite5.WriteLine("Yadif()")
            End If

            'change the fps here.(if applicable)
            If editVid.changefps = True Then
                Dim sngOFPS As Single = editVid.outputfps
                Dim sngFPS As Single
                ' The source rate used for matching is doubled when the frames were bobbed, so 25i
                ' bobbed counts as 50.
                If editVid.DoubleFPS = True Then
                    sngFPS = editVid.inputfps * 2
                Else
                    sngFPS = editVid.inputfps
                End If
                'only converting down here, can't convert up smoothly.
                If sngOFPS > sngFPS Then
                    ' A target above the source rate skips the fraction search and leaves
                    ' blnDoDecimate False, so a plain ChangeFPS is written.
                    GoTo skipChangeFPSVideo
                End If
                Dim intFCount As Integer
                Dim intBFPS As Integer
                Dim intAFPS As Integer
                Dim blnDoDecimate As Boolean
                Dim dblDecimate As Double
                Dim intDecimate As Integer
                ' Searches for a fraction a/b, with b from 25 to 2 and a from 21 to 1, such that
                ' a/b × rounded source fps = rounded target fps. Each hit overwrites the previous
                ' one, so the last hit, the one with the smallest b, wins: 30 to 24 ends at 4/5
                ' and 60 to 24 at 2/5. A fraction with a = b means no reduction and is ignored.
                For intBFPS = 25 To 2 Step -1
                    For intAFPS = 21 To 1 Step -1
                        dblDecimate = intAFPS / intBFPS
                        If dblDecimate * Round(sngFPS, 0) = Round(sngOFPS, 0) Then
                            'we can decimate it, but otherwise go the ChangeFPS route..
                            If intAFPS <> intBFPS Then
                                blnDoDecimate = True
                                intDecimate = intAFPS
                                intFCount = intBFPS
                            End If
                        End If
                    Next
                Next
skipChangeFPSVideo:

                ' Restores 1000/1001 rates. A target that equals Round(n × 1000/1001) at two
                ' decimals becomes that exact value, so 23.98 becomes 23.976…, while 25 stays 25
                ' because 24.98 differs.
                If Round(sngOFPS, 2) = Round(Round(sngOFPS, 0) * 1000 / 1001, 2) Then
                    sngOFPS = Round(sngOFPS, 0) * 1000 / 1001
                End If

                editVid.outputfps = sngOFPS

                ' Without a usable fraction, ChangeFPS drops or repeats frames to hit the rate,
                ' after FieldDeinterlace when deinterlacing is on.
                If blnDoDecimate = False Then
                    If editVid.Deinterlace = True Then
                        sWrite5.WriteLine("FieldDeinterlace()" & ".ChangeFPS(" & sngOFPS.ToString(InvariantCulture) & ")")
                    Else
                        sWrite5.WriteLine("ChangeFPS(" & sngOFPS.ToString(InvariantCulture) & ")")
                    End If
                Else
                    ' Telecide field-matches interlaced frames before decimation, unless they were
                    ' already bobbed to full frames.
                    If editVid.Deinterlace = True AndAlso editVid.DoubleFPS = False Then
                        sWrite5.WriteLine("Telecide()")
                    End If
                    Dim blnrecalculated As Boolean
                    ' If the chosen fraction does not reproduce the target to two decimals, a
                    ' final ChangeFPS is written to correct the rest. For 29.97 × 4/5 = 23.976 the
                    ' values match, so none is added.
                    If Round(intDecimate / intFCount * sngFPS, 2) <> Round(sngOFPS, 2) Then
                        blnrecalculated = True
                    End If
                    ' Decimate is chained once per frame to remove, with a shrinking cycle. For
                    ' 2/5 that is 5 − 2 = 3 calls, Decimate(5), Decimate(4) and Decimate(3), which
                    ' keep 4/5 × 3/4 × 2/3 = 2/5 of the frames. 30 to 24 writes a single
                    ' Decimate(5).
                    intDecimate = intFCount - intDecimate
                    For x = 1 To intDecimate
                        sWrite5.WriteLine("Decimate(" & intFCount & ")")
                        intFCount -= 1
                    Next
                    If blnrecalculated = True Then
                        sWrite5.WriteLine("ChangeFPS(" & sngOFPS.ToString(InvariantCulture) & ")")
                    End If
                End If

            End If

            'crop
            If editVid.autocrop = True Then
                sWrite5.WriteLine("Autocrop(0)")
            End If
            If editVid.CustomCrop = True Then
                ' Crop values are rounded to even numbers, as YV12 needs, with banker's rounding
                ' on halves: 5 becomes 4, 7 becomes 8 and 6 stays 6. Right and bottom are passed
                ' as negatives, meaning distances from the far edge.
                sWrite5.WriteLine("Crop(" & Round(editVid.CropL / 2, 0) * 2 & "," & Round(editVid.CropT / 2, 0) * 2 & ",-" & Round(editVid.CropR / 2, 0) * 2 & ",-" & Round(editVid.CropB / 2, 0) * 2 & ")")
            End If

            'resize
            If editVid.outputWidth <> editVid.inputWidth Or editVid.outputHeight <> editVid.inputHeight Then
                ' Resizes only when the clip's output size differs from its input size. The filter
                ' name is strResize followed by "resize".
                sWrite5.WriteLine(strResize & "resize(" & editVid.outputWidth & "," & editVid.outputHeight & ")")
            End If

            'bars here
            If editVid.blackbars = True And editVid.MaxSize = True Then
                Dim intaddx As Integer
                Dim intaddy As Integer

                ' Pads the picture out to the target box rounded to a multiple of 16, with the
                ' same 1088-to-1080 exception used for the target height. Any odd pixel goes to
                ' the right or bottom. For example, box height 720 with an output height of 543
                ' leaves 177, written as AddBorders(0,88,0,89).
                intaddx = (Round(editVid.MaxX / 16 + 0.001, 0)) * 16 - editVid.outputWidth
                intaddy = (Round(editVid.MaxY / 16 + 0.001, 0) * 16)

                'bandaid for 1920 850
                If intaddy = 1088 Then
                    intaddy = 1080
                End If

                intaddy = intaddy - editVid.outputHeight


                ' A picture already larger than the box gets no negative border, and AddBorders is
                ' written only when some padding remains.
                If intaddx < 0 Then intaddx = 0
                If intaddy < 0 Then intaddy = 0
                If intaddx > 0 Or intaddy > 0 Then
                    sWrite5.WriteLine("AddBorders(" & Int(intaddx / 2) & "," & Int(intaddy / 2) & "," & intaddx - Int(intaddx / 2) & "," & intaddy - Int(intaddy / 2) & ")")
                End If
            End If

            'ah, so simple, kill the video
            sWrite5.WriteLine("KillAudio()")

            'end scripting here
            sWrite5.Close()

            'copy the file to the main log
            Dim srAudio2 As System.IO.StreamReader = IO.File.OpenText(tempDir & "\video" & currentjob & ".avs")
            ' The finished script is copied into the log line by line, with DoEvents keeping the
            ' window responsive.
            Do While srAudio2.Peek > -1
                Application.DoEvents()
                lWrite.WriteLine(srAudio2.ReadLine)
            Loop
            srAudio2.Close()
        Next

        'generate main video script file
        sWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\AppendVideo.avs", IO.FileMode.Create), System.Text.Encoding.Default)
        ' AppendVideo.avs splices the clip scripts in list order with +, such as
        ' Import(video0.avs)+Import(video1.avs)+Import(video2.avs) for three clips. AviSynth's +
        ' splice needs matching frame size, frame rate and colour format, which the per-clip
        ' limits above work toward.
        Dim strBuilding As String = "Import(" & Chr(34) & tempDir & "\video0.avs" & Chr(34) & ")"
        If videoList.Count > 1 Then
            For x = 1 To videoList.Count - 1
                strBuilding &= "+Import(" & Chr(34) & tempDir & "\video" & x & ".avs" & Chr(34) & ")"
            Next
        End If
        sWrite.WriteLine(strBuilding)
        sWrite.Close()

        For currentjob = 0 To videoList.Count - 1
            'editvid becomes the current one in the list
            editVid = videoList(currentjob)

            Dim boolIsMPEG As Boolean, boolmpeg2 As Boolean, boolisavc As Boolean, boolffms As Boolean, boolvpaudio As Boolean
            Dim strAudioInput As String, boolTrackDown As Boolean, sngAudioChannels As Integer, boolRemux As Boolean
            Dim strInputextension As String = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower

            If strInputextension = "mov" Or strInputextension = "mp4" Or strInputextension = "mkv" Or strInputextension = "avi" Then
                boolffms = True
            Else
                boolffms = False
            End If
            If editVid.directshow = True Then boolffms = False

            Dim strVideoinput As String = editVid.inputformat
            ' Here MPEG-2 needs the suffix test and the prefix test together in one condition. AVC
            ' is recognised from "AVC / AVC", "MPEG-TS / AVC" or "BDAV / AVC".
            If Len(strVideoinput) > 10 Then
                'handle MPEG input formats
                If (Mid(strVideoinput, Len(strVideoinput) - 9, 10) = "MPEG Video" Or Mid(strVideoinput, Len(strVideoinput) - 8, 9) = "DVD-Video") And (Mid(strVideoinput, 1, 7) = "MPEG-TS" Or Mid(strVideoinput, 1, 4) = "BDAV" Or Mid(strVideoinput, 1, 7) = "MPEG-PS" Or Mid(strVideoinput, 1, 10) = "MPEG Video") Then
                    boolmpeg2 = True
                Else
                    boolmpeg2 = False
                End If
            End If
            If Len(strVideoinput) > 9 Then
                'handle AVC input formats
                If strVideoinput = "AVC / AVC" Or strVideoinput = "MPEG-TS / AVC" Or strVideoinput = "BDAV / AVC" Then
                    boolisavc = True
                Else
                    boolisavc = False
                End If
            End If

            'echo out some white space
            lWrite.WriteLine()
            lWrite.WriteLine()


            ' Audio{n}.avs takes the sound of clips that have audio and do not have NoAudio set.
            If (editVid.audioformat <> "" Or (editVid.separatefile = True)) And editVid.NoAudio = False Then
                Dim inttracktotal As Integer
                If editVid.separatefile = False Then inttracktotal = 0 Else inttracktotal = editVid.tracks.Count - 1
                Dim inttrack As Integer = 0
                ' With separate audio files, only the first entry of tracks (index 0) feeds
                ' Audio{n}.avs, since inttrack stays 0 throughout.
                If editVid.separatefile = False Then
                    'single audio track
                    aWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\Audio" & currentjob & ".avs", IO.FileMode.Create), System.Text.Encoding.Default)
                    strAudioInput = editVid.Video
                    boolTrackDown = editVid.Downmix
                    sngAudioChannels = editVid.inputChannels
                    ' boolRemux is set when the output is AC-3 in MKV (MKV and not AAC outside
                    ' Blu-ray) and the audio is not marked for remuxing. It later triggers the
                    ' channel reorder for 5 and 6 channels.
                    If Not (editVid.MKV = True And editVid.remuxaudio = True) And (editVid.MKV = True And Not (editVid.AAC = True And editVid.bluray = False)) Then
                        boolRemux = True
                    Else
                        boolRemux = False
                    End If
                Else
                    'individual track
                    aWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\Audio" & currentjob & ".avs", IO.FileMode.Create), System.Text.Encoding.Default)
                    strAudioInput = editVid.tracks(0).path
                    boolTrackDown = editVid.tracks(0).downmix
                    sngAudioChannels = editVid.tracks(0).inputchannels
                    If Not (editVid.MKV = True And editVid.tracks(inttrack).remux = True) And (editVid.MKV = True And Not (editVid.tracks(inttrack).AAC = True And editVid.bluray = False)) Then
                        boolRemux = True
                    Else
                        boolRemux = False
                    End If
                End If

                ' intAudioType picks the audio source filter. The values are 0 for DirectShow, 1
                ' to 3 for AC-3, DTS and MPEG audio through NicAudio, 4 for AAC or WMA through
                ' BassAudio, and 5 for an AviSynth import. Later tests override earlier ones, so
                ' the DirectShow flag, and for tracks the avsaudio flag, beat the format string.
                Dim intAudioType As Integer = 0
                'intAudioType = FFMPEG
                If editVid.separatefile = False Then
                    If editVid.audioformat = "AC-3" Then intAudioType = 1
                    If editVid.audioformat = "DTS" Then intAudioType = 2
                    If editVid.audioformat = "MPEG Audio" Then intAudioType = 3
                    If editVid.audioformat = "AAC" Or editVid.audioformat = "AAC LC" Or editVid.audioformat = "AAC HE" Or editVid.audioformat = "WMA" Or editVid.audioformat = "WMA2" Or editVid.audioformat = "WMA3" Then intAudioType = 4
                    If editVid.ADirectshow = True Then intAudioType = 0
                Else
                    If editVid.tracks(inttrack).format = "AC-3" Then intAudioType = 1
                    If editVid.tracks(inttrack).format = "DTS" Then intAudioType = 2
                    If editVid.tracks(inttrack).format = "MPEG Audio" Then intAudioType = 3
                    If editVid.tracks(inttrack).format = "AAC" Or editVid.tracks(inttrack).format = "AAC LC" Or editVid.tracks(inttrack).format = "AAC HE" Or editVid.tracks(inttrack).format = "WMA" Or editVid.tracks(inttrack).format = "WMA2" Or editVid.tracks(inttrack).format = "WMA3" Then intAudioType = 4
                    If editVid.tracks(inttrack).directshow = True Then intAudioType = 0
                    If editVid.tracks(inttrack).avsaudio = True Then intAudioType = 5
                End If

                Dim strInputAudio As String
                If editVid.separatefile = True Then
                    strInputAudio = editVid.tracks(inttrack).path
                Else
                    strInputAudio = editVid.Video
                End If
                'if applicable to the input, our "audio" is the largest
                If (boolmpeg2 = True Or boolisavc = True) And editVid.separatefile = False Then
                    ' For MPEG-2 or AVC clips in a single file, audio comes from the separate file
                    ' named in mpgaudio rather than from the container.
                    strInputAudio = editVid.mpgaudio
                End If
                'set the audio delay
                Dim sngDelay As Single
                If editVid.separatefile = False Then
                    sngDelay = editVid.delay
                Else
                    sngDelay = editVid.tracks(inttrack).delay
                End If
                ' Only separate tracks and MPEG-2/AVC clips get a ready source expression here,
                ' each wrapped in DelayAudio with the delay in seconds. An AC-3 track with delay
                ' -0.2, for instance, becomes NicAC3Source("…").Delayaudio(-0.2). Other clips
                ' build their audio in the audio= line below.
                If editVid.separatefile = True Or boolmpeg2 = True Or boolisavc = True Then
                    If intAudioType = 0 Then
                        strInputAudio = "directshowsource(" & Chr(34) & strInputAudio & Chr(34) & ", seekzero=true)" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    ElseIf intAudioType = 1 Then
                        strInputAudio = "NicAC3Source(" & Chr(34) & strInputAudio & Chr(34) & ")" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    ElseIf intAudioType = 2 Then
                        strInputAudio = "NicDTSSource(" & Chr(34) & strInputAudio & Chr(34) & ")" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    ElseIf intAudioType = 3 Then
                        strInputAudio = "NicMPG123Source(" & Chr(34) & strInputAudio & Chr(34) & ")" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    ElseIf intAudioType = 4 Then
                        strInputAudio = "BassAudioSource(" & Chr(34) & strInputAudio & Chr(34) & ")" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    ElseIf intAudioType = 5 Then
                        strInputAudio = "Import(" & Chr(34) & strInputAudio & Chr(34) & ")" & ".Delayaudio(" & sngDelay.ToString(InvariantCulture) & ")"
                    End If
                End If
                'add in the downmixing plugin(if necessary, and also handle the LPCM audio 
                If boolTrackDown = True Then
                    ' Downmix.avs is imported ahead of the DownMix call written further down in
                    ' the same script.
                    aWrite.WriteLine("Import(" & Chr(34) & toolDir & "\Downmix.avs" & Chr(34) & ")")
                End If
                'From Nic audio
                If intAudioType > 0 And intAudioType < 4 Then
                    ' NicAudio serves types 1 to 3 and BassAudio serves type 4; types 0 and 5 load
                    ' no audio plugin.
                    aWrite.WriteLine("LoadPlugin(" & Chr(34) & toolDir & "\NicAudio.dll" & Chr(34) & ")")
                End If
                'From Bass
                If intAudioType = 4 Then
                    aWrite.WriteLine("LoadPlugin(" & Chr(34) & toolDir & "\BassAudio.dll" & Chr(34) & ")")
                End If

                'copypasta from original, because it's simpler this way.
                If boolffms = True Then
                    aWrite.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\ffms2.dll" & Chr(34) & ")")
                End If
                If boolmpeg2 = True Then
                    aWrite.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\dgdecode.dll" & Chr(34) & ")")
                End If
                If boolisavc = True Then
                    aWrite.WriteLine("Loadplugin(" & Chr(34) & toolDir & "\dgavcdecode.dll" & Chr(34) & ")")
                End If

                'if the input file is an avs, get rid of our danger avcsd2.
                If editVid.separatefile = True Then
                    ' For a separate track, a path ending in avs in any case sets avsaudio on
                    ' editVid, and any other extension clears it.
                    If Mid(editVid.tracks(inttrack).path, Len(editVid.tracks(inttrack).path) - 2, 3).ToLower = "avs" Then
                        editVid.avsaudio = True
                    Else
                        editVid.avsaudio = False
                    End If
                End If

                ' Each Audio{n}.avs also opens the clip's video with the same decoder choice as
                ' video{n}.avs, so AudioDub(video,audio) yields one clip carrying both.
                If boolffms = True Then
                    aWrite.WriteLine("video=ffvideosource(" & Chr(34) & editVid.Video & Chr(34) & ")")
                ElseIf boolmpeg2 = True Or boolisavc = True Then
                    If boolmpeg2 = True Then aWrite.WriteLine("video=mpeg2source(" & Chr(34) & editVid.mpeginfo & Chr(34) & ")")
                    If boolisavc = True Then aWrite.WriteLine("video=avcsource(" & Chr(34) & editVid.avcinfo & Chr(34) & ")")
                Else
                    If editVid.avs = False Then
                        aWrite.WriteLine("video=directshowsource(" & Chr(34) & editVid.Video & Chr(34) & ", fps=" & editVid.inputfps.ToString(InvariantCulture) & ")")
                    Else
                        aWrite.WriteLine("video=Import(" & Chr(34) & editVid.Video & Chr(34) & ")")
                    End If
                End If
                If (boolmpeg2 = True Or boolisavc = True) And editVid.separatefile = False Then
                    ' MPEG-2/AVC clips use the prepared source. Other single-file clips take the
                    ' video file's DirectShow audio with seekzero, and separate tracks use their
                    ' prepared source expression.
                    aWrite.WriteLine("audio=" & strInputAudio)
                ElseIf editVid.avsaudio <> 1 Then
                    If editVid.separatefile = False Then aWrite.WriteLine("audio=directshowsource(" & Chr(34) & editVid.Video & Chr(34) & ", fps=" & editVid.inputfps.ToString(InvariantCulture) & ", seekzero=true)") Else aWrite.WriteLine("audio=" & strInputAudio)
                Else
                    aWrite.WriteLine("audio=import(" & Chr(34) & editVid.tracks(inttrack).path & Chr(34) & ")")
                End If
                aWrite.WriteLine("AudioDub(video,audio)")

                'do the downmix if applicable
                If boolTrackDown = True Then
                    Dim intaudio = sngAudioChannels
                    aWrite.WriteLine("")
                    ' The test runs inside AviSynth, so only audio with more than two channels
                    ' goes through DownMix; stereo or mono passes through as it is.
                    aWrite.WriteLine("audio = (audio.AudioChannels>2) ? DownMix(audio, audio.AudioChannels) : audio" & vbCrLf)

                End If
                ' For AC-3 output, 5- and 6-channel audio is reordered with GetChannel, with six
                ' channels taken in the order 1,3,2,5,6,4. Other channel counts are left in place.
                If boolRemux = True Then
                    Select Case sngAudioChannels
                        Case 5
                            aWrite.WriteLine("audio = (audio.AudioChannels == 5) ? GetChannel (audio, 1, 3, 2, 4, 5) : audio")
                        Case 6
                            aWrite.WriteLine("audio = (audio.AudioChannels == 6) ? GetChannel (audio, 1, 3, 2, 5, 6, 4) : audio")
                    End Select
                End If

                ' After normalising, the audio is dubbed onto the video again, and the video is
                ' brought to appendadvanced's size and fps. Every Audio{n}.avs then has the same
                ' video format, so AppendAudio.avs can splice them with +.
                aWrite.WriteLine("audio = audio.Normalize()")
                aWrite.WriteLine("AudioDub(video,audio)")
                aWrite.WriteLine("BilinearResize(" & appendadvanced.outputWidth & "," & appendadvanced.outputHeight & ")")
                aWrite.WriteLine("ChangeFPS(" & appendadvanced.outputfps.ToString(InvariantCulture) & ")")

                'figure out if we need to add the resample here
                'detect if converting to a e-ac3 or dts
                Dim boolCAudio As Boolean, intWs As Integer, intInputS As Integer, intCurFor As Integer, intOutputS As Integer, intGreatest As Integer, dblIRatio As Double, boolnoresample As Boolean
                ' Both branches compare the clip's or track's input rate with the output rate: the
                ' forced rate when set, otherwise 48000.
                If editVid.separatefile = True Then
                    boolCAudio = True
                    intInputS = editVid.tracks(inttrack).inputsample
                    intOutputS = IIf(editVid.forcesample = True, editVid.samplerate, 48000)
                Else
                    boolCAudio = True
                    intInputS = editVid.inputsample
                    intOutputS = IIf(editVid.forcesample = True, editVid.samplerate, 48000)
                End If

                ' Equal rates, such as 48000 to 48000, get no resampling line at all.
                If intInputS = intOutputS Then boolCAudio = False

                If boolCAudio = True Then
                    'get the greatest common denominator for the ratio thing...
                    For intCurFor = 1 To intInputS
                        If intInputS / intCurFor = Int(intInputS / intCurFor) And intOutputS / intCurFor = Int(intOutputS / intCurFor) Then
                            intGreatest = intCurFor
                        End If
                    Next
                    If intGreatest = 0 Then intGreatest = 1
                    ' intWs is the least common multiple, 48000 × 44100 / 300 = 7,056,000. CLng
                    ' makes the product a Long, so products such as 48000 × 48000 do not overflow
                    ' Integer.
                    intWs = (CLng(intOutputS) * intInputS) / intGreatest

                    dblIRatio = intWs / intOutputS
                    ' The multiple over the output rate is 147 for 44100 to 48000. That is
                    ' divisible by 3, so SSRC(48000) is written. 32000 to 48000 gives 2 and also
                    ' SSRC, while a ratio that is not 1 and not divisible by 2 or 3 gets
                    ' ResampleAudio.
                    boolnoresample = dblIRatio = 1 Or dblIRatio Mod 2 = 0 Or dblIRatio Mod 3 = 0

                    aWrite.WriteLine(IIf(boolnoresample, "SSRC(" & intOutputS & ")", "ResampleAudio(" & intOutputS & ")"))
                End If
                aWrite.Close()

                ' The finished audio script is copied into the log under its own header.
                Dim srAudio6 As System.IO.StreamReader = IO.File.OpenText(tempDir & "\Audio" & currentjob & ".avs")
                lWrite.WriteLine("***Audio" & currentjob & ".avs***")
                Do While srAudio6.Peek > -1
                    Application.DoEvents()
                    lWrite.WriteLine(srAudio6.ReadLine)
                Loop
                srAudio6.Close()

                lWrite.WriteLine()
                lWrite.WriteLine()
            Else
                ' A clip without audio joins as silence of its own length, so the clips after it
                ' keep their sound in place.
                aWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\Audio" & currentjob & ".avs", IO.FileMode.Create), System.Text.Encoding.Default)
                aWrite.WriteLine("video=Import(" & Chr(34) & tempDir & "\video" & currentjob & ".avs" & Chr(34) & ")")
                ' BlankClip takes length and video format from the clip's own video script, so the
                ' silence lasts exactly as long as the clip. Its rate and channel count follow the
                ' same rules as the other audio scripts so that the splice accepts it.
                aWrite.WriteLine("AudioDub(video,BlankClip(video,audio_rate=" & IIf(editVid.forcesample = True, editVid.samplerate, 48000) & ",channels=" & appendadvanced.outputChannels & "))")
                aWrite.Close()
            End If
        Next

        'generate main audio script file
        aWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\AppendAudio.avs", IO.FileMode.Create), System.Text.Encoding.Default)
        ' Imports audio{n}.avs, while the files were created as Audio{n}.avs; Windows file names
        ' ignore case, so they match. There is one Import per clip in videoList, silent clips
        ' included.
        strBuilding = "Import(" & Chr(34) & tempDir & "\audio0.avs" & Chr(34) & ")"
        ' Builds the audio splice the same way as the video one, one Import per list entry in list
        ' order.
        If videoList.Count > 1 Then
            For x = 1 To videoList.Count - 1
                strBuilding &= "+Import(" & Chr(34) & tempDir & "\audio" & x & ".avs" & Chr(34) & ")"
            Next
        End If
        aWrite.WriteLine(strBuilding)
        aWrite.Close()

        ' The combined job now points at the two splice scripts and becomes a separate-file job,
        ' which makes the later audio tests treat it as having audio.
        appendadvanced.Video = tempDir & "\Appendvideo.avs"
        appendadvanced.Audio = tempDir & "\Appendaudio.avs"
        appendadvanced.separatefile = True
        'then we set up the appendo of it all.
        Dim listemp As New List(Of track)
        ' The single track is AppendAudio.avs with a fixed custom bitrate. Its bitrate and
        ' channels are copied from editVid, which at this point is the last clip of videoList.
        Dim tempvideotrack As New track With {.path = appendadvanced.Audio, .downmix = False, .custombitrate = True, .bitrate = editVid.OutputABitrate, .outputbitrate = editVid.OutputABitrate, .outputchannels = editVid.outputChannels, .inputchannels = editVid.inputChannels, .remux = False, .delay = 0, .AAC = editVid.AAC}
        listemp.Add(tempvideotrack)
        appendadvanced.tracks = listemp

        ' videoList is assigned back from templist, and currentjob is reset to 0 for the
        ' write-back after muxing.
        videoList = templist

        currentjob = 0
        'encode the sucker
        strPass1Frame = "Testing Scripts"

        'write out the video file
        Dim stcfile As New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\vtest.avs", IO.FileMode.Create), System.Text.Encoding.Default)
        'start writing the file
        stcfile.WriteLine("Import(" & Chr(34) & "AppendVideo.avs" & Chr(34) & ")")
        ' The test script trims to frames 0 through Round(fps), about one second; 23.976 fps gives
        ' Trim(0,24). The test tool therefore only has to open and read a short piece.
        stcfile.WriteLine("Trim(0," & Round(editVid.outputfps, 0) & ")")
        stcfile.Close()

        'run cmd.exe to run our scripts in TEST
        IO.Directory.SetCurrentDirectory(toolDir)

        ' cmd runs the test tool from toolDir, made current just before, and redirects its output
        ' to vtest.txt. Shell waits for it to end.
        Shell("cmd /c test " & Chr(34) & tempDir & "\vtest.avs" & Chr(34) & "> " & Chr(34) & tempDir & "\vtest.txt" & Chr(34), AppWinStyle.Hide, True)

        ' A strcmdGo of "Start Encoding" is the stop value, and every checkpoint like this jumps
        ' to Finish when it is set. This method sets it itself after a script error.
        If strcmdGo = "Start Encoding" Then GoTo Finish

        Dim srErrorTest As System.IO.StreamReader = IO.File.OpenText(tempDir & "\vtest.txt")
        Dim strAnError As String
        Dim boolerror2 As Boolean
        ' The report is read until the first line that is shorter than 7 characters or does not
        ' start with "Reading"; that line marks an error. A report of only "Reading…" lines, or an
        ' empty one, passes.
        Do While srErrorTest.Peek > -1 And Not boolerror2
            strAnError = srErrorTest.ReadLine
            If Len(strAnError) >= 0 Then
                If Len(strAnError) >= 7 Then
                    If Not Mid(strAnError, 1, 7) = "Reading" Then
                        boolerror2 = True
                    Else
                        boolerror2 = False
                    End If
                Else
                    boolerror2 = True
                End If
            End If
        Loop
        ' On error the remaining report lines are appended, logged and shown, boolError is set,
        ' and strcmdGo gets the stop value. The audio test still runs, and its checkpoint then
        ' jumps to Finish.
        If boolerror2 = True Then
            Do While srErrorTest.Peek > -1
                strAnError &= vbCrLf & srErrorTest.ReadLine
            Loop
            lWrite.WriteLine("An error has been detected in AppendVideo.avs:" & vbCrLf & strAnError)
            MsgBox("An error has been detected in AppendVideo.avs:" & vbCrLf & vbCrLf & strAnError & vbCrLf & vbCrLf & "Encoding will be canceled")
            boolError = True
            strcmdGo = "Start Encoding"
            strPass1Frame = ""
        End If
        srErrorTest.Close()
        IO.File.Delete(tempDir & "\vtest.avs")
        IO.File.Delete(tempDir & "\vtest.txt")

        'write out the audio file
        aWrite = New System.IO.StreamWriter(New System.IO.FileStream(tempDir & "\atest.avs", IO.FileMode.Create), System.Text.Encoding.Default)
        'start writing the file
        aWrite.WriteLine("Import(" & Chr(34) & tempDir & "\AppendAudio.avs" & Chr(34) & ")")
        aWrite.WriteLine("Trim(0," & Round(editVid.outputfps, 0) & ")")
        aWrite.Close()

        'run cmd.exe to run our scripts in TEST
        IO.Directory.SetCurrentDirectory(toolDir)

        ' Same test for AppendAudio.avs, imported by full path, with the same reading and error
        ' handling as the video test.
        Shell("cmd /c test " & Chr(34) & tempDir & "\atest.avs" & Chr(34) & "> " & Chr(34) & tempDir & "\atest.txt" & Chr(34), AppWinStyle.Hide, True)

        If strcmdGo = "Start Encoding" Then GoTo Finish

        srErrorTest = IO.File.OpenText(tempDir & "\atest.txt")
        strAnError = ""
        boolerror2 = False
        Do While srErrorTest.Peek > -1 And Not boolerror2
            strAnError = srErrorTest.ReadLine
            If Len(strAnError) >= 0 Then
                If Len(strAnError) >= 7 Then
                    If Not Mid(strAnError, 1, 7) = "Reading" Then
                        boolerror2 = True
                    Else
                        boolerror2 = False
                    End If
                Else
                    boolerror2 = True
                End If
            End If
        Loop
        If boolerror2 = True Then
            Do While srErrorTest.Peek > -1
                strAnError &= vbCrLf & srErrorTest.ReadLine
            Loop
            lWrite.WriteLine("An error has been detected in AppendAudio.avs:" & vbCrLf & strAnError)
            lWrite.WriteLine()
            MsgBox("An error has been detected in AppendAudio.avs:" & vbCrLf & vbCrLf & strAnError & vbCrLf & vbCrLf & "Encoding will be canceled")
            boolError = True
            strcmdGo = "Start Encoding"
            strPass1Frame = ""

        End If
        srErrorTest.Close()
        IO.File.Delete(tempDir & "\atest.avs")
        IO.File.Delete(tempDir & "\atest.txt")

        If appendadvanced.bluray = True Then
            Dim strMuxerLine As String = ""
            lWrite.WriteLine("***Bluray.meta***")
            Dim sWrite8 As System.IO.StreamWriter = IO.File.CreateText(tempDir & "\Bluray.meta")
            ' The MUXOPT line sets the tsMuxer options for Blu-ray output; at most one video line
            ' and one audio line follow it.
            sWrite8.WriteLine("MUXOPT --no-pcr-on-video-pid --new-audio-pes --blu-ray --vbr  --auto-chapters=5 --vbv-len=500")
            ' Remuxing writes the source stream itself, picked by the end of the format string
            ' (AVC, VC-1, MPEG Video); an unrecognised format writes no video line. Otherwise the
            ' raw x264 stream video.264 is used, which is where x264 writes for Blu-ray. The meta
            ' describes the combined job, while editVid still holds the last clip here.
            If appendadvanced.remuxvideo = True Then
                'check the remuxing mode
                If Len(editVid.inputformat) >= 3 Then
                    If Mid(editVid.inputformat, Len(editVid.inputformat) - 2, 3) = "AVC" Then
                        strMuxerLine = "V_MPEG4/ISO/AVC, " & Chr(34) & editVid.Video & Chr(34)
                    End If
                    If Len(editVid.inputformat) >= 4 Then
                        If Mid(editVid.inputformat, Len(editVid.inputformat) - 3, 4) = "VC-1" Then
                            strMuxerLine = "V_MS/VFW/WVC1, " & Chr(34) & editVid.Video & Chr(34)
                        End If
                        If Len(editVid.inputformat) >= 10 Then
                            If Mid(editVid.inputformat, Len(editVid.inputformat) - 9, 10) = "MPEG Video" Then
                                strMuxerLine = "V_MPEG-2, " & Chr(34) & editVid.Video & Chr(34)
                            End If
                        End If
                    End If
                    If Len(editVid.inputformat) >= 8 Then
                        If Mid(editVid.inputformat, 1, 8) = "Matroska" Then
                            ' A Matroska input gets ", track=1". A known VideoID, any value above
                            ' -1, then appends its own track= to a non-empty line as well.
                            strMuxerLine &= ", track=1"
                        End If
                    End If
                    If editVid.VideoID > -1 And strMuxerLine <> "" Then
                        strMuxerLine &= ", track=" & editVid.VideoID
                    End If
                    If strMuxerLine <> "" Then
                        sWrite8.WriteLine(strMuxerLine)
                    End If
                End If
            Else
                'write a reference to the x264 file
                sWrite8.WriteLine("V_MPEG4/ISO/AVC, " & Chr(34) & tempDir & "\video.264" & Chr(34))
            End If


            If (appendadvanced.audioformat <> "" Or appendadvanced.separatefile = True) And appendadvanced.NoAudio = False Then
                ' The combined job's one track, AppendAudio.avs, is always encoded to audio.ac3 below.
                sWrite8.WriteLine("A_AC3, " & Chr(34) & tempDir & "\audio.ac3" & Chr(34))
            End If
            sWrite8.Close()

            Dim srVideoBatch8 As System.IO.StreamReader = IO.File.OpenText(tempDir & "\bluray.meta")
            Do While srVideoBatch8.Peek > -1
                lWrite.WriteLine(srVideoBatch8.ReadLine)
            Loop
            srVideoBatch8.Close()

            lWrite.WriteLine()
            lWrite.WriteLine()
        End If

        strPass1Frame = "Loading Video"
        ' From here on editVid is the combined job, so every option below reads appendadvanced's
        ' values.
        editVid = appendadvanced
        Dim stra As String = ""

        'convert the new advanced settings into the commandline

        Dim strx264Common As String = Chr(34) & tempDir & "\AppendVideo.avs" & Chr(34) & " "
        Dim strio As String = ""
        ' mp4box gets -ipod only for MP4 output with the iPod flag set.
        If editVid.iPod = True And editVid.MKV = False Then
            strio = " -ipod"
        End If

        'temporary fix for a limitation.

        Dim strx264enforcelevel As String = ""
        ' --level is added only when a profile is enforced and x264Level, as the level loop left
        ' it, is above 0.
        If editVid.EnforceProfile = True And x264Level > 0 Then
            strx264enforcelevel = " --level " & editVid.x264level
        End If
        Dim strMaxrate As String = ""
        If editVid.usemaxrate = True Then strMaxrate = " --vbv-maxrate " & editVid.maxbitrate

        Dim strx264location As String
        ' x264 writes to video.mp4 in tempDir when audio will be muxed in, to the final file when
        ' the job has no audio, and to raw video.264 for Blu-ray. separatefile was set above, so
        ' the first case holds unless NoAudio is set.
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            strx264location = Chr(34) & tempDir & "\video.mp4" & Chr(34) & " "
        Else
            strx264location = Chr(34) & editVid.outfile & Chr(34) & " "
        End If

        If editVid.bluray = True Then
            strx264location = Chr(34) & tempDir & "\video.264" & Chr(34) & " "
        End If

        Dim strx264level As String = ""
        Dim strx264aud As String = ""
        Dim strx264nalhrd As String = ""
        If editVid.EnforceProfile = True Then
            strx264level = " --profile " & editVid.X264Profile.ToLower
        End If

        Dim struAR As String
        ' Sample aspect is width × display aspect ÷ frame aspect, over width, taken from the box
        ' when letterboxing with a kept aspect or from the output frame otherwise. 720x480 at 16/9
        ' gives 853:720. A result equal to the width, as for 1280x720 at 16/9, is written as 1:1.
        If editVid.blackbars = True And editVid.MaxSize = True Then
            If editVid.UseOAspect = True Then
                struAR = " --sar " & Int(editVid.MaxWidth * editVid.OAspect / (editVid.MaxWidth / editVid.MaxHeight)) & ":" & editVid.MaxWidth
            Else
                struAR = " --sar " & "1:1"
            End If

        Else
            struAR = " --sar " & Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) & ":" & editVid.outputWidth
            'hack for century beatles anthology
            If Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) = editVid.outputWidth Then
                struAR = " --sar " & "1:1"
            End If
        End If

        Dim strOutput2 As String
        ' One pass writes straight to the real location, while two-pass sends pass one to NUL and
        ' keeps only the stats file. int1Pass records the pass count.
        If editVid.onepass = True Then
            strOutput2 = strx264location
            int1Pass = 1
        Else
            strOutput2 = "NUL"
            int1Pass = 2
        End If

        'pass one = quant params
        BuildXArgs()

        ' BuildXArgs runs first, and the str… option fragments joined below are module-level
        ' strings. strAlgorithm is saved here and put back after the pass-one strings, so pass two
        ' uses the value it had at this point.
        Dim strAlgoTemp As String = strAlgorithm
        ' Pass one uses --pass 1 with the target bitrate and the stats file. One-pass non-CRF jobs
        ' also use this string and produce their output through it, because strOutput2 then names
        ' the real file.
        stra = strx264level & strx264enforcelevel & strPreset & strTuning & " --pass 1 --bitrate " & editVid.OutputVBitrate & " --stats " & Chr(34) & editVid.stats & Chr(34) & strfirstpass & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & strMaxrate & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & struAR & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & strOutput2 & " " & strx264Common & strfullrange
        If editVid.onepass = True And editVid.CQ = True Then
            ' One-pass CRF replaces the string with --crf and the quality value, dropping --pass,
            ' --bitrate and --stats, and writes to the real location.
            stra = strx264level & strx264enforcelevel & strPreset & strTuning & " --crf " & editVid.Quality & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & strMaxrate & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & struAR & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & strx264location & " " & strx264Common & strfullrange
        End If
        'pass two = matrix
        strAlgorithm = strAlgoTemp

        Dim strstats As String
        strstats = " --stats " & Chr(34) & editVid.stats & Chr(34)

        ' Pass two repeats pass one's options with --pass 2, the same stats file and the real
        ' output. It is blanked for one-pass jobs, which also keeps it out of the log.
        Dim strb As String = strx264level & strx264enforcelevel & strPreset & strTuning & " --pass 2 --bitrate " & editVid.OutputVBitrate & strstats & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & strMaxrate & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & struAR & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & strx264location & " " & strx264Common & strfullrange

        If editVid.onepass = True Then strb = ""
        'x264 passes one and two are here.


        Dim strMKVMerge As String = ""
        Dim strAudio As String
        Dim strvideomp4 As String = tempDir & "\video.mp4"

        lWrite.WriteLine("Command Line:")
        lWrite.WriteLine()
        ' x264 command lines are logged only when the video is not being remuxed.
        If editVid.remuxvideo = False Then
            lWrite.WriteLine(stra)
            If strb <> "" Then
                lWrite.WriteLine(strb)
            End If
        End If

        'audio pass

        If editVid.MKV = True And Not (editVid.AAC = True And editVid.bluray = False) Then
            ' Any existing file is deleted first because File.Copy without overwrite fails when
            ' the target exists. The copy from toolDir then occupies the name before the encoder
            ' writes to it.
            If IO.File.Exists(tempDir & "\audio.ac3") = True Then
                IO.File.Delete(tempDir & "\audio.ac3")
            End If
            IO.File.Copy(toolDir & "\audio.ac3", tempDir & "\audio.ac3")
            strAudio = "avs2wav " & Chr(34) & tempDir & "\AppendAudio.avs" & Chr(34) & " - | ffmpeg -i - -y -acodec ac3 -ab " & editVid.OutputABitrate & "k " & Chr(34) & tempDir & "\audio.ac3" & Chr(34)
        Else
            If IO.File.Exists(tempDir & "\audio.mp4") = True Then
                IO.File.Delete(tempDir & "\audio.mp4")
            End If
            IO.File.Copy(toolDir & "\audio.mp4", tempDir & "\audio.mp4")
            strAudio = "avs2wav " & Chr(34) & tempDir & "\AppendAudio.avs" & Chr(34) & " - | neroaacenc -ignorelength -lc -br " & editVid.OutputABitrate * 1000 & " -if - -of " & Chr(34) & tempDir & "\audio.mp4" & Chr(34)
        End If

        lWrite.WriteLine(strAudio)


        'mux chosen options...
        If editVid.MKV = True Then
            If editVid.AAC = False Then
                strMKVMerge = "mkvmerge -o " & Chr(34) & editVid.outfile & Chr(34) & " -A -S " & Chr(34) & strvideomp4 & Chr(34) & " -D -S " & Chr(34) & tempDir & "\audio.ac3" & Chr(34)
                If editVid.usesubs = True And IO.File.Exists(editVid.subtitle) = True Then
                    strMKVMerge &= " -s 0 -D -A " & Chr(34) & editVid.subtitle & Chr(34)
                End If
                strMKVMerge &= " --track-order 0:1,1:1"
            Else
                strMKVMerge = "mkvmerge -o " & Chr(34) & editVid.outfile & Chr(34) & " -A -S " & Chr(34) & strvideomp4 & Chr(34) & " -D -S " & Chr(34) & tempDir & "\audio.mp4" & Chr(34)
                If editVid.usesubs = True And IO.File.Exists(editVid.subtitle) = True Then
                    strMKVMerge &= " -s 0 -D -A " & Chr(34) & editVid.subtitle & Chr(34)
                End If
                strMKVMerge &= " --track-order 0:1,1:1"
            End If
        Else
            ' "#1:fps=" picks the first track of video.mp4 for mp4box and sets its frame rate,
            ' formatted with a dot.
            strvideomp4 = strvideomp4 & "#1:fps=" & editVid.outputfps.ToString(InvariantCulture)

            strMKVMerge = "mp4box" & strio & " -add " & Chr(34) & strvideomp4 & Chr(34) & " -add " & Chr(34) & tempDir & "\audio.mp4" & Chr(34) & ""

            strMKVMerge &= " -new " & Chr(34) & editVid.outfile & Chr(34)
        End If

        If editVid.bluray = True Then
            strMKVMerge = "TSMuxer " & Chr(34) & tempDir & "\Bluray.meta" & Chr(34) & " " & Chr(34) & editVid.outfile & Chr(34)
        End If


        lWrite.WriteLine(strMKVMerge)



        lWrite.WriteLine()
        lWrite.WriteLine()

        If strcmdGo = "Start Encoding" Then GoTo Finish
        Dim x264Console As New Process

        'define stuff.
        x264Console.StartInfo.FileName = toolDir & "\x264.exe"
        x264Console.StartInfo.Arguments = stra
        x264Console.StartInfo.WorkingDirectory = toolDir
        x264Console.StartInfo.UseShellExecute = False
        x264Console.StartInfo.RedirectStandardError = True
        x264Console.StartInfo.CreateNoWindow = True
        AddHandler x264Console.ErrorDataReceived, AddressOf x264_Data


        'start encoding
        lWrite.WriteLine("Starting encode - Pass 1...")
        intPass = 1
        x264Console.Start()
        ' The priority can only be lowered once the process has started. WaitForExit then blocks
        ' this method until the pass ends.
        x264Console.PriorityClass = ProcessPriorityClass.Idle
        x264Console.BeginErrorReadLine()

        x264Console.WaitForExit()
        lWrite.WriteLine("Pass 1 Finished")
        lWrite.WriteLine()
        lWrite.WriteLine()
        strPass1Frame = ""
        strPass1Time = "FINISHED"
        ' The progress fields for pass one are set to finished, then the stop value is checked
        ' before pass two starts.
        sngpass1Bar = 1000
        If strcmdGo = "Start Encoding" Then GoTo Finish

        ' Pass two runs only for two-pass jobs, reusing the same handler with intPass set to 2.
        If editVid.onepass = False Then
            'x264 PASS 2
            strpass2frame = "Loading Video"

            Dim x264Console2 As New Process
            'define stuff.
            x264Console2.StartInfo.FileName = toolDir & "\x264.exe"
            x264Console2.StartInfo.Arguments = strb
            x264Console2.StartInfo.WorkingDirectory = toolDir
            x264Console2.StartInfo.UseShellExecute = False
            x264Console2.StartInfo.RedirectStandardError = True
            x264Console2.StartInfo.CreateNoWindow = True
            AddHandler x264Console2.ErrorDataReceived, AddressOf x264_Data

            'start encoding
            lWrite.WriteLine("Starting encode - Pass 2...")
            intPass = 2
            x264Console2.Start()
            x264Console2.PriorityClass = ProcessPriorityClass.Idle
            x264Console2.BeginErrorReadLine()
            x264Console2.WaitForExit()
            lWrite.WriteLine("Pass 2 Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()
        End If
        strpass2frame = ""
        strpass2time = "FINISHED"
        sngpass2bar = 1000

        If strcmdGo = "Start Encoding" Then GoTo Finish
        'audio pass


        straudioframe = "Loading Audio"

        tracktotal = 1

        Dim wavefile As Process()
        ' ReDim wavefile(1) gives slots 0 and 1. trackcount is raised to 1, so the single audio
        ' job uses slot 1, matching tracktotal = 1.
        ReDim wavefile(1)
        trackcount = 0

        trackcount = trackcount + 1
        wavefile(trackcount) = New Process

        'define stuff.
        wavefile(trackcount).StartInfo.FileName = "cmd.exe"
        ' The audio command contains a pipe, so it runs through cmd /c. Its stderr goes to
        ' AC3_Data for MKV without AAC and to AAC_Data otherwise.
        wavefile(trackcount).StartInfo.Arguments = " /c " & strAudio
        wavefile(trackcount).StartInfo.WorkingDirectory = toolDir
        wavefile(trackcount).StartInfo.UseShellExecute = False
        wavefile(trackcount).StartInfo.RedirectStandardError = True

        wavefile(trackcount).StartInfo.CreateNoWindow = True

        If editVid.MKV = True AndAlso Not editVid.AAC = True Then
            AddHandler wavefile(trackcount).ErrorDataReceived, AddressOf AC3_Data
        Else
            AddHandler wavefile(trackcount).ErrorDataReceived, AddressOf AAC_Data
        End If

        'start encoding
        lWrite.WriteLine("Starting encode - Audio Track...")
        wavefile(trackcount).Start()
        wavefile(trackcount).PriorityClass = ProcessPriorityClass.Idle
        wavefile(trackcount).BeginErrorReadLine()
        wavefile(trackcount).WaitForExit()

        lWrite.WriteLine("Audio Pass Finished")
        lWrite.WriteLine()
        lWrite.WriteLine()
        straudioframe = ""
        straudiotime = "FINISHED"
        sngaudiobar = 100

        If strcmdGo = "Start Encoding" Then GoTo Finish


        'mux the file here.

        Dim MKVMerging As New Process

        'define stuff.
        MKVMerging.StartInfo.FileName = "cmd.exe"
        ' The muxer also runs through cmd /c, but its stdout is read rather than stderr. Output is
        ' routed to MKV_Data, tsMuxer_Data or MP4_Data according to the container.
        MKVMerging.StartInfo.Arguments = " /c " & strMKVMerge
        MKVMerging.StartInfo.WorkingDirectory = toolDir
        MKVMerging.StartInfo.UseShellExecute = False
        MKVMerging.StartInfo.RedirectStandardOutput = True
        MKVMerging.StartInfo.CreateNoWindow = True
        If editVid.MKV = True Then
            If editVid.bluray = False Then
                AddHandler MKVMerging.OutputDataReceived, AddressOf MKV_Data
            Else
                AddHandler MKVMerging.OutputDataReceived, AddressOf tsMuxer_Data
            End If
        Else
            AddHandler MKVMerging.OutputDataReceived, AddressOf MP4_Data
        End If


        'start muxing
        lWrite.WriteLine("Starting Muxing...")
        ' muxmax is the progress maximum at 100 per muxed input. With separatefile set and one
        ' track it comes to (2 + 1) × 100 = 300 for MP4 and 300 for MKV, MP4 subtitles add 100,
        ' and Blu-ray uses 100.
        If editVid.separatefile = True And editVid.MKV = False Then
            muxmax = (2 + editVid.tracks.Count) * 100
        Else
            muxmax = 300
        End If
        If editVid.usesubs = True And IO.File.Exists(editVid.subtitle) = True And Not editVid.MKV Then
            muxmax = muxmax + 100
        End If
        If editVid.bluray = True Then
            muxmax = 100
        End If

        MKVMerging.Start()
        MKVMerging.PriorityClass = ProcessPriorityClass.Idle
        MKVMerging.BeginOutputReadLine()
        MKVMerging.WaitForExit()

        lWrite.WriteLine("Muxing Finished")
        lWrite.WriteLine()
        lWrite.WriteLine()

        ' The mux bar is set to its maximum once muxing ends, whatever the handler last reported.
        sngmuxbar = muxmax
        strmuxtime = "FINISHED"

        editVid.encoded = True
        ' iTunes import happens only for iPod-flagged MP4 output with useiTunes on.
        If useiTunes = True And editVid.iPod = True And editVid.MKV = False Then
            ImportItunes()
        End If
        'again, somehow we have to change the original...
        videoList(currentjob) = editVid
        setencode = True

        ' Waits, pumping window messages, until setencode becomes False; nothing in this method
        ' clears it. After that, every clip in videoList is marked encoded.
        Do While setencode = True
            Application.DoEvents()
        Loop

        For x = 0 To videoList.Count - 1
            editVid = videoList(x)
            editVid.encoded = True
            videoList(x) = editVid
        Next

Finish:
        ' Finish is reached at the end and from every stop checkpoint. It deletes, by wildcard in
        ' tempDir, the scripts, intermediate audio, meta file and raw video stream matching the
        ' listed patterns, then sets strcmdGo to the stop value.
        IO.Directory.SetCurrentDirectory(tempDir)

        Shell("cmd /c del append*.avs video*.avs audio*.avs avisynth.avs audio*.mp4 audio*.ac3 audio.bat bluray.meta video.264", AppWinStyle.Hide, True)

        strcmdGo = "Start Encoding"
    End Sub

End Class
