Partial Class x264
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(x264))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdLogFile = New System.Windows.Forms.Button()
        Me.txtLogFile = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.txtMinGOP = New System.Windows.Forms.TextBox()
        Me.txtKeyframe = New System.Windows.Forms.TextBox()
        Me.label15 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkFullRange = New System.Windows.Forms.CheckBox()
        Me.label17 = New System.Windows.Forms.Label()
        Me.chkInterlace = New System.Windows.Forms.CheckBox()
        Me.label16 = New System.Windows.Forms.Label()
        Me.txtNoise = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.numThreads = New System.Windows.Forms.NumericUpDown()
        Me.label2 = New System.Windows.Forms.Label()
        Me.chkSSIM = New System.Windows.Forms.CheckBox()
        Me.chkPNSR = New System.Windows.Forms.CheckBox()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCABAC = New System.Windows.Forms.Label()
        Me.chkCABAC = New System.Windows.Forms.CheckBox()
        Me.numStrength = New System.Windows.Forms.NumericUpDown()
        Me.lblStrength = New System.Windows.Forms.Label()
        Me.numThresh = New System.Windows.Forms.NumericUpDown()
        Me.lblThresh = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.chkDeblocking = New System.Windows.Forms.CheckBox()
        Me.ratecontrol = New System.Windows.Forms.GroupBox()
        Me.lblMBTree = New System.Windows.Forms.Label()
        Me.chkMBTree = New System.Windows.Forms.CheckBox()
        Me.numLookahead = New System.Windows.Forms.NumericUpDown()
        Me.lblLookahead = New System.Windows.Forms.Label()
        Me.numQBlur = New System.Windows.Forms.NumericUpDown()
        Me.label11 = New System.Windows.Forms.Label()
        Me.numBlur = New System.Windows.Forms.NumericUpDown()
        Me.label10 = New System.Windows.Forms.Label()
        Me.numCompression = New System.Windows.Forms.NumericUpDown()
        Me.label9 = New System.Windows.Forms.Label()
        Me.numVariance = New System.Windows.Forms.NumericUpDown()
        Me.label7 = New System.Windows.Forms.Label()
        Me.numBuffer = New System.Windows.Forms.NumericUpDown()
        Me.label8 = New System.Windows.Forms.Label()
        Me.txtBuffer = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me.label22 = New System.Windows.Forms.Label()
        Me.cboSubPixel = New System.Windows.Forms.ComboBox()
        Me.label21 = New System.Windows.Forms.Label()
        Me.cboAlgorithm = New System.Windows.Forms.ComboBox()
        Me.numMERange = New System.Windows.Forms.NumericUpDown()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.chkChromaME = New System.Windows.Forms.CheckBox()
        Me.numSceneChange = New System.Windows.Forms.NumericUpDown()
        Me.lblSceneCut = New System.Windows.Forms.Label()
        Me.groupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboWeightp = New System.Windows.Forms.ComboBox()
        Me.lblPsycho = New System.Windows.Forms.Label()
        Me.chkPsycho = New System.Windows.Forms.CheckBox()
        Me.numPsyTrellis = New System.Windows.Forms.NumericUpDown()
        Me.lblpsytrellis = New System.Windows.Forms.Label()
        Me.numPsyRD = New System.Windows.Forms.NumericUpDown()
        Me.lblBMode = New System.Windows.Forms.Label()
        Me.lblpsyrd = New System.Windows.Forms.Label()
        Me.cboBFrame = New System.Windows.Forms.ComboBox()
        Me.label28 = New System.Windows.Forms.Label()
        Me.chkPSkip = New System.Windows.Forms.CheckBox()
        Me.lblmixed = New System.Windows.Forms.Label()
        Me.label27 = New System.Windows.Forms.Label()
        Me.chkMixedRef = New System.Windows.Forms.CheckBox()
        Me.chkDCT = New System.Windows.Forms.CheckBox()
        Me.lblTrellis = New System.Windows.Forms.Label()
        Me.cboTrellis = New System.Windows.Forms.ComboBox()
        Me.numRefFrames = New System.Windows.Forms.NumericUpDown()
        Me.lblRefFrames = New System.Windows.Forms.Label()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.groupBox6 = New System.Windows.Forms.GroupBox()
        Me.lblPartitions = New System.Windows.Forms.Label()
        Me.cboPartitions = New System.Windows.Forms.ComboBox()
        Me.chkB8x8 = New System.Windows.Forms.CheckBox()
        Me.chkP8x8 = New System.Windows.Forms.CheckBox()
        Me.chkI8x8 = New System.Windows.Forms.CheckBox()
        Me.chkP4x4 = New System.Windows.Forms.CheckBox()
        Me.chkI4x4 = New System.Windows.Forms.CheckBox()
        Me.chkADCT = New System.Windows.Forms.CheckBox()
        Me.quantizers = New System.Windows.Forms.GroupBox()
        Me.numIntra = New System.Windows.Forms.NumericUpDown()
        Me.numInter = New System.Windows.Forms.NumericUpDown()
        Me.lbldeadzones = New System.Windows.Forms.Label()
        Me.numChromaQP = New System.Windows.Forms.NumericUpDown()
        Me.label32 = New System.Windows.Forms.Label()
        Me.numPandB = New System.Windows.Forms.NumericUpDown()
        Me.numIandP = New System.Windows.Forms.NumericUpDown()
        Me.label30 = New System.Windows.Forms.Label()
        Me.numQuantDelta = New System.Windows.Forms.NumericUpDown()
        Me.numMaxQuant = New System.Windows.Forms.NumericUpDown()
        Me.numMinQuant = New System.Windows.Forms.NumericUpDown()
        Me.label4 = New System.Windows.Forms.Label()
        Me.groupBox8 = New System.Windows.Forms.GroupBox()
        Me.cboBPyramid = New System.Windows.Forms.ComboBox()
        Me.lblBPyramid = New System.Windows.Forms.Label()
        Me.cboAdaptive = New System.Windows.Forms.ComboBox()
        Me.numBias = New System.Windows.Forms.NumericUpDown()
        Me.lblBias = New System.Windows.Forms.Label()
        Me.lblWeighted = New System.Windows.Forms.Label()
        Me.chkWeighted = New System.Windows.Forms.CheckBox()
        Me.lblAdaptive = New System.Windows.Forms.Label()
        Me.numBFrames = New System.Windows.Forms.NumericUpDown()
        Me.lblnumBFrames = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.saveFile = New System.Windows.Forms.SaveFileDialog()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.numAQStrength = New System.Windows.Forms.NumericUpDown()
        Me.lblAQStrength = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboAQMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboTuning = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboPresets = New System.Windows.Forms.ComboBox()
        Me.txtCustom = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.slicing = New System.Windows.Forms.GroupBox()
        Me.numMaxSlicesMbs = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.numMaxSlices = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.numSlices = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkNoSceneCut = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkAUD = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkNALHRD = New System.Windows.Forms.CheckBox()
        Me.groupBox1.SuspendLayout()
        CType(Me.numThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox2.SuspendLayout()
        CType(Me.numStrength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numThresh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ratecontrol.SuspendLayout()
        CType(Me.numLookahead, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numQBlur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBlur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCompression, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVariance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox4.SuspendLayout()
        CType(Me.numMERange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSceneChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox5.SuspendLayout()
        CType(Me.numPsyTrellis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPsyRD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRefFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox6.SuspendLayout()
        Me.quantizers.SuspendLayout()
        CType(Me.numIntra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numInter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChromaQP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPandB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIandP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numQuantDelta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxQuant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinQuant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox8.SuspendLayout()
        CType(Me.numBias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.numAQStrength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.slicing.SuspendLayout()
        CType(Me.numMaxSlicesMbs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxSlices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSlices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.AutoSize = True
        Me.cmdOK.Location = New System.Drawing.Point(810, 688)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdLogFile
        '
        Me.cmdLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdLogFile.AutoSize = True
        Me.cmdLogFile.Location = New System.Drawing.Point(267, 688)
        Me.cmdLogFile.Name = "cmdLogFile"
        Me.cmdLogFile.Size = New System.Drawing.Size(26, 23)
        Me.cmdLogFile.TabIndex = 6
        Me.cmdLogFile.Text = "..."
        Me.cmdLogFile.UseVisualStyleBackColor = True
        '
        'txtLogFile
        '
        Me.txtLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtLogFile.Location = New System.Drawing.Point(59, 690)
        Me.txtLogFile.Name = "txtLogFile"
        Me.txtLogFile.Size = New System.Drawing.Size(202, 20)
        Me.txtLogFile.TabIndex = 5
        Me.txtLogFile.Text = "video.stats"
        '
        'label1
        '
        Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 693)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(47, 13)
        Me.label1.TabIndex = 4
        Me.label1.Text = "Statsfile:"
        '
        'groupBox1
        '
        Me.groupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.groupBox1.Controls.Add(Me.label14)
        Me.groupBox1.Controls.Add(Me.txtMinGOP)
        Me.groupBox1.Controls.Add(Me.txtKeyframe)
        Me.groupBox1.Controls.Add(Me.label15)
        Me.groupBox1.Location = New System.Drawing.Point(12, 171)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(281, 77)
        Me.groupBox1.TabIndex = 11
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "GOP Size"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(6, 48)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(97, 13)
        Me.label14.TabIndex = 20
        Me.label14.Text = "Minimum GOP Size"
        '
        'txtMinGOP
        '
        Me.txtMinGOP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMinGOP.Location = New System.Drawing.Point(228, 45)
        Me.txtMinGOP.Name = "txtMinGOP"
        Me.txtMinGOP.Size = New System.Drawing.Size(47, 20)
        Me.txtMinGOP.TabIndex = 19
        Me.txtMinGOP.Text = "25"
        '
        'txtKeyframe
        '
        Me.txtKeyframe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKeyframe.Location = New System.Drawing.Point(228, 19)
        Me.txtKeyframe.Name = "txtKeyframe"
        Me.txtKeyframe.Size = New System.Drawing.Size(47, 20)
        Me.txtKeyframe.TabIndex = 18
        Me.txtKeyframe.Text = "250"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(6, 22)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(100, 13)
        Me.label15.TabIndex = 17
        Me.label15.Text = "Maximum GOP Size"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Full Range"
        '
        'chkFullRange
        '
        Me.chkFullRange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFullRange.AutoSize = True
        Me.chkFullRange.Location = New System.Drawing.Point(260, 59)
        Me.chkFullRange.Name = "chkFullRange"
        Me.chkFullRange.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkFullRange.Size = New System.Drawing.Size(15, 14)
        Me.chkFullRange.TabIndex = 27
        Me.chkFullRange.UseVisualStyleBackColor = True
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(6, 111)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(94, 13)
        Me.label17.TabIndex = 26
        Me.label17.Text = "Encode Interlaced"
        '
        'chkInterlace
        '
        Me.chkInterlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInterlace.AutoSize = True
        Me.chkInterlace.Location = New System.Drawing.Point(260, 111)
        Me.chkInterlace.Name = "chkInterlace"
        Me.chkInterlace.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkInterlace.Size = New System.Drawing.Size(15, 14)
        Me.chkInterlace.TabIndex = 25
        Me.chkInterlace.UseVisualStyleBackColor = True
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(6, 104)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(86, 13)
        Me.label16.TabIndex = 22
        Me.label16.Text = "Noise Reduction"
        '
        'txtNoise
        '
        Me.txtNoise.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNoise.Location = New System.Drawing.Point(254, 101)
        Me.txtNoise.Name = "txtNoise"
        Me.txtNoise.Size = New System.Drawing.Size(47, 20)
        Me.txtNoise.TabIndex = 21
        Me.txtNoise.Text = "0"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(6, 19)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(128, 13)
        Me.label13.TabIndex = 16
        Me.label13.Text = "Enable PSNR Calculation"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(6, 39)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(124, 13)
        Me.label12.TabIndex = 15
        Me.label12.Text = "Enable SSIM Calculation"
        '
        'numThreads
        '
        Me.numThreads.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numThreads.Location = New System.Drawing.Point(228, 83)
        Me.numThreads.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numThreads.Name = "numThreads"
        Me.numThreads.Size = New System.Drawing.Size(47, 20)
        Me.numThreads.TabIndex = 14
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 85)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(89, 13)
        Me.label2.TabIndex = 13
        Me.label2.Text = "Threads (0=Auto)"
        '
        'chkSSIM
        '
        Me.chkSSIM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSSIM.AutoSize = True
        Me.chkSSIM.Location = New System.Drawing.Point(260, 39)
        Me.chkSSIM.Name = "chkSSIM"
        Me.chkSSIM.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSSIM.Size = New System.Drawing.Size(15, 14)
        Me.chkSSIM.TabIndex = 12
        Me.chkSSIM.UseVisualStyleBackColor = True
        '
        'chkPNSR
        '
        Me.chkPNSR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPNSR.AutoSize = True
        Me.chkPNSR.Location = New System.Drawing.Point(260, 19)
        Me.chkPNSR.Name = "chkPNSR"
        Me.chkPNSR.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkPNSR.Size = New System.Drawing.Size(15, 14)
        Me.chkPNSR.TabIndex = 11
        Me.chkPNSR.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.groupBox2.Controls.Add(Me.lblCABAC)
        Me.groupBox2.Controls.Add(Me.chkCABAC)
        Me.groupBox2.Controls.Add(Me.numStrength)
        Me.groupBox2.Controls.Add(Me.lblStrength)
        Me.groupBox2.Controls.Add(Me.numThresh)
        Me.groupBox2.Controls.Add(Me.lblThresh)
        Me.groupBox2.Controls.Add(Me.label3)
        Me.groupBox2.Controls.Add(Me.chkDeblocking)
        Me.groupBox2.Location = New System.Drawing.Point(12, 13)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(281, 152)
        Me.groupBox2.TabIndex = 12
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "H.264 Features"
        '
        'lblCABAC
        '
        Me.lblCABAC.AutoSize = True
        Me.lblCABAC.Location = New System.Drawing.Point(6, 99)
        Me.lblCABAC.Name = "lblCABAC"
        Me.lblCABAC.Size = New System.Drawing.Size(42, 13)
        Me.lblCABAC.TabIndex = 40
        Me.lblCABAC.Text = "CABAC"
        '
        'chkCABAC
        '
        Me.chkCABAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCABAC.AutoSize = True
        Me.chkCABAC.Checked = True
        Me.chkCABAC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCABAC.Location = New System.Drawing.Point(260, 99)
        Me.chkCABAC.Name = "chkCABAC"
        Me.chkCABAC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCABAC.Size = New System.Drawing.Size(15, 14)
        Me.chkCABAC.TabIndex = 39
        Me.chkCABAC.UseVisualStyleBackColor = True
        '
        'numStrength
        '
        Me.numStrength.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numStrength.Location = New System.Drawing.Point(228, 45)
        Me.numStrength.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.numStrength.Minimum = New Decimal(New Integer() {6, 0, 0, -2147483648})
        Me.numStrength.Name = "numStrength"
        Me.numStrength.Size = New System.Drawing.Size(47, 20)
        Me.numStrength.TabIndex = 17
        '
        'lblStrength
        '
        Me.lblStrength.AutoSize = True
        Me.lblStrength.Location = New System.Drawing.Point(6, 47)
        Me.lblStrength.Name = "lblStrength"
        Me.lblStrength.Size = New System.Drawing.Size(104, 13)
        Me.lblStrength.TabIndex = 16
        Me.lblStrength.Text = "Deblocking Strength"
        '
        'numThresh
        '
        Me.numThresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numThresh.Location = New System.Drawing.Point(228, 71)
        Me.numThresh.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.numThresh.Minimum = New Decimal(New Integer() {6, 0, 0, -2147483648})
        Me.numThresh.Name = "numThresh"
        Me.numThresh.Size = New System.Drawing.Size(47, 20)
        Me.numThresh.TabIndex = 15
        '
        'lblThresh
        '
        Me.lblThresh.AutoSize = True
        Me.lblThresh.Location = New System.Drawing.Point(6, 73)
        Me.lblThresh.Name = "lblThresh"
        Me.lblThresh.Size = New System.Drawing.Size(117, 13)
        Me.lblThresh.TabIndex = 2
        Me.lblThresh.Text = "Deblocking Threshhold"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(6, 22)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(97, 13)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Enable Deblocking"
        '
        'chkDeblocking
        '
        Me.chkDeblocking.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDeblocking.AutoSize = True
        Me.chkDeblocking.Checked = True
        Me.chkDeblocking.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDeblocking.Location = New System.Drawing.Point(260, 22)
        Me.chkDeblocking.Name = "chkDeblocking"
        Me.chkDeblocking.Size = New System.Drawing.Size(15, 14)
        Me.chkDeblocking.TabIndex = 0
        Me.chkDeblocking.UseVisualStyleBackColor = True
        '
        'ratecontrol
        '
        Me.ratecontrol.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ratecontrol.Controls.Add(Me.lblMBTree)
        Me.ratecontrol.Controls.Add(Me.chkMBTree)
        Me.ratecontrol.Controls.Add(Me.numLookahead)
        Me.ratecontrol.Controls.Add(Me.lblLookahead)
        Me.ratecontrol.Controls.Add(Me.numQBlur)
        Me.ratecontrol.Controls.Add(Me.label11)
        Me.ratecontrol.Controls.Add(Me.numBlur)
        Me.ratecontrol.Controls.Add(Me.label10)
        Me.ratecontrol.Controls.Add(Me.numCompression)
        Me.ratecontrol.Controls.Add(Me.label9)
        Me.ratecontrol.Controls.Add(Me.numVariance)
        Me.ratecontrol.Controls.Add(Me.label7)
        Me.ratecontrol.Controls.Add(Me.numBuffer)
        Me.ratecontrol.Controls.Add(Me.label8)
        Me.ratecontrol.Controls.Add(Me.txtBuffer)
        Me.ratecontrol.Controls.Add(Me.label6)
        Me.ratecontrol.Location = New System.Drawing.Point(299, 335)
        Me.ratecontrol.Name = "ratecontrol"
        Me.ratecontrol.Size = New System.Drawing.Size(307, 224)
        Me.ratecontrol.TabIndex = 13
        Me.ratecontrol.TabStop = False
        Me.ratecontrol.Text = "Rate Control"
        '
        'lblMBTree
        '
        Me.lblMBTree.AutoSize = True
        Me.lblMBTree.Location = New System.Drawing.Point(6, 206)
        Me.lblMBTree.Name = "lblMBTree"
        Me.lblMBTree.Size = New System.Drawing.Size(70, 13)
        Me.lblMBTree.TabIndex = 28
        Me.lblMBTree.Text = "Use MB-Tree"
        '
        'chkMBTree
        '
        Me.chkMBTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMBTree.AutoSize = True
        Me.chkMBTree.Checked = True
        Me.chkMBTree.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMBTree.Location = New System.Drawing.Point(286, 206)
        Me.chkMBTree.Name = "chkMBTree"
        Me.chkMBTree.Size = New System.Drawing.Size(15, 14)
        Me.chkMBTree.TabIndex = 27
        Me.chkMBTree.UseVisualStyleBackColor = True
        '
        'numLookahead
        '
        Me.numLookahead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numLookahead.Location = New System.Drawing.Point(254, 179)
        Me.numLookahead.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.numLookahead.Name = "numLookahead"
        Me.numLookahead.Size = New System.Drawing.Size(47, 20)
        Me.numLookahead.TabIndex = 26
        Me.numLookahead.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'lblLookahead
        '
        Me.lblLookahead.AutoSize = True
        Me.lblLookahead.Location = New System.Drawing.Point(6, 181)
        Me.lblLookahead.Name = "lblLookahead"
        Me.lblLookahead.Size = New System.Drawing.Size(165, 13)
        Me.lblLookahead.TabIndex = 25
        Me.lblLookahead.Text = "Number of Frames for Lookahead"
        '
        'numQBlur
        '
        Me.numQBlur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numQBlur.DecimalPlaces = 1
        Me.numQBlur.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numQBlur.Location = New System.Drawing.Point(254, 153)
        Me.numQBlur.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numQBlur.Name = "numQBlur"
        Me.numQBlur.Size = New System.Drawing.Size(47, 20)
        Me.numQBlur.TabIndex = 24
        Me.numQBlur.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(6, 155)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(146, 13)
        Me.label11.TabIndex = 23
        Me.label11.Text = "Temp. Blur of Quant after CC "
        '
        'numBlur
        '
        Me.numBlur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBlur.Location = New System.Drawing.Point(254, 126)
        Me.numBlur.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numBlur.Name = "numBlur"
        Me.numBlur.Size = New System.Drawing.Size(47, 20)
        Me.numBlur.TabIndex = 22
        Me.numBlur.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(6, 128)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(181, 13)
        Me.label10.TabIndex = 21
        Me.label10.Text = "Temp. Blur of est. Frame Complexity  "
        '
        'numCompression
        '
        Me.numCompression.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numCompression.DecimalPlaces = 1
        Me.numCompression.Location = New System.Drawing.Point(254, 99)
        Me.numCompression.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCompression.Name = "numCompression"
        Me.numCompression.Size = New System.Drawing.Size(47, 20)
        Me.numCompression.TabIndex = 20
        Me.numCompression.Value = New Decimal(New Integer() {6, 0, 0, 65536})
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(6, 101)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(110, 13)
        Me.label9.TabIndex = 19
        Me.label9.Text = "Quantizer Compresion"
        '
        'numVariance
        '
        Me.numVariance.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numVariance.DecimalPlaces = 1
        Me.numVariance.Location = New System.Drawing.Point(254, 72)
        Me.numVariance.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numVariance.Name = "numVariance"
        Me.numVariance.Size = New System.Drawing.Size(47, 20)
        Me.numVariance.TabIndex = 18
        Me.numVariance.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(6, 74)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(82, 13)
        Me.label7.TabIndex = 17
        Me.label7.Text = "Bitrate Variance"
        '
        'numBuffer
        '
        Me.numBuffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBuffer.DecimalPlaces = 1
        Me.numBuffer.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numBuffer.Location = New System.Drawing.Point(254, 45)
        Me.numBuffer.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numBuffer.Name = "numBuffer"
        Me.numBuffer.Size = New System.Drawing.Size(47, 20)
        Me.numBuffer.TabIndex = 16
        Me.numBuffer.Value = New Decimal(New Integer() {9, 0, 0, 65536})
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(6, 47)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(86, 13)
        Me.label8.TabIndex = 4
        Me.label8.Text = "VBV Initial Buffer"
        '
        'txtBuffer
        '
        Me.txtBuffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBuffer.Location = New System.Drawing.Point(254, 19)
        Me.txtBuffer.Name = "txtBuffer"
        Me.txtBuffer.Size = New System.Drawing.Size(47, 20)
        Me.txtBuffer.TabIndex = 1
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 22)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(82, 13)
        Me.label6.TabIndex = 0
        Me.label6.Text = "VBV Buffer Size"
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.label22)
        Me.groupBox4.Controls.Add(Me.cboSubPixel)
        Me.groupBox4.Controls.Add(Me.label21)
        Me.groupBox4.Controls.Add(Me.cboAlgorithm)
        Me.groupBox4.Controls.Add(Me.numMERange)
        Me.groupBox4.Controls.Add(Me.label19)
        Me.groupBox4.Controls.Add(Me.label18)
        Me.groupBox4.Controls.Add(Me.chkChromaME)
        Me.groupBox4.Location = New System.Drawing.Point(12, 387)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(281, 129)
        Me.groupBox4.TabIndex = 14
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "Motion Estimation"
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Location = New System.Drawing.Point(6, 103)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(104, 13)
        Me.label22.TabIndex = 32
        Me.label22.Text = "Subpixel Refinement"
        '
        'cboSubPixel
        '
        Me.cboSubPixel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubPixel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubPixel.FormattingEnabled = True
        Me.cboSubPixel.Items.AddRange(New Object() {"1 - QPel SAD", "2 - QPel SATD", "3 - HPel on MB then QPel", "4 - Always QPel", "5 - QPel & Bidir ME", "6 - RD on I/P frames", "7 - RD on all frames", "8 - RD Refinement on I/p frames", "9 - RD Refinement on all frames", "10 - QP-RD"})
        Me.cboSubPixel.Location = New System.Drawing.Point(122, 100)
        Me.cboSubPixel.Name = "cboSubPixel"
        Me.cboSubPixel.Size = New System.Drawing.Size(153, 21)
        Me.cboSubPixel.TabIndex = 31
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(6, 76)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(75, 13)
        Me.label21.TabIndex = 30
        Me.label21.Text = "M.E. Algorithm"
        '
        'cboAlgorithm
        '
        Me.cboAlgorithm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlgorithm.FormattingEnabled = True
        Me.cboAlgorithm.Items.AddRange(New Object() {"Diamond", "Hexagon", "Multi Hex", "Exhaustive", "SATD Exhaustive"})
        Me.cboAlgorithm.Location = New System.Drawing.Point(122, 73)
        Me.cboAlgorithm.Name = "cboAlgorithm"
        Me.cboAlgorithm.Size = New System.Drawing.Size(153, 21)
        Me.cboAlgorithm.TabIndex = 29
        '
        'numMERange
        '
        Me.numMERange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMERange.Location = New System.Drawing.Point(228, 47)
        Me.numMERange.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.numMERange.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numMERange.Name = "numMERange"
        Me.numMERange.Size = New System.Drawing.Size(47, 20)
        Me.numMERange.TabIndex = 26
        Me.numMERange.Value = New Decimal(New Integer() {24, 0, 0, 0})
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(6, 49)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(64, 13)
        Me.label19.TabIndex = 25
        Me.label19.Text = "M.E. Range"
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(6, 22)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(68, 13)
        Me.label18.TabIndex = 3
        Me.label18.Text = "Chroma M.E."
        '
        'chkChromaME
        '
        Me.chkChromaME.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkChromaME.AutoSize = True
        Me.chkChromaME.Checked = True
        Me.chkChromaME.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChromaME.Location = New System.Drawing.Point(260, 22)
        Me.chkChromaME.Name = "chkChromaME"
        Me.chkChromaME.Size = New System.Drawing.Size(15, 14)
        Me.chkChromaME.TabIndex = 2
        Me.chkChromaME.UseVisualStyleBackColor = True
        '
        'numSceneChange
        '
        Me.numSceneChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numSceneChange.Location = New System.Drawing.Point(254, 74)
        Me.numSceneChange.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numSceneChange.Name = "numSceneChange"
        Me.numSceneChange.Size = New System.Drawing.Size(47, 20)
        Me.numSceneChange.TabIndex = 28
        Me.numSceneChange.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'lblSceneCut
        '
        Me.lblSceneCut.AutoSize = True
        Me.lblSceneCut.Location = New System.Drawing.Point(6, 76)
        Me.lblSceneCut.Name = "lblSceneCut"
        Me.lblSceneCut.Size = New System.Drawing.Size(126, 13)
        Me.lblSceneCut.TabIndex = 27
        Me.lblSceneCut.Text = "Number of Extra I-Frames"
        '
        'groupBox5
        '
        Me.groupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox5.Controls.Add(Me.lblPsycho)
        Me.groupBox5.Controls.Add(Me.chkPsycho)
        Me.groupBox5.Controls.Add(Me.numPsyTrellis)
        Me.groupBox5.Controls.Add(Me.lblpsytrellis)
        Me.groupBox5.Controls.Add(Me.numPsyRD)
        Me.groupBox5.Controls.Add(Me.lblBMode)
        Me.groupBox5.Controls.Add(Me.lblpsyrd)
        Me.groupBox5.Controls.Add(Me.cboBFrame)
        Me.groupBox5.Controls.Add(Me.label28)
        Me.groupBox5.Controls.Add(Me.chkPSkip)
        Me.groupBox5.Controls.Add(Me.lblmixed)
        Me.groupBox5.Controls.Add(Me.label27)
        Me.groupBox5.Controls.Add(Me.chkMixedRef)
        Me.groupBox5.Controls.Add(Me.chkDCT)
        Me.groupBox5.Controls.Add(Me.lblTrellis)
        Me.groupBox5.Controls.Add(Me.cboTrellis)
        Me.groupBox5.Location = New System.Drawing.Point(612, 387)
        Me.groupBox5.Name = "groupBox5"
        Me.groupBox5.Size = New System.Drawing.Size(272, 212)
        Me.groupBox5.TabIndex = 15
        Me.groupBox5.TabStop = False
        Me.groupBox5.Text = "Extra"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(7, 130)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(145, 13)
        Me.Label34.TabIndex = 52
        Me.Label34.Text = "P-Frame Weighted Prediction"
        '
        'cboWeightp
        '
        Me.cboWeightp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWeightp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeightp.FormattingEnabled = True
        Me.cboWeightp.Items.AddRange(New Object() {"Disabled", "Blind", "Smart"})
        Me.cboWeightp.Location = New System.Drawing.Point(191, 127)
        Me.cboWeightp.Name = "cboWeightp"
        Me.cboWeightp.Size = New System.Drawing.Size(110, 21)
        Me.cboWeightp.TabIndex = 51
        '
        'lblPsycho
        '
        Me.lblPsycho.AutoSize = True
        Me.lblPsycho.Location = New System.Drawing.Point(6, 194)
        Me.lblPsycho.Name = "lblPsycho"
        Me.lblPsycho.Size = New System.Drawing.Size(160, 13)
        Me.lblPsycho.TabIndex = 50
        Me.lblPsycho.Text = "No Psychovisual Enhancements"
        '
        'chkPsycho
        '
        Me.chkPsycho.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPsycho.AutoSize = True
        Me.chkPsycho.Location = New System.Drawing.Point(251, 194)
        Me.chkPsycho.Name = "chkPsycho"
        Me.chkPsycho.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkPsycho.Size = New System.Drawing.Size(15, 14)
        Me.chkPsycho.TabIndex = 49
        Me.chkPsycho.UseVisualStyleBackColor = True
        '
        'numPsyTrellis
        '
        Me.numPsyTrellis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPsyTrellis.DecimalPlaces = 2
        Me.numPsyTrellis.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numPsyTrellis.Location = New System.Drawing.Point(219, 101)
        Me.numPsyTrellis.Name = "numPsyTrellis"
        Me.numPsyTrellis.Size = New System.Drawing.Size(47, 20)
        Me.numPsyTrellis.TabIndex = 47
        '
        'lblpsytrellis
        '
        Me.lblpsytrellis.AutoSize = True
        Me.lblpsytrellis.Location = New System.Drawing.Point(6, 103)
        Me.lblpsytrellis.Name = "lblpsytrellis"
        Me.lblpsytrellis.Size = New System.Drawing.Size(97, 13)
        Me.lblpsytrellis.TabIndex = 46
        Me.lblpsytrellis.Text = "Psy-Trellis Strength"
        '
        'numPsyRD
        '
        Me.numPsyRD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPsyRD.DecimalPlaces = 2
        Me.numPsyRD.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numPsyRD.Location = New System.Drawing.Point(219, 74)
        Me.numPsyRD.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numPsyRD.Name = "numPsyRD"
        Me.numPsyRD.Size = New System.Drawing.Size(47, 20)
        Me.numPsyRD.TabIndex = 45
        Me.numPsyRD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblBMode
        '
        Me.lblBMode.AutoSize = True
        Me.lblBMode.Location = New System.Drawing.Point(7, 22)
        Me.lblBMode.Name = "lblBMode"
        Me.lblBMode.Size = New System.Drawing.Size(103, 13)
        Me.lblBMode.TabIndex = 48
        Me.lblBMode.Text = "MV Prediction Mode"
        '
        'lblpsyrd
        '
        Me.lblpsyrd.AutoSize = True
        Me.lblpsyrd.Location = New System.Drawing.Point(6, 76)
        Me.lblpsyrd.Name = "lblpsyrd"
        Me.lblpsyrd.Size = New System.Drawing.Size(86, 13)
        Me.lblpsyrd.TabIndex = 44
        Me.lblpsyrd.Text = "Psy-RD Strength"
        '
        'cboBFrame
        '
        Me.cboBFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBFrame.FormattingEnabled = True
        Me.cboBFrame.Items.AddRange(New Object() {"None", "Spatial", "Temporal", "Auto"})
        Me.cboBFrame.Location = New System.Drawing.Point(157, 19)
        Me.cboBFrame.Name = "cboBFrame"
        Me.cboBFrame.Size = New System.Drawing.Size(110, 21)
        Me.cboBFrame.TabIndex = 47
        '
        'label28
        '
        Me.label28.AutoSize = True
        Me.label28.Location = New System.Drawing.Point(6, 174)
        Me.label28.Name = "label28"
        Me.label28.Size = New System.Drawing.Size(78, 13)
        Me.label28.TabIndex = 42
        Me.label28.Text = "No Fast P-Skip"
        '
        'chkPSkip
        '
        Me.chkPSkip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPSkip.AutoSize = True
        Me.chkPSkip.Checked = True
        Me.chkPSkip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPSkip.Location = New System.Drawing.Point(251, 174)
        Me.chkPSkip.Name = "chkPSkip"
        Me.chkPSkip.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkPSkip.Size = New System.Drawing.Size(15, 14)
        Me.chkPSkip.TabIndex = 41
        Me.chkPSkip.UseVisualStyleBackColor = True
        '
        'lblmixed
        '
        Me.lblmixed.AutoSize = True
        Me.lblmixed.Location = New System.Drawing.Point(6, 129)
        Me.lblmixed.Name = "lblmixed"
        Me.lblmixed.Size = New System.Drawing.Size(125, 13)
        Me.lblmixed.TabIndex = 36
        Me.lblmixed.Text = "Mixed Reference Frames"
        '
        'label27
        '
        Me.label27.AutoSize = True
        Me.label27.Location = New System.Drawing.Point(6, 154)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(97, 13)
        Me.label27.TabIndex = 40
        Me.label27.Text = "No Dct Decimation"
        '
        'chkMixedRef
        '
        Me.chkMixedRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMixedRef.AutoSize = True
        Me.chkMixedRef.Checked = True
        Me.chkMixedRef.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMixedRef.Location = New System.Drawing.Point(251, 129)
        Me.chkMixedRef.Name = "chkMixedRef"
        Me.chkMixedRef.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkMixedRef.Size = New System.Drawing.Size(15, 14)
        Me.chkMixedRef.TabIndex = 35
        Me.chkMixedRef.UseVisualStyleBackColor = True
        '
        'chkDCT
        '
        Me.chkDCT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDCT.AutoSize = True
        Me.chkDCT.Location = New System.Drawing.Point(251, 154)
        Me.chkDCT.Name = "chkDCT"
        Me.chkDCT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkDCT.Size = New System.Drawing.Size(15, 14)
        Me.chkDCT.TabIndex = 39
        Me.chkDCT.UseVisualStyleBackColor = True
        '
        'lblTrellis
        '
        Me.lblTrellis.AutoSize = True
        Me.lblTrellis.Location = New System.Drawing.Point(7, 49)
        Me.lblTrellis.Name = "lblTrellis"
        Me.lblTrellis.Size = New System.Drawing.Size(34, 13)
        Me.lblTrellis.TabIndex = 32
        Me.lblTrellis.Text = "Trellis"
        '
        'cboTrellis
        '
        Me.cboTrellis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTrellis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTrellis.FormattingEnabled = True
        Me.cboTrellis.Items.AddRange(New Object() {"0 - None", "1 - Final MB", "2 - Always"})
        Me.cboTrellis.Location = New System.Drawing.Point(157, 46)
        Me.cboTrellis.Name = "cboTrellis"
        Me.cboTrellis.Size = New System.Drawing.Size(110, 21)
        Me.cboTrellis.TabIndex = 31
        '
        'numRefFrames
        '
        Me.numRefFrames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numRefFrames.Location = New System.Drawing.Point(254, 46)
        Me.numRefFrames.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numRefFrames.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRefFrames.Name = "numRefFrames"
        Me.numRefFrames.Size = New System.Drawing.Size(47, 20)
        Me.numRefFrames.TabIndex = 34
        Me.numRefFrames.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblRefFrames
        '
        Me.lblRefFrames.AutoSize = True
        Me.lblRefFrames.Location = New System.Drawing.Point(6, 48)
        Me.lblRefFrames.Name = "lblRefFrames"
        Me.lblRefFrames.Size = New System.Drawing.Size(146, 13)
        Me.lblRefFrames.TabIndex = 33
        Me.lblRefFrames.Text = "Number of Reference Frames"
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.InitialImage = CType(resources.GetObject("pictureBox1.InitialImage"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(299, 12)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(307, 92)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox1.TabIndex = 16
        Me.pictureBox1.TabStop = False
        '
        'groupBox6
        '
        Me.groupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox6.Controls.Add(Me.lblPartitions)
        Me.groupBox6.Controls.Add(Me.cboPartitions)
        Me.groupBox6.Controls.Add(Me.chkB8x8)
        Me.groupBox6.Controls.Add(Me.chkP8x8)
        Me.groupBox6.Controls.Add(Me.chkI8x8)
        Me.groupBox6.Controls.Add(Me.chkP4x4)
        Me.groupBox6.Controls.Add(Me.chkI4x4)
        Me.groupBox6.Controls.Add(Me.chkADCT)
        Me.groupBox6.Location = New System.Drawing.Point(612, 253)
        Me.groupBox6.Name = "groupBox6"
        Me.groupBox6.Size = New System.Drawing.Size(272, 128)
        Me.groupBox6.TabIndex = 17
        Me.groupBox6.TabStop = False
        Me.groupBox6.Text = "Macroblocks"
        '
        'lblPartitions
        '
        Me.lblPartitions.AutoSize = True
        Me.lblPartitions.Location = New System.Drawing.Point(6, 22)
        Me.lblPartitions.Name = "lblPartitions"
        Me.lblPartitions.Size = New System.Drawing.Size(50, 13)
        Me.lblPartitions.TabIndex = 7
        Me.lblPartitions.Text = "Partitions"
        '
        'cboPartitions
        '
        Me.cboPartitions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPartitions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPartitions.FormattingEnabled = True
        Me.cboPartitions.Items.AddRange(New Object() {"All", "None", "Custom", "Default"})
        Me.cboPartitions.Location = New System.Drawing.Point(157, 19)
        Me.cboPartitions.Name = "cboPartitions"
        Me.cboPartitions.Size = New System.Drawing.Size(108, 21)
        Me.cboPartitions.TabIndex = 6
        '
        'chkB8x8
        '
        Me.chkB8x8.AutoSize = True
        Me.chkB8x8.Checked = True
        Me.chkB8x8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkB8x8.Location = New System.Drawing.Point(169, 99)
        Me.chkB8x8.Name = "chkB8x8"
        Me.chkB8x8.Size = New System.Drawing.Size(50, 17)
        Me.chkB8x8.TabIndex = 5
        Me.chkB8x8.Text = "B8x8"
        Me.chkB8x8.UseVisualStyleBackColor = True
        '
        'chkP8x8
        '
        Me.chkP8x8.AutoSize = True
        Me.chkP8x8.Checked = True
        Me.chkP8x8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP8x8.Location = New System.Drawing.Point(84, 99)
        Me.chkP8x8.Name = "chkP8x8"
        Me.chkP8x8.Size = New System.Drawing.Size(50, 17)
        Me.chkP8x8.TabIndex = 4
        Me.chkP8x8.Text = "P8x8"
        Me.chkP8x8.UseVisualStyleBackColor = True
        '
        'chkI8x8
        '
        Me.chkI8x8.AutoSize = True
        Me.chkI8x8.Checked = True
        Me.chkI8x8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkI8x8.Location = New System.Drawing.Point(6, 99)
        Me.chkI8x8.Name = "chkI8x8"
        Me.chkI8x8.Size = New System.Drawing.Size(46, 17)
        Me.chkI8x8.TabIndex = 3
        Me.chkI8x8.Text = "I8x8"
        Me.chkI8x8.UseVisualStyleBackColor = True
        '
        'chkP4x4
        '
        Me.chkP4x4.AutoSize = True
        Me.chkP4x4.Checked = True
        Me.chkP4x4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP4x4.Location = New System.Drawing.Point(84, 73)
        Me.chkP4x4.Name = "chkP4x4"
        Me.chkP4x4.Size = New System.Drawing.Size(50, 17)
        Me.chkP4x4.TabIndex = 2
        Me.chkP4x4.Text = "P4x4"
        Me.chkP4x4.UseVisualStyleBackColor = True
        '
        'chkI4x4
        '
        Me.chkI4x4.AutoSize = True
        Me.chkI4x4.Checked = True
        Me.chkI4x4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkI4x4.Location = New System.Drawing.Point(6, 73)
        Me.chkI4x4.Name = "chkI4x4"
        Me.chkI4x4.Size = New System.Drawing.Size(46, 17)
        Me.chkI4x4.TabIndex = 1
        Me.chkI4x4.Text = "I4x4"
        Me.chkI4x4.UseVisualStyleBackColor = True
        '
        'chkADCT
        '
        Me.chkADCT.AutoSize = True
        Me.chkADCT.Checked = True
        Me.chkADCT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkADCT.Location = New System.Drawing.Point(6, 47)
        Me.chkADCT.Name = "chkADCT"
        Me.chkADCT.Size = New System.Drawing.Size(93, 17)
        Me.chkADCT.TabIndex = 0
        Me.chkADCT.Text = "Adaptive DCT"
        Me.chkADCT.UseVisualStyleBackColor = True
        '
        'quantizers
        '
        Me.quantizers.Controls.Add(Me.numIntra)
        Me.quantizers.Controls.Add(Me.numInter)
        Me.quantizers.Controls.Add(Me.lbldeadzones)
        Me.quantizers.Controls.Add(Me.numChromaQP)
        Me.quantizers.Controls.Add(Me.label32)
        Me.quantizers.Controls.Add(Me.numPandB)
        Me.quantizers.Controls.Add(Me.numIandP)
        Me.quantizers.Controls.Add(Me.label30)
        Me.quantizers.Controls.Add(Me.numQuantDelta)
        Me.quantizers.Controls.Add(Me.numMaxQuant)
        Me.quantizers.Controls.Add(Me.numMinQuant)
        Me.quantizers.Controls.Add(Me.label4)
        Me.quantizers.Location = New System.Drawing.Point(12, 254)
        Me.quantizers.Name = "quantizers"
        Me.quantizers.Size = New System.Drawing.Size(281, 127)
        Me.quantizers.TabIndex = 18
        Me.quantizers.TabStop = False
        Me.quantizers.Text = "Quantizers"
        '
        'numIntra
        '
        Me.numIntra.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numIntra.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numIntra.Location = New System.Drawing.Point(222, 71)
        Me.numIntra.Name = "numIntra"
        Me.numIntra.Size = New System.Drawing.Size(47, 20)
        Me.numIntra.TabIndex = 31
        Me.numIntra.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'numInter
        '
        Me.numInter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numInter.Location = New System.Drawing.Point(169, 71)
        Me.numInter.Name = "numInter"
        Me.numInter.Size = New System.Drawing.Size(47, 20)
        Me.numInter.TabIndex = 30
        Me.numInter.Value = New Decimal(New Integer() {21, 0, 0, 0})
        '
        'lbldeadzones
        '
        Me.lbldeadzones.AutoSize = True
        Me.lbldeadzones.Location = New System.Drawing.Point(6, 73)
        Me.lbldeadzones.Name = "lbldeadzones"
        Me.lbldeadzones.Size = New System.Drawing.Size(123, 13)
        Me.lbldeadzones.TabIndex = 29
        Me.lbldeadzones.Text = "Deadzones (Inter / Intra)"
        '
        'numChromaQP
        '
        Me.numChromaQP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numChromaQP.Location = New System.Drawing.Point(222, 97)
        Me.numChromaQP.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numChromaQP.Minimum = New Decimal(New Integer() {12, 0, 0, -2147483648})
        Me.numChromaQP.Name = "numChromaQP"
        Me.numChromaQP.Size = New System.Drawing.Size(47, 20)
        Me.numChromaQP.TabIndex = 28
        '
        'label32
        '
        Me.label32.AutoSize = True
        Me.label32.Location = New System.Drawing.Point(6, 99)
        Me.label32.Name = "label32"
        Me.label32.Size = New System.Drawing.Size(92, 13)
        Me.label32.TabIndex = 27
        Me.label32.Text = "Chroma QP Offset"
        '
        'numPandB
        '
        Me.numPandB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPandB.DecimalPlaces = 1
        Me.numPandB.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numPandB.Location = New System.Drawing.Point(222, 45)
        Me.numPandB.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numPandB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPandB.Name = "numPandB"
        Me.numPandB.Size = New System.Drawing.Size(47, 20)
        Me.numPandB.TabIndex = 26
        Me.numPandB.Value = New Decimal(New Integer() {13, 0, 0, 65536})
        '
        'numIandP
        '
        Me.numIandP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numIandP.DecimalPlaces = 1
        Me.numIandP.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numIandP.Location = New System.Drawing.Point(169, 45)
        Me.numIandP.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numIandP.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numIandP.Name = "numIandP"
        Me.numIandP.Size = New System.Drawing.Size(47, 20)
        Me.numIandP.TabIndex = 24
        Me.numIandP.Value = New Decimal(New Integer() {14, 0, 0, 65536})
        '
        'label30
        '
        Me.label30.AutoSize = True
        Me.label30.Location = New System.Drawing.Point(6, 47)
        Me.label30.Name = "label30"
        Me.label30.Size = New System.Drawing.Size(135, 13)
        Me.label30.TabIndex = 23
        Me.label30.Text = "Quantizers Ratio (I:P / P:B)"
        '
        'numQuantDelta
        '
        Me.numQuantDelta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numQuantDelta.Location = New System.Drawing.Point(222, 19)
        Me.numQuantDelta.Maximum = New Decimal(New Integer() {51, 0, 0, 0})
        Me.numQuantDelta.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numQuantDelta.Name = "numQuantDelta"
        Me.numQuantDelta.Size = New System.Drawing.Size(47, 20)
        Me.numQuantDelta.TabIndex = 22
        Me.numQuantDelta.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'numMaxQuant
        '
        Me.numMaxQuant.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMaxQuant.Location = New System.Drawing.Point(169, 19)
        Me.numMaxQuant.Maximum = New Decimal(New Integer() {51, 0, 0, 0})
        Me.numMaxQuant.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMaxQuant.Name = "numMaxQuant"
        Me.numMaxQuant.Size = New System.Drawing.Size(47, 20)
        Me.numMaxQuant.TabIndex = 20
        Me.numMaxQuant.Value = New Decimal(New Integer() {51, 0, 0, 0})
        '
        'numMinQuant
        '
        Me.numMinQuant.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMinQuant.Location = New System.Drawing.Point(116, 19)
        Me.numMinQuant.Maximum = New Decimal(New Integer() {51, 0, 0, 0})
        Me.numMinQuant.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMinQuant.Name = "numMinQuant"
        Me.numMinQuant.Size = New System.Drawing.Size(47, 20)
        Me.numMinQuant.TabIndex = 18
        Me.numMinQuant.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 21)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(91, 13)
        Me.label4.TabIndex = 17
        Me.label4.Text = "Min / Max / Delta"
        '
        'groupBox8
        '
        Me.groupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox8.Controls.Add(Me.cboBPyramid)
        Me.groupBox8.Controls.Add(Me.lblBPyramid)
        Me.groupBox8.Controls.Add(Me.cboAdaptive)
        Me.groupBox8.Controls.Add(Me.numBias)
        Me.groupBox8.Controls.Add(Me.lblBias)
        Me.groupBox8.Controls.Add(Me.lblWeighted)
        Me.groupBox8.Controls.Add(Me.chkWeighted)
        Me.groupBox8.Controls.Add(Me.lblAdaptive)
        Me.groupBox8.Controls.Add(Me.numBFrames)
        Me.groupBox8.Controls.Add(Me.lblnumBFrames)
        Me.groupBox8.Location = New System.Drawing.Point(612, 12)
        Me.groupBox8.Name = "groupBox8"
        Me.groupBox8.Size = New System.Drawing.Size(272, 153)
        Me.groupBox8.TabIndex = 19
        Me.groupBox8.TabStop = False
        Me.groupBox8.Text = "B-Frames"
        '
        'cboBPyramid
        '
        Me.cboBPyramid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBPyramid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBPyramid.FormattingEnabled = True
        Me.cboBPyramid.Items.AddRange(New Object() {"Disabled", "Strict", "Normal"})
        Me.cboBPyramid.Location = New System.Drawing.Point(157, 126)
        Me.cboBPyramid.Name = "cboBPyramid"
        Me.cboBPyramid.Size = New System.Drawing.Size(108, 21)
        Me.cboBPyramid.TabIndex = 53
        '
        'lblBPyramid
        '
        Me.lblBPyramid.AutoSize = True
        Me.lblBPyramid.Location = New System.Drawing.Point(6, 129)
        Me.lblBPyramid.Name = "lblBPyramid"
        Me.lblBPyramid.Size = New System.Drawing.Size(54, 13)
        Me.lblBPyramid.TabIndex = 52
        Me.lblBPyramid.Text = "B-Pyramid"
        '
        'cboAdaptive
        '
        Me.cboAdaptive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAdaptive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdaptive.FormattingEnabled = True
        Me.cboAdaptive.Items.AddRange(New Object() {"0 - Off", "1 - Fast", "2 - Optimal"})
        Me.cboAdaptive.Location = New System.Drawing.Point(157, 99)
        Me.cboAdaptive.Name = "cboAdaptive"
        Me.cboAdaptive.Size = New System.Drawing.Size(108, 21)
        Me.cboAdaptive.TabIndex = 51
        '
        'numBias
        '
        Me.numBias.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBias.Location = New System.Drawing.Point(218, 73)
        Me.numBias.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numBias.Name = "numBias"
        Me.numBias.Size = New System.Drawing.Size(47, 20)
        Me.numBias.TabIndex = 50
        '
        'lblBias
        '
        Me.lblBias.AutoSize = True
        Me.lblBias.Location = New System.Drawing.Point(6, 75)
        Me.lblBias.Name = "lblBias"
        Me.lblBias.Size = New System.Drawing.Size(69, 13)
        Me.lblBias.TabIndex = 49
        Me.lblBias.Text = "B-Frame Bias"
        '
        'lblWeighted
        '
        Me.lblWeighted.AutoSize = True
        Me.lblWeighted.Location = New System.Drawing.Point(6, 23)
        Me.lblWeighted.Name = "lblWeighted"
        Me.lblWeighted.Size = New System.Drawing.Size(168, 13)
        Me.lblWeighted.TabIndex = 44
        Me.lblWeighted.Text = "Werighted Prediction for B-Frames"
        '
        'chkWeighted
        '
        Me.chkWeighted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkWeighted.AutoSize = True
        Me.chkWeighted.Checked = True
        Me.chkWeighted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeighted.Location = New System.Drawing.Point(251, 23)
        Me.chkWeighted.Name = "chkWeighted"
        Me.chkWeighted.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkWeighted.Size = New System.Drawing.Size(15, 14)
        Me.chkWeighted.TabIndex = 43
        Me.chkWeighted.UseVisualStyleBackColor = True
        '
        'lblAdaptive
        '
        Me.lblAdaptive.AutoSize = True
        Me.lblAdaptive.Location = New System.Drawing.Point(6, 102)
        Me.lblAdaptive.Name = "lblAdaptive"
        Me.lblAdaptive.Size = New System.Drawing.Size(96, 13)
        Me.lblAdaptive.TabIndex = 38
        Me.lblAdaptive.Text = "Adaptive B-Frames"
        '
        'numBFrames
        '
        Me.numBFrames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBFrames.Location = New System.Drawing.Point(218, 47)
        Me.numBFrames.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numBFrames.Name = "numBFrames"
        Me.numBFrames.Size = New System.Drawing.Size(47, 20)
        Me.numBFrames.TabIndex = 36
        Me.numBFrames.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblnumBFrames
        '
        Me.lblnumBFrames.AutoSize = True
        Me.lblnumBFrames.Location = New System.Drawing.Point(5, 49)
        Me.lblnumBFrames.Name = "lblnumBFrames"
        Me.lblnumBFrames.Size = New System.Drawing.Size(103, 13)
        Me.lblnumBFrames.TabIndex = 35
        Me.lblnumBFrames.Text = "Number of B-Frames"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(729, 688)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'saveFile
        '
        Me.saveFile.Filter = "Stats Files|*.stats|All Files|*.*"
        '
        'timer1
        '
        Me.timer1.Enabled = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.numAQStrength)
        Me.GroupBox9.Controls.Add(Me.lblAQStrength)
        Me.GroupBox9.Controls.Add(Me.Label26)
        Me.GroupBox9.Controls.Add(Me.cboAQMode)
        Me.GroupBox9.Location = New System.Drawing.Point(612, 171)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(272, 76)
        Me.GroupBox9.TabIndex = 21
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Adaptive Quantizers"
        '
        'numAQStrength
        '
        Me.numAQStrength.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numAQStrength.DecimalPlaces = 1
        Me.numAQStrength.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAQStrength.Location = New System.Drawing.Point(220, 46)
        Me.numAQStrength.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numAQStrength.Name = "numAQStrength"
        Me.numAQStrength.Size = New System.Drawing.Size(47, 20)
        Me.numAQStrength.TabIndex = 34
        Me.numAQStrength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAQStrength
        '
        Me.lblAQStrength.AutoSize = True
        Me.lblAQStrength.Location = New System.Drawing.Point(7, 48)
        Me.lblAQStrength.Name = "lblAQStrength"
        Me.lblAQStrength.Size = New System.Drawing.Size(47, 13)
        Me.lblAQStrength.TabIndex = 33
        Me.lblAQStrength.Text = "Strength"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(7, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(34, 13)
        Me.Label26.TabIndex = 32
        Me.Label26.Text = "Mode"
        '
        'cboAQMode
        '
        Me.cboAQMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAQMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAQMode.FormattingEnabled = True
        Me.cboAQMode.Items.AddRange(New Object() {"Disabled", "Variance AQ (complexity mask)", "Auto-variance AQ (experimental)"})
        Me.cboAQMode.Location = New System.Drawing.Point(63, 19)
        Me.cboAQMode.Name = "cboAQMode"
        Me.cboAQMode.Size = New System.Drawing.Size(204, 21)
        Me.cboAQMode.TabIndex = 31
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkNoSceneCut)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.cboWeightp)
        Me.GroupBox10.Controls.Add(Me.Label34)
        Me.GroupBox10.Controls.Add(Me.label16)
        Me.GroupBox10.Controls.Add(Me.numSceneChange)
        Me.GroupBox10.Controls.Add(Me.lblSceneCut)
        Me.GroupBox10.Controls.Add(Me.txtNoise)
        Me.GroupBox10.Controls.Add(Me.numRefFrames)
        Me.GroupBox10.Controls.Add(Me.lblRefFrames)
        Me.GroupBox10.Location = New System.Drawing.Point(299, 171)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(307, 158)
        Me.GroupBox10.TabIndex = 32
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Other"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label5)
        Me.GroupBox11.Controls.Add(Me.label13)
        Me.GroupBox11.Controls.Add(Me.chkInterlace)
        Me.GroupBox11.Controls.Add(Me.label17)
        Me.GroupBox11.Controls.Add(Me.label2)
        Me.GroupBox11.Controls.Add(Me.chkFullRange)
        Me.GroupBox11.Controls.Add(Me.label12)
        Me.GroupBox11.Controls.Add(Me.numThreads)
        Me.GroupBox11.Controls.Add(Me.chkSSIM)
        Me.GroupBox11.Controls.Add(Me.chkPNSR)
        Me.GroupBox11.Location = New System.Drawing.Point(12, 522)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(281, 160)
        Me.GroupBox11.TabIndex = 33
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Misc"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label24)
        Me.GroupBox12.Controls.Add(Me.cboTuning)
        Me.GroupBox12.Controls.Add(Me.Label23)
        Me.GroupBox12.Controls.Add(Me.cboPresets)
        Me.GroupBox12.Location = New System.Drawing.Point(299, 110)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(307, 55)
        Me.GroupBox12.TabIndex = 34
        Me.GroupBox12.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(256, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(45, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Tunings"
        '
        'cboTuning
        '
        Me.cboTuning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTuning.FormattingEnabled = True
        Me.cboTuning.Items.AddRange(New Object() {"Default", "Film", "Animation", "Grain", "PSNR", "SSIM", "Touhou", "Fast Decode"})
        Me.cboTuning.Location = New System.Drawing.Point(180, 28)
        Me.cboTuning.Name = "cboTuning"
        Me.cboTuning.Size = New System.Drawing.Size(121, 21)
        Me.cboTuning.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 12)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(42, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Presets"
        '
        'cboPresets
        '
        Me.cboPresets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresets.FormattingEnabled = True
        Me.cboPresets.Items.AddRange(New Object() {"Ultra Fast", "Very Fast", "Faster", "Fast", "Medium", "Slow", "Slower", "Very Slow", "Placebo"})
        Me.cboPresets.Location = New System.Drawing.Point(6, 28)
        Me.cboPresets.Name = "cboPresets"
        Me.cboPresets.Size = New System.Drawing.Size(121, 21)
        Me.cboPresets.TabIndex = 0
        '
        'txtCustom
        '
        Me.txtCustom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustom.Location = New System.Drawing.Point(429, 690)
        Me.txtCustom.Name = "txtCustom"
        Me.txtCustom.Size = New System.Drawing.Size(294, 20)
        Me.txtCustom.TabIndex = 35
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(305, 693)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(118, 13)
        Me.Label25.TabIndex = 36
        Me.Label25.Text = "Custom Command Line:"
        '
        'slicing
        '
        Me.slicing.Controls.Add(Me.numMaxSlicesMbs)
        Me.slicing.Controls.Add(Me.Label33)
        Me.slicing.Controls.Add(Me.numMaxSlices)
        Me.slicing.Controls.Add(Me.Label31)
        Me.slicing.Controls.Add(Me.numSlices)
        Me.slicing.Controls.Add(Me.Label29)
        Me.slicing.Location = New System.Drawing.Point(299, 565)
        Me.slicing.Name = "slicing"
        Me.slicing.Size = New System.Drawing.Size(307, 117)
        Me.slicing.TabIndex = 37
        Me.slicing.TabStop = False
        Me.slicing.Text = "Slicing"
        '
        'numMaxSlicesMbs
        '
        Me.numMaxSlicesMbs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMaxSlicesMbs.Location = New System.Drawing.Point(254, 66)
        Me.numMaxSlicesMbs.Name = "numMaxSlicesMbs"
        Me.numMaxSlicesMbs.Size = New System.Drawing.Size(47, 20)
        Me.numMaxSlicesMbs.TabIndex = 34
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 68)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 13)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "Max Size (in mbs)"
        '
        'numMaxSlices
        '
        Me.numMaxSlices.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMaxSlices.Location = New System.Drawing.Point(254, 40)
        Me.numMaxSlices.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.numMaxSlices.Name = "numMaxSlices"
        Me.numMaxSlices.Size = New System.Drawing.Size(47, 20)
        Me.numMaxSlices.TabIndex = 32
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(95, 13)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Max Size (in bytes)"
        '
        'numSlices
        '
        Me.numSlices.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numSlices.Location = New System.Drawing.Point(254, 14)
        Me.numSlices.Name = "numSlices"
        Me.numSlices.Size = New System.Drawing.Size(47, 20)
        Me.numSlices.TabIndex = 30
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(133, 13)
        Me.Label29.TabIndex = 29
        Me.Label29.Text = "Number of Slices by Frame"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(7, 22)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(131, 13)
        Me.Label35.TabIndex = 53
        Me.Label35.Text = "Adaptive I-Frame Decision"
        '
        'chkNoSceneCut
        '
        Me.chkNoSceneCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNoSceneCut.AutoSize = True
        Me.chkNoSceneCut.Checked = True
        Me.chkNoSceneCut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoSceneCut.Location = New System.Drawing.Point(286, 22)
        Me.chkNoSceneCut.Name = "chkNoSceneCut"
        Me.chkNoSceneCut.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkNoSceneCut.Size = New System.Drawing.Size(15, 14)
        Me.chkNoSceneCut.TabIndex = 54
        Me.chkNoSceneCut.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNALHRD)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.chkAUD)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Location = New System.Drawing.Point(612, 605)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(272, 77)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Blu-ray"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(129, 13)
        Me.Label20.TabIndex = 51
        Me.Label20.Text = "Use access limit delimiters"
        '
        'chkAUD
        '
        Me.chkAUD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAUD.AutoSize = True
        Me.chkAUD.Location = New System.Drawing.Point(251, 27)
        Me.chkAUD.Name = "chkAUD"
        Me.chkAUD.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkAUD.Size = New System.Drawing.Size(15, 14)
        Me.chkAUD.TabIndex = 52
        Me.chkAUD.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(7, 47)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(132, 13)
        Me.Label36.TabIndex = 53
        Me.Label36.Text = "Add NAL HRD parameters"
        '
        'chkNALHRD
        '
        Me.chkNALHRD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNALHRD.AutoSize = True
        Me.chkNALHRD.Location = New System.Drawing.Point(251, 47)
        Me.chkNALHRD.Name = "chkNALHRD"
        Me.chkNALHRD.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkNALHRD.Size = New System.Drawing.Size(15, 14)
        Me.chkNALHRD.TabIndex = 54
        Me.chkNALHRD.UseVisualStyleBackColor = True
        '
        'x264
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(896, 718)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.slicing)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.txtCustom)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.groupBox8)
        Me.Controls.Add(Me.quantizers)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.groupBox6)
        Me.Controls.Add(Me.groupBox5)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.ratecontrol)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.cmdLogFile)
        Me.Controls.Add(Me.txtLogFile)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "x264"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x264 Advanced Options"
        Me.TopMost = True
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        CType(Me.numThreads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        CType(Me.numStrength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numThresh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ratecontrol.ResumeLayout(False)
        Me.ratecontrol.PerformLayout()
        CType(Me.numLookahead, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numQBlur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBlur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCompression, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVariance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBuffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        CType(Me.numMERange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSceneChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox5.ResumeLayout(False)
        Me.groupBox5.PerformLayout()
        CType(Me.numPsyTrellis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPsyRD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRefFrames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox6.ResumeLayout(False)
        Me.groupBox6.PerformLayout()
        Me.quantizers.ResumeLayout(False)
        Me.quantizers.PerformLayout()
        CType(Me.numIntra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numInter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChromaQP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPandB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIandP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numQuantDelta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxQuant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinQuant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox8.ResumeLayout(False)
        Me.groupBox8.PerformLayout()
        CType(Me.numBias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBFrames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.numAQStrength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.slicing.ResumeLayout(False)
        Me.slicing.PerformLayout()
        CType(Me.numMaxSlicesMbs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxSlices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSlices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
