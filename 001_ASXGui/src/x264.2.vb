' A settings dialog for the x264 encoder options held in editVid. Load copies each editVid value
' into its control and then disables controls that the profile rules exclude; OK copies every
' control back into editVid and closes. Change handlers keep dependent controls enabled or
' disabled as values change, and P4x4Allowed holds the one P4x4 rule shared by Load, the P8x8
' handler and the B-frame handler. intProfile is set during Load and read by P4x4Allowed.
' clickclose is set by OK and Cancel before closing so that FormClosing skips its save prompt; any
' other way of closing asks whether to run the OK path.
Partial Public Class x264
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to these controls, such as
    ''' cboAQMode and numBFrames.
    ''' </summary>
    Private WithEvents numAQStrength As System.Windows.Forms.NumericUpDown
    Private WithEvents lblAQStrength As System.Windows.Forms.Label
    Private WithEvents Label26 As System.Windows.Forms.Label
    Private WithEvents cboAQMode As System.Windows.Forms.ComboBox
    Private WithEvents cboAdaptive As System.Windows.Forms.ComboBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents chkFullRange As System.Windows.Forms.CheckBox
    Private WithEvents lblCABAC As System.Windows.Forms.Label
    Private WithEvents chkCABAC As System.Windows.Forms.CheckBox
    Private WithEvents numLookahead As System.Windows.Forms.NumericUpDown
    Private WithEvents lblMBTree As System.Windows.Forms.Label
    Private WithEvents chkMBTree As System.Windows.Forms.CheckBox
    Private WithEvents lblPsycho As System.Windows.Forms.Label
    Private WithEvents chkPsycho As System.Windows.Forms.CheckBox
    Private WithEvents Label25 As System.Windows.Forms.Label
    Private WithEvents cboBPyramid As System.Windows.Forms.ComboBox
    Private WithEvents lblBPyramid As System.Windows.Forms.Label
    Private WithEvents numSlices As System.Windows.Forms.NumericUpDown
    Private WithEvents Label29 As System.Windows.Forms.Label
    Private WithEvents numMaxSlicesMbs As System.Windows.Forms.NumericUpDown
    Private WithEvents Label33 As System.Windows.Forms.Label
    Private WithEvents numMaxSlices As System.Windows.Forms.NumericUpDown
    Private WithEvents Label31 As System.Windows.Forms.Label
    Private WithEvents Label34 As System.Windows.Forms.Label
    Private WithEvents cboWeightp As System.Windows.Forms.ComboBox
    Private WithEvents chkNoSceneCut As System.Windows.Forms.CheckBox
    Private WithEvents Label35 As System.Windows.Forms.Label
    Private WithEvents chkNALHRD As System.Windows.Forms.CheckBox
    Private WithEvents Label36 As System.Windows.Forms.Label
    Private WithEvents chkAUD As System.Windows.Forms.CheckBox
    Private WithEvents Label20 As System.Windows.Forms.Label

    ''' <summary>
    ''' Controls created by InitializeComponent must exist before Load fills them from editVid.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Each assignment below fires that control's change handler only when the value really
    ''' changes, so dependent enabled states are updated as a side effect. A control whose default
    ''' already equals the stored value keeps whatever enabled state the designer gave its
    ''' dependents.
    ''' </summary>
    Public Sub X264Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Handlers fired during loading, such as NumBFramesValueChanged calling P4x4Allowed,
        ' compare against "Custom", so this must come before the other assignments.
        cboPartitions.Text = "Custom"
        chkDeblocking.Checked = editVid.deblocking
        numStrength.Value = editVid.strength
        numThresh.Value = editVid.thresh
        ' The buffer is kept as a number and shown as text; CmdOKClick turns it back with Val.
        txtBuffer.Text = editVid.buffer
        numBuffer.Value = editVid.ibuffer
        numVariance.Value = editVid.variance
        numCompression.Value = editVid.QC
        numBlur.Value = editVid.blur
        numQBlur.Value = editVid.blurq
        chkChromaME.Checked = editVid.chroma
        numMERange.Value = editVid.range
        numSceneChange.Value = editVid.scene
        ' SelectedIndex takes the stored index directly, so a stored value outside the list's
        ' range throws rather than being clamped.
        cboAlgorithm.SelectedIndex = editVid.algorithm
        cboSubPixel.SelectedIndex = editVid.subpixel
        txtLogFile.Text = editVid.stats
        numMinQuant.Value = editVid.minQ
        numMaxQuant.Value = editVid.maxQ
        numQuantDelta.Value = editVid.MaxQD
        numIandP.Value = editVid.iandp
        numPandB.Value = editVid.pandb
        numChromaQP.Value = editVid.chromaQP
        ' Setting B-frames runs NumBFramesValueChanged before pyramid, weighted, bmode and bias
        ' are loaded, so their enabled states follow the stored count.
        numBFrames.Value = editVid.bframes
        cboBPyramid.SelectedIndex = editVid.pyramid
        chkWeighted.Checked = editVid.weighted
        cboBFrame.SelectedIndex = editVid.bmode
        numBias.Value = editVid.bias
        chkADCT.Checked = editVid.adct
        chkI4x4.Checked = editVid.i4x4
        chkP4x4.Checked = editVid.p4x4
        chkI8x8.Checked = editVid.i8x8
        chkP8x8.Checked = editVid.p8x8
        chkB8x8.Checked = editVid.b8x8
        chkPNSR.Checked = editVid.pnsr
        chkSSIM.Checked = editVid.ssim
        chkInterlace.Checked = editVid.interlaced
        txtKeyframe.Text = editVid.keyframe
        txtMinGOP.Text = editVid.gop
        txtNoise.Text = editVid.noise
        numThreads.Value = editVid.threads
        cboTrellis.SelectedIndex = editVid.trellis
        numRefFrames.Value = editVid.refframes
        chkMixedRef.Checked = editVid.mixed
        chkCABAC.Checked = editVid.cabac
        chkDCT.Checked = editVid.dct
        chkPSkip.Checked = editVid.pskip
        cboAdaptive.SelectedIndex = editVid.adaptive
        numInter.Value = editVid.inter
        numIntra.Value = editVid.intra
        cboAQMode.SelectedIndex = editVid.aqmode
        numAQStrength.Value = editVid.aqstrength
        numPsyRD.Value = editVid.psyrd
        numPsyTrellis.Value = editVid.psytrellis
        chkFullRange.Checked = editVid.fullrange
        ' Replaces the placeholder with the saved partition choice, which the final P4x4Allowed
        ' call then reads.
        cboPartitions.Text = editVid.partitions
        numLookahead.Value = editVid.lookahead
        chkMBTree.Checked = editVid.mbtree
        chkPsycho.Checked = editVid.psychovisual
        cboPresets.SelectedIndex = editVid.preset
        cboTuning.Text = editVid.tuning
        txtCustom.Text = editVid.custom
        numSlices.Value = editVid.slices
        numMaxSlices.Value = editVid.maxslice
        numMaxSlicesMbs.Value = editVid.maxslicembs
        cboWeightp.SelectedIndex = editVid.weightp
        chkNoSceneCut.Checked = editVid.scenecut
        chkAUD.Checked = editVid.aud
        chkNALHRD.Checked = editVid.nalhrd
        ' Maps the profile name to 0, 1 or 2; any other string leaves intProfile at whatever value
        ' it already held.
        Select Case editVid.X264Profile
            Case "Baseline"
                intProfile = 0
            Case "Main"
                intProfile = 1
            Case "High"
                intProfile = 2
        End Select
        ' And here does not short-circuit. Only an enforced Baseline profile disables the B-frame,
        ' trellis, CABAC and 8x8-transform controls. Since numBFrames is then disabled, the user
        ' cannot change it, so NumBFramesValueChanged cannot re-enable the B-frame controls.
        If editVid.EnforceProfile And intProfile = 0 Then
            Me.lblTrellis.Enabled = False
            Me.cboTrellis.Enabled = False
            Me.lblCABAC.Enabled = False
            chkCABAC.Enabled = False
            numBFrames.Enabled = False
            Me.lblnumBFrames.Enabled = False
            lblAdaptive.Enabled = False
            cboBPyramid.Enabled = False
            lblBPyramid.Enabled = False
            chkWeighted.Enabled = False
            lblWeighted.Enabled = False
            lblBMode.Enabled = False
            cboBFrame.Enabled = False
            lblBias.Enabled = False
            numBias.Enabled = False
            chkADCT.Enabled = False
            chkI8x8.Enabled = False
            cboAdaptive.Enabled = False
        Else
            ' This branch runs whenever the first test fails, so Main disables the two 8x8
            ' controls whether or not the profile is enforced.
            If intProfile = 1 Then
                chkADCT.Enabled = False
                chkI8x8.Enabled = False
            End If
        End If
        ' Recomputed once everything is loaded, because earlier handlers used the placeholder
        ' partition text. P4x4 is allowed only with P8x8 checked, "Custom" partitions and one of these: no
        ' enforcement, level 0, an enforced level below 3, or an enforced level exactly 3 with no
        ' B-frames or with Baseline. Example: enforced, level 3, 2 B-frames, Main gives disabled.
        chkP4x4.Enabled = P4x4Allowed(editVid.bframes)
    End Sub

    ''' <summary>The P4x4 rule above, for the given B-frame count.</summary>
    Private Function P4x4Allowed(ByVal bframes As Decimal) As Boolean
        ' Or and And are not short-circuited here; the three Or groups decide the level test, and
        ' Custom partitions plus P8x8 are then both required. Example: not enforced, Custom, P8x8
        ' checked gives True. Enforced at level 4 makes all three groups False, so the result is
        ' False whatever the partitions. Level 0 passes the third group even when enforcement is
        ' on.
        Return _
            ((editVid.EnforceProfile And (editVid.x264level < 3)) Or _
            (editVid.EnforceProfile And (editVid.x264level = 3) And _
             ((bframes = 0) Or _
                (intProfile = 0))) Or _
            ((Not editVid.EnforceProfile) Or (editVid.x264level = 0))) _
            And (cboPartitions.Text = "Custom") And chkP8x8.Checked
    End Function

    ''' <summary>
    ''' Strength and threshold only mean something with deblocking on, so their inputs follow the
    ''' checkbox.
    ''' </summary>
    Public Sub ChkDeblockingCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeblocking.CheckedChanged
        lblStrength.Enabled = chkDeblocking.Checked
        lblThresh.Enabled = chkDeblocking.Checked
        numStrength.Enabled = chkDeblocking.Checked
        numThresh.Enabled = chkDeblocking.Checked
    End Sub

    ''' <summary>
    ''' Writes every control back into editVid, including disabled ones, which keep whatever value
    ''' they were loaded with.
    ''' </summary>
    Public Sub CmdOKClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        editVid.deblocking = chkDeblocking.Checked
        editVid.strength = numStrength.Value
        editVid.thresh = numThresh.Value
        ' Val reads the leading number and ignores the rest, so "12abc" stores 12 and text with no
        ' leading number stores 0.
        editVid.buffer = Val(txtBuffer.Text)
        editVid.ibuffer = numBuffer.Value
        editVid.variance = numVariance.Value
        editVid.QC = numCompression.Value
        editVid.blur = numBlur.Value
        editVid.blurq = numQBlur.Value
        editVid.chroma = chkChromaME.Checked
        editVid.range = numMERange.Value
        editVid.scene = numSceneChange.Value
        editVid.algorithm = cboAlgorithm.SelectedIndex
        editVid.subpixel = cboSubPixel.SelectedIndex
        editVid.stats = txtLogFile.Text
        editVid.minQ = numMinQuant.Value
        editVid.maxQ = numMaxQuant.Value
        editVid.MaxQD = numQuantDelta.Value
        editVid.iandp = numIandP.Value
        editVid.pandb = numPandB.Value
        editVid.chromaQP = numChromaQP.Value
        editVid.bframes = numBFrames.Value
        editVid.pyramid = cboBPyramid.SelectedIndex
        editVid.weighted = chkWeighted.Checked
        editVid.bmode = cboBFrame.SelectedIndex
        editVid.bias = numBias.Value
        editVid.adct = chkADCT.Checked
        editVid.i4x4 = chkI4x4.Checked
        editVid.p4x4 = chkP4x4.Checked
        editVid.i8x8 = chkI8x8.Checked
        editVid.p8x8 = chkP8x8.Checked
        editVid.b8x8 = chkB8x8.Checked
        editVid.pnsr = chkPNSR.Checked
        editVid.ssim = chkSSIM.Checked
        editVid.interlaced = chkInterlace.Checked
        editVid.keyframe = Val(txtKeyframe.Text)
        editVid.gop = Val(txtMinGOP.Text)
        editVid.noise = Val(txtNoise.Text)
        editVid.threads = numThreads.Value
        editVid.trellis = cboTrellis.SelectedIndex
        editVid.refframes = numRefFrames.Value
        editVid.mixed = chkMixedRef.Checked
        editVid.cabac = chkCABAC.Checked
        editVid.dct = chkDCT.Checked
        editVid.pskip = chkPSkip.Checked
        editVid.adaptive = cboAdaptive.SelectedIndex
        editVid.aqmode = cboAQMode.SelectedIndex
        editVid.aqstrength = numAQStrength.Value
        editVid.inter = numInter.Value
        editVid.intra = numIntra.Value
        editVid.psyrd = numPsyRD.Value
        editVid.psytrellis = numPsyTrellis.Value
        editVid.fullrange = chkFullRange.Checked
        editVid.partitions = cboPartitions.Text
        editVid.lookahead = numLookahead.Value
        editVid.mbtree = chkMBTree.Checked
        editVid.psychovisual = chkPsycho.Checked
        editVid.preset = cboPresets.SelectedIndex
        editVid.tuning = cboTuning.Text
        editVid.custom = txtCustom.Text
        editVid.slices = numSlices.Value
        editVid.maxslice = numMaxSlices.Value
        editVid.maxslicembs = numMaxSlicesMbs.Value
        editVid.weightp = cboWeightp.SelectedIndex
        editVid.scenecut = chkNoSceneCut.Checked
        editVid.aud = chkAUD.Checked
        editVid.nalhrd = chkNALHRD.Checked
        ' Must be set before Close so that Me_Close returns at once instead of prompting.
        clickclose = True
        Me.Close()
    End Sub

    Public Sub CmdCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves editVid untouched; the flag only suppresses the save prompt.
        clickclose = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close. It prompts only when the close did not come from OK or Cancel, for
    ''' example from the title-bar button. Yes runs the OK path, which writes the controls into
    ''' editVid, and No closes without saving.
    ''' </summary>
    Public Sub Me_Close(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If clickclose Then Exit Sub 'If the user clicked ok or cancel on the form, don't prompt about closing
        ' CmdOKClick does not use its arguments, so placeholder objects are passed.
        Dim a As New Object
        Dim b As New System.EventArgs
        'ask if the user wants to save changes.
        If MsgBox("Would you like to save your settings?", MsgBoxStyle.YesNo) _
            = MsgBoxResult.Yes Then
            CmdOKClick(a, b)
        End If
    End Sub

    Public Sub ChkADCTCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkADCT.CheckedChanged
        ' The 8x8 transform and I8x8 analysis move together; turning one on or off sets the other
        ' to match.
        chkI8x8.Checked = chkADCT.Checked
    End Sub

    Public Sub ChkI8x8CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkI8x8.CheckedChanged
        ' Resets I8x8 to the ADCT state, so toggling I8x8 by itself snaps straight back. After
        ' this handler the two boxes always agree.
        chkI8x8.Checked = chkADCT.Checked
    End Sub

    Public Sub ChkP8x8CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkP8x8.CheckedChanged
        ' The rule is checked again with the current B-frame count because P8x8 is one of its
        ' inputs.
        chkP4x4.Enabled = P4x4Allowed(numBFrames.Value)
        ' P4x4 depends on P8x8, so clearing P8x8 also clears P4x4, even when P4x4 stays enabled.
        If chkP8x8.Checked = False Then chkP4x4.Checked = False
    End Sub

    Public Sub CmdLogFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogFile.Click
        ' The dialog opens on the current log path, and txtLogFile is overwritten with FileName no
        ' matter which button closes the dialog.
        saveFile.FileName = txtLogFile.Text
        saveFile.ShowDialog()
        txtLogFile.Text = saveFile.FileName
    End Sub

    Public Sub NumBFramesValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numBFrames.ValueChanged
        ' The B-frame count feeds the level-3 test in P4x4Allowed, so P4x4 availability is
        ' refreshed here too.
        chkP4x4.Enabled = P4x4Allowed(numBFrames.Value)
        lblAdaptive.Enabled = numBFrames.Value > 0
        cboAdaptive.Enabled = numBFrames.Value > 0
        ' Pyramid needs at least two B-frames, while the other B-frame options need one. For
        ' example, a count of 1 enables adaptive, weighted, mode and bias but leaves pyramid
        ' disabled.
        cboBPyramid.Enabled = numBFrames.Value > 1
        lblBPyramid.Enabled = numBFrames.Value > 1
        chkWeighted.Enabled = numBFrames.Value > 0
        lblWeighted.Enabled = numBFrames.Value > 0
        lblBMode.Enabled = numBFrames.Value > 0
        cboBFrame.Enabled = numBFrames.Value > 0
        lblBias.Enabled = numBFrames.Value > 0
        numBias.Enabled = numBFrames.Value > 0
    End Sub

    Public Sub Timer1Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer1.Tick

    End Sub

    Public Sub CboSubPixelSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubPixel.SelectedIndexChanged
        ' Psy-RD is editable only for sub-pixel indexes above 4.
        lblpsyrd.Enabled = cboSubPixel.SelectedIndex > 4
        numPsyRD.Enabled = cboSubPixel.SelectedIndex > 4
        ' Index 9 forces trellis to index 2, which disables the deadzone inputs through the
        ' trellis handler. It also raises AQ mode from 0 to 1, which enables AQ strength through
        ' its own handler; a nonzero AQ mode is left as it is.
        If cboSubPixel.SelectedIndex = 9 Then
            cboTrellis.SelectedIndex = 2
            If cboAQMode.SelectedIndex = 0 Then
                cboAQMode.SelectedIndex = 1
            End If
        End If
    End Sub

    Private Sub groupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupBox5.Enter

    End Sub

    Private Sub numPsyTrellis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numPsyTrellis.ValueChanged

    End Sub

    Private Sub cboTrellis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTrellis.SelectedIndexChanged
        ' Deadzone inputs apply only with trellis off (index 0), and psy-trellis only with trellis
        ' on and CABAC checked.
        lbldeadzones.Enabled = cboTrellis.SelectedIndex = 0
        numInter.Enabled = cboTrellis.SelectedIndex = 0
        numIntra.Enabled = cboTrellis.SelectedIndex = 0
        lblpsytrellis.Enabled = cboTrellis.SelectedIndex > 0 And chkCABAC.Checked
        numPsyTrellis.Enabled = cboTrellis.SelectedIndex > 0 And chkCABAC.Checked
    End Sub

    Private Sub numRefFrames_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRefFrames.ValueChanged
        ' Mixed references need more than one reference frame; with 1 the option is disabled.
        lblmixed.Enabled = numRefFrames.Value > 1
        chkMixedRef.Enabled = numRefFrames.Value > 1
    End Sub

    Private Sub cboAQMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAQMode.SelectedIndexChanged
        ' AQ strength is editable only when an AQ mode other than index 0 is selected.
        lblAQStrength.Enabled = cboAQMode.SelectedIndex > 0
        numAQStrength.Enabled = cboAQMode.SelectedIndex > 0
    End Sub

End Class
