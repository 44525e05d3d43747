' Fills the form's video and audio labels from a fixed-column info text file and copies the parsed
' values into editVid. It reads the file line by line and tracks which section it is in, so
' general, video and first-audio fields each land in the right place. It then sorts the combined
' format string into a processing category. Depending on that category it builds an MPEG or AVC
' index, or reloads a saved one along with its track list and film flag. Finally it asks about or
' applies deinterlacing, the 23.976 fps conversion, EVO remuxing and sample-rate forcing,
' following the strDeinterlace, strFilm, strEVO and strSample settings.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '   This subroutine reads the information from the video info file after the file creation has completed. It places the information in the labels and analyzes the file so it knows what to do with each part of the script.
    '*****************************************************************************************************************************************************************************************************************
    Public Sub Read_Videoinfo()
        ' Without the info file the labels keep their previous contents and editVid is left
        ' untouched; otherwise every label is blanked first so values from an earlier file cannot
        ' remain.
        If Not IO.File.Exists(editVid.videoinfo) Then Exit Sub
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
        Dim i As Integer, count As Integer, mp4 As Boolean, strLine As String
        Dim extension As String, k As Integer, line As Integer, hours As Integer, minutes As Integer, seconds As Integer, tempLine As String, length As Single
        Dim temp As String, stemp As String, Vformat As String, EVO As Boolean, demux As Boolean, remux As Boolean
        Dim reader As IO.StreamReader, temp3 As String, durHours As Single, durMinutes As Single, durSeconds As Single
        '****************************************************************************************************************************************************************************

        IO.Directory.SetCurrentDirectory(tempDir)
        ' Resetting trackcount lets the first audio track's codec, bit rate, channels, ID and
        ' sample rate be captured; later tracks are skipped once it becomes 1.
        editVid.trackcount = 0
        Dim reader_2 As IO.StreamReader = IO.File.OpenText(editVid.videoinfo)
        ' i marks the current section: -1 for the general header, 0 after the first "Video"
        ' heading, 1 after an "Audio" heading. An "Audio" heading only counts once video has been
        ' seen, so a file with no video section stays at -1.
        i = -1
        Do While reader_2.Peek > -1
            ' DoEvents keeps the form responsive while the file is read.
            Application.DoEvents()

            strLine = reader_2.ReadLine()
            If Mid(strLine, 1, 5) = "Video" And i = -1 Then i = 0
            If Mid(strLine, 1, 5) = "Audio" And i = 0 Then i = 1

            ' Every value starts at column 36 of its line, after the 20-character padded key and
            ' the separator. The first Format line seeds lblVFormat, and video-section Format and
            ' Codec lines are appended with " / ", so the label reads something like "MPEG-PS /
            ' MPEG Video / ...".
            If Mid(strLine, 1, 20) = "Format              " Then
                If editVid.avs = False Then
                    If lblVFormat.Text = "" Then lblVFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                    If i = 0 Then Vformat = Mid(strLine, 36, strLine.Length - 35)
                    If i = 1 And lblAFormat.Text = "" Then temp3 = Mid(strLine, 36, strLine.Length - 35)
                    If i = 0 Then lblVFormat.Text = lblVFormat.Text & " / " & Mid(strLine, 36, strLine.Length - 35)
                    If i = 1 And lblAFormat.Text = "" Then lblAFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                Else
                    lblVFormat.Text = "Avisynth Script"
                End If
            End If

            ' Only the first audio track's codec replaces the audio format label, because
            ' trackcount is still 0 only until its Sampling rate line.
            If Mid(strLine, 1, 20) = "Codec               " Then
                Select Case i
                    Case 0
                        If editVid.avs = False Then lblVFormat.Text = lblVFormat.Text & " / " & Mid(strLine, 36, strLine.Length - 35)
                    Case 1
                        If editVid.trackcount = 0 Then lblAFormat.Text = Mid(strLine, 36, strLine.Length - 35)
                End Select
            End If

            If Mid(strLine, 1, 20) = "Bit rate            " Then
                Select Case i
                    Case 0
                        lblVBitrate.Text = Mid(strLine, 36, strLine.Length - 35)
                    Case 1
                        If editVid.trackcount = 0 Then lblABitrate.Text = Mid(strLine, 36, strLine.Length - 35)
                End Select
            End If

            ' Width and Height drop the last six characters of the value, leaving just the number;
            ' Val then turns it into an integer, and Height is appended to Width as "W x H".
            If Mid(strLine, 1, 20) = "Width               " Then lblResolution.Text = Mid(strLine, 36, strLine.Length - 41) : editVid.inputWidth = CInt(Val(Mid(strLine, 36, strLine.Length - 41)))
            If Mid(strLine, 1, 20) = "Height              " Then lblResolution.Text = (lblResolution.Text & " x " & Mid(strLine, 36, strLine.Length - 41)) : editVid.inputHeight = CInt(Val(Mid(strLine, 36, strLine.Length - 41)))
            If Mid(strLine, 1, 20) = "Channel(s)          " Then
                If editVid.trackcount = 0 Then
                    lblChannels.Text = Mid(strLine, 36, strLine.Length - 35)
                    ' Both input and output channel counts start from the source, and downmixing
                    ' is only offered for more than two channels.
                    editVid.outputChannels = CInt(Val(Mid(strLine, 36, strLine.Length - 35))) : editVid.inputChannels = editVid.outputChannels
                    If editVid.inputChannels > 2 Then
                        chkDownmix.Enabled = True
                    Else
                        chkDownmix.Enabled = False
                    End If

                End If

            End If
            ' The aspect label shows the raw text, and inputAspect is reset to 0 so the loop below
            ' can tell whether a ratio separator was found.
            If Mid(strLine, 1, 20) = "Display aspect ratio" Then lblAspect.Text = Mid(strLine, 36, strLine.Length - 35) : temp = Mid(strLine, 36, strLine.Length - 35) : editVid.inputAspect = 0
            If Mid(strLine, 1, 20) = "Display aspect ratio" Then
                For k = 1 To Len(temp)
                    ' A "/" or ":" splits numerator from denominator, so "16/9" gives 1.778 and
                    ' "4:3" gives 1.333. Without a separator, the value falls back to Val of the
                    ' whole text, e.g. "1.778".
                    If Mid(temp, k, 1) = "/" Or Mid(temp, k, 1) = ":" Then editVid.inputAspect = CSng(Val(Mid(temp, 1, k - 1)) / Val(Mid(temp, k + 1, Len(temp) - 1)))
                Next
                If editVid.inputAspect = 0 Then editVid.inputAspect = CSng(Val(temp))
                ' After autocropping, the autocrop aspect keeps its own value instead of following
                ' the source.
                If editVid.autocropped = False Then editVid.autocropAspect = editVid.inputAspect
            End If
            ' The source rate fills both input and output fps; the pulldown check below may later
            ' change inputfps alone.
            If Mid(strLine, 1, 20) = "Frame rate          " Then lblFPS.Text = Mid(strLine, 36, strLine.Length - 35) : editVid.outputfps = CSng(Val(Mid(strLine, 36, strLine.Length - 35))) : editVid.inputfps = editVid.outputfps
            If Mid(strLine, 1, 20) = "Duration            " Then
                stemp = Mid(strLine, 36, strLine.Length - 35) : k = 0 : line = 1
                ' Only the general-section duration is used. The three loops pick the hours before
                ' "h", the minutes before "mn" and the seconds before an "s" that is not part of
                ' "ms". For "1h 30mn", hours=1 and line=3, then minutes=Val(" 30mn")=30, giving
                ' 3600+1800=5400 seconds.
                If i = -1 Then lblLength.Text = Mid(strLine, 36, strLine.Length - 35)
                If i = -1 Then
                    For k = 2 To Len(stemp)
                        If Mid(stemp, k, 1) = "h" Then line = k + 1 : durHours = CSng(Val(Mid(stemp, 1, k - 1)))
                    Next
                    For k = line + 1 To Len(stemp)
                        If Mid(stemp, k - 1, 2) = "mn" Then durMinutes = CSng(Val(Mid(stemp, line, k - 2))) : line = k + 1
                    Next
                    For k = line + 1 To Len(stemp)
                        If Mid(stemp, k, 1) = "s" And Mid(stemp, k - 1, 2) <> "ms" Then durSeconds = CSng(Val(Mid(stemp, line, k - 1))) : line = k + 1
                    Next
                    length = durHours * 3600 + durMinutes * 60 + durSeconds : editVid.length = length
                End If
            End If

            If Mid(strLine, 1, 20) = "File size           " Then lblSize.Text = Mid(strLine, 36, strLine.Length - 35)
            ' Any scan type other than "Progressive" marks the source interlaced.
            If Mid(strLine, 1, 20) = "Scan type           " Then
                stemp = Mid(strLine, 36, strLine.Length - 35)
                editVid.isinterlaced = False
                If stemp <> "Progressive" Then editVid.isinterlaced = True
            End If
            ' A Scan order line always implies interlacing. Bottom Field First gives BFF and every
            ' other order gives TFF. With 2:3 or 3:2 pulldown the source is flagged as film, and a
            ' reported rate near 23.976 is treated as 29.97 for input while outputfps keeps the
            ' reported value.
            If Mid(strLine, 1, 20) = "Scan order          " Then
                stemp = Mid(strLine, 36, strLine.Length - 35)
                editVid.isinterlaced = True
                If stemp = "Bottom Field First" Then
                    cboFieldOrder.Text = "BFF" : editVid.fieldorder = "BFF"
                Else
                    cboFieldOrder.Text = "TFF" : editVid.fieldorder = "TFF"
                    If stemp = "2:3 Pulldown" Or stemp = "3:2 Pulldown" Then
                        editVid.film = True
                        If Math.Abs(editVid.inputfps - 23.976) < 0.02 Then editVid.inputfps = 29.97!
                    Else
                        editVid.film = False
                    End If
                End If
            End If
            ' Video and first-audio stream IDs are kept for the EVO remux call further down.
            If Mid(strLine, 1, 20) = "ID                  " Then
                If i = 0 Then editVid.VideoID = CInt(Val(Mid(strLine, 36, strLine.Length - 35)))
                If i = 1 And editVid.trackcount = 0 Then editVid.AudioID = CInt(Val(Mid(strLine, 36, strLine.Length - 35)))
            End If

            ' The kHz value is scaled to Hz, e.g. "48.0 KHz" becomes 48000. Advancing i here moves
            ' any later track out of section 1, so only the first audio section feeds the audio
            ' fields.
            If Mid(strLine, 1, 20) = "Sampling rate       " Then
                If editVid.trackcount = 0 Then
                    editVid.inputsample = (Val(Mid(strLine, 36, strLine.Length - 35)) * 1000)
                    editVid.trackcount = editVid.trackcount + 1
                End If
                i = i + 1
            End If

        Loop

        reader_2.Close()

        ' The combined format string, length text and audio format are stored on editVid for use
        ' after this method.
        editVid.inputformat = lblVFormat.Text
        editVid.inputlength = lblLength.Text
        editVid.audioformat = lblAFormat.Text
        ' Scaled size widens the frame when the display aspect exceeds the stored one, otherwise
        ' it derives height. For example, 720x480 at 1.778 gives 853x480, while 720x576 at 1.25
        ' gives 720x576. With aspect 0 neither scaled value is changed.
        If editVid.inputAspect * editVid.inputHeight > editVid.inputWidth Then
            editVid.scaledWidth = CInt(editVid.inputAspect * editVid.inputHeight) : editVid.scaledHeight = editVid.inputHeight
        ElseIf editVid.inputAspect > 0 Then
            editVid.scaledHeight = CInt(editVid.inputWidth / editVid.inputAspect) : editVid.scaledWidth = editVid.inputWidth
        End If

        ' The last three characters of the source path, lowercased, decide whether the DirectShow
        ' option is shown.
        extension = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
        If extension = "mov" Or extension = "mp4" Or extension = "mkv" Or extension = "avi" Then mp4 = True Else mp4 = False
        If mp4 Then chkDirectshow.Visible = True Else chkDirectshow.Visible = False
        If editVid.inputChannels > 2 Then chkDownmix.Enabled = True Else chkDownmix.Enabled = False
        count = 0
        extension = lblVFormat.Text
        strFileName = openVideo.FileName
        ' count selects the index path: 1 for MPEG-video streams inside MPEG-TS, BDAV, MPEG-PS or
        ' elementary MPEG Video, and 2 for AVC in AVC, BDAV, MPEG-TS or MPEG-PS. A format such as
        ' "Matroska / MPEG Video" is set to 1 and then reset to 0.
        If Len(extension) >= 10 Then
            If Mid(extension, Len(extension) - 9, 10) = "MPEG Video" Or Mid(extension, Len(extension) - 8, 9) = "DVD-Video" Then count = 1
            If Mid(extension, 1, 7) <> "MPEG-TS" And Mid(extension, 1, 4) <> "BDAV" And Mid(extension, 1, 7) <> "MPEG-PS" And Mid(extension, 1, 10) <> "MPEG Video" Then count = 0
        End If
        If Len(extension) >= 9 Then
            If extension = "AVC / AVC" Then count = 2
            ' remux depends on the container at the front of the format string and on the chosen
            ' output type, while demux depends on the codec at its end. For "MPEG-PS / MPEG Video"
            ' both become true, so the remux-video checkbox is shown.
            If Mid(extension, 1, 3) = "AVI" Or Mid(extension, 1, 3) = "AVC" Or Mid(extension, 1, 3) = "OGG" Or Mid(extension, 1, 4) = "H264" Or Mid(extension, 1, 6) = "MPEG-4" Or Mid(extension, 1, 7) = "MPEG-PS" Or Mid(extension, 1, 9) = "Quicktime" Then remux = True
            If optMP4.Checked = True And (Mid(extension, 1, 7) = "MPEG-TS" Or Mid(extension, 1, 4) = "H263" Or Mid(extension, 1, 5) = "H263+") Then remux = True
            If optMKV.Checked = True And Mid(extension, 1, 8) = "Matroska" Then remux = True
            If Mid(extension, Len(extension) - 2, 3) = "AVC" Or Mid(extension, Len(extension) - 3, 4) = "H263" Or Mid(extension, Len(extension) - 3, 4) = "H264" Or Mid(extension, Len(extension) - 4, 5) = "H263+" Or Mid(extension, Len(extension) - 8, 9) = "DVD-Video" Then demux = True

            If Len(extension) >= 10 Then
                If extension = "BDAV / AVC" Then count = 2
                If Mid(extension, 1, 10) = "MPEG Video" Then remux = True
                If Mid(extension, Len(extension) - 9, 10) = "MPEG Video" Then demux = True
                If Len(extension) >= 13 Then
                    If extension = "MPEG-TS / AVC" Or extension = "MPEG-PS / AVC" Then count = 2
                    If Mid(extension, 1, 13) = "MPEG-4 Visual" Then remux = True
                    If Mid(extension, Len(extension) - 12, 13) = "MPEG-4 Visual" Then demux = True
                End If
            End If
            If remux = True And demux = True Then chkRemuxVideo.Visible = True Else chkRemuxVideo.Visible = False

        End If

        ' EVO is only considered for MPEG-PS sources outside both index paths: an AVC ending, or
        ' VC-1 when the file extension is "evo".
        If Len(editVid.inputformat) > 7 And count = 0 Then
            If Mid(editVid.inputformat, 1, 7) = "MPEG-PS" Then
                If Mid(editVid.inputformat, Len(editVid.inputformat) - 2, 3) = "AVC" Or (Mid(editVid.inputformat, Len(editVid.inputformat) - 3, 4) = "VC-1" And Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower = "evo") Then EVO = True
            End If
        End If
        ' A queued job keeps its MPEG-2 index: count -1 reads its length, tracks and film flag back.
        If count = 1 And IO.File.Exists(editVid.mpeginfo) Then count = -1
        ' MPEGInfo or AVCInfo only runs when no stored index path exists or its file is gone, and
        ' its returned path is kept on editVid.
        If count > 0 Then
            If count = 1 Then
                If editVid.mpeginfo = "" Or IO.File.Exists(editVid.mpeginfo) = False Then editVid.mpeginfo = MPEGInfo()
            Else
                If editVid.avcinfo = "" Or IO.File.Exists(editVid.avcinfo) = False Then editVid.avcinfo = AVCInfo()
            End If
        ElseIf count = 0 Then
            editVid.mpeginfo = ""
        Else
            ' The saved index length replaces the parsed duration and is rebuilt as text. For 5400
            ' seconds, hours=1, minutes=30 and seconds=0, giving "1hr 30mn "; zero parts are left
            ' out.
            editVid.length = editVid.mpeglength
            hours = 0 : minutes = 0 : seconds = 0
            hours = CInt(Int(editVid.length / 3600)) : minutes = CInt(Int((editVid.length - hours * 3600) / 60)) : seconds = CInt(Int(editVid.length - (hours * 3600) - (minutes * 60)))

            lblLength.Text = ""
            If hours > 0 Then lblLength.Text = hours & "hr "
            If minutes > 0 Then lblLength.Text = lblLength.Text & minutes & "mn "
            If seconds > 0 Then lblLength.Text = lblLength.Text & seconds & "s"
            If IO.File.Exists(editVid.trackinfo) Then
                Dim reader_3 As IO.StreamReader = IO.File.OpenText(editVid.trackinfo)
                ' Each track-info line adds the text from its ninth character on, after a leading
                ' "Default" entry. The selector only appears when there are at least two real
                ' tracks, making the item count above 2.
                cboATrack.Items.Clear()
                cboATrack.Items.Add("Default")
                cboATrack.SelectedIndex = 0
                Do While reader_3.Peek > -1
                    tempLine = reader_3.ReadLine()
                    cboATrack.Items.Add(Mid(tempLine, 9, Len(tempLine) - 8))
                Loop
                reader_3.Close()
                If cboATrack.Items.Count > 2 Then lblATrack.Visible = True : cboATrack.Visible = True
                ' When the scan order did not already flag film, a saved index line beginning
                ' "FINISHED" and ending "FILM" sets film. The text after the first eight
                ' characters is kept for the prompt.
                If editVid.film = False Then
                    reader = IO.File.OpenText(editVid.mpeginfo)
                    Do While reader.Peek > -1
                        Application.DoEvents()
                        tempLine = reader.ReadLine
                        If Len(tempLine) > 8 And Mid(tempLine, 1, 8) = "FINISHED" Then
                            If Mid(tempLine, Len(tempLine) - 3, 4) = "FILM" Then editVid.film = True : editVid.percentfilm = Mid(tempLine, 9, Len(tempLine) - 8)
                        End If
                    Loop
                    reader.Close()
                End If
            End If
        End If

        ' An interlaced source is only acted on when deinterlacing is not yet on. "Always Ask"
        ' prompts the user, "Always Deinterlace" turns it on, and any other setting leaves it off
        ' and marks the output interlaced.
        If editVid.isinterlaced = True Then
            If editVid.Deinterlace = False Then
                If strDeinterlace = "Always Ask" Then
                    If MsgBox("Interlace was detected, would you like to deinterlace the video? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then chkDeinterlace.Checked = True : editVid.interlaced = False : editVid.Deinterlace = True Else chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = True
                Else
                    If strDeinterlace = "Always Deinterlace" Then chkDeinterlace.Checked = True : editVid.interlaced = False : editVid.Deinterlace = True Else chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = True
                End If
            End If
        Else
            ' For progressive sources, the offer to turn off an enabled deinterlace is skipped for
            ' Avisynth scripts, whose scan type is not read from a file.
            If editVid.Deinterlace = True And editVid.avs = False Then If MsgBox("Interlace wasn't detected, uncheck deinterlace? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then chkDeinterlace.Checked = False : editVid.Deinterlace = False : editVid.interlaced = False
        End If
        ' Film sources get a 23.976 fps output only when no fps change is set yet. An empty
        ' percentfilm is replaced by "FILM" so the prompt has text.
        If editVid.film = True And editVid.changefps = False Then
            If strFilm = "Always Ask" Then
                If editVid.percentfilm = "" Then editVid.percentfilm = "FILM"
                If MsgBox("Source was detected as" & editVid.percentfilm.ToLower & ", would you like the frame rate set at 23.976fps? (recommended)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then chkFPS.Checked = True : cboFPS.Text = CStr(23.976) : editVid.changefps = True : editVid.customfps = 23.976
            Else
                If strFilm = "Always Convert FPS" Then chkFPS.Checked = True : cboFPS.Text = CStr(23.976) : editVid.changefps = True : editVid.customfps = 23.976
            End If
        End If


        ' Custom and maximum size fields are reset to the source dimensions unless the user has
        ' set their own.
        If editVid.CustomSize = False Then txtSizeX.Text = CStr(editVid.inputWidth) : editVid.CustomX = editVid.inputWidth : txtSizeY.Text = CStr(editVid.inputHeight) : editVid.CustomY = editVid.inputHeight
        If editVid.MaxSize = False Then txtMaxX.Text = CStr(editVid.inputWidth) : txtMaxY.Text = CStr(editVid.inputHeight) : editVid.MaxX = editVid.inputWidth : editVid.MaxY = editVid.inputHeight
        ' Remux_Evo gets the video-section format, the first audio format and both stream IDs
        ' collected above.
        If EVO = True Then
            Select Case strEVO

                Case "Always Ask"
                    If MsgBox("Source has been detected as EVO. Would you like to remux to M2TS for better compatibility?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Remux_Evo(Vformat, temp3, editVid.VideoID, editVid.AudioID)
                Case "Always Convert to M2TS"
                    Remux_Evo(Vformat, temp3, editVid.VideoID, editVid.AudioID)
            End Select
        End If

        ' A standard sample rate, or 0 when none was read, needs nothing. For any other rate a
        ' linear search finds the nearest standard one, and ties keep the lower rate because only
        ' a strictly smaller difference wins. For example, 44056 Hz is 44 away from 44100 and 3944
        ' from 48000, so it chooses 44100.
        If editVid.forcesample = False Then
            Select Case editVid.inputsample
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
                    Dim inputrate As Single = CSng(editVid.inputsample) : Dim samplediff As Single : Dim closestsample As Integer = 8000 : samplediff = (Math.Abs(CSng(inputrate - 8000)))
                    If (Math.Abs(CSng(inputrate - 11025))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 11025))) : closestsample = (11025)
                    If (Math.Abs(CSng(inputrate - 16000))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 16000))) : closestsample = (16000)
                    If (Math.Abs(CSng(inputrate - 22050))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 22050))) : closestsample = (22050)
                    If (Math.Abs(CSng(inputrate - 24000))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 24000))) : closestsample = (24000)
                    If (Math.Abs(CSng(inputrate - 32000))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 32000))) : closestsample = (32000)
                    If (Math.Abs(CSng(inputrate - 44100))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 44100))) : closestsample = (44100)
                    If (Math.Abs(CSng(inputrate - 48000))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 48000))) : closestsample = (48000)
                    If (Math.Abs(CSng(inputrate - 88200))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 88200))) : closestsample = (88200)
                    If (Math.Abs(CSng(inputrate - 96000))) < (samplediff) Then samplediff = (Math.Abs(CSng(inputrate - 96000))) : closestsample = (96000)

                    ' "Always Ask" prompts before forcing, "Always Convert" forces without asking,
                    ' and any other setting leaves the source rate as it is.
                    Select Case strSample
                        Case "Always Ask"
                            If MsgBox("The audio sample rate is not a common value (" & CStr(inputrate) & " Hz), would you like to force it to the nearest compatible sample rate? (" & CStr(closestsample) & " Hz)", MsgBoxStyle.YesNo, "Chance Sample Rate?") = MsgBoxResult.Yes Then
                                editVid.forcesample = True : editVid.samplerate = closestsample
                            End If
                        Case Else
                            If strSample = "Always Convert" Then
                                editVid.forcesample = True : editVid.samplerate = closestsample
                            End If

                    End Select

            End Select
        End If

    End Sub
End Class
