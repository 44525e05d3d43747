' Gathers media details for the job being edited and runs the job queue. Audioinfo has mediainfo
' write a text report for one audio source (or calls AVSAudio for an .avs script). Read_AudioInfo
' parses that report into the form's labels and the current track entry, and can snap an uncommon
' sample rate to a standard one. MPEGInfo indexes an MPEG source with DGIndex, lists its audio
' files, reads the delay, then calls Audioinfo(-1) and Read_AudioInfo, and measures duration by
' rendering a script through avs2avi and mediainfo. All steps share editVid,
' edittracklist/currenttrack, videoList, currentjob and strcmdGo, and the queue buttons keep
' JobQueue rows and videoList in the same order.
Imports System.IO
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the report named by editVid.audioinfo, which Audioinfo must have written first. It
    ''' edits a local track value taken from edittracklist(currenttrack) and stores it back at the
    ''' end, so the sample-rate choice below is saved even when no report exists.
    ''' </summary>
    Sub Read_AudioInfo()
        Dim currenttrack2 As track
        currenttrack2 = edittracklist(currenttrack)

        Dim reader As StreamReader

        Dim text As String
        Dim mediainfoaudio As Integer
        ' trackcount works as a first-track gate. Bit rate, channels and sample rate are read only
        ' until the first "Sampling rate" line increments it, so later audio sections in the
        ' report are ignored.
        editVid.trackcount = 0

        'Read the audio info file, and store the required info in arrays

        If IO.File.Exists(editVid.audioinfo) Then
            Directory.SetCurrentDirectory(toolDir)
            reader = IO.File.OpenText(editVid.audioinfo)

            ' Section state: -1 before any header, 0 once a "Video" header is seen, 1 once an
            ' "Audio" header is seen. Format is recorded only in state 1, so the video section's
            ' Format line never reaches lblAFormat.
            mediainfoaudio = -1

            While reader.Peek() > -1

                text = reader.ReadLine

                If Mid(text, 1, 5) = "Video" And mediainfoaudio = -1 Then
                    mediainfoaudio = 0
                End If

                If Mid(text, 1, 5) = "Audio" And (mediainfoaudio = 0 Or mediainfoaudio = -1) Then
                    mediainfoaudio = 1
                End If

                ' Each report line has a field name padded to 20 characters, and its value starts
                ' at column 36. Mid(text, 36, Length - 35) takes the rest of the line as the
                ' value.
                Select Case Mid(text, 1, 20)
                    Case "Format              "
                        Select Case mediainfoaudio
                            Case 1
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
                    ' Unlike Format and Bit rate, this case does not test mediainfoaudio. Any
                    ' Channel(s) line seen before the first sampling rate is used. Val keeps the
                    ' leading number, so "6 channels" gives 6.
                    Case "Channel(s)          "
                        If editVid.trackcount = 0 Then
                            lblChannels.Text = Mid(text, 36, text.Length - 35)
                            ' Channel counts go on editVid when the audio comes from the video
                            ' itself and on the track entry when it comes from a separate file. In
                            ' both cases downmixing is offered only for more than 2 input
                            ' channels.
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
                            ' The value is in kHz, and Val reads its leading number: "44.1 KHz"
                            ' gives 44.1 * 1000 = 44100.
                            currenttrack2.inputsample = CInt(Val(Mid(text, 36, text.Length - 35)) * 1000)
                            editVid.trackcount += 1
                        End If

                End Select

            End While
            reader.Close()
        End If

        ' A rate already forced on this track is kept, and the user is not asked again.
        If currenttrack2.forcesample Then
            GoTo cont
        End If

        ' A missing rate (0) and the listed standard rates are accepted unchanged. Any other value
        ' falls through to the nearest-rate search.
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
                Dim sampleweasel As Single
                Dim closestsample As Integer
                Dim samplediff As Single
                Dim closest As MsgBoxResult
                ' Each candidate replaces the current best only when it is strictly closer, so a
                ' tie keeps the lower rate. For example, 19025 is 3025 from both 16000 and 22050,
                ' so the result is 16000. For 47000, 48000 is 1000 away and 44100 is 2900 away, so
                ' the result is 48000.
                sampleweasel = currenttrack2.inputsample
                closestsample = 8000
                samplediff = Math.Abs(sampleweasel - CSng(8000))
                If Math.Abs(sampleweasel - CSng(11025)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(11025))
                    closestsample = 11025
                End If
                If Math.Abs(sampleweasel - CSng(16000)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(16000))
                    closestsample = 16000
                End If
                If Math.Abs(sampleweasel - CSng(22050)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(22050))
                    closestsample = 22050
                End If
                If Math.Abs(sampleweasel - CSng(24000)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(24000))
                    closestsample = 24000
                End If
                If Math.Abs(sampleweasel - CSng(32000)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(32000))
                    closestsample = 32000
                End If
                If Math.Abs(sampleweasel - CSng(44100)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(44100))
                    closestsample = 44100
                End If
                If Math.Abs(sampleweasel - CSng(48000)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(48000))
                    closestsample = 48000
                End If
                If Math.Abs(sampleweasel - CSng(88200)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(88200))
                    closestsample = 88200
                End If
                If Math.Abs(sampleweasel - CSng(96000)) < samplediff Then
                    samplediff = Math.Abs(sampleweasel - CSng(96000))
                    closestsample = 96000
                End If
                ' The strSample setting picks the behaviour: "Always Ask" shows a Yes/No prompt,
                ' "Always Convert" means Yes, and any other value means No.
                Select Case strSample
                    Case "Always Ask"
                        closest = MsgBox("The audio sample rate is not a common value (" & sampleweasel & " Hz), would you like to force it to the nearest compatible sample rate? (" & closestsample & " Hz)", MsgBoxStyle.YesNo, "Chance Sample Rate?")
                    Case Else
                        closest = IIf(strSample = "Always Convert", MsgBoxResult.Yes, MsgBoxResult.No)
                End Select
                ' Only samplerate and forcesample change; inputsample keeps the measured value.
                If closest = MsgBoxResult.Yes Then
                    currenttrack2.forcesample = True
                    currenttrack2.samplerate = closestsample
                End If

        End Select

cont:

        edittracklist(currenttrack) = currenttrack2

    End Sub

    ''' <summary>
    ''' Chooses the source: the track's own path for track &gt;= 0, and the MPEG's audio
    ''' (editVid.mpgaudio) for -1. It returns the report path in every case, even when nothing was
    ''' run. That path depends only on editVid.key, so each call overwrites the previous report.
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
        ' The last three characters are compared case-insensitively. A name shorter than 3
        ' characters runs nothing and leaves the track's avsaudio flag unchanged.
        If Len(media) >= 3 Then
            filetype = Nothing
            If Mid(media, Len(media) - 2, 3).ToLower = "avs" Then
                filetype = 1
            Else
                filetype = 0
            End If
            If filetype = 1 Then
                AVSAudio()
                If track > -1 Then
                    Dim currenttrack2 As track = edittracklist(track)
                    ' AVSAudio leaves its result in editVid.avsaudio, and a value of 1 marks the
                    ' track as having audio from the script.
                    currenttrack2.avsaudio = (editVid.avsaudio = 1)
                    edittracklist(track) = currenttrack2
                End If
            Else

                ' Runs mediainfo hidden and waits for it to finish, so the report is complete
                ' before the caller reads it. The custom language file in toolDir shapes the field
                ' labels that Read_AudioInfo compares against.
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

    ''' <summary>
    ''' Moves each selected job one place up. The first row is skipped because there is nothing
    ''' above it.
    ''' </summary>
    Sub CmdUpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        Dim newitem As ListViewItem
        Dim olditem As ListViewItem
        Dim id As Integer
        Dim newvideo As video = Nothing
        Dim oldvideo As video = Nothing

        For Each item As ListViewItem In JobQueue.SelectedItems
            id = item.Index

            If id < 1 Then
                GoTo nextitem
            End If

            ' While encoding, currentjob must keep pointing at the job being encoded after the
            ' swap. Example: if job 3 is running and moves up, currentjob becomes 2. If job 4
            ' moves up past the running job 3, the running job lands at 4, so currentjob becomes
            ' 4.
            If strcmdGo = "Stop Encoding" And id = currentjob Then
                currentjob = currentjob - 1
            ElseIf strcmdGo = "Stop Encoding" And id = currentjob + 1 Then
                currentjob = currentjob + 1
            End If
            ' The higher index is removed first so that id - 1 still names the right row. The list
            ' rows and the matching videoList entries are swapped together so they stay aligned.
            olditem = JobQueue.Items.Item(id - 1)  'store this item
            newitem = JobQueue.Items.Item(id)    'store this item
            newvideo = videoList(id - 1)
            oldvideo = videoList(id)
            JobQueue.Items.RemoveAt(id)
            JobQueue.Items.RemoveAt(id - 1)
            JobQueue.Items.Insert(id - 1, newitem)
            JobQueue.Items.Insert(id, olditem)
            videoList(id - 1) = oldvideo
            videoList(id) = newvideo
nextitem:
        Next

        JobQueue.Select()
    End Sub
    ''' <summary>
    ''' Moves each selected job one place down. Indexes are processed in the reverse of the order
    ''' SelectedItems yields them. The last row is skipped because there is nothing below it.
    ''' </summary>
    Sub CmdDownClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        Dim newitem As ListViewItem
        Dim olditem As ListViewItem
        Dim id As Integer
        Dim reorder As New List(Of Integer)
        Dim newvideo As video = Nothing
        Dim oldvideo As video = Nothing

        For Each item As ListViewItem In JobQueue.SelectedItems
            id = item.Index

            reorder.Insert(0, id)

        Next

        For Each id In reorder

            If id >= videoList.Count - 1 Then
                GoTo nextitem
            End If

            ' Keeps currentjob on the running job. Example: if job 2 is running and moves down,
            ' currentjob becomes 3. If job 1 moves down past running job 2, the running job lands
            ' at 1, so currentjob becomes 1.
            If strcmdGo = "Stop Encoding" And id = currentjob Then
                currentjob = currentjob + 1
            ElseIf strcmdGo = "Stop Encoding" And id = currentjob - 1 Then
                currentjob = id
            End If
            olditem = JobQueue.Items.Item(id)    'store this item
            newitem = JobQueue.Items.Item(id + 1)  'store this item
            oldvideo = videoList(id)
            newvideo = videoList(id + 1)
            JobQueue.Items.RemoveAt(id + 1)
            JobQueue.Items.RemoveAt(id)
            JobQueue.Items.Insert(id, newitem)
            JobQueue.Items.Insert(id + 1, olditem)
            videoList(id) = newvideo
            videoList(id + 1) = oldvideo
nextitem:
        Next
        JobQueue.Select()
    End Sub

    Sub CboAspectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAspect.Click
        ' Records that the user opened the aspect list, as opposed to the value being set from
        ' code.
        aspectclick = True
    End Sub

    ''' <summary>
    ''' Opens the wizard. The main form is not hidden here; it only clears visibility and starts
    ''' tmrVisibility.
    ''' </summary>
    Sub CmdWizardClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWizard.Click
        frmWizard = New Wizard()
        frmWizard.Show()
        visibility = False
        tmrVisibility.Enabled = True
    End Sub

    Sub MenuStrip1ItemClicked(ByVal sender As System.Object, ByVal e As ToolStripItemClickedEventArgs) Handles filemenu.ItemClicked

    End Sub

    Sub UseWizardGUIToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useWizardGUIToolStripMenuItem.Click
        ' Reuses the toolbar handler, passing a placeholder sender and event args.
        CmdWizardClick(New Object, New System.EventArgs)
    End Sub

    Sub FileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Disables the main form while Options is open. Nothing here re-enables it; tmrOptions is
    ''' started alongside boolEdit.
    ''' </summary>
    Sub OptionsToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionsToolStripMenuItem.Click
        Dim optionsform As New Options
        optionsform.Show()
        boolEdit = True
        Me.Enabled = False
        tmrOptions.Enabled = True
    End Sub

    Sub ExitToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Disables the form and shows the MPEG progress window. DoEvents lets that window paint before
    ''' the blocking tool runs below.
    ''' </summary>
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

        ' Indexing runs only when no mpeginfo file exists yet. DGIndex writes the .d2v, its audio
        ' files and a script built from template.avs, all under tempDir with editVid.key as the
        ' base name.
        If Not IO.File.Exists(editVid.mpeginfo) Then
            Directory.SetCurrentDirectory(toolDir)
            Shell("DGIndex -HIDE -EXIT -AT=[" & toolDir & "\template.avs] -AIF=[" & editVid.Video & "] -OF=[" & tempDir & "\" & editVid.key & "]", vbHide, True)
        End If

        Directory.SetCurrentDirectory(tempDir)
        ' Lists every audio file for this key into a .trackinfo file. Each name, minus its first 8
        ' characters, becomes an entry after "Default" in cboATrack.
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

        ' The track selector is shown only when there are at least two audio files; Count includes
        ' "Default".
        If cboATrack.Items.Count > 2 Then
            lblATrack.Visible = True
            cboATrack.Visible = True
        End If

        mpegform.Close()

        ' The script's first line is taken as the audio path and its second as the delay in
        ' seconds. txtDelay shows milliseconds, so 0.032 appears as "32". A missing line gives ""
        ' or 0.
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

        ' editVid.mpgaudio must be set before this call, because Audioinfo(-1) reads it.
        editVid.audioinfo = Audioinfo(-1)
        Read_AudioInfo()

        ' Replaces the script with one that opens the .d2v through DGDecode. avs2avi renders it to
        ' an .avi, with "ECHO y |" answering its prompt. "&&" runs mediainfo on the .avi only if
        ' avs2avi succeeds.
        IO.File.Delete(tempDir & "\" & editVid.key & ".avs")
        Directory.SetCurrentDirectory(tempDir)
        writer = New StreamWriter(New FileStream(editVid.key & ".avs", FileMode.Create), Encoding.Default)
        writer.WriteLine("LoadPlugin(""" & toolDir & "\DGDecode.dll"")")
        writer.WriteLine("mpeg2source(""" & tempDir & "\" & editVid.key & ".d2v"")")
        writer.Close()

        Directory.SetCurrentDirectory(toolDir)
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
                        ' Splits a duration such as "1h 23mn" into parts. 'h' is found at position
                        ' 2, so hours = 1 and the scan continues from position 3. "mn" ends at
                        ' position 7, so minutes = Val(" 23mn") = 23, because Val skips leading
                        ' spaces and stops at letters. No seconds are found, so the length is 3600
                        ' + 1380 = 4980 seconds.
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
                            ' An "s" that ends "ms" is skipped, so milliseconds are not read as
                            ' seconds. For "23mn 5s", seconds = Val(" 5s") = 5, giving 23 * 60 + 5
                            ' = 1385.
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
            MsgBox("Error reading script. Make sure Avisynth is installed properly.", MsgBoxStyle.OkOnly)
        End If

        IO.File.Delete(tempDir & "\" & editVid.key & ".mpeglength")
        IO.File.Delete(tempDir & "\" & editVid.key & ".avs")
        IO.File.Delete(tempDir & "\" & editVid.key & ".avi")

        ' When not already marked as film, scans the .d2v for a line starting "FINISHED" and
        ' ending "FILM". That line marks the job as interlaced film and stores the text after
        ' "FINISHED" as percentfilm.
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
        ' Returns the .d2v path that the later steps read.
        MPEGInfo = tempDir & "\" & editVid.key & ".d2v"
    End Function

    ''' <summary>
    ''' With black bars on, this box sets the input aspect; without them it sets the single aspect
    ''' ratio. The label follows the checked state.
    ''' </summary>
    Private Sub chkAspect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAspect.CheckedChanged

        If chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Input Aspect:"
        If chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Input Aspect"
        If Not chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Aspect Ratio:"
        If Not chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Aspect Ratio"
        cboAspect.Visible = chkAspect.Checked

    End Sub
    ''' <summary>
    ''' Visibility cascades down the chain: max size, then black bars, then output aspect, then its
    ''' combo. Each control shows only when everything above it is visible and checked.
    ''' </summary>
    Private Sub chkMaxSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxSize.CheckedChanged
        lblMaxX.Visible = chkMaxSize.Checked
        txtMaxX.Visible = chkMaxSize.Checked
        txtMaxY.Visible = chkMaxSize.Checked
        chkUpscale.Visible = chkMaxSize.Checked
        chkBlackBars.Visible = chkMaxSize.Checked
        chkOAspect.Visible = (chkBlackBars.Visible = True And chkBlackBars.Checked = True)
        cboOAspect.Visible = (chkOAspect.Visible = True And chkOAspect.Checked = True)

        If chkBlackBars.Visible Then
            If chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Input Aspect:"
            If chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Input Aspect"
            If Not chkBlackBars.Checked And chkAspect.Checked Then chkAspect.Text = "Aspect Ratio:"
            If Not chkBlackBars.Checked And Not chkAspect.Checked Then chkAspect.Text = "Override Aspect Ratio"
        Else
            If chkAspect.Checked Then
                chkAspect.Text = "Aspect Ratio:"
            Else
                chkAspect.Text = "Override Aspect Ratio"
            End If
        End If
        If chkOAspect.Visible And chkOAspect.Checked Then
            chkOAspect.Text = "Ouput Aspect:"
        Else
            chkOAspect.Text = "Override Output Aspect"
        End If
    End Sub
    Private Sub chkMaxBitrate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxBitrate.CheckedChanged
        If chkMaxBitrate.Checked Then
            chkMaxBitrate.Text = "Max Bitrate:"
        Else
            chkMaxBitrate.Text = "Maximum Bitrate"
        End If
        txtMaxBitrate.Visible = chkMaxBitrate.Checked
    End Sub

    ''' <summary>
    ''' Runs every unencoded job in videoList. The loop ends when currentjob passes the end of the
    ''' list or when strcmdGo is set back to "Start Encoding", which is how a stop request is seen
    ''' between jobs.
    ''' </summary>
    Sub Start_encoder()
        currentjob = 0
        boolLog = True
encodevideo:
        If currentjob >= videoList.Count Or strcmdGo = "Start Encoding" Then
            GoTo stopencoding
        End If

        ' Encoded jobs are skipped by moving currentjob forward.
        editVid = videoList(currentjob)

        If editVid.encoded = True Then
            currentjob = currentjob + 1
            GoTo nextjob
        End If

        ' Jobs whose sizes have not been calculated go through Test_Videos before encoding.
        If editVid.calculated = False Then
            Test_Videos()
        End If
        Encode_Video()
        ' After each encode the scan restarts from job 0, so reordered or newly added jobs are
        ' still picked up in list order.
        currentjob = 0

nextjob:
        GoTo encodevideo

stopencoding:
        strcmdGo = "Start Encoding"

    End Sub

    ''' <summary>
    ''' Shows the Testing window and pumps messages until it hides itself. This makes the window
    ''' block the caller while the UI keeps responding.
    ''' </summary>
    Sub Test_Videos()

        Dim test As New Testing
        test.Show()
        test.Refresh()

        While test.Visible = True
            Application.DoEvents()
        End While
    End Sub

End Class
