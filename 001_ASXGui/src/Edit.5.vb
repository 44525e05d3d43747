' Reads a MediaInfo-style text report of the chosen source into the Edit form's labels and into
' editVid, then decides how the source must be indexed and which prompts to show. Read_Videoinfo
' walks the report as a small state machine over its general, video and audio sections. It then
' sorts the combined format label into an MPEG-2 path, an AVC path, a restored queued index or
' none, and calls MPEGInfo or AVCInfo when an index is missing. Those two run external tools in
' tempDir under names built from editVid.key, fill cboATrack from the demuxed audio files, and set
' mpgaudio, delay, trackinfo and the film flag that the later prompts rely on. Both change the
' process current directory, so relative file names depend on the order of these calls.
Imports System.IO

Partial Public Class Edit
    Inherits Form

    ''' <summary>
    ''' Fills the labels and editVid from editVid.videoinfo, and exits at once if that report does
    ''' not exist. It must run after editVid.Video, tempDir and toolDir are set, because it may call
    ''' MPEGInfo or AVCInfo, which block while the external tools run.
    ''' </summary>
    Sub Read_Videoinfo()
        Dim blnEVO As Boolean
        Dim strSource, strAudioFormat As String
        ' These locals start at zero on each call, so a duration with no hour part adds nothing
        ' for hours.
        Dim hrs, mns, secs As Single
        Dim blnRemuxable, blnRemuxCodec As Boolean
        If Not File.Exists(editVid.videoinfo) Then Exit Sub
        ' -1 means no stream ID was found; the ID lines below overwrite it, and Remux_Evo receives
        ' whatever is left.
        editVid.VideoID = -1
        editVid.AudioID = -1
        lblVFormat.Text = ""
        lblAFormat.Text = ""
        lblVBitrate.Text = ""
        lblABitrate.Text = ""
        lblResolution.Text = ""
        lblChannels.Text = ""
        lblAspect.Text = ""
        lblFPS.Text = ""
        lblLength.Text = ""
        lblSize.Text = ""
        Directory.SetCurrentDirectory(tempDir)
        ' trackcount stays 0 until the first audio Sampling rate line is read, so only the first
        ' audio track's codec, bit rate, channels, ID and rate reach the labels and editVid.
        editVid.trackcount = 0
        Dim blnIsDVD As Boolean
        Dim inputfile As StreamReader = File.OpenText(editVid.videoinfo)
        Dim strLine, strIO, strIDVD, strType As String
        Dim j, strlength, video As Integer
        ' video is the section state: -1 for the leading general section, 0 after the first line
        ' starting with "Video", and 1 after the first "Audio" line that follows it. Each Sampling
        ' rate line adds one, which pushes the state past 1, so later audio sections no longer
        ' match the 0 or 1 cases.
        video = -1
        While inputfile.Peek > -1
            Application.DoEvents()
            strLine = inputfile.ReadLine
            If Mid(strLine, 1, 5) = "Video" And video = -1 Then video = 0
            ' An "Audio" header seen before any "Video" header leaves the state at -1, so its
            ' fields are handled as general-section fields.
            If Mid(strLine, 1, 5) = "Audio" And video = 0 Then video = 1
            ' Each report line holds a field name padded to 20 characters, and its value starts at
            ' column 36; Mid(strLine, 36, Length - 35) takes everything from there to the end.
            Select Case Mid(strLine, 1, 20)
                Case "Format              "
                    If Not editVid.avs Then
                        If lblVFormat.Text = "" Then lblVFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                        If video = 0 Then strSource = Mid(strLine, 36, strLine.Length - 35)
                        If video = 1 And lblAFormat.Text = "" Then strAudioFormat = Mid(strLine, 36, strLine.Length - 35)
                        If video = 0 Then lblVFormat.Text = lblVFormat.Text & " / " & Mid(strLine, 36, strLine.Length - 35)
                        If video = 1 And lblAFormat.Text = "" Then lblAFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                    Else
                        lblVFormat.Text = "Avisynth Script"
                    End If
                Case "Codec               "
                    Select Case video
                        Case 0
                            ' In the video section the codec becomes a further " / " part, so the
                            ' classification below tests both the start and the end of the label.
                            If Not editVid.avs Then lblVFormat.Text = lblVFormat.Text & " / " & Mid(strLine, 36, strLine.Length - 35)
                        Case 1
                            If editVid.trackcount = 0 Then lblAFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                    End Select
                Case "Bit rate            "
                    Select Case video
                        Case 0
                            lblVBitrate.Text = Mid(strLine, 36, strLine.Length - 35)
                        Case 1
                            If editVid.trackcount = 0 Then lblABitrate.Text = Mid(strLine, 36, strLine.Length - 35)
                    End Select
                Case "Width               "
                    ' Length - 41 drops the last six characters of the value, removing the unit
                    ' text. Val then reads the leading digits, e.g. "720 pixels" gives "720 " and
                    ' 720.
                    lblResolution.Text = Mid(strLine, 36, strLine.Length - 41)
                    editVid.inputWidth = Val(Mid(strLine, 36, strLine.Length - 41))
                Case "Height              "
                    lblResolution.Text = lblResolution.Text & " x " & Mid(strLine, 36, strLine.Length - 41)
                    editVid.inputHeight = Val(Mid(strLine, 36, strLine.Length - 41))
                Case "Channel(s)          "  'Audio channels
                    If editVid.trackcount = 0 Then
                        lblChannels.Text = Mid(strLine, 36, strLine.Length - 35)
                        editVid.outputChannels = Val(Mid(strLine, 36, strLine.Length - 35))
                        editVid.inputChannels = editVid.outputChannels
                        If editVid.inputChannels > 2 Then
                            chkDownmix.Enabled = True
                        Else
                            chkDownmix.Enabled = False
                        End If
                    End If
                Case "Display aspect ratio"
                    lblAspect.Text = Mid(strLine, 36, strLine.Length - 35)
                    Dim i As Integer
                    Dim strAspect As String
                    strAspect = Mid(strLine, 36, strLine.Length - 35)
                    editVid.inputAspect = 0

                    For i = 1 To Len(strAspect)
                        If Mid(strAspect, i, 1) = "/" Or Mid(strAspect, i, 1) = ":" Then
                            editVid.inputAspect = Val(Mid(strAspect, 1, i - 1)) / Val(Mid(strAspect, i + 1, Len(strAspect) - 1))
                        End If
                    Next
                    If editVid.inputAspect = 0 Then editVid.inputAspect = Val(strAspect)

                    ' autocropAspect follows the source aspect only until an autocrop has been
                    ' applied, so reading the report again keeps the cropped aspect.
                    If Not editVid.autocropped Then editVid.autocropAspect = editVid.inputAspect
                Case "Frame rate          "
                    lblFPS.Text = Mid(strLine, 36, strLine.Length - 35)
                    editVid.outputfps = Val(Mid(strLine, 36, strLine.Length - 35))
                    editVid.inputfps = editVid.outputfps
                Case "Duration            "
                    strIO = Mid(strLine, 36, strLine.Length - 35)
                    j = 0 : strlength = 1
                    ' Only the general-section Duration (state -1) sets the length; per-stream
                    ' durations are ignored.
                    If video = -1 Then
                        lblLength.Text = Mid(strLine, 36, strLine.Length - 35)
                        For j = 2 To Len(strIO)
                            If Mid(strIO, j, 1) = "h" Then
                                strlength = j + 1
                                hrs = Val(Mid(strIO, 1, j - 1))
                            End If
                        Next
                        ' The minute search starts after the hour part. Val skips spaces and stops
                        ' at letters, so Mid(strIO, strlength, j - 2) on " 30mn" yields 30 even
                        ' though the requested length overshoots.
                        For j = strlength + 1 To Len(strIO)
                            If Mid(strIO, j - 1, 2) = "mn" Then
                                mns = Val(Mid(strIO, strlength, j - 2))
                                strlength = j + 1
                            End If
                        Next
                        For j = strlength + 1 To Len(strIO)
                            ' The "ms" test keeps a millisecond part from being read as seconds.
                            If Mid(strIO, j, 1) = "s" And Mid(strIO, j - 1, 2) <> "ms" Then
                                secs = Val(Mid(strIO, strlength, j - 1))
                                strlength = j + 1
                            End If
                        Next
                        ' Example "45mn 12s": no "h", so strlength stays 1; "mn" ends at j = 4,
                        ' giving mns = 45 and strlength = 5; "s" at j = 8 gives secs = Val(" 12s")
                        ' = 12; length = 2712, which becomes the trackbar maximum.
                        editVid.length = hrs * 3600 + mns * 60 + secs
                        trackbar.Maximum = editVid.length
                    End If
                Case "File size           "
                    lblSize.Text = Mid(strLine, 36, strLine.Length - 35)
                Case "Scan type           "
                    ' Any Scan type other than exactly "Progressive" marks the source interlaced.
                    strType = Mid(strLine, 36, strLine.Length - 35)
                    editVid.isinterlaced = False
                    If strType = "Progressive" Then Exit Select
                    editVid.isinterlaced = True
                Case "Scan order          "
                    strType = Mid(strLine, 36, strLine.Length - 35)
                    ' A Scan order line alone is enough to mark the source interlaced.
                    editVid.isinterlaced = True
                    If strType = "Bottom Field First" Then
                        cboFieldOrder.Text = "BFF"
                        editVid.fieldorder = "BFF"
                    Else
                        cboFieldOrder.Text = "TFF"
                        editVid.fieldorder = "TFF"
                        If strType = "2:3 Pulldown" Or strType = "3:2 Pulldown" Then
                            editVid.film = True
                            If Math.Abs(editVid.inputfps - 23.976) < 0.02 Then editVid.inputfps = 29.97
                        Else
                            editVid.film = False
                        End If
                    End If
                Case "ID                  "
                    Select Case video
                        Case 0
                            editVid.VideoID = Val(Mid(strLine, 36, strLine.Length - 35))
                        Case 1
                            If editVid.trackcount = 0 Then editVid.AudioID = Val(Mid(strLine, 36, strLine.Length - 35))
                    End Select
                Case "Sampling rate       "
                    If editVid.trackcount = 0 Then
                        ' The value is in kHz, so "48.0 KHz" becomes 48000. Only the first audio
                        ' track is taken, and trackcount then closes the first-track gates above.
                        editVid.inputsample = Val(Mid(strLine, 36, strLine.Length - 35)) * 1000
                        editVid.trackcount = editVid.trackcount + 1
                    End If
                    ' Runs for every Sampling rate line, moving the state past the first audio
                    ' section.
                    video = video + 1
            End Select
        End While
        inputfile.Close()

        ' inputformat keeps the full combined label, which the EVO test below reads.
        editVid.inputformat = lblVFormat.Text
        editVid.inputlength = lblLength.Text

        editVid.audioformat = lblAFormat.Text


        ' Example 720x480 at 16:9: 1.778 × 480 ≈ 853 > 720, so the width grows and the height
        ' stays 480. For 1920x1080 at 16:9 the product does not exceed 1920, so the height becomes
        ' 1920 / 1.778 ≈ 1080. With aspect 0, neither size is changed.
        If editVid.inputAspect * editVid.inputHeight > editVid.inputWidth Then
            editVid.scaledWidth = editVid.inputAspect * editVid.inputHeight
            editVid.scaledHeight = editVid.inputHeight
        ElseIf editVid.inputAspect > 0 Then
            editVid.scaledHeight = editVid.inputWidth / editVid.inputAspect
            editVid.scaledWidth = editVid.inputWidth
        End If

        ' Takes the last three characters of the source path, i.e. its extension; Mid needs a
        ' start of at least 1, so the path must be at least three characters long.
        Dim typeVideoInput As String = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower

        If typeVideoInput = "mov" Or typeVideoInput = "mp4" Or typeVideoInput = "mkv" Or typeVideoInput = "avi" Then
            blnIsDVD = True
        Else : blnIsDVD = False
        End If

        ' chkDirectshow is shown only for the mov, mp4, mkv and avi extensions matched above.
        If blnIsDVD = True Then chkDirectshow.Visible = True Else chkDirectshow.Visible = False

        chkDownmix.Enabled = editVid.inputChannels > 2

        ' An integer code despite its name: 0 needs no index, 1 uses an MPEG-2 index from
        ' MPEGInfo, 2 uses an AVC index from AVCInfo, and -1 restores an existing MPEG-2 index.
        Dim blnSourceMPG As Integer = 0
        strIDVD = lblVFormat.Text
        strfilename = openVideo.FileName
        ' The length guards keep every Mid start at 1 or more; Mid raises ArgumentException for a
        ' start below 1.
        If Len(strIDVD) >= 10 Then
            ' "MPEG-PS / MPEG Video" ends with the codec name and starts with an accepted
            ' container, so it gets 1; "Matroska / MPEG Video" is set to 1 and then reset to 0 by
            ' the container test.
            If Mid(strIDVD, Len(strIDVD) - 9, 10) = "MPEG Video" Or Mid(strIDVD, Len(strIDVD) - 8, 9) = "DVD-Video" Then blnSourceMPG = 1
            If Not (Mid(strIDVD, 1, 7) = "MPEG-TS" Or Mid(strIDVD, 1, 4) = "BDAV" Or Mid(strIDVD, 1, 7) = "MPEG-PS" Or Mid(strIDVD, 1, 10) = "MPEG Video") Then
                blnSourceMPG = 0
            End If
        End If
        If Len(strIDVD) >= 9 Then
            ' Only these exact labels select the AVC path; a label with an extra codec part, such
            ' as "MPEG-TS / AVC / AVC", does not match.
            If strIDVD = "AVC / AVC" Then
                blnSourceMPG = 2
            End If
            If (Mid(strIDVD, 1, 3) = "AVI") Or Mid(strIDVD, 1, 3) = "AVC" Or Mid(strIDVD, 1, 3) = "OGG" Or Mid(strIDVD, 1, 4) = "H264" Or Mid(strIDVD, 1, 6) = "MPEG-4" Or Mid(strIDVD, 1, 7) = "MPEG-PS" Or Mid(strIDVD, 1, 9) = "Quicktime" Then
                blnRemuxable = True
            End If
            ' The MP4 and MKV output choices each widen the set of accepted containers.
            If optMP4.Checked And (Mid(strIDVD, 1, 7) = "MPEG-TS" Or Mid(strIDVD, 1, 4) = "H263" Or Mid(strIDVD, 1, 5) = "H263+") Then blnRemuxable = True
            If optMKV.Checked And Mid(strIDVD, 1, 8) = "Matroska" Then blnRemuxable = True
            If Mid(strIDVD, Len(strIDVD) - 2, 3) = "AVC" Or Mid(strIDVD, Len(strIDVD) - 3, 4) = "H263" Or Mid(strIDVD, Len(strIDVD) - 3, 4) = "H264" Or Mid(strIDVD, Len(strIDVD) - 4, 5) = "H263+" Or Mid(strIDVD, Len(strIDVD) - 8, 9) = "DVD-Video" Then
                blnRemuxCodec = True
            End If
            If Len(strIDVD) >= 10 Then
                If strIDVD = "BDAV / AVC" Then
                    blnSourceMPG = 2
                End If
                If Mid(strIDVD, 1, 10) = "MPEG Video" Then
                    blnRemuxable = True
                End If
                If Mid(strIDVD, Len(strIDVD) - 9, 10) = "MPEG Video" Then
                    blnRemuxCodec = True
                End If
                If Len(strIDVD) >= 13 Then
                    If strIDVD = "MPEG-TS / AVC" Or strIDVD = "MPEG-PS / AVC" Then
                        blnSourceMPG = 2
                    End If
                    If Mid(strIDVD, 1, 13) = "MPEG-4 Visual" Then
                        blnRemuxable = True
                    End If
                    If Mid(strIDVD, Len(strIDVD) - 12, 13) = "MPEG-4 Visual" Then
                        blnRemuxCodec = True
                    End If
                End If
            End If
            If blnRemuxable And blnRemuxCodec Then chkRemuxVideo.Visible = True Else chkRemuxVideo.Visible = False
        End If
        ' And binds tighter than Or, so the .evo extension is checked only together with the VC-1
        ' ending, while an AVC ending alone sets blnEVO.
        If Len(editVid.inputformat) > 7 And blnSourceMPG = 0 Then
            If Mid(editVid.inputformat, 1, 7) = "MPEG-PS" Then
                If Mid(editVid.inputformat, Len(editVid.inputformat) - 2, 3) = "AVC" Or Mid(editVid.inputformat, Len(editVid.inputformat) - 3, 4) = "VC-1" And Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower = "evo" Then
                    blnEVO = True
                End If
            End If
        End If

        ' A queued job keeps its MPEG-2 index: code -1 reads its length, tracks and film flag back.
        If blnSourceMPG = 1 And File.Exists(editVid.mpeginfo) Then blnSourceMPG = -1
        ' For code 1 or 2, the index is built only when its path is empty or the file is missing;
        ' the returned path is stored for later calls.
        If blnSourceMPG > 0 Then
            If blnSourceMPG = 1 Then
                If editVid.mpeginfo = "" Or Not File.Exists(editVid.mpeginfo) Then editVid.mpeginfo = MPEGInfo()
            Else
                If editVid.avcinfo = "" Or Not File.Exists(editVid.avcinfo) Then editVid.avcinfo = AVCInfo()
            End If
        Else
            If blnSourceMPG = 0 Then
                editVid.mpeginfo = ""
            Else
                ' Restores the length measured by an earlier MPEGInfo run. Example 5415 s: hr = 1,
                ' mn = Int(1815 / 60) = 30, s = 15, giving "1hr 30mn 15s"; zero parts are left
                ' out, so 3600 shows "1hr ".
                editVid.length = editVid.mpeglength
                trackbar.Maximum = editVid.length
                Dim hr, mn, s As Integer
                hr = 0 : mn = 0 : s = 0
                hr = Int(editVid.length / 3600)
                mn = Int((editVid.length - hr * 3600) / 60)
                s = Int(editVid.length - hr * 3600 - mn * 60)
                lblLength.Text = ""
                If hr > 0 Then lblLength.Text = hr & "hr "
                If mn > 0 Then lblLength.Text = lblLength.Text & mn & "mn "
                If s > 0 Then lblLength.Text = lblLength.Text & s & "s"
                If File.Exists(editVid.trackinfo) Then
                    Dim inputfile2 As StreamReader = File.OpenText(editVid.trackinfo)
                    Dim strTrack As String
                    cboATrack.Items.Clear()
                    cboATrack.Items.Add("Default") : cboATrack.SelectedIndex = 0
                    While inputfile2.Peek > -1
                        strTrack = inputfile2.ReadLine
                        cboATrack.Items.Add(Mid(strTrack, 9, Len(strTrack) - 8))
                    End While
                    inputfile2.Close()
                    ' The selector appears only with "Default" plus at least two tracks.
                    If cboATrack.Items.Count > 2 Then lblATrack.Visible = True : cboATrack.Visible = True
                End If
                ' Reads the film flag back from the d2v index: a line starting "FINISHED" and
                ' ending "FILM" sets film, and its text after the first eight characters becomes
                ' percentfilm. Unlike MPEGInfo, this branch leaves interlaced unchanged.
                If Not editVid.film Then
                    Dim inputfile3 As StreamReader
                    inputfile3 = File.OpenText(editVid.mpeginfo)
                    Dim strLine2 As String
                    While inputfile3.Peek > -1
                        Application.DoEvents()
                        strLine2 = inputfile3.ReadLine
                        If Len(strLine2) > 8 And Mid(strLine2, 1, 8) = "FINISHED" Then
                            If Not Mid(strLine2, Len(strLine2) - 3, 4) = "FILM" Then Continue While
                            editVid.film = True
                            editVid.percentfilm = Mid(strLine2, 9, Len(strLine2) - 8)
                        End If
                    End While
                End If
            End If
        End If
        ' isinterlaced is what the report detected, while Deinterlace and interlaced are the
        ' chosen processing. A Deinterlace already set means the choice was made earlier, so there
        ' is no prompt.
        If editVid.isinterlaced Then
            If Not editVid.Deinterlace Then
                Select Case strDeinterlace
                    Case "Always Ask"
                        If MsgBox("Interlace was detected, would you like to deinterlace the video? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            chkDeinterlace.Checked = True : editVid.interlaced = False : editVid.Deinterlace = True
                        Else : chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = True
                        End If
                    Case "Always Deinterlace"
                        chkDeinterlace.Checked = True : editVid.interlaced = False : editVid.Deinterlace = True
                    Case Else
                        chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = True
                End Select
            End If
        Else
            ' Progressive source with deinterlacing on, and not an Avisynth input: the user is
            ' offered to turn it off, and nothing changes on No.
            If editVid.Deinterlace And Not editVid.avs Then
                If MsgBox("Interlace wasn't detected, uncheck deinterlace? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = False
                End If
            End If
        End If

        ' A film source is offered 23.976 fps only while no custom rate is set; the "Never Convert
        ' FPS" case and any other setting do nothing.
        If editVid.film And Not editVid.changefps Then
            Select Case strFilm
                Case "Always Ask"
                    ' percentfilm falls back to "FILM" so that the message has text after
                    ' "detected as".
                    If editVid.percentfilm = "" Then editVid.percentfilm = "FILM"
                    If MsgBox("Source was detected as" & editVid.percentfilm.ToLower & ", would you like the frame rate set at 23.976fps? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        chkFPS.Checked = True : cboFPS.Text = 23.976 : editVid.changefps = True : editVid.customfps = 23.976
                    End If
                Case "Always Convert FPS"
                    chkFPS.Checked = True : cboFPS.Text = 23.976 : editVid.changefps = True : editVid.customfps = 23.976
                Case "Never Convert FPS"
            End Select

        End If

        ' Custom and maximum size fields default to the input size unless the user has already set
        ' them.
        If Not editVid.CustomSize Then txtSizeX.Text = editVid.inputWidth : editVid.CustomX = editVid.inputWidth : txtSizeY.Text = editVid.inputHeight : editVid.CustomY = editVid.inputHeight
        If Not editVid.MaxSize Then txtMaxX.Text = editVid.inputWidth : txtMaxY.Text = editVid.inputHeight : editVid.MaxX = editVid.inputWidth : editVid.MaxY = editVid.inputHeight
        ' Remux_Evo gets the video-section format, the first audio format, and the stream IDs,
        ' which stay -1 if the report had none.
        If blnEVO Then
            Select Case strEVO
                Case "Always Ask"
                    If MsgBox("Source has been detected as EVO. Would you like to remux to M2TS for better compatibility?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Remux_Evo(strSource, strAudioFormat, editVid.VideoID, editVid.AudioID)
                Case "Always Convert to M2TS"
                    Remux_Evo(strSource, strAudioFormat, editVid.VideoID, editVid.AudioID)
                Case "Never Convert to M2TS"
            End Select
        End If

        ' Once forcesample is set, this check is skipped on later reads. A rate of 0 means no
        ' audio sampling rate was read.
        If editVid.forcesample = False Then
            Select Case editVid.inputsample
                Case 0 'editVid.inputsample isnt needed
                Case 8000 'common, do nothing
                Case 11025 'common, do nothing
                Case 16000 'common, do nothing
                Case 22050 'common, do nothing
                Case 24000 'common, do nothing
                Case 32000 'common, do nothing
                Case 44100 'common, do nothing
                Case 48000 'common, do nothing
                Case 88200 'common, do nothing
                Case 96000 'common, do nothing

                Case Else
                    Dim stractual As Single
                    Dim strnearest As Integer, stroff As Single

                    stractual = editVid.inputsample
                    ' Picks the closest common rate by absolute distance. Example 44000 Hz: 32000
                    ' is 12000 away, 44100 is 100 away and 48000 is 4000 away, so 44100 is chosen.
                    ' With strict < comparisons, a tie keeps the lower rate.
                    strnearest = 8000
                    'find nearest number
                    stroff = Math.Abs(stractual - 8000)
                    If Math.Abs(stractual - 11025) < stroff Then stroff = Math.Abs(stractual - 11025) : strnearest = 11025
                    If Math.Abs(stractual - 16000) < stroff Then stroff = Math.Abs(stractual - 16000) : strnearest = 16000
                    If Math.Abs(stractual - 22050) < stroff Then stroff = Math.Abs(stractual - 22050) : strnearest = 22050
                    If Math.Abs(stractual - 24000) < stroff Then stroff = Math.Abs(stractual - 24000) : strnearest = 24000
                    If Math.Abs(stractual - 32000) < stroff Then stroff = Math.Abs(stractual - 32000) : strnearest = 32000
                    If Math.Abs(stractual - 44100) < stroff Then stroff = Math.Abs(stractual - 44100) : strnearest = 44100
                    If Math.Abs(stractual - 48000) < stroff Then stroff = Math.Abs(stractual - 48000) : strnearest = 48000
                    If Math.Abs(stractual - 88200) < stroff Then stroff = Math.Abs(stractual - 88200) : strnearest = 88200
                    If Math.Abs(stractual - 96000) < stroff Then stroff = Math.Abs(stractual - 96000) : strnearest = 96000
                    Dim recsample As MsgBoxResult
                    ' "Always Convert" answers Yes without asking; any other setting except
                    ' "Always Ask" answers No.
                    If strSample = "Always Ask" Then recsample = MsgBox("The audio sample rate is not a common value (" & stractual & " Hz), would you like to force it to the nearest compatible sample rate? (" & strnearest & " Hz)", MsgBoxStyle.YesNo, "Chance Sample Rate?") Else recsample = IIf(strSample = "Always Convert", MsgBoxResult.Yes, MsgBoxResult.No)
                    If recsample = MsgBoxResult.Yes Then editVid.forcesample = True : editVid.samplerate = strnearest
            End Select
        End If

    End Sub

    ' MainForm's MPEGInfo and AVCInfo, working on Edit's own controls and track list.
    Function MPEGInfo() As String
        Dim writer As StreamWriter
        Dim mpegform As New MPEG
        Me.Enabled = False
        mpegform.Show()
        Application.DoEvents()

        Dim avsreader As StreamReader
        Dim trackline As String
        Dim trackreader As StreamReader
        Dim lengthreader As StreamReader
        Dim lengthline As String
        Dim startpos As Integer
        Dim i As Integer
        Dim hours, minutes, seconds As Single
        Dim duration As String
        Dim d2vreader As StreamReader
        Dim d2vline As String

        ' DGIndex runs only when no index exists, from toolDir so the bare tool name resolves.
        ' Wait = True blocks until it exits, and its outputs land in tempDir under names starting
        ' with editVid.key.
        If Not IO.File.Exists(editVid.mpeginfo) Then
            Directory.SetCurrentDirectory(toolDir)
            Shell("DGIndex -HIDE -EXIT -AT=[" & toolDir & "\template.avs] -AIF=[" & editVid.Video & "] -OF=[" & tempDir & "\" & editVid.key & "]", vbHide, True)
        End If

        Directory.SetCurrentDirectory(tempDir)
        ' dir /b uses relative patterns and a relative output file, so the current directory must
        ' be tempDir; it lists the demuxed audio files into key.trackinfo.
        Shell("cmd /c dir /b " & editVid.key & "*.ac3 " & editVid.key & "*.wav " & editVid.key & "*.dts " & editVid.key & "*.pcm " & editVid.key & "*.mp* " & editVid.key & "*.aac > " & editVid.key & ".trackinfo", vbHide, True)
        editVid.trackinfo = tempDir & "\" & editVid.key & ".trackinfo"
        trackreader = IO.File.OpenText(editVid.trackinfo)
        cboATrack.Items.Clear()
        cboATrack.Items.Add("Default")
        cboATrack.SelectedIndex = 0
        While trackreader.Peek() > -1
            trackline = trackreader.ReadLine
            cboATrack.Items.Add(Mid(trackline, 9, Len(trackline) - 8))
        End While
        trackreader.Close()

        If cboATrack.Items.Count > 2 Then
            lblATrack.Visible = True
            cboATrack.Visible = True
        End If

        mpegform.Close()

        ' Reads the script made from the template: its first line becomes the default audio track,
        ' and its second line the delay in seconds, shown in milliseconds in txtDelay. Missing
        ' lines give "" and 0.
        avsreader = IO.File.OpenText(tempDir & "\" & editVid.key & ".avs")
        If avsreader.Peek() > -1 Then
            editVid.mpgaudio = avsreader.ReadLine
        Else
            editVid.mpgaudio = ""
        End If
        editVid.defaultmpgaudio = editVid.mpgaudio
        If avsreader.Peek() > -1 Then
            editVid.delay = CSng(Val(avsreader.ReadLine))
        Else
            editVid.delay = 0
        End If
        txtDelay.Text = CStr(editVid.delay * 1000)
        avsreader.Close()

        ' Runs only after mpgaudio and delay are set from the script.
        editVid.audioinfo = Audioinfo(-1)
        Read_AudioInfo()

        IO.File.Delete(tempDir & "\" & editVid.key & ".avs")
        Directory.SetCurrentDirectory(tempDir)
        ' Replaces the template script with a minimal one that loads DGDecode and opens the d2v
        ' index, written in the system default ANSI code page.
        writer = New StreamWriter(New FileStream(editVid.key & ".avs", FileMode.Create), System.Text.Encoding.Default)
        writer.WriteLine("LoadPlugin(""" & toolDir & "\DGDecode.dll"")")
        writer.WriteLine("mpeg2source(""" & tempDir & "\" & editVid.key & ".d2v"")")
        writer.Close()

        Directory.SetCurrentDirectory(toolDir)
        ' avs2avi renders the script into key.avi with "y" piped to its input; && runs mediainfo
        ' only if avs2avi succeeds, and its report goes to key.mpeglength. The length is thus
        ' measured from the decoded index, not from the container.
        Shell("cmd /c ECHO y | avs2avi """ & tempDir & "\" & editVid.key & ".avs"" """ & tempDir & "\" & editVid.key & ".avi"" && mediainfo """ & tempDir & "\" & editVid.key & ".avi"" > """ & tempDir & "\" & editVid.key & ".mpeglength""", vbHide, True)

        If IO.File.Exists(tempDir & "\" & editVid.key & ".mpeglength") Then
            lengthreader = IO.File.OpenText(tempDir & "\" & editVid.key & ".mpeglength")
            lengthline = ""
            While lengthreader.Peek() > -1 And Not lengthline = "Duration            "
                Application.DoEvents()
                lengthline = lengthreader.ReadLine
                Select Case Mid(lengthline, 1, 20)
                    Case "Duration            "
                        duration = Mid(lengthline, 36, lengthline.Length - 35)
                        i = 0
                        startpos = 1
                        lblLength.Text = Mid(lengthline, 36, lengthline.Length - 35)
                        For i = 2 To Len(duration)
                            If Mid(duration, i, 1) = "h" Then
                                startpos = i + 1
                                hours = CSng(Val(Mid(duration, 1, i - 1)))
                            End If
                        Next
                        For i = startpos + 1 To Len(duration)
                            If Mid(duration, i - 1, 2) = "mn" Then
                                minutes = CSng(Val(Mid(duration, startpos, i - 2)))
                                startpos = i + 1
                            End If
                        Next
                        For i = startpos + 1 To Len(duration)
                            If Mid(duration, i, 1) = "s" And Not Mid(duration, i - 1, 2) = "ms" Then
                                seconds = CSng(Val(Mid(duration, startpos, i - 1)))
                                startpos = i + 1
                            End If
                        Next
                        editVid.mpeglength = hours * 3600 + minutes * 60 + seconds
                        editVid.length = editVid.mpeglength
                End Select
            End While
            lengthreader.Close()
        Else
            ' On failure, mpeglength and length keep their previous values.
            MsgBox("Error reading script. Make sure Avisynth is installed properly.", MsgBoxStyle.OkOnly)
        End If

        ' File.Delete does not raise an error for a missing file. The d2v index and the track
        ' listing are kept for reuse.
        IO.File.Delete(tempDir & "\" & editVid.key & ".mpeglength")
        IO.File.Delete(tempDir & "\" & editVid.key & ".avs")
        IO.File.Delete(tempDir & "\" & editVid.key & ".avi")

        ' A FILM result here also sets interlaced, because pulldown material is decoded as
        ' interlaced frames.
        If Not editVid.film Then
            d2vreader = IO.File.OpenText(tempDir & "\" & editVid.key & ".d2v")
            While d2vreader.Peek() > -1
                Application.DoEvents()
                d2vline = d2vreader.ReadLine
                If Len(d2vline) > 8 And Mid(d2vline, 1, 8) = "FINISHED" AndAlso Mid(d2vline, Len(d2vline) - 3, 4) = "FILM" Then
                    editVid.interlaced = True
                    editVid.film = True
                    editVid.percentfilm = Mid(d2vline, 9, Len(d2vline) - 8)
                End If
            End While
            d2vreader.Close()
        End If

        Me.Enabled = True
        Me.Select()
        ' Read_Videoinfo stores the returned d2v path as editVid.mpeginfo.
        MPEGInfo = tempDir & "\" & editVid.key & ".d2v"
    End Function

    ''' <summary>
    ''' AVC counterpart of MPEGInfo: indexes with DGAVCIndex into key.dga, lists the demuxed audio,
    ''' chooses the first track as default, and reads the delay and the film flag.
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
        Application.DoEvents()
        ' Indexing runs only when no .dga exists, from toolDir and blocking until DGAVCIndex
        ' exits.
        If Not File.Exists(editVid.avcinfo) Then
            Directory.SetCurrentDirectory(toolDir)
            Shell("cmd /c DGAVCIndex -h -e" & " -i " & Chr(34) & editVid.Video & Chr(34) & _
            " -o " & Chr(34) & tempDir & "\" & editVid.key & ".dga" & Chr(34) & " -a", AppWinStyle.Hide, True)
        End If
        Directory.SetCurrentDirectory(tempDir)
        Shell("cmd /c dir /b " & editVid.key & "*.ac3 " & editVid.key & "*.wav " & editVid.key & "*.dts " & editVid.key & "*.pcm " & editVid.key _
        & "*.mp* " & editVid.key & "*.aac" & " > " & editVid.key & ".trackinfo", AppWinStyle.Hide, True)
        editVid.trackinfo = tempDir & "\" & editVid.key & ".trackinfo"
        objTrackInfo = File.OpenText(editVid.trackinfo)
        cboATrack.Items.Clear()
        cboATrack.Items.Add("Default")
        cboATrack.SelectedIndex = 0
        Do While objTrackInfo.Peek > -1
            strtrackfile = objTrackInfo.ReadLine
            ' Drops the first twelve characters of each name; names of twelve characters or fewer
            ' are skipped.
            If Len(strtrackfile) > 12 Then cboATrack.Items.Add(Mid(strtrackfile, 13, Len(strtrackfile) - 12))
        Loop
        objTrackInfo.Close()
        If cboATrack.Items.Count > 2 Then
            lblATrack.Visible = True
            cboATrack.Visible = True
        End If

        frmAVC.Close()
        If cboATrack.Items.Count > 1 Then
            ' The full path is rebuilt by putting tempDir, the key and ".dga" back in front of the
            ' combo text.
            editVid.mpgaudio = tempDir & "\" & editVid.key & ".dga" & cboATrack.Items(1)
            editVid.defaultmpgaudio = editVid.mpgaudio
            editVid.delay = 0
            trackstrAudio = editVid.mpgaudio
            If Len(trackstrAudio) > 6 Then
                ' Reads a delay in milliseconds that follows "DELAY " in the file name; e.g. "…
                ' DELAY -120ms.ac3" gives Val("-120ms.ac3") / 1000 = -0.12 s and txtDelay "-120".
                ' If the text occurs more than once, the last match wins.
                For intIndex = 1 To Len(trackstrAudio) - 6
                    If Mid(trackstrAudio, intIndex, 6) = "DELAY " Then editVid.delay = Val(Mid(trackstrAudio, intIndex + 6, Len(trackstrAudio) - intIndex + 5)) / 1000
                Next
            End If
            editVid.audioinfo = Audioinfo(-1)
            Read_AudioInfo()
        Else
            ' With no demuxed track, the audio is cleared and the delay resets.
            editVid.mpgaudio = ""
            editVid.defaultmpgaudio = ""
            editVid.delay = 0
        End If
        txtDelay.Text = editVid.delay * 1000
        If editVid.film = False Then
            objreadstatus = File.OpenText(tempDir & "\" & editVid.key & ".dga")
            While objreadstatus.Peek > -1
                Application.DoEvents()
                strbuffer = objreadstatus.ReadLine
                ' Same FILM check as in MPEGInfo, run on the .dga index.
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
        Return tempDir & "\" & editVid.key & ".dga"
    End Function

End Class
