''' <summary>
''' Program settings kept in Options.ini. OK sets the globals and rewrites the file with
''' ProfileUpdater's writer; Cancel leaves both alone. Callers wait for boolEdit to clear.
''' </summary>
Public Class Options

    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each p As String In profilelist
            cboProfile.Items.Add(p)
        Next
        txtTempDir.Text = tempDir
        txtOutputDir.Text = outputdir
        txtLogDir.Text = logdir
        chkCustomOutput.Checked = customoutput
        chkUpdate.Checked = boolUpdate
        chkWizard.Checked = boolWizard
        chkiTunes.Checked = useiTunes
        ' The lists hold exactly the values the rest of the program compares against.
        cboProfile.Text = strDefaultProfile
        cboResize.Text = strResize
        cboShutdown.Text = strShutdown
        cboAVSAudio.Text = strAVSAudio
        cboDeinterlace.Text = strDeinterlace
        cboFilm.Text = strFilm
        cboEVO.Text = strEVO
        cboSample.Text = strSample
        cboProfileUpdate.Text = strUpdateProfile
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        tempDir = txtTempDir.Text
        outputdir = txtOutputDir.Text
        logdir = txtLogDir.Text
        customoutput = chkCustomOutput.Checked
        boolUpdate = chkUpdate.Checked
        boolWizard = chkWizard.Checked
        useiTunes = chkiTunes.Checked
        strDefaultProfile = cboProfile.Text
        strResize = cboResize.Text
        strShutdown = cboShutdown.Text
        strAVSAudio = cboAVSAudio.Text
        strDeinterlace = cboDeinterlace.Text
        strFilm = cboFilm.Text
        strEVO = cboEVO.Text
        strSample = cboSample.Text
        strUpdateProfile = cboProfileUpdate.Text
        ProfileUpdater.Write_Options()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Options_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cleared on every close, so the waiting caller is enabled again.
        boolEdit = False
    End Sub
End Class
