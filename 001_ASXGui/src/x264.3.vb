Partial Public Class x264
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fired on both text edits and list selections, so typed or picked presets refresh the
    ''' partition boxes. The presets "All" and "Default" differ only in P4x4, which only "All"
    ''' checks.
    ''' </summary>
    Private Sub cboPartitions_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPartitions.TextChanged, cboPartitions.SelectedIndexChanged
        Dim CustomPartitions As Boolean = cboPartitions.Text = "Custom"
        Dim AllPartitions As Boolean = cboPartitions.Text = "All"
        Dim DefaultPartitions As Boolean = cboPartitions.Text = "Default"

        ' A profile name outside the three listed leaves NumProfile at its default of 0, the same
        ' as Baseline.
        Dim NumProfile As Integer
            Select Case editVid.X264Profile
                Case "Baseline"
                    NumProfile = 0
                Case "Main"
                    NumProfile = 1
                Case "High"
                    NumProfile = 2
            End Select
        ' With the profile not enforced, 3 lifts every profile limit on the 8x8 options below.
        If editVid.EnforceProfile = False Then NumProfile = 3

        ' A "Custom" preset keeps whatever the user has ticked and only unlocks the boxes.
        If Not CustomPartitions Then

            ' ADCT and I8x8 need NumProfile 2 or more. For example, an enforced Main profile (1)
            ' leaves both unchecked even under "All".
            chkADCT.Checked = (AllPartitions Or DefaultPartitions) And NumProfile > 1
            chkI4x4.Checked = AllPartitions Or DefaultPartitions
            chkP4x4.Checked = AllPartitions
            chkI8x8.Checked = (AllPartitions Or DefaultPartitions) And NumProfile > 1
            chkP8x8.Checked = AllPartitions Or DefaultPartitions
            chkB8x8.Checked = AllPartitions Or DefaultPartitions
        End If
        chkADCT.Enabled = CustomPartitions And NumProfile > 1
        chkI8x8.Enabled = CustomPartitions And NumProfile > 1
        chkI4x4.Enabled = CustomPartitions
        ' P4x4 stays locked unless P8x8 is already checked when this handler runs.
        chkP4x4.Enabled = CustomPartitions And chkP8x8.Checked
        chkP8x8.Enabled = CustomPartitions
        chkB8x8.Enabled = CustomPartitions
    End Sub

    Private Sub chkCABAC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCABAC.CheckedChanged
        Dim iprofile As Integer
        Select Case editVid.X264Profile

            Case "Baseline"
                iprofile = 0

            Case "Main"
                iprofile = 1

            Case "High"
                iprofile = 2

        End Select

        Dim nfc As Boolean = False
        ' An enforced Baseline profile turns nfc on, which locks the trellis choice even with
        ' CABAC checked.
        If editVid.EnforceProfile And iprofile = 0 Then nfc = True
        cboTrellis.Enabled = chkCABAC.Checked And Not nfc
        ' Psy-trellis controls need a trellis index above 0 and CABAC checked.
        lblpsytrellis.Enabled = cboTrellis.SelectedIndex > 0 And chkCABAC.Checked
        numPsyTrellis.Enabled = cboTrellis.SelectedIndex > 0 And chkCABAC.Checked
    End Sub

    ''' <summary>
    ''' The scene-change value and its label are enabled exactly while this box is checked.
    ''' </summary>
    Private Sub chkNoSceneCut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoSceneCut.CheckedChanged
        numSceneChange.Enabled = chkNoSceneCut.Checked
        lblSceneCut.Enabled = chkNoSceneCut.Checked
    End Sub
End Class
