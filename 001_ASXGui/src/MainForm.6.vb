' Lets the user pick a video or audio input and toggles the output option controls on the main
' form. Opening a video resets the shared editVid record, builds an output path ending in .mp4 or
' .mkv, runs VideoInfo and Read_Videoinfo, and then loads the audio controls from edittracklist.
' The audio button analyzes only the track at currenttrack. Both buttons take the path from a file
' dialog when intDragDrop is 0, or otherwise from the path already placed in their text box. The
' other handlers only show, hide, enable or disable controls.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "FileMenu"

#End Region

#Region "Output Settings"

#End Region

#Region "Input Settings"

#End Region

#Region "Video Settings"

#End Region

#Region "Inputs"

    ''' <summary>
    ''' Recomputes the output name and the form title from the chosen video each time it runs. The
    ''' audio controls are then filled either from the track list or from editVid's own audio
    ''' fields.
    ''' </summary>
    Public Sub CmdOpenVideoClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenVideo.Click
        Dim extpos, testi As Integer
        Dim addi As Boolean
        Dim dotext As String
        Dim alphanumeric As Boolean
        ' A nonzero intDragDrop means the path is already in txtVideo, so the dialog is skipped.
        ' Cancelling the dialog leaves before tmrOutput is touched.
        If intDragDrop = 0 Then
            If openVideo.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        Else
            openVideo.FileName = txtVideo.Text
        End If
        ' The output timer is paused while editVid and the controls are rewritten, and it is
        ' turned back on as the last step.
        tmrOutput.Enabled = False

        'generate a random 8-character key, exp. "aldbh56d", for this particular video file
        If editVid.Video <> openVideo.FileName Then
            ' Draws again until the key matches no entry in videoList. With an empty videoList,
            ' the first draw is kept.
            Do
                editVid.key = RandomString(8, True)
                alphanumeric = False
                For testi = 0 To videoList.Count - 1
                    If videoList(testi).key = editVid.key Then alphanumeric = True
                Next
            Loop While alphanumeric
        End If
        editVid.Video = openVideo.FileName
        editVid.videoinfo = "" 'Video_Information
        editVid.audioinfo = "" 'Audio_Information
        editVid.autocropped = False
        editVid.key = ""
        editVid.screenshot = ""
        editVid.mpeginfo = "" : editVid.avcinfo = ""

        dotext = ""
        addi = False
        editVid.Jobname = Filename_Nodir()
        'if output directory was not set in options then save to same directory as video file
        If Not customoutput Then
            ' Scans backwards for the last dot, starting one character before the end, so a final
            ' character is never tested. For "C:\v\clip.avi" (13 chars) the dot is found at
            ' position 10.
            extpos = Len(editVid.Video)
            ' If no dot is found, extpos reaches 0, addi stays False and the full path is used
            ' unchanged.
            While extpos > 0 And Not addi
                extpos = extpos - 1
                If extpos > 0 AndAlso Mid(editVid.Video, extpos, 1) = "." Then
                    addi = True
                End If
            End While
            If Not addi Then
                editVid.outfile = editVid.Video
            Else
                ' Keeps characters 1 to extpos-1. For the example above that gives "C:\v\clip".
                editVid.outfile = Mid(editVid.Video, 1, extpos - 1)
            End If
            'if output directory was set then use it
        Else
            ' Same backward dot search, applied to Jobname instead of the full video path.
            extpos = Len(editVid.Jobname)
            While extpos > 0 And Not addi
                extpos = extpos - 1
                If extpos > 0 AndAlso Mid(editVid.Jobname, extpos, 1) = "." Then
                    addi = True
                End If
            End While
            If Not addi Then
                editVid.outfile = editVid.Jobname
            Else
                editVid.outfile = Mid(editVid.Jobname, 1, extpos - 1)
            End If
            ' The stripped name is joined to outputdir with a backslash.
            editVid.outfile = outputdir & "\" & editVid.outfile

        End If

        editVid.Profile = cboSettings.Text
        ' The container extension follows editVid.MKV. Only the plain name is tested for
        ' existence: if clip.mp4 exists, "clip (2).mp4" is used as-is.
        If Not editVid.MKV Then
            If Not System.IO.File.Exists(editVid.outfile & ".mp4") Then
                editVid.outfile = editVid.outfile & ".mp4"
            Else
                editVid.outfile = editVid.outfile & " (2)" & ".mp4"
            End If
        Else
            If Not System.IO.File.Exists(editVid.outfile & ".mkv") Then
                editVid.outfile = editVid.outfile & ".mkv"
            Else
                editVid.outfile = editVid.outfile & " (2)" & ".mkv"
            End If
        End If
        txtOutFile.Text = editVid.outfile
        'analyze video file and load the information into arrays for access
        'in the GUI

        intDragDrop = 0

        txtVideo.Text = editVid.Video

        editVid.videoinfo = VideoInfo()

        ' Only a script video whose avsaudio is still 0 reaches the strAVSAudio choice. The value
        ' 2 set on the other branches stops this test from passing again for this video.
        If editVid.avs AndAlso
            editVid.avsaudio = 0 Then
            If strAVSAudio = "Always Ask" Then
                If MsgBox("Would you like to try to load the audio from the avisynth script?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    editVid.separatefile = True
                    ' Track 0 must already exist. Its element is read into a local, its path set
                    ' to the script, and the local written back to index 0.
                    Dim tempaudtrack As track = edittracklist(0)
                    tempaudtrack.path = editVid.Video
                    edittracklist(0) = tempaudtrack
                Else
                    editVid.avsaudio = 2
                End If
            ElseIf strAVSAudio = "Always Read Audio" Then
                editVid.separatefile = True
                Dim tempaudtrack As track = edittracklist(0)
                tempaudtrack.path = editVid.Video
                edittracklist(0) = tempaudtrack
            Else
                editVid.avsaudio = 2
            End If
        End If

        ' strFileName is shared with CmdAudioClick, which overwrites it with the audio path.
        strFileName = Filename_Nodir()
        Me.Text = "ASXGui " & strVersion & " - " & strFileName
        
        Read_Videoinfo()
        ' enterdrop is held True while the audio controls are refilled and is set back to False
        ' once they are done.
        enterdrop = True
        If editVid.separatefile Then
            txtAudio.Items.Clear()
            ' Every track path goes into the list, and the label starts at track 1 of
            ' edittracklist.Count.
            For testi = 0 To edittracklist.Count - 1
                txtAudio.Items.Add(edittracklist(testi).path)
            Next
            lblTrack.Text = "1 / " & edittracklist.Count
            txtAudio.Text = edittracklist(0).path
            cboABitrate.Text = edittracklist(0).bitrate
            chkABitrate.Checked = edittracklist(0).custombitrate
            chkDownmix.Checked = edittracklist(0).downmix
            optSeparate.Checked = True
            
        Else
            txtAudio.Text = editVid.Audio
            cboABitrate.Text = editVid.ABitrate
            chkABitrate.Checked = editVid.CustomABitrate
            chkDownmix.Checked = editVid.Downmix
            txtAudio.Text = ""
        End If
        txtAudio.SelectedIndex = currenttrack


        'update gui with information
        enterdrop = True

        If editVid.separatefile Then
            optSeparate.Checked = True
        Else
            txtAudio.Text = ""
        End If
        enterdrop = False
        optVideo.Enabled = True
        optSeparate.Enabled = True
        chkNoAudio.Enabled = True
        ' Re-enabling the timer restarts the output updates that were paused above.
        tmrOutput.Enabled = True
    End Sub


    ''' <summary>
    ''' Analyzes only the track indexed by currenttrack; the other entries in edittracklist are left
    ''' as they are.
    ''' </summary>
    Public Sub CmdAudioClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAudio.Click

        ' analyze audio file if it a separate file 
        'was not selected as a video file

        If intDragDrop = 0 Then
            If openAudio.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        Else
            openAudio.FileName = txtAudio.Text
        End If

        ' The drag-drop flag is cleared before the empty-path check, so an empty drop still resets
        ' it.
        intDragDrop = 0

        txtAudio.Text = openAudio.FileName

        strFileName = txtAudio.Text

        ' Leaves without analysis when the path is empty.
        If strFileName = "" Then Exit Sub
        editVid.audioinfo = Audioinfo(currenttrack)

        Read_AudioInfo()

    End Sub

    ''' <summary>
    ''' Shows the bitrate entry and disables the target-file-size controls, since a fixed bitrate is
    ''' used instead.
    ''' </summary>
    Public Sub OptCustomBitrateCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCustomBitrate.CheckedChanged
        lblBitrate.Visible = True
        txtBitrate.Visible = True
        chkFileSize.Enabled = False
        txtFileSize.Enabled = False
        cboFileSize.Enabled = False
    End Sub


    ''' <summary>
    ''' Reverses the custom-bitrate handler: hides the bitrate entry and re-enables the file-size
    ''' controls.
    ''' </summary>
    Public Sub OptAutoBitrateCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAutoBitrate.CheckedChanged
        lblBitrate.Visible = False
        txtBitrate.Visible = False
        chkFileSize.Enabled = True
        txtFileSize.Enabled = True
        cboFileSize.Enabled = True
    End Sub

#End Region

#Region "Output"

    Public Sub OptCustomeSizeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCustomSize.CheckedChanged
        lblX.Visible = True
        txtSizeX.Visible = True
        txtSizeY.Visible = True
        ' These controls are enabled only when neither No Resize nor Custom Size is checked. With
        ' Custom Size checked, all eight end up disabled.
        chkMaxSize.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkUpscale.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkBlackBars.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkOAspect.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        cboOAspect.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        txtMaxX.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        txtMaxY.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        lblMaxX.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
    End Sub

    Public Sub OptAutoSizeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAutoSize.CheckedChanged
        lblX.Visible = False
        txtSizeX.Visible = False
        txtSizeY.Visible = False
        chkMaxSize.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkUpscale.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkBlackBars.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        chkOAspect.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        cboOAspect.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        txtMaxX.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        txtMaxY.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
        lblMaxX.Enabled = Not (chkNoResize.Checked Or optCustomSize.Checked)
    End Sub

    ''' <summary>
    ''' The file-size box and its unit list follow the check box's state.
    ''' </summary>
    Public Sub ChkFileSizeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFileSize.CheckedChanged
        txtFileSize.Visible = chkFileSize.Checked
        cboFileSize.Visible = chkFileSize.Checked
    End Sub

#End Region

End Class
