' Handles the controls of the Append form, which sets the output job applied when videos are
' appended. The option-button handlers write mode codes into appendsettings, but only when loading
' is False, and almost every input change also sets the shared calculate flag. The checkbox
' handlers keep dependent controls visible or enabled in step with each other. cmdOK_Click copies
' typed values into editVid for the custom modes and keeps the result as appendadvanced. When
' chkApply is ticked, it pushes size, fps and aspect onto every entry of videoList, then writes
' Append.ini and append.bin and closes the form.
Imports System.IO

Partial Public Class Append
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The mode is stored only outside loading, so options restored while the form loads do not
    ''' overwrite appendsettings. The calculate flag is raised in either case. aspectmode 3 is the
    ''' typed custom aspect read by cmdOK_Click.
    ''' </summary>
    Private Sub optAvgAspect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAvgAspect.CheckedChanged
        If Not (loading) Then
            appendsettings.aspectmode = 2
        End If
        calculate = True
    End Sub

    ''' <summary>
    ''' fpsmode codes: 0 is the maximum frame rate and 1 the average. cmdOK_Click treats 2 as a
    ''' typed value from cboFPS.
    ''' </summary>
    Private Sub optMaxFPS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMaxFPS.CheckedChanged
        If Not (loading) Then
            appendsettings.fpsmode = 0
        End If
        calculate = True
    End Sub

    Private Sub optAvgFPS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAvgFPS.CheckedChanged
        If Not (loading) Then
            appendsettings.fpsmode = 1
        End If
        calculate = True
    End Sub

    ''' <summary>
    ''' bitratemode codes are 0, 1 and 2 here. cmdOK_Click reads 3 as custom bitrates typed into
    ''' txtBitrate and cboABitrate.
    ''' </summary>
    Private Sub optAutoBitrate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAutoBitrate.CheckedChanged
        If Not (loading) Then
            appendsettings.bitratemode = 0
        End If
        calculate = True
    End Sub

    Private Sub optMaxBitrate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMaxBitrate.CheckedChanged
        If Not (loading) Then
            appendsettings.bitratemode = 1
        End If
        calculate = True
    End Sub

    Private Sub optAvgBitrate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAvgBitrate.CheckedChanged
        If Not (loading) Then
            appendsettings.bitratemode = 2
        End If
        calculate = True
    End Sub

    ''' <summary>
    ''' This text or selection handler and the ones like it only raise calculate and leave
    ''' appendsettings alone.
    ''' </summary>
    Private Sub txtSizeX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSizeX.TextChanged
        calculate = True
    End Sub

    Private Sub txtSizeY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSizeY.TextChanged
        calculate = True
    End Sub

    Private Sub cboAspect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAspect.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub cboAspect_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAspect.TextChanged
        calculate = True
    End Sub

    Private Sub cboFPS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFPS.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub cboFPS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFPS.TextChanged
        calculate = True
    End Sub

    Private Sub txtBitrate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBitrate.TextChanged
        calculate = True
    End Sub

    Private Sub cboABitrate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboABitrate.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub cboABitrate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboABitrate.TextChanged
        calculate = True
    End Sub

    ''' <summary>
    ''' Shows the Testing window without a modal call and pumps messages until it is hidden, so the
    ''' method returns only after the user closes it. Unlike lblAdvanced_LinkClicked, it leaves this
    ''' form enabled meanwhile.
    ''' </summary>
    Public Sub Test_Videos()
        Dim x264Window As New Testing
        x264Window.Show()
        x264Window.Refresh()
        Do While x264Window.Visible
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Unticking one-pass also clears chkCQ, which raises chkCQ_CheckedChanged as well. The lines
    ''' below then apply the same enable rules: constant quality disables every bitrate control, and
    ''' the file-size controls stay enabled only when neither CQ nor a custom bitrate is chosen.
    ''' </summary>
    Private Sub chk1Pass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk1Pass.CheckedChanged
        If Not (chk1Pass.Checked) Then chkCQ.Checked = False
        chkCQ.Visible = chk1Pass.Checked
        cboCQ.Visible = chk1Pass.Checked And chkCQ.Checked
        optAutoBitrate.Enabled = Not (chkCQ.Checked)
        optCustomBitrate.Enabled = Not (chkCQ.Checked)
        txtBitrate.Enabled = Not (chkCQ.Checked)
        chkFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        txtFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        cboFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        chkMaxBitrate.Enabled = Not (chkCQ.Checked)
        txtMaxBitrate.Enabled = Not (chkCQ.Checked)
        lblBitrate.Enabled = Not (chkCQ.Checked)
        calculate = True
    End Sub

    ''' <summary>
    ''' Repeats the enable rules of chk1Pass_CheckedChanged without clearing chkCQ. The two blocks
    ''' must be changed together, or the controls will disagree depending on which box was clicked
    ''' last.
    ''' </summary>
    Private Sub chkCQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCQ.CheckedChanged
        chkCQ.Visible = chk1Pass.Checked
        cboCQ.Visible = chk1Pass.Checked And chkCQ.Checked
        optAutoBitrate.Enabled = Not (chkCQ.Checked)
        optCustomBitrate.Enabled = Not (chkCQ.Checked)
        txtBitrate.Enabled = Not (chkCQ.Checked)
        chkFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        txtFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        cboFileSize.Enabled = Not (chkCQ.Checked) And Not (optCustomBitrate.Checked)
        chkMaxBitrate.Enabled = Not (chkCQ.Checked)
        txtMaxBitrate.Enabled = Not (chkCQ.Checked)
        lblBitrate.Enabled = Not (chkCQ.Checked)
        calculate = True
    End Sub

    ''' <summary>
    ''' Hides the bitrate input and re-enables the file-size controls.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        lblBitrate.Visible = False
        txtBitrate.Visible = False
        chkFileSize.Enabled = True
        txtFileSize.Enabled = True
        cboFileSize.Enabled = True
    End Sub

    ''' <summary>
    ''' The profile label and both the profile and level combos follow the checkbox together.
    ''' </summary>
    Private Sub chkProfile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProfile.CheckedChanged
        cboProfile.Visible = chkProfile.Checked
        lblProfile.Visible = chkProfile.Checked
        cboLevel.Visible = chkProfile.Checked
        calculate = True
    End Sub

    Private Sub chkMaxBitrate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMaxBitrate.CheckedChanged
        txtMaxBitrate.Visible = chkMaxBitrate.Checked
        calculate = True
    End Sub

    Private Sub chkFileSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFileSize.CheckedChanged
        txtFileSize.Visible = chkFileSize.Checked
        cboFileSize.Visible = chkFileSize.Checked
        calculate = True
    End Sub

    ''' <summary>
    ''' Disables this form while the x264 window is visible and pumps messages so that window stays
    ''' responsive. Focus returns here once it is hidden or closed.
    ''' </summary>
    Private Sub lblAdvanced_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAdvanced.LinkClicked
        Dim x264Window As New x264
        Me.Enabled = False
        x264Window.Show()
        Do While x264Window.Visible
            Application.DoEvents()
        Loop
        Me.Enabled = True
        Me.Focus()
    End Sub

    Private Sub chkFastPass1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFastPass1.CheckedChanged
        calculate = True
    End Sub

    Private Sub cboCQ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCQ.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub txtFileSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileSize.TextChanged
        calculate = True
    End Sub

    Private Sub cboFileSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFileSize.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub txtMaxBitrate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxBitrate.TextChanged
        calculate = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' sizemode 2 takes the typed width and height. Setting input equal to output leaves the
        ' job with no size change of its own.
        If appendsettings.sizemode = 2 Then
            editVid.outputWidth = CInt(Val(txtSizeX.Text))
            editVid.outputHeight = CInt(Val(txtSizeY.Text))
            editVid.inputWidth = editVid.outputWidth
            editVid.inputHeight = editVid.outputHeight
        End If

        ' Val reads only the leading number, so "16:9" would give 16. The two text checks replace
        ' the common ratios with exact fractions.
        If appendsettings.aspectmode = 3 Then
            editVid.outputAspect = CSng(Val(cboAspect.Text))
            If cboAspect.Text = "16:9" Then editVid.outputAspect = 16 / 9
            If cboAspect.Text = "4:3" Then editVid.outputAspect = 4 / 3

            ' Values within 0.025 of a known ratio are snapped to it. For example, a typed 1.76 is
            ' 0.02 from 1.78 and becomes 1.7777778; it is 0.09 from 1.85, so no later line changes
            ' it again.
            If Math.Abs(editVid.outputAspect - 1.78) < 0.025 Then editVid.outputAspect = (1.7777778)     '(16/9)
            If Math.Abs(editVid.outputAspect - 1.33) < 0.025 Then editVid.outputAspect = (1.3333334)     '(4/3)
            If Math.Abs(editVid.outputAspect - 1.85) < 0.025 Then editVid.outputAspect = (1.85)
            If Math.Abs(editVid.outputAspect - 2.35) < 0.025 Then editVid.outputAspect = (2.35)
            If Math.Abs(editVid.outputAspect - 2.4) < 0.025 Then editVid.outputAspect = (2.4)

            editVid.inputAspect = editVid.outputAspect
        End If

        ' fpsmode 2 is a typed frame rate. A non-numeric entry gives 0 through Val.
        If appendsettings.fpsmode = 2 Then
            editVid.outputfps = CSng(Val(cboFPS.Text))
            editVid.inputfps = editVid.outputfps
        End If

        ' Val ignores trailing text, so an entry such as "128 kbps" stores 128.
        If appendsettings.bitratemode = 3 Then
            editVid.OutputVBitrate = CInt(Val(txtBitrate.Text))
            editVid.OutputABitrate = CInt(Val(cboABitrate.Text))
        End If

        ' The job must be captured here, because the loop below reuses editVid for each list
        ' entry.
        appendadvanced = editVid

        ' Each entry is read out, changed and stored back into videoList(x), so the changes land
        ' in the list itself.
        If chkApply.Checked = True And videoList.Count > 0 Then
            Dim x As Integer
            For x = 0 To videoList.Count - 1
                editVid = videoList(x)

                editVid.MaxSize = True
                editVid.MaxX = appendadvanced.outputWidth
                editVid.MaxY = appendadvanced.outputHeight
                editVid.blackbars = True
                editVid.upscale = True
                editVid.changefps = True
                editVid.customfps = appendadvanced.outputfps
                ' aspectmode 0 means no forced aspect; any other mode makes every video use the
                ' job's output aspect.
                If appendsettings.aspectmode > 0 Then
                    editVid.UseOAspect = True
                Else
                    editVid.UseOAspect = False
                End If
                editVid.OAspect = appendadvanced.outputAspect
                ' Downmix is only ever switched on here, so a video already set to downmix keeps
                ' it even when the job does not.
                If appendadvanced.Downmix = True Then
                    editVid.Downmix = True
                End If

                ' Clears each video's calculated mark so its settings are worked out again.
                editVid.calculated = False

                videoList(x) = editVid
            Next
        End If

        ' Copies the accepted settings into the temporary pair as well.
        tempsettings = appendsettings
        tmpadvanced = appendadvanced

        ' File.CreateText replaces any existing Append.ini. The padding after each key only aligns
        ' the values.
        Dim sw As StreamWriter = File.CreateText(appdir & "\Append.ini")
        sw.WriteLine("SizeMode=      " & appendsettings.sizemode)
        sw.WriteLine("AspectMode=    " & appendsettings.aspectmode)
        sw.WriteLine("Format=        " & appendsettings.format)
        sw.WriteLine("AudioFormat=   " & appendsettings.audioformat)
        sw.WriteLine("FPSMode=       " & appendsettings.fpsmode)
        sw.WriteLine("BitrateMode=   " & appendsettings.bitratemode)
        sw.WriteLine("Apply=         " & appendsettings.apply)
        sw.Close()
        ' append.bin keeps the chosen output job for the next start, which reads it back.
        Dim appendWrite As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' Serializes through a MemoryStream and writes the whole file in one call. BinaryFormatter
        ' throws if the job's type is not marked serializable, and in that case the form stays
        ' open.
        Dim outAppend As New MemoryStream()
        appendWrite.Serialize(outAppend, appendadvanced)
        File.WriteAllBytes(appdir & "\append.bin", outAppend.ToArray())

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing any files. Modes already stored in appendsettings by the option
    ''' handlers are not undone.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cboProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProfile.SelectedIndexChanged
        calculate = True
    End Sub

    Private Sub cboLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel.SelectedIndexChanged
        calculate = True
    End Sub

    ''' <summary>
    ''' Sorts profilelist in place, so the shared list keeps the sorted order. An empty list leaves
    ''' cboSettings cleared.
    ''' </summary>
    Public Sub LoadProfiles()
        cboSettings.Items.Clear()
        profilelist.Sort()
        If profilelist.Count = 0 Then Exit Sub
        Dim x As Integer
        For x = 0 To profilelist.Count - 1
            cboSettings.Items.Add(profilelist(x))
        Next
    End Sub

End Class
