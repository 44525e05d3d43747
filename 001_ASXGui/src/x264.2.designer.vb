Partial Class x264
    Inherits System.Windows.Forms.Form

    Private WithEvents timer1 As System.Windows.Forms.Timer
    Private WithEvents saveFile As System.Windows.Forms.SaveFileDialog
    Private WithEvents lblBias As System.Windows.Forms.Label
    Private WithEvents lblBMode As System.Windows.Forms.Label
    Private WithEvents lblWeighted As System.Windows.Forms.Label
    Private WithEvents lblAdaptive As System.Windows.Forms.Label
    Private WithEvents lblnumBFrames As System.Windows.Forms.Label
    Private WithEvents lblTrellis As System.Windows.Forms.Label
    Private WithEvents lblRefFrames As System.Windows.Forms.Label
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents numBias As System.Windows.Forms.NumericUpDown
    Private WithEvents numQBlur As System.Windows.Forms.NumericUpDown
    Private WithEvents chkWeighted As System.Windows.Forms.CheckBox
    Private WithEvents cboBFrame As System.Windows.Forms.ComboBox
    Private WithEvents numBFrames As System.Windows.Forms.NumericUpDown
    Private WithEvents numChromaQP As System.Windows.Forms.NumericUpDown
    Private WithEvents numPandB As System.Windows.Forms.NumericUpDown
    Private WithEvents groupBox8 As System.Windows.Forms.GroupBox
    Private WithEvents label32 As System.Windows.Forms.Label
    Private WithEvents numIandP As System.Windows.Forms.NumericUpDown
    Private WithEvents numQuantDelta As System.Windows.Forms.NumericUpDown
    Private WithEvents label30 As System.Windows.Forms.Label
    Private WithEvents numMaxQuant As System.Windows.Forms.NumericUpDown
    Private WithEvents numMinQuant As System.Windows.Forms.NumericUpDown
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents quantizers As System.Windows.Forms.GroupBox
    Private WithEvents chkB8x8 As System.Windows.Forms.CheckBox
    Private WithEvents chkI8x8 As System.Windows.Forms.CheckBox
    Private WithEvents chkP8x8 As System.Windows.Forms.CheckBox
    Private WithEvents chkADCT As System.Windows.Forms.CheckBox
    Private WithEvents chkI4x4 As System.Windows.Forms.CheckBox
    Private WithEvents chkP4x4 As System.Windows.Forms.CheckBox
    Private WithEvents numStrength As System.Windows.Forms.NumericUpDown
    Private WithEvents numThresh As System.Windows.Forms.NumericUpDown
    Private WithEvents groupBox6 As System.Windows.Forms.GroupBox
    Private WithEvents lblStrength As System.Windows.Forms.Label
    Private WithEvents lblThresh As System.Windows.Forms.Label
    Private WithEvents chkPSkip As System.Windows.Forms.CheckBox
    Private WithEvents label28 As System.Windows.Forms.Label
    Private WithEvents numRefFrames As System.Windows.Forms.NumericUpDown
    Private WithEvents chkMixedRef As System.Windows.Forms.CheckBox
    Private WithEvents lblmixed As System.Windows.Forms.Label
    Private WithEvents chkDCT As System.Windows.Forms.CheckBox
    Private WithEvents label27 As System.Windows.Forms.Label
    Private WithEvents cboTrellis As System.Windows.Forms.ComboBox
    Private WithEvents groupBox5 As System.Windows.Forms.GroupBox
    Private WithEvents cboSubPixel As System.Windows.Forms.ComboBox
    Private WithEvents label22 As System.Windows.Forms.Label
    Private WithEvents chkChromaME As System.Windows.Forms.CheckBox
    Private WithEvents label18 As System.Windows.Forms.Label
    Private WithEvents label19 As System.Windows.Forms.Label
    Private WithEvents numMERange As System.Windows.Forms.NumericUpDown
    Private WithEvents lblSceneCut As System.Windows.Forms.Label
    Private WithEvents numSceneChange As System.Windows.Forms.NumericUpDown
    Private WithEvents cboAlgorithm As System.Windows.Forms.ComboBox
    Private WithEvents label21 As System.Windows.Forms.Label
    Private WithEvents groupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents txtNoise As System.Windows.Forms.TextBox
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents chkInterlace As System.Windows.Forms.CheckBox
    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents txtKeyframe As System.Windows.Forms.TextBox
    Private WithEvents txtMinGOP As System.Windows.Forms.TextBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents numBlur As System.Windows.Forms.NumericUpDown
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents numCompression As System.Windows.Forms.NumericUpDown
    Private WithEvents numVariance As System.Windows.Forms.NumericUpDown
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents numBuffer As System.Windows.Forms.NumericUpDown
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents txtBuffer As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents ratecontrol As System.Windows.Forms.GroupBox
    Private WithEvents chkDeblocking As System.Windows.Forms.CheckBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents numThreads As System.Windows.Forms.NumericUpDown
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents chkSSIM As System.Windows.Forms.CheckBox
    Private WithEvents chkPNSR As System.Windows.Forms.CheckBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents txtLogFile As System.Windows.Forms.TextBox
    Private WithEvents cmdLogFile As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents pictureBox1 As System.Windows.Forms.PictureBox

    Sub NumRefFramesValueChanged(sender As Object, e As System.EventArgs)
        If (numRefFrames.Value <= 1D) Then
            chkMixedRef.Enabled = False
        Else
            chkMixedRef.Enabled = True
        End If
    End Sub
    Private WithEvents lblpsyrd As System.Windows.Forms.Label
    Private WithEvents numPsyRD As System.Windows.Forms.NumericUpDown
    Private WithEvents numPsyTrellis As System.Windows.Forms.NumericUpDown
    Private WithEvents lblpsytrellis As System.Windows.Forms.Label
    Private WithEvents numIntra As System.Windows.Forms.NumericUpDown
    Private WithEvents numInter As System.Windows.Forms.NumericUpDown
    Private WithEvents lbldeadzones As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
End Class
