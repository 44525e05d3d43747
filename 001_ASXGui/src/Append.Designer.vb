Partial Class Append
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Append))
        Me.lblOSize = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.lblOLength = New System.Windows.Forms.Label()
        Me.label17 = New System.Windows.Forms.Label()
        Me.lblOFPS = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.lblOAspect = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.lblOChannels = New System.Windows.Forms.Label()
        Me.label23 = New System.Windows.Forms.Label()
        Me.lblOResolution = New System.Windows.Forms.Label()
        Me.label25 = New System.Windows.Forms.Label()
        Me.lblOABitrate = New System.Windows.Forms.Label()
        Me.label27 = New System.Windows.Forms.Label()
        Me.lblOVBitrate = New System.Windows.Forms.Label()
        Me.label29 = New System.Windows.Forms.Label()
        Me.lblOAFormat = New System.Windows.Forms.Label()
        Me.label31 = New System.Windows.Forms.Label()
        Me.lblOVFormat = New System.Windows.Forms.Label()
        Me.label33 = New System.Windows.Forms.Label()
        Me.label34 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optMaxSize = New System.Windows.Forms.RadioButton()
        Me.optAvgSize = New System.Windows.Forms.RadioButton()
        Me.optCustomSize = New System.Windows.Forms.RadioButton()
        Me.lblX = New System.Windows.Forms.Label()
        Me.txtSizeY = New System.Windows.Forms.TextBox()
        Me.txtSizeX = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optMaxAspect = New System.Windows.Forms.RadioButton()
        Me.optAvgAspect = New System.Windows.Forms.RadioButton()
        Me.optCustomAspect = New System.Windows.Forms.RadioButton()
        Me.cboAspect = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optDefaultAspect = New System.Windows.Forms.RadioButton()
        Me.optCustomFPS = New System.Windows.Forms.RadioButton()
        Me.optAvgFPS = New System.Windows.Forms.RadioButton()
        Me.optMaxFPS = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cboFPS = New System.Windows.Forms.ComboBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblABitrate = New System.Windows.Forms.Label()
        Me.cboABitrate = New System.Windows.Forms.ComboBox()
        Me.txtBitrate = New System.Windows.Forms.TextBox()
        Me.lblBitrate = New System.Windows.Forms.Label()
        Me.optAutoBitrate = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.optMaxBitrate = New System.Windows.Forms.RadioButton()
        Me.optAvgBitrate = New System.Windows.Forms.RadioButton()
        Me.optCustomBitrate = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.optBluray = New System.Windows.Forms.RadioButton()
        Me.audiopanel = New System.Windows.Forms.Panel()
        Me.optAAC = New System.Windows.Forms.RadioButton()
        Me.optAC3 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.optMP4 = New System.Windows.Forms.RadioButton()
        Me.optMKV = New System.Windows.Forms.RadioButton()
        Me.chkApply = New System.Windows.Forms.CheckBox()
        Me.tmrOutput = New System.Windows.Forms.Timer(Me.components)
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblAdvanced = New System.Windows.Forms.LinkLabel()
        Me.txtMaxBitrate = New System.Windows.Forms.TextBox()
        Me.chkMaxBitrate = New System.Windows.Forms.CheckBox()
        Me.chkFastPass1 = New System.Windows.Forms.CheckBox()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.cboProfile = New System.Windows.Forms.ComboBox()
        Me.chkProfile = New System.Windows.Forms.CheckBox()
        Me.cboFileSize = New System.Windows.Forms.ComboBox()
        Me.txtFileSize = New System.Windows.Forms.TextBox()
        Me.cboCQ = New System.Windows.Forms.ComboBox()
        Me.chkFileSize = New System.Windows.Forms.CheckBox()
        Me.chkCQ = New System.Windows.Forms.CheckBox()
        Me.chk1Pass = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboSettings = New System.Windows.Forms.ComboBox()
        Me.chkVideo = New System.Windows.Forms.CheckBox()
        Me.chkAudio = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboSample = New System.Windows.Forms.ComboBox()
        Me.chkSample = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.audiopanel.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOSize
        '
        Me.lblOSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOSize.Location = New System.Drawing.Point(354, 148)
        Me.lblOSize.Name = "lblOSize"
        Me.lblOSize.Size = New System.Drawing.Size(171, 17)
        Me.lblOSize.TabIndex = 83
        Me.lblOSize.Tag = "a"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(276, 148)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(49, 13)
        Me.label15.TabIndex = 82
        Me.label15.Tag = "a"
        Me.label15.Text = "File Size:"
        Me.label15.UseMnemonic = False
        '
        'lblOLength
        '
        Me.lblOLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOLength.Location = New System.Drawing.Point(354, 123)
        Me.lblOLength.Name = "lblOLength"
        Me.lblOLength.Size = New System.Drawing.Size(171, 17)
        Me.lblOLength.TabIndex = 81
        Me.lblOLength.Tag = "a"
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(276, 123)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(43, 13)
        Me.label17.TabIndex = 80
        Me.label17.Tag = "a"
        Me.label17.Text = "Length:"
        Me.label17.UseMnemonic = False
        '
        'lblOFPS
        '
        Me.lblOFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOFPS.Location = New System.Drawing.Point(92, 148)
        Me.lblOFPS.Name = "lblOFPS"
        Me.lblOFPS.Size = New System.Drawing.Size(178, 16)
        Me.lblOFPS.TabIndex = 79
        Me.lblOFPS.Tag = "a"
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(14, 148)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(65, 13)
        Me.label19.TabIndex = 78
        Me.label19.Tag = "a"
        Me.label19.Text = "Frame Rate:"
        Me.label19.UseMnemonic = False
        '
        'lblOAspect
        '
        Me.lblOAspect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAspect.Location = New System.Drawing.Point(92, 123)
        Me.lblOAspect.Name = "lblOAspect"
        Me.lblOAspect.Size = New System.Drawing.Size(178, 16)
        Me.lblOAspect.TabIndex = 77
        Me.lblOAspect.Tag = "a"
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(14, 123)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(71, 13)
        Me.label21.TabIndex = 76
        Me.label21.Tag = "a"
        Me.label21.Text = "Aspect Ratio:"
        Me.label21.UseMnemonic = False
        '
        'lblOChannels
        '
        Me.lblOChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOChannels.Location = New System.Drawing.Point(354, 96)
        Me.lblOChannels.Name = "lblOChannels"
        Me.lblOChannels.Size = New System.Drawing.Size(171, 17)
        Me.lblOChannels.TabIndex = 75
        Me.lblOChannels.Tag = "a"
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(276, 96)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(54, 13)
        Me.label23.TabIndex = 74
        Me.label23.Tag = "a"
        Me.label23.Text = "Channels:"
        Me.label23.UseMnemonic = False
        '
        'lblOResolution
        '
        Me.lblOResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOResolution.Location = New System.Drawing.Point(92, 97)
        Me.lblOResolution.Name = "lblOResolution"
        Me.lblOResolution.Size = New System.Drawing.Size(178, 16)
        Me.lblOResolution.TabIndex = 73
        Me.lblOResolution.Tag = "a"
        '
        'label25
        '
        Me.label25.AutoSize = True
        Me.label25.Location = New System.Drawing.Point(14, 97)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(60, 13)
        Me.label25.TabIndex = 72
        Me.label25.Tag = "a"
        Me.label25.Text = "Resolution:"
        Me.label25.UseMnemonic = False
        '
        'lblOABitrate
        '
        Me.lblOABitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOABitrate.Location = New System.Drawing.Point(354, 70)
        Me.lblOABitrate.Name = "lblOABitrate"
        Me.lblOABitrate.Size = New System.Drawing.Size(171, 17)
        Me.lblOABitrate.TabIndex = 71
        Me.lblOABitrate.Tag = "a"
        '
        'label27
        '
        Me.label27.AutoSize = True
        Me.label27.Location = New System.Drawing.Point(276, 70)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(70, 13)
        Me.label27.TabIndex = 70
        Me.label27.Tag = "a"
        Me.label27.Text = "Audio Bitrate:"
        Me.label27.UseMnemonic = False
        '
        'lblOVBitrate
        '
        Me.lblOVBitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVBitrate.Location = New System.Drawing.Point(92, 70)
        Me.lblOVBitrate.Name = "lblOVBitrate"
        Me.lblOVBitrate.Size = New System.Drawing.Size(178, 17)
        Me.lblOVBitrate.TabIndex = 69
        Me.lblOVBitrate.Tag = "a"
        '
        'label29
        '
        Me.label29.AutoSize = True
        Me.label29.Location = New System.Drawing.Point(14, 70)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(70, 13)
        Me.label29.TabIndex = 68
        Me.label29.Tag = "a"
        Me.label29.Text = "Video Bitrate:"
        Me.label29.UseMnemonic = False
        '
        'lblOAFormat
        '
        Me.lblOAFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAFormat.Location = New System.Drawing.Point(354, 42)
        Me.lblOAFormat.Name = "lblOAFormat"
        Me.lblOAFormat.Size = New System.Drawing.Size(171, 17)
        Me.lblOAFormat.TabIndex = 67
        Me.lblOAFormat.Tag = "a"
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.Location = New System.Drawing.Point(276, 42)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(72, 13)
        Me.label31.TabIndex = 66
        Me.label31.Tag = "a"
        Me.label31.Text = "Audio Format:"
        Me.label31.UseMnemonic = False
        '
        'lblOVFormat
        '
        Me.lblOVFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVFormat.Location = New System.Drawing.Point(92, 42)
        Me.lblOVFormat.Name = "lblOVFormat"
        Me.lblOVFormat.Size = New System.Drawing.Size(178, 17)
        Me.lblOVFormat.TabIndex = 65
        Me.lblOVFormat.Tag = "a"
        '
        'label33
        '
        Me.label33.AutoSize = True
        Me.label33.Location = New System.Drawing.Point(14, 42)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(72, 13)
        Me.label33.TabIndex = 64
        Me.label33.Tag = "a"
        Me.label33.Text = "Video Format:"
        Me.label33.UseMnemonic = False
        '
        'label34
        '
        Me.label34.AutoSize = True
        Me.label34.Location = New System.Drawing.Point(13, 10)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(60, 13)
        Me.label34.TabIndex = 63
        Me.label34.Tag = "a"
        Me.label34.Text = "Output Info"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.chkAudio)
        Me.Panel1.Controls.Add(Me.chkVideo)
        Me.Panel1.Controls.Add(Me.label34)
        Me.Panel1.Controls.Add(Me.lblOSize)
        Me.Panel1.Controls.Add(Me.label33)
        Me.Panel1.Controls.Add(Me.label15)
        Me.Panel1.Controls.Add(Me.lblOVFormat)
        Me.Panel1.Controls.Add(Me.lblOLength)
        Me.Panel1.Controls.Add(Me.label31)
        Me.Panel1.Controls.Add(Me.label17)
        Me.Panel1.Controls.Add(Me.lblOAFormat)
        Me.Panel1.Controls.Add(Me.lblOFPS)
        Me.Panel1.Controls.Add(Me.label29)
        Me.Panel1.Controls.Add(Me.label19)
        Me.Panel1.Controls.Add(Me.lblOVBitrate)
        Me.Panel1.Controls.Add(Me.lblOAspect)
        Me.Panel1.Controls.Add(Me.label27)
        Me.Panel1.Controls.Add(Me.label21)
        Me.Panel1.Controls.Add(Me.lblOABitrate)
        Me.Panel1.Controls.Add(Me.lblOChannels)
        Me.Panel1.Controls.Add(Me.label25)
        Me.Panel1.Controls.Add(Me.label23)
        Me.Panel1.Controls.Add(Me.lblOResolution)
        Me.Panel1.Location = New System.Drawing.Point(13, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(542, 193)
        Me.Panel1.TabIndex = 84
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "Resolution:"
        '
        'optMaxSize
        '
        Me.optMaxSize.AutoSize = True
        Me.optMaxSize.Checked = True
        Me.optMaxSize.Location = New System.Drawing.Point(169, 3)
        Me.optMaxSize.Name = "optMaxSize"
        Me.optMaxSize.Size = New System.Drawing.Size(122, 17)
        Me.optMaxSize.TabIndex = 86
        Me.optMaxSize.TabStop = True
        Me.optMaxSize.Text = "Maximum Resolution"
        Me.optMaxSize.UseVisualStyleBackColor = True
        '
        'optAvgSize
        '
        Me.optAvgSize.AutoSize = True
        Me.optAvgSize.Location = New System.Drawing.Point(297, 3)
        Me.optAvgSize.Name = "optAvgSize"
        Me.optAvgSize.Size = New System.Drawing.Size(118, 17)
        Me.optAvgSize.TabIndex = 87
        Me.optAvgSize.Text = "Average Resolution"
        Me.optAvgSize.UseVisualStyleBackColor = True
        '
        'optCustomSize
        '
        Me.optCustomSize.AutoSize = True
        Me.optCustomSize.Location = New System.Drawing.Point(421, 3)
        Me.optCustomSize.Name = "optCustomSize"
        Me.optCustomSize.Size = New System.Drawing.Size(113, 17)
        Me.optCustomSize.TabIndex = 88
        Me.optCustomSize.Text = "Custom Resolution"
        Me.optCustomSize.UseVisualStyleBackColor = True
        '
        'lblX
        '
        Me.lblX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(386, 29)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(14, 13)
        Me.lblX.TabIndex = 91
        Me.lblX.Text = "X"
        Me.lblX.Visible = False
        '
        'txtSizeY
        '
        Me.txtSizeY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSizeY.Location = New System.Drawing.Point(418, 26)
        Me.txtSizeY.Name = "txtSizeY"
        Me.txtSizeY.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeY.TabIndex = 90
        Me.txtSizeY.Visible = False
        '
        'txtSizeX
        '
        Me.txtSizeX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSizeX.Location = New System.Drawing.Point(294, 26)
        Me.txtSizeX.Name = "txtSizeX"
        Me.txtSizeX.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeX.TabIndex = 89
        Me.txtSizeX.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "Aspect:"
        '
        'optMaxAspect
        '
        Me.optMaxAspect.AutoSize = True
        Me.optMaxAspect.Location = New System.Drawing.Point(170, 3)
        Me.optMaxAspect.Name = "optMaxAspect"
        Me.optMaxAspect.Size = New System.Drawing.Size(105, 17)
        Me.optMaxAspect.TabIndex = 93
        Me.optMaxAspect.Text = "Maximum Aspect"
        Me.optMaxAspect.UseVisualStyleBackColor = True
        '
        'optAvgAspect
        '
        Me.optAvgAspect.AutoSize = True
        Me.optAvgAspect.Location = New System.Drawing.Point(298, 3)
        Me.optAvgAspect.Name = "optAvgAspect"
        Me.optAvgAspect.Size = New System.Drawing.Size(101, 17)
        Me.optAvgAspect.TabIndex = 94
        Me.optAvgAspect.Text = "Average Aspect"
        Me.optAvgAspect.UseVisualStyleBackColor = True
        '
        'optCustomAspect
        '
        Me.optCustomAspect.AutoSize = True
        Me.optCustomAspect.Location = New System.Drawing.Point(422, 3)
        Me.optCustomAspect.Name = "optCustomAspect"
        Me.optCustomAspect.Size = New System.Drawing.Size(96, 17)
        Me.optCustomAspect.TabIndex = 95
        Me.optCustomAspect.Text = "Custom Aspect"
        Me.optCustomAspect.UseVisualStyleBackColor = True
        '
        'cboAspect
        '
        Me.cboAspect.FormattingEnabled = True
        Me.cboAspect.Items.AddRange(New Object() {"4:3", "16:9", "1.85:1", "2.35:1", "2.40:1"})
        Me.cboAspect.Location = New System.Drawing.Point(422, 26)
        Me.cboAspect.Name = "cboAspect"
        Me.cboAspect.Size = New System.Drawing.Size(73, 21)
        Me.cboAspect.TabIndex = 96
        Me.cboAspect.Text = "16:9"
        Me.cboAspect.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.optMaxSize)
        Me.Panel2.Controls.Add(Me.optAvgSize)
        Me.Panel2.Controls.Add(Me.optCustomSize)
        Me.Panel2.Controls.Add(Me.txtSizeX)
        Me.Panel2.Controls.Add(Me.txtSizeY)
        Me.Panel2.Controls.Add(Me.lblX)
        Me.Panel2.Location = New System.Drawing.Point(13, 272)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(542, 54)
        Me.Panel2.TabIndex = 97
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.optDefaultAspect)
        Me.Panel3.Controls.Add(Me.optCustomAspect)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.cboAspect)
        Me.Panel3.Controls.Add(Me.optMaxAspect)
        Me.Panel3.Controls.Add(Me.optAvgAspect)
        Me.Panel3.Location = New System.Drawing.Point(12, 332)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(543, 53)
        Me.Panel3.TabIndex = 98
        '
        'optDefaultAspect
        '
        Me.optDefaultAspect.AutoSize = True
        Me.optDefaultAspect.Checked = True
        Me.optDefaultAspect.Location = New System.Drawing.Point(69, 3)
        Me.optDefaultAspect.Name = "optDefaultAspect"
        Me.optDefaultAspect.Size = New System.Drawing.Size(83, 17)
        Me.optDefaultAspect.TabIndex = 97
        Me.optDefaultAspect.TabStop = True
        Me.optDefaultAspect.Text = "Auto Aspect"
        Me.optDefaultAspect.UseVisualStyleBackColor = True
        '
        'optCustomFPS
        '
        Me.optCustomFPS.AutoSize = True
        Me.optCustomFPS.Location = New System.Drawing.Point(422, 3)
        Me.optCustomFPS.Name = "optCustomFPS"
        Me.optCustomFPS.Size = New System.Drawing.Size(118, 17)
        Me.optCustomFPS.TabIndex = 88
        Me.optCustomFPS.Text = "Custom Frame Rate"
        Me.optCustomFPS.UseVisualStyleBackColor = True
        '
        'optAvgFPS
        '
        Me.optAvgFPS.AutoSize = True
        Me.optAvgFPS.Location = New System.Drawing.Point(298, 3)
        Me.optAvgFPS.Name = "optAvgFPS"
        Me.optAvgFPS.Size = New System.Drawing.Size(123, 17)
        Me.optAvgFPS.TabIndex = 87
        Me.optAvgFPS.Text = "Average Frame Rate"
        Me.optAvgFPS.UseVisualStyleBackColor = True
        '
        'optMaxFPS
        '
        Me.optMaxFPS.AutoSize = True
        Me.optMaxFPS.Checked = True
        Me.optMaxFPS.Location = New System.Drawing.Point(170, 3)
        Me.optMaxFPS.Name = "optMaxFPS"
        Me.optMaxFPS.Size = New System.Drawing.Size(127, 17)
        Me.optMaxFPS.TabIndex = 86
        Me.optMaxFPS.TabStop = True
        Me.optMaxFPS.Text = "Maximum Frame Rate"
        Me.optMaxFPS.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Frame Rate:"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.cboFPS)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.optMaxFPS)
        Me.Panel4.Controls.Add(Me.optAvgFPS)
        Me.Panel4.Controls.Add(Me.optCustomFPS)
        Me.Panel4.Location = New System.Drawing.Point(12, 391)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(543, 54)
        Me.Panel4.TabIndex = 99
        '
        'cboFPS
        '
        Me.cboFPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFPS.FormattingEnabled = True
        Me.cboFPS.Items.AddRange(New Object() {"23.976", "25", "29.97", "50", "59.94"})
        Me.cboFPS.Location = New System.Drawing.Point(419, 26)
        Me.cboFPS.Name = "cboFPS"
        Me.cboFPS.Size = New System.Drawing.Size(73, 21)
        Me.cboFPS.TabIndex = 89
        Me.cboFPS.Text = "23.976"
        Me.cboFPS.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.lblABitrate)
        Me.Panel5.Controls.Add(Me.cboABitrate)
        Me.Panel5.Controls.Add(Me.txtBitrate)
        Me.Panel5.Controls.Add(Me.lblBitrate)
        Me.Panel5.Controls.Add(Me.optAutoBitrate)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.optMaxBitrate)
        Me.Panel5.Controls.Add(Me.optAvgBitrate)
        Me.Panel5.Controls.Add(Me.optCustomBitrate)
        Me.Panel5.Location = New System.Drawing.Point(12, 451)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(543, 54)
        Me.Panel5.TabIndex = 100
        '
        'lblABitrate
        '
        Me.lblABitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblABitrate.AutoSize = True
        Me.lblABitrate.Location = New System.Drawing.Point(311, 29)
        Me.lblABitrate.Name = "lblABitrate"
        Me.lblABitrate.Size = New System.Drawing.Size(102, 13)
        Me.lblABitrate.TabIndex = 102
        Me.lblABitrate.Text = "Audio Bitrate (kbps):"
        Me.lblABitrate.Visible = False
        '
        'cboABitrate
        '
        Me.cboABitrate.FormattingEnabled = True
        Me.cboABitrate.Items.AddRange(New Object() {"96", "128", "160", "192", "224", "256", "288", "320", "384", "448", "512", "640", "768", "1024", "1536"})
        Me.cboABitrate.Location = New System.Drawing.Point(421, 26)
        Me.cboABitrate.Name = "cboABitrate"
        Me.cboABitrate.Size = New System.Drawing.Size(63, 21)
        Me.cboABitrate.TabIndex = 101
        Me.cboABitrate.Text = "192"
        Me.cboABitrate.Visible = False
        '
        'txtBitrate
        '
        Me.txtBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBitrate.Location = New System.Drawing.Point(168, 26)
        Me.txtBitrate.Name = "txtBitrate"
        Me.txtBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtBitrate.TabIndex = 100
        Me.txtBitrate.Visible = False
        '
        'lblBitrate
        '
        Me.lblBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBitrate.AutoSize = True
        Me.lblBitrate.Location = New System.Drawing.Point(60, 29)
        Me.lblBitrate.Name = "lblBitrate"
        Me.lblBitrate.Size = New System.Drawing.Size(102, 13)
        Me.lblBitrate.TabIndex = 99
        Me.lblBitrate.Text = "Video Bitrate (kbps):"
        Me.lblBitrate.Visible = False
        '
        'optAutoBitrate
        '
        Me.optAutoBitrate.AutoSize = True
        Me.optAutoBitrate.Checked = True
        Me.optAutoBitrate.Location = New System.Drawing.Point(69, 3)
        Me.optAutoBitrate.Name = "optAutoBitrate"
        Me.optAutoBitrate.Size = New System.Drawing.Size(80, 17)
        Me.optAutoBitrate.TabIndex = 98
        Me.optAutoBitrate.TabStop = True
        Me.optAutoBitrate.Text = "Auto Bitrate"
        Me.optAutoBitrate.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Bitrate:"
        '
        'optMaxBitrate
        '
        Me.optMaxBitrate.AutoSize = True
        Me.optMaxBitrate.Location = New System.Drawing.Point(170, 3)
        Me.optMaxBitrate.Name = "optMaxBitrate"
        Me.optMaxBitrate.Size = New System.Drawing.Size(102, 17)
        Me.optMaxBitrate.TabIndex = 86
        Me.optMaxBitrate.Text = "Maximum Bitrate"
        Me.optMaxBitrate.UseVisualStyleBackColor = True
        '
        'optAvgBitrate
        '
        Me.optAvgBitrate.AutoSize = True
        Me.optAvgBitrate.Location = New System.Drawing.Point(298, 3)
        Me.optAvgBitrate.Name = "optAvgBitrate"
        Me.optAvgBitrate.Size = New System.Drawing.Size(98, 17)
        Me.optAvgBitrate.TabIndex = 87
        Me.optAvgBitrate.Text = "Average Bitrate"
        Me.optAvgBitrate.UseVisualStyleBackColor = True
        '
        'optCustomBitrate
        '
        Me.optCustomBitrate.AutoSize = True
        Me.optCustomBitrate.Location = New System.Drawing.Point(422, 3)
        Me.optCustomBitrate.Name = "optCustomBitrate"
        Me.optCustomBitrate.Size = New System.Drawing.Size(93, 17)
        Me.optCustomBitrate.TabIndex = 88
        Me.optCustomBitrate.Text = "Custom Bitrate"
        Me.optCustomBitrate.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(480, 632)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 101
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(399, 632)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 102
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.optBluray)
        Me.Panel6.Controls.Add(Me.audiopanel)
        Me.Panel6.Controls.Add(Me.Label5)
        Me.Panel6.Controls.Add(Me.optMP4)
        Me.Panel6.Controls.Add(Me.optMKV)
        Me.Panel6.Location = New System.Drawing.Point(13, 212)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(542, 54)
        Me.Panel6.TabIndex = 103
        '
        'optBluray
        '
        Me.optBluray.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optBluray.AutoSize = True
        Me.optBluray.Location = New System.Drawing.Point(421, 3)
        Me.optBluray.Name = "optBluray"
        Me.optBluray.Size = New System.Drawing.Size(57, 17)
        Me.optBluray.TabIndex = 90
        Me.optBluray.Text = "Blu-ray"
        Me.optBluray.UseVisualStyleBackColor = True
        '
        'audiopanel
        '
        Me.audiopanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.audiopanel.Controls.Add(Me.optAAC)
        Me.audiopanel.Controls.Add(Me.optAC3)
        Me.audiopanel.Location = New System.Drawing.Point(278, 26)
        Me.audiopanel.Name = "audiopanel"
        Me.audiopanel.Size = New System.Drawing.Size(234, 25)
        Me.audiopanel.TabIndex = 89
        Me.audiopanel.Tag = "a"
        Me.audiopanel.Visible = False
        '
        'optAAC
        '
        Me.optAAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAAC.AutoSize = True
        Me.optAAC.Location = New System.Drawing.Point(143, 3)
        Me.optAAC.Name = "optAAC"
        Me.optAAC.Size = New System.Drawing.Size(46, 17)
        Me.optAAC.TabIndex = 54
        Me.optAAC.Tag = "a"
        Me.optAAC.Text = "AAC"
        Me.optAAC.UseVisualStyleBackColor = True
        '
        'optAC3
        '
        Me.optAC3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAC3.AutoSize = True
        Me.optAC3.Checked = True
        Me.optAC3.Location = New System.Drawing.Point(18, 3)
        Me.optAC3.Name = "optAC3"
        Me.optAC3.Size = New System.Drawing.Size(45, 17)
        Me.optAC3.TabIndex = 53
        Me.optAC3.TabStop = True
        Me.optAC3.Tag = "a"
        Me.optAC3.Text = "AC3"
        Me.optAC3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 85
        Me.Label5.Text = "Format:"
        '
        'optMP4
        '
        Me.optMP4.AutoSize = True
        Me.optMP4.Checked = True
        Me.optMP4.Location = New System.Drawing.Point(169, 3)
        Me.optMP4.Name = "optMP4"
        Me.optMP4.Size = New System.Drawing.Size(47, 17)
        Me.optMP4.TabIndex = 87
        Me.optMP4.TabStop = True
        Me.optMP4.Text = "MP4"
        Me.optMP4.UseVisualStyleBackColor = True
        '
        'optMKV
        '
        Me.optMKV.AutoSize = True
        Me.optMKV.Location = New System.Drawing.Point(297, 3)
        Me.optMKV.Name = "optMKV"
        Me.optMKV.Size = New System.Drawing.Size(48, 17)
        Me.optMKV.TabIndex = 88
        Me.optMKV.Text = "MKV"
        Me.optMKV.UseVisualStyleBackColor = True
        '
        'chkApply
        '
        Me.chkApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkApply.AutoSize = True
        Me.chkApply.Location = New System.Drawing.Point(229, 636)
        Me.chkApply.Name = "chkApply"
        Me.chkApply.Size = New System.Drawing.Size(164, 17)
        Me.chkApply.TabIndex = 104
        Me.chkApply.Text = "Apply Settings To Job Queue"
        Me.chkApply.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.cboSample)
        Me.Panel7.Controls.Add(Me.chkSample)
        Me.Panel7.Controls.Add(Me.lblAdvanced)
        Me.Panel7.Controls.Add(Me.txtMaxBitrate)
        Me.Panel7.Controls.Add(Me.chkMaxBitrate)
        Me.Panel7.Controls.Add(Me.chkFastPass1)
        Me.Panel7.Controls.Add(Me.cboLevel)
        Me.Panel7.Controls.Add(Me.lblProfile)
        Me.Panel7.Controls.Add(Me.cboProfile)
        Me.Panel7.Controls.Add(Me.chkProfile)
        Me.Panel7.Controls.Add(Me.cboFileSize)
        Me.Panel7.Controls.Add(Me.txtFileSize)
        Me.Panel7.Controls.Add(Me.cboCQ)
        Me.Panel7.Controls.Add(Me.chkFileSize)
        Me.Panel7.Controls.Add(Me.chkCQ)
        Me.Panel7.Controls.Add(Me.chk1Pass)
        Me.Panel7.Controls.Add(Me.Label8)
        Me.Panel7.Location = New System.Drawing.Point(12, 511)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(543, 115)
        Me.Panel7.TabIndex = 105
        '
        'lblAdvanced
        '
        Me.lblAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdvanced.AutoSize = True
        Me.lblAdvanced.Location = New System.Drawing.Point(412, 98)
        Me.lblAdvanced.Name = "lblAdvanced"
        Me.lblAdvanced.Size = New System.Drawing.Size(121, 13)
        Me.lblAdvanced.TabIndex = 103
        Me.lblAdvanced.TabStop = True
        Me.lblAdvanced.Text = "Advanced x264 Options"
        Me.lblAdvanced.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMaxBitrate
        '
        Me.txtMaxBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxBitrate.Location = New System.Drawing.Point(437, 72)
        Me.txtMaxBitrate.Name = "txtMaxBitrate"
        Me.txtMaxBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtMaxBitrate.TabIndex = 102
        Me.txtMaxBitrate.Visible = False
        '
        'chkMaxBitrate
        '
        Me.chkMaxBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMaxBitrate.AutoSize = True
        Me.chkMaxBitrate.Location = New System.Drawing.Point(322, 74)
        Me.chkMaxBitrate.Name = "chkMaxBitrate"
        Me.chkMaxBitrate.Size = New System.Drawing.Size(103, 17)
        Me.chkMaxBitrate.TabIndex = 101
        Me.chkMaxBitrate.Text = "Maximum Bitrate"
        Me.chkMaxBitrate.UseVisualStyleBackColor = True
        '
        'chkFastPass1
        '
        Me.chkFastPass1.AutoSize = True
        Me.chkFastPass1.Location = New System.Drawing.Point(111, 21)
        Me.chkFastPass1.Name = "chkFastPass1"
        Me.chkFastPass1.Size = New System.Drawing.Size(94, 17)
        Me.chkFastPass1.TabIndex = 96
        Me.chkFastPass1.Text = "Fast First Pass"
        Me.chkFastPass1.UseVisualStyleBackColor = True
        '
        'cboLevel
        '
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Items.AddRange(New Object() {" ", "1.0", "1.1", "1.2", "1.3", "2.0", "2.1", "2.2", "3.0", "3.1", "3.2", "4.0", "4.1", "4.2", "5.0", "5.1"})
        Me.cboLevel.Location = New System.Drawing.Point(203, 45)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(57, 21)
        Me.cboLevel.TabIndex = 95
        Me.cboLevel.Visible = False
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = True
        Me.lblProfile.Location = New System.Drawing.Point(179, 48)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.Size = New System.Drawing.Size(18, 13)
        Me.lblProfile.TabIndex = 94
        Me.lblProfile.Text = "@"
        Me.lblProfile.Visible = False
        '
        'cboProfile
        '
        Me.cboProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfile.FormattingEnabled = True
        Me.cboProfile.Items.AddRange(New Object() {"Baseline", "Main", "High"})
        Me.cboProfile.Location = New System.Drawing.Point(111, 45)
        Me.cboProfile.Name = "cboProfile"
        Me.cboProfile.Size = New System.Drawing.Size(62, 21)
        Me.cboProfile.TabIndex = 93
        Me.cboProfile.Visible = False
        '
        'chkProfile
        '
        Me.chkProfile.AutoSize = True
        Me.chkProfile.Location = New System.Drawing.Point(3, 47)
        Me.chkProfile.Name = "chkProfile"
        Me.chkProfile.Size = New System.Drawing.Size(95, 17)
        Me.chkProfile.TabIndex = 92
        Me.chkProfile.Text = "Enforce Profile"
        Me.chkProfile.UseVisualStyleBackColor = True
        '
        'cboFileSize
        '
        Me.cboFileSize.FormattingEnabled = True
        Me.cboFileSize.Items.AddRange(New Object() {"B", "KB", "MB", "GB", "--", "KiB", "MiB", "GiB"})
        Me.cboFileSize.Location = New System.Drawing.Point(217, 72)
        Me.cboFileSize.Name = "cboFileSize"
        Me.cboFileSize.Size = New System.Drawing.Size(40, 21)
        Me.cboFileSize.TabIndex = 88
        Me.cboFileSize.Text = "MB"
        Me.cboFileSize.Visible = False
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(111, 72)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(100, 20)
        Me.txtFileSize.TabIndex = 87
        Me.txtFileSize.Visible = False
        '
        'cboCQ
        '
        Me.cboCQ.FormattingEnabled = True
        Me.cboCQ.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63", "64"})
        Me.cboCQ.Location = New System.Drawing.Point(339, 19)
        Me.cboCQ.Name = "cboCQ"
        Me.cboCQ.Size = New System.Drawing.Size(40, 21)
        Me.cboCQ.TabIndex = 91
        Me.cboCQ.Text = "0"
        Me.cboCQ.Visible = False
        '
        'chkFileSize
        '
        Me.chkFileSize.AutoSize = True
        Me.chkFileSize.Location = New System.Drawing.Point(3, 74)
        Me.chkFileSize.Name = "chkFileSize"
        Me.chkFileSize.Size = New System.Drawing.Size(102, 17)
        Me.chkFileSize.TabIndex = 86
        Me.chkFileSize.Text = "Target File Size:"
        Me.chkFileSize.UseVisualStyleBackColor = True
        '
        'chkCQ
        '
        Me.chkCQ.AutoSize = True
        Me.chkCQ.Location = New System.Drawing.Point(217, 21)
        Me.chkCQ.Name = "chkCQ"
        Me.chkCQ.Size = New System.Drawing.Size(116, 17)
        Me.chkCQ.TabIndex = 90
        Me.chkCQ.Text = "Constant Quantizer"
        Me.chkCQ.UseVisualStyleBackColor = True
        Me.chkCQ.Visible = False
        '
        'chk1Pass
        '
        Me.chk1Pass.AutoSize = True
        Me.chk1Pass.Location = New System.Drawing.Point(3, 21)
        Me.chk1Pass.Name = "chk1Pass"
        Me.chk1Pass.Size = New System.Drawing.Size(96, 17)
        Me.chk1Pass.TabIndex = 89
        Me.chk1Pass.Text = "1 Pass (Faster)"
        Me.chk1Pass.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 13)
        Me.Label8.TabIndex = 85
        Me.Label8.Text = "Encode Settings"
        '
        'cboSettings
        '
        Me.cboSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSettings.FormattingEnabled = True
        Me.cboSettings.Location = New System.Drawing.Point(12, 634)
        Me.cboSettings.Name = "cboSettings"
        Me.cboSettings.Size = New System.Drawing.Size(211, 21)
        Me.cboSettings.TabIndex = 106
        Me.cboSettings.Text = "Default"
        '
        'chkVideo
        '
        Me.chkVideo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVideo.AutoSize = True
        Me.chkVideo.Location = New System.Drawing.Point(413, 9)
        Me.chkVideo.Name = "chkVideo"
        Me.chkVideo.Size = New System.Drawing.Size(53, 17)
        Me.chkVideo.TabIndex = 85
        Me.chkVideo.Text = "Video"
        Me.chkVideo.UseVisualStyleBackColor = True
        '
        'chkAudio
        '
        Me.chkAudio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAudio.AutoSize = True
        Me.chkAudio.Location = New System.Drawing.Point(472, 9)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(53, 17)
        Me.chkAudio.TabIndex = 86
        Me.chkAudio.Text = "Audio"
        Me.chkAudio.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(89, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(167, 13)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "Force Decoding With Directshow:"
        '
        'cboSample
        '
        Me.cboSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSample.FormattingEnabled = True
        Me.cboSample.Items.AddRange(New Object() {"8000", "11025", "16000", "22050", "24000", "32000", "44100", "48000", "88200", "96000"})
        Me.cboSample.Location = New System.Drawing.Point(460, 45)
        Me.cboSample.Name = "cboSample"
        Me.cboSample.Size = New System.Drawing.Size(73, 21)
        Me.cboSample.TabIndex = 105
        Me.cboSample.Text = "48000"
        Me.cboSample.Visible = False
        '
        'chkSample
        '
        Me.chkSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSample.AutoSize = True
        Me.chkSample.Location = New System.Drawing.Point(322, 47)
        Me.chkSample.Name = "chkSample"
        Me.chkSample.Size = New System.Drawing.Size(117, 17)
        Me.chkSample.TabIndex = 104
        Me.chkSample.Text = "Force Sample Rate"
        Me.chkSample.UseVisualStyleBackColor = True
        '
        'Append
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 662)
        Me.Controls.Add(Me.cboSettings)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.chkApply)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Append"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Append Settings"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.audiopanel.ResumeLayout(False)
        Me.audiopanel.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
