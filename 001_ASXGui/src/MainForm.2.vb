Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.label1 = New System.Windows.Forms.Label()
        Me.txtVideo = New System.Windows.Forms.TextBox()
        Me.cmdOpenVideo = New System.Windows.Forms.Button()
        Me.openVideo = New System.Windows.Forms.OpenFileDialog()
        Me.cmdAudio = New System.Windows.Forms.Button()
        Me.openAudio = New System.Windows.Forms.OpenFileDialog()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.optBluray = New System.Windows.Forms.RadioButton()
        Me.chkIpod = New System.Windows.Forms.CheckBox()
        Me.chkRecompress = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optAAC = New System.Windows.Forms.RadioButton()
        Me.optAC3 = New System.Windows.Forms.RadioButton()
        Me.lblFiletype = New System.Windows.Forms.Label()
        Me.optMKV = New System.Windows.Forms.RadioButton()
        Me.optMP4 = New System.Windows.Forms.RadioButton()
        Me.chkRemuxVideo = New System.Windows.Forms.CheckBox()
        Me.VideoFrame = New System.Windows.Forms.Panel()
        Me.chkNoResize = New System.Windows.Forms.CheckBox()
        Me.cboOAspect = New System.Windows.Forms.ComboBox()
        Me.chkOAspect = New System.Windows.Forms.CheckBox()
        Me.chkBlackBars = New System.Windows.Forms.CheckBox()
        Me.chkUpscale = New System.Windows.Forms.CheckBox()
        Me.lblVideo = New System.Windows.Forms.Label()
        Me.lblCropB = New System.Windows.Forms.Label()
        Me.lblCropR = New System.Windows.Forms.Label()
        Me.lblCropT = New System.Windows.Forms.Label()
        Me.lblCropL = New System.Windows.Forms.Label()
        Me.txtCropB = New System.Windows.Forms.TextBox()
        Me.txtCropR = New System.Windows.Forms.TextBox()
        Me.txtCropT = New System.Windows.Forms.TextBox()
        Me.txtCropL = New System.Windows.Forms.TextBox()
        Me.chkCrop = New System.Windows.Forms.CheckBox()
        Me.chkAutoCrop = New System.Windows.Forms.CheckBox()
        Me.cboFPS = New System.Windows.Forms.ComboBox()
        Me.cboFieldOrder = New System.Windows.Forms.ComboBox()
        Me.chkFPS = New System.Windows.Forms.CheckBox()
        Me.chkFPS2x = New System.Windows.Forms.CheckBox()
        Me.cboAspect = New System.Windows.Forms.ComboBox()
        Me.chkDeinterlace = New System.Windows.Forms.CheckBox()
        Me.chkAspect = New System.Windows.Forms.CheckBox()
        Me.chkMaxSize = New System.Windows.Forms.CheckBox()
        Me.lblMaxX = New System.Windows.Forms.Label()
        Me.txtMaxY = New System.Windows.Forms.TextBox()
        Me.txtMaxX = New System.Windows.Forms.TextBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.txtSizeY = New System.Windows.Forms.TextBox()
        Me.txtSizeX = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.optCustomSize = New System.Windows.Forms.RadioButton()
        Me.optAutoSize = New System.Windows.Forms.RadioButton()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.chkDownmix = New System.Windows.Forms.CheckBox()
        Me.chkCQ = New System.Windows.Forms.CheckBox()
        Me.chk1Pass = New System.Windows.Forms.CheckBox()
        Me.codecFrame = New System.Windows.Forms.Panel()
        Me.numCQ = New System.Windows.Forms.NumericUpDown()
        Me.chkFastPass1 = New System.Windows.Forms.CheckBox()
        Me.lblCodec = New System.Windows.Forms.Label()
        Me.lblAdvanced = New System.Windows.Forms.LinkLabel()
        Me.txtMaxBitrate = New System.Windows.Forms.TextBox()
        Me.chkMaxBitrate = New System.Windows.Forms.CheckBox()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.cboProfile = New System.Windows.Forms.ComboBox()
        Me.chkProfile = New System.Windows.Forms.CheckBox()
        Me.cboFileSize = New System.Windows.Forms.ComboBox()
        Me.txtFileSize = New System.Windows.Forms.TextBox()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.chkFileSize = New System.Windows.Forms.CheckBox()
        Me.txtBitrate = New System.Windows.Forms.TextBox()
        Me.lblBitrate = New System.Windows.Forms.Label()
        Me.optCustomBitrate = New System.Windows.Forms.RadioButton()
        Me.optAutoBitrate = New System.Windows.Forms.RadioButton()
        Me.cboABitrate = New System.Windows.Forms.ComboBox()
        Me.chkABitrate = New System.Windows.Forms.CheckBox()
        Me.tabMedia = New System.Windows.Forms.TabControl()
        Me.Input = New System.Windows.Forms.TabPage()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.lblFPS = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.lblAspect = New System.Windows.Forms.Label()
        Me.label11 = New System.Windows.Forms.Label()
        Me.lblChannels = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.lblResolution = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.lblABitrate = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.lblVBitrate = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.lblAFormat = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.lblVFormat = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.Output = New System.Windows.Forms.TabPage()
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
        Me.Jobs = New System.Windows.Forms.TabPage()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.JobQueue = New System.Windows.Forms.ListView()
        Me.JobTitle = New System.Windows.Forms.ColumnHeader()
        Me.JobProgress = New System.Windows.Forms.ColumnHeader()
        Me.cmdDelJob = New System.Windows.Forms.Button()
        Me.Progress = New System.Windows.Forms.TabPage()
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lblOutFile = New System.Windows.Forms.Label()
        Me.lblFinalTime = New System.Windows.Forms.Label()
        Me.barFinal = New System.Windows.Forms.ProgressBar()
        Me.label38 = New System.Windows.Forms.Label()
        Me.lblAudioFrame = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.lblAudioTime = New System.Windows.Forms.Label()
        Me.barAudio = New System.Windows.Forms.ProgressBar()
        Me.label35 = New System.Windows.Forms.Label()
        Me.lblPass2Frame = New System.Windows.Forms.Label()
        Me.lblP2F = New System.Windows.Forms.Label()
        Me.lblPass2Time = New System.Windows.Forms.Label()
        Me.lblP2T = New System.Windows.Forms.Label()
        Me.barPass2 = New System.Windows.Forms.ProgressBar()
        Me.lblPass2 = New System.Windows.Forms.Label()
        Me.lblPass1Frame = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.lblPass1Time = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.barPass1 = New System.Windows.Forms.ProgressBar()
        Me.label5 = New System.Windows.Forms.Label()
        Me.cmdStartJob = New System.Windows.Forms.Button()
        Me.cmdAddJob = New System.Windows.Forms.Button()
        Me.tmrOutput = New System.Windows.Forms.Timer(Me.components)
        Me.cmdGo = New System.Windows.Forms.Button()
        Me.saveVideo = New System.Windows.Forms.SaveFileDialog()
        Me.tmrPass1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrPass2 = New System.Windows.Forms.Timer(Me.components)
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.tmrAudio = New System.Windows.Forms.Timer(Me.components)
        Me.label20 = New System.Windows.Forms.Label()
        Me.tmrMux = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLiveOutput = New System.Windows.Forms.Timer(Me.components)
        Me.label22 = New System.Windows.Forms.Label()
        Me.cboSettings = New System.Windows.Forms.ComboBox()
        Me.cmdDel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.lblDebug = New System.Windows.Forms.Label()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdAddtoOne = New System.Windows.Forms.Button()
        Me.chkDirectshow = New System.Windows.Forms.CheckBox()
        Me.cboATrack = New System.Windows.Forms.ComboBox()
        Me.lblATrack = New System.Windows.Forms.Label()
        Me.cmdSaveVideo = New System.Windows.Forms.Button()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.label26 = New System.Windows.Forms.Label()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrHide = New System.Windows.Forms.Timer(Me.components)
        Me.tmrVisibility = New System.Windows.Forms.Timer(Me.components)
        Me.txtAudio = New System.Windows.Forms.ComboBox()
        Me.cmdTrackAdd = New System.Windows.Forms.Button()
        Me.cmdTrackDown = New System.Windows.Forms.Button()
        Me.cmdTrackUp = New System.Windows.Forms.Button()
        Me.cmdTrackDel = New System.Windows.Forms.Button()
        Me.lblTrack = New System.Windows.Forms.Label()
        Me.label28 = New System.Windows.Forms.Label()
        Me.optSeparate = New System.Windows.Forms.RadioButton()
        Me.optVideo = New System.Windows.Forms.RadioButton()
        Me.cmdWizard = New System.Windows.Forms.Button()
        Me.filemenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.useWizardGUIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.optionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutASXGuiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrImport = New System.Windows.Forms.Timer(Me.components)
        Me.tmrOptions = New System.Windows.Forms.Timer(Me.components)
        Me.chkNoAudio = New System.Windows.Forms.CheckBox()
        Me.otherFrame = New System.Windows.Forms.Panel()
        Me.chkSubtitles = New System.Windows.Forms.CheckBox()
        Me.cmdSubtitles = New System.Windows.Forms.Button()
        Me.txtSubtitles = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblOther = New System.Windows.Forms.Label()
        Me.openSubs = New System.Windows.Forms.OpenFileDialog()
        Me.audioFrame = New System.Windows.Forms.Panel()
        Me.cboSample = New System.Windows.Forms.ComboBox()
        Me.chkSample = New System.Windows.Forms.CheckBox()
        Me.cboAACMode = New System.Windows.Forms.ComboBox()
        Me.lblAudio = New System.Windows.Forms.Label()
        Me.lblAACMode = New System.Windows.Forms.Label()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.txtDelay = New System.Windows.Forms.TextBox()
        Me.chkADirectshow = New System.Windows.Forms.CheckBox()
        Me.panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.VideoFrame.SuspendLayout()
        Me.codecFrame.SuspendLayout()
        CType(Me.numCQ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMedia.SuspendLayout()
        Me.Input.SuspendLayout()
        Me.Output.SuspendLayout()
        Me.Jobs.SuspendLayout()
        Me.Progress.SuspendLayout()
        Me.filemenu.SuspendLayout()
        Me.otherFrame.SuspendLayout()
        Me.audioFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(23, 33)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 13)
        Me.label1.TabIndex = 0
        Me.label1.Tag = "a"
        Me.label1.Text = "Video File:"
        '
        'txtVideo
        '
        Me.txtVideo.AllowDrop = True
        Me.txtVideo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVideo.Location = New System.Drawing.Point(27, 53)
        Me.txtVideo.Name = "txtVideo"
        Me.txtVideo.Size = New System.Drawing.Size(457, 20)
        Me.txtVideo.TabIndex = 1
        Me.txtVideo.Tag = "a"
        '
        'cmdOpenVideo
        '
        Me.cmdOpenVideo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenVideo.Location = New System.Drawing.Point(490, 50)
        Me.cmdOpenVideo.Name = "cmdOpenVideo"
        Me.cmdOpenVideo.Size = New System.Drawing.Size(75, 23)
        Me.cmdOpenVideo.TabIndex = 2
        Me.cmdOpenVideo.Tag = "a"
        Me.cmdOpenVideo.Text = "Open"
        Me.cmdOpenVideo.UseVisualStyleBackColor = True
        '
        'openVideo
        '
        Me.openVideo.Tag = "a"
        '
        'cmdAudio
        '
        Me.cmdAudio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAudio.Enabled = False
        Me.cmdAudio.Location = New System.Drawing.Point(491, 108)
        Me.cmdAudio.Name = "cmdAudio"
        Me.cmdAudio.Size = New System.Drawing.Size(75, 23)
        Me.cmdAudio.TabIndex = 5
        Me.cmdAudio.Tag = "a"
        Me.cmdAudio.Text = "Open"
        Me.cmdAudio.UseVisualStyleBackColor = True
        '
        'openAudio
        '
        Me.openAudio.Tag = "a"
        '
        'panel1
        '
        Me.panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.optBluray)
        Me.panel1.Controls.Add(Me.chkIpod)
        Me.panel1.Controls.Add(Me.chkRecompress)
        Me.panel1.Controls.Add(Me.Panel2)
        Me.panel1.Controls.Add(Me.lblFiletype)
        Me.panel1.Controls.Add(Me.optMKV)
        Me.panel1.Controls.Add(Me.optMP4)
        Me.panel1.Location = New System.Drawing.Point(27, 167)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(537, 41)
        Me.panel1.TabIndex = 6
        Me.panel1.Tag = "a"
        '
        'optBluray
        '
        Me.optBluray.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optBluray.AutoSize = True
        Me.optBluray.Location = New System.Drawing.Point(268, 2)
        Me.optBluray.Name = "optBluray"
        Me.optBluray.Size = New System.Drawing.Size(57, 17)
        Me.optBluray.TabIndex = 24
        Me.optBluray.Text = "Blu-ray"
        Me.optBluray.UseVisualStyleBackColor = True
        '
        'chkIpod
        '
        Me.chkIpod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIpod.AutoSize = True
        Me.chkIpod.Location = New System.Drawing.Point(116, 20)
        Me.chkIpod.Name = "chkIpod"
        Me.chkIpod.Size = New System.Drawing.Size(108, 17)
        Me.chkIpod.TabIndex = 23
        Me.chkIpod.Tag = "a"
        Me.chkIpod.Text = "Format for iTunes"
        Me.chkIpod.UseVisualStyleBackColor = True
        '
        'chkRecompress
        '
        Me.chkRecompress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRecompress.AutoSize = True
        Me.chkRecompress.Location = New System.Drawing.Point(116, 20)
        Me.chkRecompress.Name = "chkRecompress"
        Me.chkRecompress.Size = New System.Drawing.Size(143, 17)
        Me.chkRecompress.TabIndex = 21
        Me.chkRecompress.Tag = "a"
        Me.chkRecompress.Text = "Don't Recompress Audio"
        Me.chkRecompress.UseVisualStyleBackColor = True
        Me.chkRecompress.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.optAAC)
        Me.Panel2.Controls.Add(Me.optAC3)
        Me.Panel2.Location = New System.Drawing.Point(330, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(202, 25)
        Me.Panel2.TabIndex = 38
        Me.Panel2.Tag = "a"
        '
        'optAAC
        '
        Me.optAAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAAC.AutoSize = True
        Me.optAAC.Location = New System.Drawing.Point(109, 1)
        Me.optAAC.Name = "optAAC"
        Me.optAAC.Size = New System.Drawing.Size(46, 17)
        Me.optAAC.TabIndex = 54
        Me.optAAC.Tag = "a"
        Me.optAAC.Text = "AAC"
        Me.optAAC.UseVisualStyleBackColor = True
        Me.optAAC.Visible = False
        '
        'optAC3
        '
        Me.optAC3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAC3.AutoSize = True
        Me.optAC3.Checked = True
        Me.optAC3.Location = New System.Drawing.Point(27, 1)
        Me.optAC3.Name = "optAC3"
        Me.optAC3.Size = New System.Drawing.Size(45, 17)
        Me.optAC3.TabIndex = 53
        Me.optAC3.TabStop = True
        Me.optAC3.Tag = "a"
        Me.optAC3.Text = "AC3"
        Me.optAC3.UseVisualStyleBackColor = True
        Me.optAC3.Visible = False
        '
        'lblFiletype
        '
        Me.lblFiletype.AutoSize = True
        Me.lblFiletype.Location = New System.Drawing.Point(3, 4)
        Me.lblFiletype.Name = "lblFiletype"
        Me.lblFiletype.Size = New System.Drawing.Size(77, 13)
        Me.lblFiletype.TabIndex = 2
        Me.lblFiletype.Tag = "a"
        Me.lblFiletype.Text = "Output Format:"
        '
        'optMKV
        '
        Me.optMKV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optMKV.AutoSize = True
        Me.optMKV.Location = New System.Drawing.Point(195, 2)
        Me.optMKV.Name = "optMKV"
        Me.optMKV.Size = New System.Drawing.Size(48, 17)
        Me.optMKV.TabIndex = 1
        Me.optMKV.Tag = "a"
        Me.optMKV.Text = "MKV"
        Me.optMKV.UseVisualStyleBackColor = True
        '
        'optMP4
        '
        Me.optMP4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optMP4.AutoSize = True
        Me.optMP4.Checked = True
        Me.optMP4.Location = New System.Drawing.Point(116, 2)
        Me.optMP4.Name = "optMP4"
        Me.optMP4.Size = New System.Drawing.Size(47, 17)
        Me.optMP4.TabIndex = 0
        Me.optMP4.TabStop = True
        Me.optMP4.Tag = "a"
        Me.optMP4.Text = "MP4"
        Me.optMP4.UseVisualStyleBackColor = True
        '
        'chkRemuxVideo
        '
        Me.chkRemuxVideo.AutoSize = True
        Me.chkRemuxVideo.Location = New System.Drawing.Point(85, 32)
        Me.chkRemuxVideo.Name = "chkRemuxVideo"
        Me.chkRemuxVideo.Size = New System.Drawing.Size(143, 17)
        Me.chkRemuxVideo.TabIndex = 22
        Me.chkRemuxVideo.Tag = "a"
        Me.chkRemuxVideo.Text = "Don't Recompress Video"
        Me.chkRemuxVideo.UseVisualStyleBackColor = True
        Me.chkRemuxVideo.Visible = False
        '
        'VideoFrame
        '
        Me.VideoFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VideoFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VideoFrame.Controls.Add(Me.chkNoResize)
        Me.VideoFrame.Controls.Add(Me.cboOAspect)
        Me.VideoFrame.Controls.Add(Me.chkOAspect)
        Me.VideoFrame.Controls.Add(Me.chkBlackBars)
        Me.VideoFrame.Controls.Add(Me.chkUpscale)
        Me.VideoFrame.Controls.Add(Me.lblVideo)
        Me.VideoFrame.Controls.Add(Me.lblCropB)
        Me.VideoFrame.Controls.Add(Me.lblCropR)
        Me.VideoFrame.Controls.Add(Me.lblCropT)
        Me.VideoFrame.Controls.Add(Me.lblCropL)
        Me.VideoFrame.Controls.Add(Me.txtCropB)
        Me.VideoFrame.Controls.Add(Me.txtCropR)
        Me.VideoFrame.Controls.Add(Me.txtCropT)
        Me.VideoFrame.Controls.Add(Me.txtCropL)
        Me.VideoFrame.Controls.Add(Me.chkCrop)
        Me.VideoFrame.Controls.Add(Me.chkAutoCrop)
        Me.VideoFrame.Controls.Add(Me.cboFPS)
        Me.VideoFrame.Controls.Add(Me.cboFieldOrder)
        Me.VideoFrame.Controls.Add(Me.chkFPS)
        Me.VideoFrame.Controls.Add(Me.chkFPS2x)
        Me.VideoFrame.Controls.Add(Me.cboAspect)
        Me.VideoFrame.Controls.Add(Me.chkDeinterlace)
        Me.VideoFrame.Controls.Add(Me.chkAspect)
        Me.VideoFrame.Controls.Add(Me.chkMaxSize)
        Me.VideoFrame.Controls.Add(Me.lblMaxX)
        Me.VideoFrame.Controls.Add(Me.txtMaxY)
        Me.VideoFrame.Controls.Add(Me.txtMaxX)
        Me.VideoFrame.Controls.Add(Me.lblX)
        Me.VideoFrame.Controls.Add(Me.txtSizeY)
        Me.VideoFrame.Controls.Add(Me.txtSizeX)
        Me.VideoFrame.Controls.Add(Me.label3)
        Me.VideoFrame.Controls.Add(Me.optCustomSize)
        Me.VideoFrame.Controls.Add(Me.optAutoSize)
        Me.VideoFrame.Controls.Add(Me.lblOptions)
        Me.VideoFrame.Location = New System.Drawing.Point(27, 214)
        Me.VideoFrame.Name = "VideoFrame"
        Me.VideoFrame.Size = New System.Drawing.Size(537, 159)
        Me.VideoFrame.TabIndex = 7
        Me.VideoFrame.Tag = "a"
        '
        'chkNoResize
        '
        Me.chkNoResize.AutoSize = True
        Me.chkNoResize.Location = New System.Drawing.Point(262, 16)
        Me.chkNoResize.Name = "chkNoResize"
        Me.chkNoResize.Size = New System.Drawing.Size(75, 17)
        Me.chkNoResize.TabIndex = 71
        Me.chkNoResize.Text = "No Resize"
        Me.chkNoResize.UseVisualStyleBackColor = True
        '
        'cboOAspect
        '
        Me.cboOAspect.FormattingEnabled = True
        Me.cboOAspect.Items.AddRange(New Object() {"4:3", "16:9", "1.85:1", "2.35:1", "2.40:1"})
        Me.cboOAspect.Location = New System.Drawing.Point(272, 36)
        Me.cboOAspect.Name = "cboOAspect"
        Me.cboOAspect.Size = New System.Drawing.Size(63, 21)
        Me.cboOAspect.TabIndex = 70
        Me.cboOAspect.Tag = "a"
        Me.cboOAspect.Text = "16:9"
        Me.cboOAspect.Visible = False
        '
        'chkOAspect
        '
        Me.chkOAspect.AutoSize = True
        Me.chkOAspect.Location = New System.Drawing.Point(169, 38)
        Me.chkOAspect.Name = "chkOAspect"
        Me.chkOAspect.Size = New System.Drawing.Size(137, 17)
        Me.chkOAspect.TabIndex = 69
        Me.chkOAspect.Tag = "a"
        Me.chkOAspect.Text = "Override Output Aspect"
        Me.chkOAspect.UseVisualStyleBackColor = True
        Me.chkOAspect.Visible = False
        '
        'chkBlackBars
        '
        Me.chkBlackBars.AutoSize = True
        Me.chkBlackBars.Location = New System.Drawing.Point(243, 61)
        Me.chkBlackBars.Name = "chkBlackBars"
        Me.chkBlackBars.Size = New System.Drawing.Size(77, 17)
        Me.chkBlackBars.TabIndex = 67
        Me.chkBlackBars.Tag = "a"
        Me.chkBlackBars.Text = "Black Bars"
        Me.chkBlackBars.UseVisualStyleBackColor = True
        Me.chkBlackBars.Visible = False
        '
        'chkUpscale
        '
        Me.chkUpscale.AutoSize = True
        Me.chkUpscale.Location = New System.Drawing.Point(136, 61)
        Me.chkUpscale.Name = "chkUpscale"
        Me.chkUpscale.Size = New System.Drawing.Size(101, 17)
        Me.chkUpscale.TabIndex = 66
        Me.chkUpscale.Tag = "a"
        Me.chkUpscale.Text = "Allow Upscaling"
        Me.chkUpscale.UseVisualStyleBackColor = True
        Me.chkUpscale.Visible = False
        '
        'lblVideo
        '
        Me.lblVideo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVideo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblVideo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVideo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblVideo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideo.Location = New System.Drawing.Point(-1, -1)
        Me.lblVideo.Name = "lblVideo"
        Me.lblVideo.Size = New System.Drawing.Size(537, 14)
        Me.lblVideo.TabIndex = 36
        Me.lblVideo.Tag = "a"
        Me.lblVideo.Text = "Video Options"
        '
        'lblCropB
        '
        Me.lblCropB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCropB.AutoSize = True
        Me.lblCropB.Location = New System.Drawing.Point(402, 112)
        Me.lblCropB.Name = "lblCropB"
        Me.lblCropB.Size = New System.Drawing.Size(43, 13)
        Me.lblCropB.TabIndex = 35
        Me.lblCropB.Tag = "a"
        Me.lblCropB.Text = "Bottom:"
        Me.lblCropB.Visible = False
        '
        'lblCropR
        '
        Me.lblCropR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCropR.AutoSize = True
        Me.lblCropR.Location = New System.Drawing.Point(289, 109)
        Me.lblCropR.Name = "lblCropR"
        Me.lblCropR.Size = New System.Drawing.Size(35, 13)
        Me.lblCropR.TabIndex = 34
        Me.lblCropR.Tag = "a"
        Me.lblCropR.Text = "Right:"
        Me.lblCropR.Visible = False
        '
        'lblCropT
        '
        Me.lblCropT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCropT.AutoSize = True
        Me.lblCropT.Location = New System.Drawing.Point(417, 86)
        Me.lblCropT.Name = "lblCropT"
        Me.lblCropT.Size = New System.Drawing.Size(29, 13)
        Me.lblCropT.TabIndex = 33
        Me.lblCropT.Tag = "a"
        Me.lblCropT.Text = "Top:"
        Me.lblCropT.Visible = False
        '
        'lblCropL
        '
        Me.lblCropL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCropL.AutoSize = True
        Me.lblCropL.Location = New System.Drawing.Point(296, 86)
        Me.lblCropL.Name = "lblCropL"
        Me.lblCropL.Size = New System.Drawing.Size(28, 13)
        Me.lblCropL.TabIndex = 32
        Me.lblCropL.Tag = "a"
        Me.lblCropL.Text = "Left:"
        Me.lblCropL.Visible = False
        '
        'txtCropB
        '
        Me.txtCropB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCropB.Location = New System.Drawing.Point(452, 106)
        Me.txtCropB.Name = "txtCropB"
        Me.txtCropB.Size = New System.Drawing.Size(67, 20)
        Me.txtCropB.TabIndex = 31
        Me.txtCropB.Tag = "a"
        Me.txtCropB.Visible = False
        '
        'txtCropR
        '
        Me.txtCropR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCropR.Location = New System.Drawing.Point(330, 106)
        Me.txtCropR.Name = "txtCropR"
        Me.txtCropR.Size = New System.Drawing.Size(67, 20)
        Me.txtCropR.TabIndex = 30
        Me.txtCropR.Tag = "a"
        Me.txtCropR.Visible = False
        '
        'txtCropT
        '
        Me.txtCropT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCropT.Location = New System.Drawing.Point(452, 83)
        Me.txtCropT.Name = "txtCropT"
        Me.txtCropT.Size = New System.Drawing.Size(67, 20)
        Me.txtCropT.TabIndex = 29
        Me.txtCropT.Tag = "a"
        Me.txtCropT.Visible = False
        '
        'txtCropL
        '
        Me.txtCropL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCropL.Location = New System.Drawing.Point(330, 83)
        Me.txtCropL.Name = "txtCropL"
        Me.txtCropL.Size = New System.Drawing.Size(67, 20)
        Me.txtCropL.TabIndex = 28
        Me.txtCropL.Tag = "a"
        Me.txtCropL.Visible = False
        '
        'chkCrop
        '
        Me.chkCrop.AutoSize = True
        Me.chkCrop.Location = New System.Drawing.Point(4, 108)
        Me.chkCrop.Name = "chkCrop"
        Me.chkCrop.Size = New System.Drawing.Size(86, 17)
        Me.chkCrop.TabIndex = 27
        Me.chkCrop.Tag = "a"
        Me.chkCrop.Text = "Custom Crop"
        Me.chkCrop.UseVisualStyleBackColor = True
        '
        'chkAutoCrop
        '
        Me.chkAutoCrop.AutoSize = True
        Me.chkAutoCrop.Location = New System.Drawing.Point(4, 85)
        Me.chkAutoCrop.Name = "chkAutoCrop"
        Me.chkAutoCrop.Size = New System.Drawing.Size(73, 17)
        Me.chkAutoCrop.TabIndex = 26
        Me.chkAutoCrop.Tag = "a"
        Me.chkAutoCrop.Text = "Auto Crop"
        Me.chkAutoCrop.UseVisualStyleBackColor = True
        '
        'cboFPS
        '
        Me.cboFPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFPS.FormattingEnabled = True
        Me.cboFPS.Items.AddRange(New Object() {"23.976", "25", "29.97", "50", "59.94"})
        Me.cboFPS.Location = New System.Drawing.Point(456, 129)
        Me.cboFPS.Name = "cboFPS"
        Me.cboFPS.Size = New System.Drawing.Size(63, 21)
        Me.cboFPS.TabIndex = 25
        Me.cboFPS.Tag = "a"
        Me.cboFPS.Text = "23.976"
        Me.cboFPS.Visible = False
        '
        'cboFieldOrder
        '
        Me.cboFieldOrder.FormattingEnabled = True
        Me.cboFieldOrder.Items.AddRange(New Object() {"TFF", "BFF"})
        Me.cboFieldOrder.Location = New System.Drawing.Point(209, 14)
        Me.cboFieldOrder.Name = "cboFieldOrder"
        Me.cboFieldOrder.Size = New System.Drawing.Size(45, 21)
        Me.cboFieldOrder.TabIndex = 26
        Me.cboFieldOrder.Tag = "a"
        Me.cboFieldOrder.Text = "TFF"
        Me.cboFieldOrder.Visible = False
        '
        'chkFPS
        '
        Me.chkFPS.AutoSize = True
        Me.chkFPS.Location = New System.Drawing.Point(343, 131)
        Me.chkFPS.Name = "chkFPS"
        Me.chkFPS.Size = New System.Drawing.Size(121, 17)
        Me.chkFPS.TabIndex = 24
        Me.chkFPS.Tag = "a"
        Me.chkFPS.Text = "Convert Frame Rate"
        Me.chkFPS.UseVisualStyleBackColor = True
        '
        'chkFPS2x
        '
        Me.chkFPS2x.AutoSize = True
        Me.chkFPS2x.Location = New System.Drawing.Point(85, 16)
        Me.chkFPS2x.Name = "chkFPS2x"
        Me.chkFPS2x.Size = New System.Drawing.Size(118, 17)
        Me.chkFPS2x.TabIndex = 23
        Me.chkFPS2x.Tag = "a"
        Me.chkFPS2x.Text = "Double Frame Rate"
        Me.chkFPS2x.UseVisualStyleBackColor = True
        Me.chkFPS2x.Visible = False
        '
        'cboAspect
        '
        Me.cboAspect.FormattingEnabled = True
        Me.cboAspect.Items.AddRange(New Object() {"4:3", "16:9", "1.85:1", "2.35:1", "2.40:1"})
        Me.cboAspect.Location = New System.Drawing.Point(100, 36)
        Me.cboAspect.Name = "cboAspect"
        Me.cboAspect.Size = New System.Drawing.Size(63, 21)
        Me.cboAspect.TabIndex = 22
        Me.cboAspect.Tag = "a"
        Me.cboAspect.Text = "16:9"
        Me.cboAspect.Visible = False
        '
        'chkDeinterlace
        '
        Me.chkDeinterlace.AutoSize = True
        Me.chkDeinterlace.Location = New System.Drawing.Point(4, 16)
        Me.chkDeinterlace.Name = "chkDeinterlace"
        Me.chkDeinterlace.Size = New System.Drawing.Size(80, 17)
        Me.chkDeinterlace.TabIndex = 22
        Me.chkDeinterlace.Tag = "a"
        Me.chkDeinterlace.Text = "Deinterlace"
        Me.chkDeinterlace.UseVisualStyleBackColor = True
        '
        'chkAspect
        '
        Me.chkAspect.AutoSize = True
        Me.chkAspect.Location = New System.Drawing.Point(4, 38)
        Me.chkAspect.Name = "chkAspect"
        Me.chkAspect.Size = New System.Drawing.Size(130, 17)
        Me.chkAspect.TabIndex = 21
        Me.chkAspect.Tag = "a"
        Me.chkAspect.Text = "Override Aspect Ratio"
        Me.chkAspect.UseVisualStyleBackColor = True
        '
        'chkMaxSize
        '
        Me.chkMaxSize.AutoSize = True
        Me.chkMaxSize.Location = New System.Drawing.Point(4, 61)
        Me.chkMaxSize.Name = "chkMaxSize"
        Me.chkMaxSize.Size = New System.Drawing.Size(126, 17)
        Me.chkMaxSize.TabIndex = 20
        Me.chkMaxSize.Tag = "a"
        Me.chkMaxSize.Text = "Maximum Resolution:"
        Me.chkMaxSize.UseVisualStyleBackColor = True
        '
        'lblMaxX
        '
        Me.lblMaxX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaxX.AutoSize = True
        Me.lblMaxX.Location = New System.Drawing.Point(423, 62)
        Me.lblMaxX.Name = "lblMaxX"
        Me.lblMaxX.Size = New System.Drawing.Size(14, 13)
        Me.lblMaxX.TabIndex = 19
        Me.lblMaxX.Tag = "a"
        Me.lblMaxX.Text = "X"
        Me.lblMaxX.Visible = False
        '
        'txtMaxY
        '
        Me.txtMaxY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxY.Location = New System.Drawing.Point(446, 60)
        Me.txtMaxY.Name = "txtMaxY"
        Me.txtMaxY.Size = New System.Drawing.Size(73, 20)
        Me.txtMaxY.TabIndex = 18
        Me.txtMaxY.Tag = "a"
        Me.txtMaxY.Visible = False
        '
        'txtMaxX
        '
        Me.txtMaxX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxX.Location = New System.Drawing.Point(344, 60)
        Me.txtMaxX.Name = "txtMaxX"
        Me.txtMaxX.Size = New System.Drawing.Size(73, 20)
        Me.txtMaxX.TabIndex = 17
        Me.txtMaxX.Tag = "a"
        Me.txtMaxX.Visible = False
        '
        'lblX
        '
        Me.lblX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(423, 39)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(14, 13)
        Me.lblX.TabIndex = 14
        Me.lblX.Tag = "a"
        Me.lblX.Text = "X"
        Me.lblX.Visible = False
        '
        'txtSizeY
        '
        Me.txtSizeY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSizeY.Location = New System.Drawing.Point(446, 36)
        Me.txtSizeY.Name = "txtSizeY"
        Me.txtSizeY.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeY.TabIndex = 13
        Me.txtSizeY.Tag = "a"
        Me.txtSizeY.Visible = False
        '
        'txtSizeX
        '
        Me.txtSizeX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSizeX.Location = New System.Drawing.Point(344, 36)
        Me.txtSizeX.Name = "txtSizeX"
        Me.txtSizeX.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeX.TabIndex = 12
        Me.txtSizeX.Tag = "a"
        Me.txtSizeX.Visible = False
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Enabled = False
        Me.label3.Location = New System.Drawing.Point(243, 34)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(0, 13)
        Me.label3.TabIndex = 11
        Me.label3.Tag = "a"
        Me.label3.Visible = False
        '
        'optCustomSize
        '
        Me.optCustomSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optCustomSize.AutoSize = True
        Me.optCustomSize.Location = New System.Drawing.Point(426, 15)
        Me.optCustomSize.Name = "optCustomSize"
        Me.optCustomSize.Size = New System.Drawing.Size(95, 17)
        Me.optCustomSize.TabIndex = 2
        Me.optCustomSize.Tag = "a"
        Me.optCustomSize.Text = "Custom Resize"
        Me.optCustomSize.UseVisualStyleBackColor = True
        '
        'optAutoSize
        '
        Me.optAutoSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAutoSize.AutoSize = True
        Me.optAutoSize.Checked = True
        Me.optAutoSize.Location = New System.Drawing.Point(343, 15)
        Me.optAutoSize.Name = "optAutoSize"
        Me.optAutoSize.Size = New System.Drawing.Size(82, 17)
        Me.optAutoSize.TabIndex = 1
        Me.optAutoSize.TabStop = True
        Me.optAutoSize.Tag = "a"
        Me.optAutoSize.Text = "Auto Resize"
        Me.optAutoSize.UseVisualStyleBackColor = True
        '
        'lblOptions
        '
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Location = New System.Drawing.Point(3, 0)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(46, 13)
        Me.lblOptions.TabIndex = 0
        Me.lblOptions.Tag = "a"
        Me.lblOptions.Text = "Options:"
        '
        'chkDownmix
        '
        Me.chkDownmix.AutoSize = True
        Me.chkDownmix.Enabled = False
        Me.chkDownmix.Location = New System.Drawing.Point(3, 16)
        Me.chkDownmix.Name = "chkDownmix"
        Me.chkDownmix.Size = New System.Drawing.Size(145, 17)
        Me.chkDownmix.TabIndex = 36
        Me.chkDownmix.Tag = "a"
        Me.chkDownmix.Text = "Downmix Audio to Stereo"
        Me.chkDownmix.UseVisualStyleBackColor = True
        '
        'chkCQ
        '
        Me.chkCQ.AutoSize = True
        Me.chkCQ.Location = New System.Drawing.Point(175, 16)
        Me.chkCQ.Name = "chkCQ"
        Me.chkCQ.Size = New System.Drawing.Size(103, 17)
        Me.chkCQ.TabIndex = 24
        Me.chkCQ.Tag = "a"
        Me.chkCQ.Text = "Constant Quality"
        Me.chkCQ.UseVisualStyleBackColor = True
        Me.chkCQ.Visible = False
        '
        'chk1Pass
        '
        Me.chk1Pass.AutoSize = True
        Me.chk1Pass.Location = New System.Drawing.Point(3, 16)
        Me.chk1Pass.Name = "chk1Pass"
        Me.chk1Pass.Size = New System.Drawing.Size(58, 17)
        Me.chk1Pass.TabIndex = 23
        Me.chk1Pass.Tag = "a"
        Me.chk1Pass.Text = "1 Pass"
        Me.chk1Pass.UseVisualStyleBackColor = True
        '
        'codecFrame
        '
        Me.codecFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.codecFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.codecFrame.Controls.Add(Me.numCQ)
        Me.codecFrame.Controls.Add(Me.chkFastPass1)
        Me.codecFrame.Controls.Add(Me.lblCodec)
        Me.codecFrame.Controls.Add(Me.lblAdvanced)
        Me.codecFrame.Controls.Add(Me.txtMaxBitrate)
        Me.codecFrame.Controls.Add(Me.chkMaxBitrate)
        Me.codecFrame.Controls.Add(Me.cboLevel)
        Me.codecFrame.Controls.Add(Me.lblProfile)
        Me.codecFrame.Controls.Add(Me.cboProfile)
        Me.codecFrame.Controls.Add(Me.chkProfile)
        Me.codecFrame.Controls.Add(Me.cboFileSize)
        Me.codecFrame.Controls.Add(Me.txtFileSize)
        Me.codecFrame.Controls.Add(Me.lblFileSize)
        Me.codecFrame.Controls.Add(Me.chkFileSize)
        Me.codecFrame.Controls.Add(Me.chkCQ)
        Me.codecFrame.Controls.Add(Me.txtBitrate)
        Me.codecFrame.Controls.Add(Me.chk1Pass)
        Me.codecFrame.Controls.Add(Me.lblBitrate)
        Me.codecFrame.Controls.Add(Me.optCustomBitrate)
        Me.codecFrame.Controls.Add(Me.optAutoBitrate)
        Me.codecFrame.Location = New System.Drawing.Point(27, 379)
        Me.codecFrame.Name = "codecFrame"
        Me.codecFrame.Size = New System.Drawing.Size(537, 115)
        Me.codecFrame.TabIndex = 8
        Me.codecFrame.Tag = "a"
        '
        'numCQ
        '
        Me.numCQ.DecimalPlaces = 1
        Me.numCQ.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numCQ.Location = New System.Drawing.Point(283, 15)
        Me.numCQ.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.numCQ.Name = "numCQ"
        Me.numCQ.Size = New System.Drawing.Size(52, 20)
        Me.numCQ.TabIndex = 66
        Me.numCQ.Visible = False
        '
        'chkFastPass1
        '
        Me.chkFastPass1.AutoSize = True
        Me.chkFastPass1.Location = New System.Drawing.Point(67, 16)
        Me.chkFastPass1.Name = "chkFastPass1"
        Me.chkFastPass1.Size = New System.Drawing.Size(94, 17)
        Me.chkFastPass1.TabIndex = 65
        Me.chkFastPass1.Text = "Fast First Pass"
        Me.chkFastPass1.UseVisualStyleBackColor = True
        '
        'lblCodec
        '
        Me.lblCodec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCodec.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblCodec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCodec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCodec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodec.Location = New System.Drawing.Point(-1, -1)
        Me.lblCodec.Name = "lblCodec"
        Me.lblCodec.Size = New System.Drawing.Size(537, 14)
        Me.lblCodec.TabIndex = 37
        Me.lblCodec.Tag = "a"
        Me.lblCodec.Text = "Codec Options"
        '
        'lblAdvanced
        '
        Me.lblAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdvanced.AutoSize = True
        Me.lblAdvanced.Location = New System.Drawing.Point(398, 88)
        Me.lblAdvanced.Name = "lblAdvanced"
        Me.lblAdvanced.Size = New System.Drawing.Size(121, 13)
        Me.lblAdvanced.TabIndex = 35
        Me.lblAdvanced.TabStop = True
        Me.lblAdvanced.Tag = "a"
        Me.lblAdvanced.Text = "Advanced x264 Options"
        Me.lblAdvanced.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMaxBitrate
        '
        Me.txtMaxBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxBitrate.Location = New System.Drawing.Point(422, 56)
        Me.txtMaxBitrate.Name = "txtMaxBitrate"
        Me.txtMaxBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtMaxBitrate.TabIndex = 34
        Me.txtMaxBitrate.Tag = "a"
        Me.txtMaxBitrate.Visible = False
        '
        'chkMaxBitrate
        '
        Me.chkMaxBitrate.AutoSize = True
        Me.chkMaxBitrate.Location = New System.Drawing.Point(343, 58)
        Me.chkMaxBitrate.Name = "chkMaxBitrate"
        Me.chkMaxBitrate.Size = New System.Drawing.Size(103, 17)
        Me.chkMaxBitrate.TabIndex = 33
        Me.chkMaxBitrate.Tag = "a"
        Me.chkMaxBitrate.Text = "Maximum Bitrate"
        Me.chkMaxBitrate.UseVisualStyleBackColor = True
        '
        'cboLevel
        '
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Items.AddRange(New Object() {" ", "1.0", "1.1", "1.2", "1.3", "2.0", "2.1", "2.2", "3.0", "3.1", "3.2", "4.0", "4.1", "4.2", "5.0", "5.1"})
        Me.cboLevel.Location = New System.Drawing.Point(195, 37)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(57, 21)
        Me.cboLevel.TabIndex = 32
        Me.cboLevel.Tag = "a"
        Me.cboLevel.Visible = False
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = True
        Me.lblProfile.Location = New System.Drawing.Point(171, 40)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.Size = New System.Drawing.Size(18, 13)
        Me.lblProfile.TabIndex = 31
        Me.lblProfile.Tag = "a"
        Me.lblProfile.Text = "@"
        Me.lblProfile.Visible = False
        '
        'cboProfile
        '
        Me.cboProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfile.FormattingEnabled = True
        Me.cboProfile.Items.AddRange(New Object() {"Baseline", "Main", "High"})
        Me.cboProfile.Location = New System.Drawing.Point(103, 37)
        Me.cboProfile.Name = "cboProfile"
        Me.cboProfile.Size = New System.Drawing.Size(62, 21)
        Me.cboProfile.TabIndex = 30
        Me.cboProfile.Tag = "a"
        Me.cboProfile.Visible = False
        '
        'chkProfile
        '
        Me.chkProfile.AutoSize = True
        Me.chkProfile.Location = New System.Drawing.Point(2, 39)
        Me.chkProfile.Name = "chkProfile"
        Me.chkProfile.Size = New System.Drawing.Size(95, 17)
        Me.chkProfile.TabIndex = 29
        Me.chkProfile.Tag = "a"
        Me.chkProfile.Text = "Enforce Profile"
        Me.chkProfile.UseVisualStyleBackColor = True
        '
        'cboFileSize
        '
        Me.cboFileSize.FormattingEnabled = True
        Me.cboFileSize.Items.AddRange(New Object() {"B", "KB", "MB", "GB", "--", "KiB", "MiB", "GiB"})
        Me.cboFileSize.Location = New System.Drawing.Point(163, 85)
        Me.cboFileSize.Name = "cboFileSize"
        Me.cboFileSize.Size = New System.Drawing.Size(40, 21)
        Me.cboFileSize.TabIndex = 10
        Me.cboFileSize.Tag = "a"
        Me.cboFileSize.Text = "MB"
        Me.cboFileSize.Visible = False
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(57, 85)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(100, 20)
        Me.txtFileSize.TabIndex = 9
        Me.txtFileSize.Tag = "a"
        Me.txtFileSize.Visible = False
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Location = New System.Drawing.Point(2, 88)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(49, 13)
        Me.lblFileSize.TabIndex = 8
        Me.lblFileSize.Tag = "a"
        Me.lblFileSize.Text = "File Size:"
        Me.lblFileSize.Visible = False
        '
        'chkFileSize
        '
        Me.chkFileSize.AutoSize = True
        Me.chkFileSize.Location = New System.Drawing.Point(2, 62)
        Me.chkFileSize.Name = "chkFileSize"
        Me.chkFileSize.Size = New System.Drawing.Size(102, 17)
        Me.chkFileSize.TabIndex = 7
        Me.chkFileSize.Tag = "a"
        Me.chkFileSize.Text = "Target File Size:"
        Me.chkFileSize.UseVisualStyleBackColor = True
        '
        'txtBitrate
        '
        Me.txtBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBitrate.Location = New System.Drawing.Point(422, 35)
        Me.txtBitrate.Name = "txtBitrate"
        Me.txtBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtBitrate.TabIndex = 6
        Me.txtBitrate.Tag = "a"
        Me.txtBitrate.Visible = False
        '
        'lblBitrate
        '
        Me.lblBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBitrate.AutoSize = True
        Me.lblBitrate.Location = New System.Drawing.Point(344, 38)
        Me.lblBitrate.Name = "lblBitrate"
        Me.lblBitrate.Size = New System.Drawing.Size(72, 13)
        Me.lblBitrate.TabIndex = 5
        Me.lblBitrate.Tag = "a"
        Me.lblBitrate.Text = "Bitrate (kbps):"
        Me.lblBitrate.Visible = False
        '
        'optCustomBitrate
        '
        Me.optCustomBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optCustomBitrate.AutoSize = True
        Me.optCustomBitrate.Location = New System.Drawing.Point(425, 15)
        Me.optCustomBitrate.Name = "optCustomBitrate"
        Me.optCustomBitrate.Size = New System.Drawing.Size(93, 17)
        Me.optCustomBitrate.TabIndex = 4
        Me.optCustomBitrate.Tag = "a"
        Me.optCustomBitrate.Text = "Custom Bitrate"
        Me.optCustomBitrate.UseVisualStyleBackColor = True
        '
        'optAutoBitrate
        '
        Me.optAutoBitrate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAutoBitrate.AutoSize = True
        Me.optAutoBitrate.Checked = True
        Me.optAutoBitrate.Location = New System.Drawing.Point(343, 15)
        Me.optAutoBitrate.Name = "optAutoBitrate"
        Me.optAutoBitrate.Size = New System.Drawing.Size(80, 17)
        Me.optAutoBitrate.TabIndex = 3
        Me.optAutoBitrate.TabStop = True
        Me.optAutoBitrate.Tag = "a"
        Me.optAutoBitrate.Text = "Auto Bitrate"
        Me.optAutoBitrate.UseVisualStyleBackColor = True
        '
        'cboABitrate
        '
        Me.cboABitrate.FormattingEnabled = True
        Me.cboABitrate.Items.AddRange(New Object() {"96", "128", "160", "192", "224", "256", "288", "320", "384", "448", "512", "640", "768", "1024", "1536"})
        Me.cboABitrate.Location = New System.Drawing.Point(139, 37)
        Me.cboABitrate.Name = "cboABitrate"
        Me.cboABitrate.Size = New System.Drawing.Size(63, 21)
        Me.cboABitrate.TabIndex = 28
        Me.cboABitrate.Tag = "a"
        Me.cboABitrate.Text = "192"
        Me.cboABitrate.Visible = False
        '
        'chkABitrate
        '
        Me.chkABitrate.AutoSize = True
        Me.chkABitrate.Location = New System.Drawing.Point(3, 39)
        Me.chkABitrate.Name = "chkABitrate"
        Me.chkABitrate.Size = New System.Drawing.Size(124, 17)
        Me.chkABitrate.TabIndex = 27
        Me.chkABitrate.Tag = "a"
        Me.chkABitrate.Text = "Custom Audio Bitrate"
        Me.chkABitrate.UseVisualStyleBackColor = True
        '
        'tabMedia
        '
        Me.tabMedia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tabMedia.Controls.Add(Me.Input)
        Me.tabMedia.Controls.Add(Me.Output)
        Me.tabMedia.Controls.Add(Me.Jobs)
        Me.tabMedia.Controls.Add(Me.Progress)
        Me.tabMedia.Location = New System.Drawing.Point(27, 658)
        Me.tabMedia.Name = "tabMedia"
        Me.tabMedia.SelectedIndex = 0
        Me.tabMedia.Size = New System.Drawing.Size(537, 199)
        Me.tabMedia.TabIndex = 11
        Me.tabMedia.Tag = "a"
        '
        'Input
        '
        Me.Input.Controls.Add(Me.lblSize)
        Me.Input.Controls.Add(Me.label14)
        Me.Input.Controls.Add(Me.lblLength)
        Me.Input.Controls.Add(Me.label13)
        Me.Input.Controls.Add(Me.lblFPS)
        Me.Input.Controls.Add(Me.label12)
        Me.Input.Controls.Add(Me.lblAspect)
        Me.Input.Controls.Add(Me.label11)
        Me.Input.Controls.Add(Me.lblChannels)
        Me.Input.Controls.Add(Me.label10)
        Me.Input.Controls.Add(Me.lblResolution)
        Me.Input.Controls.Add(Me.label8)
        Me.Input.Controls.Add(Me.lblABitrate)
        Me.Input.Controls.Add(Me.label9)
        Me.Input.Controls.Add(Me.lblVBitrate)
        Me.Input.Controls.Add(Me.label7)
        Me.Input.Controls.Add(Me.lblAFormat)
        Me.Input.Controls.Add(Me.label6)
        Me.Input.Controls.Add(Me.lblVFormat)
        Me.Input.Controls.Add(Me.label4)
        Me.Input.Controls.Add(Me.label2)
        Me.Input.Location = New System.Drawing.Point(4, 22)
        Me.Input.Name = "Input"
        Me.Input.Padding = New System.Windows.Forms.Padding(3)
        Me.Input.Size = New System.Drawing.Size(529, 173)
        Me.Input.TabIndex = 0
        Me.Input.Text = "Input Info"
        Me.Input.UseVisualStyleBackColor = True
        '
        'lblSize
        '
        Me.lblSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSize.Location = New System.Drawing.Point(344, 144)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(171, 17)
        Me.lblSize.TabIndex = 41
        Me.lblSize.Tag = "a"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(266, 144)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(49, 13)
        Me.label14.TabIndex = 40
        Me.label14.Tag = "a"
        Me.label14.Text = "File Size:"
        Me.label14.UseMnemonic = False
        '
        'lblLength
        '
        Me.lblLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLength.Location = New System.Drawing.Point(344, 119)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(171, 17)
        Me.lblLength.TabIndex = 39
        Me.lblLength.Tag = "a"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(266, 119)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(43, 13)
        Me.label13.TabIndex = 38
        Me.label13.Tag = "a"
        Me.label13.Text = "Length:"
        Me.label13.UseMnemonic = False
        '
        'lblFPS
        '
        Me.lblFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFPS.Location = New System.Drawing.Point(82, 144)
        Me.lblFPS.Name = "lblFPS"
        Me.lblFPS.Size = New System.Drawing.Size(178, 16)
        Me.lblFPS.TabIndex = 37
        Me.lblFPS.Tag = "a"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(4, 144)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(65, 13)
        Me.label12.TabIndex = 36
        Me.label12.Tag = "a"
        Me.label12.Text = "Frame Rate:"
        Me.label12.UseMnemonic = False
        '
        'lblAspect
        '
        Me.lblAspect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAspect.Location = New System.Drawing.Point(82, 119)
        Me.lblAspect.Name = "lblAspect"
        Me.lblAspect.Size = New System.Drawing.Size(178, 16)
        Me.lblAspect.TabIndex = 35
        Me.lblAspect.Tag = "a"
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(4, 119)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(71, 13)
        Me.label11.TabIndex = 34
        Me.label11.Tag = "a"
        Me.label11.Text = "Aspect Ratio:"
        Me.label11.UseMnemonic = False
        '
        'lblChannels
        '
        Me.lblChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblChannels.Location = New System.Drawing.Point(344, 92)
        Me.lblChannels.Name = "lblChannels"
        Me.lblChannels.Size = New System.Drawing.Size(171, 17)
        Me.lblChannels.TabIndex = 33
        Me.lblChannels.Tag = "a"
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(266, 92)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(54, 13)
        Me.label10.TabIndex = 32
        Me.label10.Tag = "a"
        Me.label10.Text = "Channels:"
        Me.label10.UseMnemonic = False
        '
        'lblResolution
        '
        Me.lblResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResolution.Location = New System.Drawing.Point(82, 93)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(178, 16)
        Me.lblResolution.TabIndex = 31
        Me.lblResolution.Tag = "a"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(4, 93)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(60, 13)
        Me.label8.TabIndex = 30
        Me.label8.Tag = "a"
        Me.label8.Text = "Resolution:"
        Me.label8.UseMnemonic = False
        '
        'lblABitrate
        '
        Me.lblABitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblABitrate.Location = New System.Drawing.Point(344, 66)
        Me.lblABitrate.Name = "lblABitrate"
        Me.lblABitrate.Size = New System.Drawing.Size(171, 17)
        Me.lblABitrate.TabIndex = 29
        Me.lblABitrate.Tag = "a"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(266, 66)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(70, 13)
        Me.label9.TabIndex = 28
        Me.label9.Tag = "a"
        Me.label9.Text = "Audio Bitrate:"
        Me.label9.UseMnemonic = False
        '
        'lblVBitrate
        '
        Me.lblVBitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVBitrate.Location = New System.Drawing.Point(82, 66)
        Me.lblVBitrate.Name = "lblVBitrate"
        Me.lblVBitrate.Size = New System.Drawing.Size(178, 17)
        Me.lblVBitrate.TabIndex = 27
        Me.lblVBitrate.Tag = "a"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(4, 66)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(70, 13)
        Me.label7.TabIndex = 26
        Me.label7.Tag = "a"
        Me.label7.Text = "Video Bitrate:"
        Me.label7.UseMnemonic = False
        '
        'lblAFormat
        '
        Me.lblAFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAFormat.Location = New System.Drawing.Point(344, 38)
        Me.lblAFormat.Name = "lblAFormat"
        Me.lblAFormat.Size = New System.Drawing.Size(171, 17)
        Me.lblAFormat.TabIndex = 25
        Me.lblAFormat.Tag = "a"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(266, 38)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 13)
        Me.label6.TabIndex = 24
        Me.label6.Tag = "a"
        Me.label6.Text = "Audio Format:"
        Me.label6.UseMnemonic = False
        '
        'lblVFormat
        '
        Me.lblVFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVFormat.Location = New System.Drawing.Point(82, 38)
        Me.lblVFormat.Name = "lblVFormat"
        Me.lblVFormat.Size = New System.Drawing.Size(178, 17)
        Me.lblVFormat.TabIndex = 23
        Me.lblVFormat.Tag = "a"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(4, 38)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(72, 13)
        Me.label4.TabIndex = 22
        Me.label4.Tag = "a"
        Me.label4.Text = "Video Format:"
        Me.label4.UseMnemonic = False
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(3, 6)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(57, 13)
        Me.label2.TabIndex = 21
        Me.label2.Tag = "a"
        Me.label2.Text = "Media Info"
        '
        'Output
        '
        Me.Output.Controls.Add(Me.lblOSize)
        Me.Output.Controls.Add(Me.label15)
        Me.Output.Controls.Add(Me.lblOLength)
        Me.Output.Controls.Add(Me.label17)
        Me.Output.Controls.Add(Me.lblOFPS)
        Me.Output.Controls.Add(Me.label19)
        Me.Output.Controls.Add(Me.lblOAspect)
        Me.Output.Controls.Add(Me.label21)
        Me.Output.Controls.Add(Me.lblOChannels)
        Me.Output.Controls.Add(Me.label23)
        Me.Output.Controls.Add(Me.lblOResolution)
        Me.Output.Controls.Add(Me.label25)
        Me.Output.Controls.Add(Me.lblOABitrate)
        Me.Output.Controls.Add(Me.label27)
        Me.Output.Controls.Add(Me.lblOVBitrate)
        Me.Output.Controls.Add(Me.label29)
        Me.Output.Controls.Add(Me.lblOAFormat)
        Me.Output.Controls.Add(Me.label31)
        Me.Output.Controls.Add(Me.lblOVFormat)
        Me.Output.Controls.Add(Me.label33)
        Me.Output.Controls.Add(Me.label34)
        Me.Output.Location = New System.Drawing.Point(4, 22)
        Me.Output.Name = "Output"
        Me.Output.Padding = New System.Windows.Forms.Padding(3)
        Me.Output.Size = New System.Drawing.Size(529, 173)
        Me.Output.TabIndex = 1
        Me.Output.Tag = "a"
        Me.Output.Text = "Output Info"
        Me.Output.UseVisualStyleBackColor = True
        '
        'lblOSize
        '
        Me.lblOSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOSize.Location = New System.Drawing.Point(344, 144)
        Me.lblOSize.Name = "lblOSize"
        Me.lblOSize.Size = New System.Drawing.Size(171, 17)
        Me.lblOSize.TabIndex = 62
        Me.lblOSize.Tag = "a"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(266, 144)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(49, 13)
        Me.label15.TabIndex = 61
        Me.label15.Tag = "a"
        Me.label15.Text = "File Size:"
        Me.label15.UseMnemonic = False
        '
        'lblOLength
        '
        Me.lblOLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOLength.Location = New System.Drawing.Point(344, 119)
        Me.lblOLength.Name = "lblOLength"
        Me.lblOLength.Size = New System.Drawing.Size(171, 17)
        Me.lblOLength.TabIndex = 60
        Me.lblOLength.Tag = "a"
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(266, 119)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(43, 13)
        Me.label17.TabIndex = 59
        Me.label17.Tag = "a"
        Me.label17.Text = "Length:"
        Me.label17.UseMnemonic = False
        '
        'lblOFPS
        '
        Me.lblOFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOFPS.Location = New System.Drawing.Point(82, 144)
        Me.lblOFPS.Name = "lblOFPS"
        Me.lblOFPS.Size = New System.Drawing.Size(178, 16)
        Me.lblOFPS.TabIndex = 58
        Me.lblOFPS.Tag = "a"
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(4, 144)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(65, 13)
        Me.label19.TabIndex = 57
        Me.label19.Tag = "a"
        Me.label19.Text = "Frame Rate:"
        Me.label19.UseMnemonic = False
        '
        'lblOAspect
        '
        Me.lblOAspect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAspect.Location = New System.Drawing.Point(82, 119)
        Me.lblOAspect.Name = "lblOAspect"
        Me.lblOAspect.Size = New System.Drawing.Size(178, 16)
        Me.lblOAspect.TabIndex = 56
        Me.lblOAspect.Tag = "a"
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(4, 119)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(71, 13)
        Me.label21.TabIndex = 55
        Me.label21.Tag = "a"
        Me.label21.Text = "Aspect Ratio:"
        Me.label21.UseMnemonic = False
        '
        'lblOChannels
        '
        Me.lblOChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOChannels.Location = New System.Drawing.Point(344, 92)
        Me.lblOChannels.Name = "lblOChannels"
        Me.lblOChannels.Size = New System.Drawing.Size(171, 17)
        Me.lblOChannels.TabIndex = 54
        Me.lblOChannels.Tag = "a"
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(266, 92)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(54, 13)
        Me.label23.TabIndex = 53
        Me.label23.Tag = "a"
        Me.label23.Text = "Channels:"
        Me.label23.UseMnemonic = False
        '
        'lblOResolution
        '
        Me.lblOResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOResolution.Location = New System.Drawing.Point(82, 93)
        Me.lblOResolution.Name = "lblOResolution"
        Me.lblOResolution.Size = New System.Drawing.Size(178, 16)
        Me.lblOResolution.TabIndex = 52
        Me.lblOResolution.Tag = "a"
        '
        'label25
        '
        Me.label25.AutoSize = True
        Me.label25.Location = New System.Drawing.Point(4, 93)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(60, 13)
        Me.label25.TabIndex = 51
        Me.label25.Tag = "a"
        Me.label25.Text = "Resolution:"
        Me.label25.UseMnemonic = False
        '
        'lblOABitrate
        '
        Me.lblOABitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOABitrate.Location = New System.Drawing.Point(344, 66)
        Me.lblOABitrate.Name = "lblOABitrate"
        Me.lblOABitrate.Size = New System.Drawing.Size(171, 17)
        Me.lblOABitrate.TabIndex = 50
        Me.lblOABitrate.Tag = "a"
        '
        'label27
        '
        Me.label27.AutoSize = True
        Me.label27.Location = New System.Drawing.Point(266, 66)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(70, 13)
        Me.label27.TabIndex = 49
        Me.label27.Tag = "a"
        Me.label27.Text = "Audio Bitrate:"
        Me.label27.UseMnemonic = False
        '
        'lblOVBitrate
        '
        Me.lblOVBitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVBitrate.Location = New System.Drawing.Point(82, 66)
        Me.lblOVBitrate.Name = "lblOVBitrate"
        Me.lblOVBitrate.Size = New System.Drawing.Size(178, 17)
        Me.lblOVBitrate.TabIndex = 48
        Me.lblOVBitrate.Tag = "a"
        '
        'label29
        '
        Me.label29.AutoSize = True
        Me.label29.Location = New System.Drawing.Point(4, 66)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(70, 13)
        Me.label29.TabIndex = 47
        Me.label29.Tag = "a"
        Me.label29.Text = "Video Bitrate:"
        Me.label29.UseMnemonic = False
        '
        'lblOAFormat
        '
        Me.lblOAFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAFormat.Location = New System.Drawing.Point(344, 38)
        Me.lblOAFormat.Name = "lblOAFormat"
        Me.lblOAFormat.Size = New System.Drawing.Size(171, 17)
        Me.lblOAFormat.TabIndex = 46
        Me.lblOAFormat.Tag = "a"
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.Location = New System.Drawing.Point(266, 38)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(72, 13)
        Me.label31.TabIndex = 45
        Me.label31.Tag = "a"
        Me.label31.Text = "Audio Format:"
        Me.label31.UseMnemonic = False
        '
        'lblOVFormat
        '
        Me.lblOVFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVFormat.Location = New System.Drawing.Point(82, 38)
        Me.lblOVFormat.Name = "lblOVFormat"
        Me.lblOVFormat.Size = New System.Drawing.Size(178, 17)
        Me.lblOVFormat.TabIndex = 44
        Me.lblOVFormat.Tag = "a"
        '
        'label33
        '
        Me.label33.AutoSize = True
        Me.label33.Location = New System.Drawing.Point(4, 38)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(72, 13)
        Me.label33.TabIndex = 43
        Me.label33.Tag = "a"
        Me.label33.Text = "Video Format:"
        Me.label33.UseMnemonic = False
        '
        'label34
        '
        Me.label34.AutoSize = True
        Me.label34.Location = New System.Drawing.Point(3, 6)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(57, 13)
        Me.label34.TabIndex = 42
        Me.label34.Tag = "a"
        Me.label34.Text = "Media Info"
        '
        'Jobs
        '
        Me.Jobs.Controls.Add(Me.cmdDown)
        Me.Jobs.Controls.Add(Me.cmdUp)
        Me.Jobs.Controls.Add(Me.cmdStart)
        Me.Jobs.Controls.Add(Me.cmdClear)
        Me.Jobs.Controls.Add(Me.JobQueue)
        Me.Jobs.Controls.Add(Me.cmdDelJob)
        Me.Jobs.Location = New System.Drawing.Point(4, 22)
        Me.Jobs.Name = "Jobs"
        Me.Jobs.Size = New System.Drawing.Size(529, 173)
        Me.Jobs.TabIndex = 3
        Me.Jobs.Tag = "a"
        Me.Jobs.Text = "Job Queue"
        Me.Jobs.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.AutoSize = True
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(395, 147)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(31, 23)
        Me.cmdDown.TabIndex = 30
        Me.cmdDown.Tag = "a"
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUp.AutoSize = True
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(358, 147)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(31, 23)
        Me.cmdUp.TabIndex = 29
        Me.cmdUp.Tag = "a"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.AutoSize = True
        Me.cmdStart.Location = New System.Drawing.Point(432, 147)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(94, 23)
        Me.cmdStart.TabIndex = 6
        Me.cmdStart.Tag = "a"
        Me.cmdStart.Text = "Start Job Queue"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.AutoSize = True
        Me.cmdClear.Location = New System.Drawing.Point(223, 147)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(70, 23)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Tag = "a"
        Me.cmdClear.Text = "Clear Done"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'JobQueue
        '
        Me.JobQueue.AllowColumnReorder = True
        Me.JobQueue.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.JobTitle, Me.JobProgress})
        Me.JobQueue.FullRowSelect = True
        Me.JobQueue.Location = New System.Drawing.Point(3, 5)
        Me.JobQueue.Name = "JobQueue"
        Me.JobQueue.Size = New System.Drawing.Size(523, 138)
        Me.JobQueue.TabIndex = 3
        Me.JobQueue.Tag = "a"
        Me.JobQueue.UseCompatibleStateImageBehavior = False
        Me.JobQueue.View = System.Windows.Forms.View.Details
        '
        'JobTitle
        '
        Me.JobTitle.Tag = "a"
        Me.JobTitle.Text = "Job"
        Me.JobTitle.Width = 421
        '
        'JobProgress
        '
        Me.JobProgress.Tag = "a"
        Me.JobProgress.Text = "Progress"
        Me.JobProgress.Width = 97
        '
        'cmdDelJob
        '
        Me.cmdDelJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelJob.AutoSize = True
        Me.cmdDelJob.Location = New System.Drawing.Point(299, 147)
        Me.cmdDelJob.Name = "cmdDelJob"
        Me.cmdDelJob.Size = New System.Drawing.Size(53, 23)
        Me.cmdDelJob.TabIndex = 1
        Me.cmdDelJob.Tag = "a"
        Me.cmdDelJob.Text = "Del Job"
        Me.cmdDelJob.UseVisualStyleBackColor = True
        '
        'Progress
        '
        Me.Progress.Controls.Add(Me.linkLabel1)
        Me.Progress.Controls.Add(Me.lblOutFile)
        Me.Progress.Controls.Add(Me.lblFinalTime)
        Me.Progress.Controls.Add(Me.barFinal)
        Me.Progress.Controls.Add(Me.label38)
        Me.Progress.Controls.Add(Me.lblAudioFrame)
        Me.Progress.Controls.Add(Me.label24)
        Me.Progress.Controls.Add(Me.lblAudioTime)
        Me.Progress.Controls.Add(Me.barAudio)
        Me.Progress.Controls.Add(Me.label35)
        Me.Progress.Controls.Add(Me.lblPass2Frame)
        Me.Progress.Controls.Add(Me.lblP2F)
        Me.Progress.Controls.Add(Me.lblPass2Time)
        Me.Progress.Controls.Add(Me.lblP2T)
        Me.Progress.Controls.Add(Me.barPass2)
        Me.Progress.Controls.Add(Me.lblPass2)
        Me.Progress.Controls.Add(Me.lblPass1Frame)
        Me.Progress.Controls.Add(Me.label18)
        Me.Progress.Controls.Add(Me.lblPass1Time)
        Me.Progress.Controls.Add(Me.label16)
        Me.Progress.Controls.Add(Me.barPass1)
        Me.Progress.Controls.Add(Me.label5)
        Me.Progress.Location = New System.Drawing.Point(4, 22)
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(529, 173)
        Me.Progress.TabIndex = 2
        Me.Progress.Tag = "a"
        Me.Progress.Text = "Encoding Progress"
        Me.Progress.UseVisualStyleBackColor = True
        '
        'linkLabel1
        '
        Me.linkLabel1.AutoSize = True
        Me.linkLabel1.Location = New System.Drawing.Point(473, 6)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(42, 13)
        Me.linkLabel1.TabIndex = 44
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Tag = "a"
        Me.linkLabel1.Text = "Donate"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOutFile
        '
        Me.lblOutFile.Location = New System.Drawing.Point(5, 147)
        Me.lblOutFile.Name = "lblOutFile"
        Me.lblOutFile.Size = New System.Drawing.Size(510, 19)
        Me.lblOutFile.TabIndex = 43
        Me.lblOutFile.Tag = "a"
        Me.lblOutFile.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblFinalTime
        '
        Me.lblFinalTime.Location = New System.Drawing.Point(429, 134)
        Me.lblFinalTime.Name = "lblFinalTime"
        Me.lblFinalTime.Size = New System.Drawing.Size(86, 13)
        Me.lblFinalTime.TabIndex = 21
        Me.lblFinalTime.Tag = "a"
        Me.lblFinalTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'barFinal
        '
        Me.barFinal.Location = New System.Drawing.Point(62, 118)
        Me.barFinal.Maximum = 300
        Me.barFinal.Name = "barFinal"
        Me.barFinal.Size = New System.Drawing.Size(453, 13)
        Me.barFinal.TabIndex = 19
        Me.barFinal.Tag = "a"
        '
        'label38
        '
        Me.label38.AutoSize = True
        Me.label38.Location = New System.Drawing.Point(5, 118)
        Me.label38.Name = "label38"
        Me.label38.Size = New System.Drawing.Size(51, 13)
        Me.label38.TabIndex = 18
        Me.label38.Tag = "a"
        Me.label38.Text = "Finishing:"
        '
        'lblAudioFrame
        '
        Me.lblAudioFrame.Location = New System.Drawing.Point(123, 102)
        Me.lblAudioFrame.Name = "lblAudioFrame"
        Me.lblAudioFrame.Size = New System.Drawing.Size(167, 13)
        Me.lblAudioFrame.TabIndex = 17
        Me.lblAudioFrame.Tag = "a"
        '
        'label24
        '
        Me.label24.AutoSize = True
        Me.label24.Location = New System.Drawing.Point(62, 102)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(51, 13)
        Me.label24.TabIndex = 16
        Me.label24.Tag = "a"
        Me.label24.Text = "Progress:"
        '
        'lblAudioTime
        '
        Me.lblAudioTime.Location = New System.Drawing.Point(429, 102)
        Me.lblAudioTime.Name = "lblAudioTime"
        Me.lblAudioTime.Size = New System.Drawing.Size(86, 13)
        Me.lblAudioTime.TabIndex = 15
        Me.lblAudioTime.Tag = "a"
        Me.lblAudioTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'barAudio
        '
        Me.barAudio.Location = New System.Drawing.Point(62, 86)
        Me.barAudio.Name = "barAudio"
        Me.barAudio.Size = New System.Drawing.Size(453, 13)
        Me.barAudio.TabIndex = 13
        Me.barAudio.Tag = "a"
        '
        'label35
        '
        Me.label35.AutoSize = True
        Me.label35.Location = New System.Drawing.Point(5, 86)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(37, 13)
        Me.label35.TabIndex = 12
        Me.label35.Tag = "a"
        Me.label35.Text = "Audio:"
        '
        'lblPass2Frame
        '
        Me.lblPass2Frame.Location = New System.Drawing.Point(117, 70)
        Me.lblPass2Frame.Name = "lblPass2Frame"
        Me.lblPass2Frame.Size = New System.Drawing.Size(173, 13)
        Me.lblPass2Frame.TabIndex = 11
        Me.lblPass2Frame.Tag = "a"
        '
        'lblP2F
        '
        Me.lblP2F.AutoSize = True
        Me.lblP2F.Location = New System.Drawing.Point(62, 70)
        Me.lblP2F.Name = "lblP2F"
        Me.lblP2F.Size = New System.Drawing.Size(49, 13)
        Me.lblP2F.TabIndex = 10
        Me.lblP2F.Tag = "a"
        Me.lblP2F.Text = "Frame #:"
        '
        'lblPass2Time
        '
        Me.lblPass2Time.Location = New System.Drawing.Point(429, 70)
        Me.lblPass2Time.Name = "lblPass2Time"
        Me.lblPass2Time.Size = New System.Drawing.Size(86, 13)
        Me.lblPass2Time.TabIndex = 9
        Me.lblPass2Time.Tag = "a"
        Me.lblPass2Time.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblP2T
        '
        Me.lblP2T.AutoSize = True
        Me.lblP2T.Location = New System.Drawing.Point(369, 70)
        Me.lblP2T.Name = "lblP2T"
        Me.lblP2T.Size = New System.Drawing.Size(54, 13)
        Me.lblP2T.TabIndex = 8
        Me.lblP2T.Tag = "a"
        Me.lblP2T.Text = "Time Left:"
        '
        'barPass2
        '
        Me.barPass2.Location = New System.Drawing.Point(62, 54)
        Me.barPass2.Maximum = 1000
        Me.barPass2.Name = "barPass2"
        Me.barPass2.Size = New System.Drawing.Size(453, 13)
        Me.barPass2.TabIndex = 7
        Me.barPass2.Tag = "a"
        '
        'lblPass2
        '
        Me.lblPass2.AutoSize = True
        Me.lblPass2.Location = New System.Drawing.Point(5, 54)
        Me.lblPass2.Name = "lblPass2"
        Me.lblPass2.Size = New System.Drawing.Size(42, 13)
        Me.lblPass2.TabIndex = 6
        Me.lblPass2.Tag = "a"
        Me.lblPass2.Text = "Pass 2:"
        '
        'lblPass1Frame
        '
        Me.lblPass1Frame.Location = New System.Drawing.Point(117, 38)
        Me.lblPass1Frame.Name = "lblPass1Frame"
        Me.lblPass1Frame.Size = New System.Drawing.Size(173, 13)
        Me.lblPass1Frame.TabIndex = 5
        Me.lblPass1Frame.Tag = "a"
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(62, 38)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(49, 13)
        Me.label18.TabIndex = 4
        Me.label18.Tag = "a"
        Me.label18.Text = "Frame #:"
        '
        'lblPass1Time
        '
        Me.lblPass1Time.Location = New System.Drawing.Point(429, 38)
        Me.lblPass1Time.Name = "lblPass1Time"
        Me.lblPass1Time.Size = New System.Drawing.Size(86, 13)
        Me.lblPass1Time.TabIndex = 3
        Me.lblPass1Time.Tag = "a"
        Me.lblPass1Time.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(369, 38)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(54, 13)
        Me.label16.TabIndex = 2
        Me.label16.Tag = "a"
        Me.label16.Text = "Time Left:"
        '
        'barPass1
        '
        Me.barPass1.Location = New System.Drawing.Point(62, 22)
        Me.barPass1.Maximum = 1000
        Me.barPass1.Name = "barPass1"
        Me.barPass1.Size = New System.Drawing.Size(453, 13)
        Me.barPass1.TabIndex = 1
        Me.barPass1.Tag = "a"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(5, 22)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(42, 13)
        Me.label5.TabIndex = 0
        Me.label5.Tag = "a"
        Me.label5.Text = "Pass 1:"
        '
        'cmdStartJob
        '
        Me.cmdStartJob.AutoSize = True
        Me.cmdStartJob.Location = New System.Drawing.Point(721, 512)
        Me.cmdStartJob.Name = "cmdStartJob"
        Me.cmdStartJob.Size = New System.Drawing.Size(94, 23)
        Me.cmdStartJob.TabIndex = 2
        Me.cmdStartJob.Tag = "a"
        Me.cmdStartJob.Text = "Start Job Queue"
        Me.cmdStartJob.UseVisualStyleBackColor = True
        '
        'cmdAddJob
        '
        Me.cmdAddJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddJob.Location = New System.Drawing.Point(406, 905)
        Me.cmdAddJob.Name = "cmdAddJob"
        Me.cmdAddJob.Size = New System.Drawing.Size(62, 23)
        Me.cmdAddJob.TabIndex = 0
        Me.cmdAddJob.Tag = "a"
        Me.cmdAddJob.Text = "Add Job"
        Me.cmdAddJob.UseVisualStyleBackColor = True
        '
        'tmrOutput
        '
        Me.tmrOutput.Tag = "a"
        '
        'cmdGo
        '
        Me.cmdGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGo.AutoSize = True
        Me.cmdGo.Location = New System.Drawing.Point(628, 736)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(87, 23)
        Me.cmdGo.TabIndex = 12
        Me.cmdGo.Tag = "a"
        Me.cmdGo.Text = "Start Encoding"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'saveVideo
        '
        Me.saveVideo.Tag = "a"
        '
        'tmrPass1
        '
        Me.tmrPass1.Interval = 1
        Me.tmrPass1.Tag = "a"
        '
        'tmrPass2
        '
        Me.tmrPass2.Interval = 1
        Me.tmrPass2.Tag = "a"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(588, 37)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOutput.Size = New System.Drawing.Size(401, 469)
        Me.txtOutput.TabIndex = 13
        Me.txtOutput.Tag = "a"
        '
        'tmrAudio
        '
        Me.tmrAudio.Interval = 1
        Me.tmrAudio.Tag = "a"
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Location = New System.Drawing.Point(606, 21)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(83, 13)
        Me.label20.TabIndex = 14
        Me.label20.Tag = "a"
        Me.label20.Text = "Debug Console:"
        '
        'tmrMux
        '
        Me.tmrMux.Interval = 1
        Me.tmrMux.Tag = "a"
        '
        'tmrLiveOutput
        '
        Me.tmrLiveOutput.Interval = 10
        Me.tmrLiveOutput.Tag = "a"
        '
        'label22
        '
        Me.label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label22.AutoSize = True
        Me.label22.Location = New System.Drawing.Point(23, 910)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(39, 13)
        Me.label22.TabIndex = 15
        Me.label22.Tag = "a"
        Me.label22.Text = "Profile:"
        '
        'cboSettings
        '
        Me.cboSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboSettings.FormattingEnabled = True
        Me.cboSettings.Location = New System.Drawing.Point(66, 907)
        Me.cboSettings.Name = "cboSettings"
        Me.cboSettings.Size = New System.Drawing.Size(247, 21)
        Me.cboSettings.TabIndex = 16
        Me.cboSettings.Tag = "a"
        Me.cboSettings.Text = "Default"
        '
        'cmdDel
        '
        Me.cmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDel.AutoSize = True
        Me.cmdDel.Location = New System.Drawing.Point(367, 905)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(33, 23)
        Me.cmdDel.TabIndex = 17
        Me.cmdDel.Tag = "a"
        Me.cmdDel.Text = "Del"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.AutoSize = True
        Me.cmdSave.Location = New System.Drawing.Point(319, 905)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(42, 23)
        Me.cmdSave.TabIndex = 18
        Me.cmdSave.Tag = "a"
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdDebug
        '
        Me.cmdDebug.AutoSize = True
        Me.cmdDebug.Location = New System.Drawing.Point(892, 512)
        Me.cmdDebug.Name = "cmdDebug"
        Me.cmdDebug.Size = New System.Drawing.Size(29, 23)
        Me.cmdDebug.TabIndex = 19
        Me.cmdDebug.Tag = "a"
        Me.cmdDebug.Text = "<<"
        Me.cmdDebug.UseVisualStyleBackColor = True
        '
        'lblDebug
        '
        Me.lblDebug.Location = New System.Drawing.Point(85, 24)
        Me.lblDebug.Name = "lblDebug"
        Me.lblDebug.Size = New System.Drawing.Size(222, 26)
        Me.lblDebug.TabIndex = 20
        Me.lblDebug.Tag = "a"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.AutoSize = True
        Me.cmdUpdate.Location = New System.Drawing.Point(630, 512)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(85, 23)
        Me.cmdUpdate.TabIndex = 21
        Me.cmdUpdate.Tag = "a"
        Me.cmdUpdate.Text = "Update Status"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'cmdAddtoOne
        '
        Me.cmdAddtoOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddtoOne.AutoSize = True
        Me.cmdAddtoOne.Location = New System.Drawing.Point(474, 905)
        Me.cmdAddtoOne.Name = "cmdAddtoOne"
        Me.cmdAddtoOne.Size = New System.Drawing.Size(87, 23)
        Me.cmdAddtoOne.TabIndex = 22
        Me.cmdAddtoOne.Tag = "a"
        Me.cmdAddtoOne.Text = "Start Encoding"
        Me.cmdAddtoOne.UseVisualStyleBackColor = True
        '
        'chkDirectshow
        '
        Me.chkDirectshow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDirectshow.AutoSize = True
        Me.chkDirectshow.Location = New System.Drawing.Point(385, 32)
        Me.chkDirectshow.Name = "chkDirectshow"
        Me.chkDirectshow.Size = New System.Drawing.Size(180, 17)
        Me.chkDirectshow.TabIndex = 25
        Me.chkDirectshow.Tag = "a"
        Me.chkDirectshow.Text = "Force Decoding with Directshow"
        Me.chkDirectshow.UseVisualStyleBackColor = True
        Me.chkDirectshow.Visible = False
        '
        'cboATrack
        '
        Me.cboATrack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboATrack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboATrack.DropDownWidth = 180
        Me.cboATrack.FormattingEnabled = True
        Me.cboATrack.Items.AddRange(New Object() {"Default"})
        Me.cboATrack.Location = New System.Drawing.Point(385, 81)
        Me.cboATrack.Name = "cboATrack"
        Me.cboATrack.Size = New System.Drawing.Size(180, 21)
        Me.cboATrack.TabIndex = 26
        Me.cboATrack.Tag = "a"
        Me.cboATrack.Visible = False
        '
        'lblATrack
        '
        Me.lblATrack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblATrack.AutoSize = True
        Me.lblATrack.Location = New System.Drawing.Point(311, 84)
        Me.lblATrack.Name = "lblATrack"
        Me.lblATrack.Size = New System.Drawing.Size(68, 13)
        Me.lblATrack.TabIndex = 27
        Me.lblATrack.Tag = "a"
        Me.lblATrack.Text = "Audio Track:"
        Me.lblATrack.Visible = False
        '
        'cmdSaveVideo
        '
        Me.cmdSaveVideo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveVideo.Location = New System.Drawing.Point(524, 877)
        Me.cmdSaveVideo.Name = "cmdSaveVideo"
        Me.cmdSaveVideo.Size = New System.Drawing.Size(38, 23)
        Me.cmdSaveVideo.TabIndex = 29
        Me.cmdSaveVideo.Tag = "a"
        Me.cmdSaveVideo.Text = "..."
        Me.cmdSaveVideo.UseVisualStyleBackColor = True
        '
        'txtOutFile
        '
        Me.txtOutFile.AllowDrop = True
        Me.txtOutFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtOutFile.Location = New System.Drawing.Point(24, 879)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.Size = New System.Drawing.Size(494, 20)
        Me.txtOutFile.TabIndex = 28
        Me.txtOutFile.Tag = "a"
        '
        'label26
        '
        Me.label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label26.AutoSize = True
        Me.label26.Location = New System.Drawing.Point(24, 863)
        Me.label26.Name = "label26"
        Me.label26.Size = New System.Drawing.Size(61, 13)
        Me.label26.TabIndex = 30
        Me.label26.Tag = "a"
        Me.label26.Text = "Output File:"
        '
        'toolTip1
        '
        Me.toolTip1.Tag = "a"
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Tag = "a"
        '
        'tmrHide
        '
        Me.tmrHide.Enabled = True
        Me.tmrHide.Interval = 1
        Me.tmrHide.Tag = "a"
        '
        'tmrVisibility
        '
        Me.tmrVisibility.Enabled = True
        Me.tmrVisibility.Interval = 1
        Me.tmrVisibility.Tag = "a"
        '
        'txtAudio
        '
        Me.txtAudio.AllowDrop = True
        Me.txtAudio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAudio.Enabled = False
        Me.txtAudio.FormattingEnabled = True
        Me.txtAudio.Location = New System.Drawing.Point(27, 110)
        Me.txtAudio.Name = "txtAudio"
        Me.txtAudio.Size = New System.Drawing.Size(457, 21)
        Me.txtAudio.TabIndex = 31
        Me.txtAudio.Tag = "a"
        '
        'cmdTrackAdd
        '
        Me.cmdTrackAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTrackAdd.AutoSize = True
        Me.cmdTrackAdd.Location = New System.Drawing.Point(491, 137)
        Me.cmdTrackAdd.Name = "cmdTrackAdd"
        Me.cmdTrackAdd.Size = New System.Drawing.Size(36, 23)
        Me.cmdTrackAdd.TabIndex = 35
        Me.cmdTrackAdd.Tag = "a"
        Me.cmdTrackAdd.Text = "Add"
        Me.cmdTrackAdd.UseVisualStyleBackColor = True
        '
        'cmdTrackDown
        '
        Me.cmdTrackDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTrackDown.AutoSize = True
        Me.cmdTrackDown.Image = CType(resources.GetObject("cmdTrackDown.Image"), System.Drawing.Image)
        Me.cmdTrackDown.Location = New System.Drawing.Point(454, 137)
        Me.cmdTrackDown.Name = "cmdTrackDown"
        Me.cmdTrackDown.Size = New System.Drawing.Size(31, 23)
        Me.cmdTrackDown.TabIndex = 34
        Me.cmdTrackDown.Tag = "a"
        Me.cmdTrackDown.UseVisualStyleBackColor = True
        '
        'cmdTrackUp
        '
        Me.cmdTrackUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTrackUp.AutoSize = True
        Me.cmdTrackUp.Image = CType(resources.GetObject("cmdTrackUp.Image"), System.Drawing.Image)
        Me.cmdTrackUp.Location = New System.Drawing.Point(417, 137)
        Me.cmdTrackUp.Name = "cmdTrackUp"
        Me.cmdTrackUp.Size = New System.Drawing.Size(31, 23)
        Me.cmdTrackUp.TabIndex = 33
        Me.cmdTrackUp.Tag = "a"
        Me.cmdTrackUp.UseVisualStyleBackColor = True
        '
        'cmdTrackDel
        '
        Me.cmdTrackDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTrackDel.AutoSize = True
        Me.cmdTrackDel.Location = New System.Drawing.Point(533, 137)
        Me.cmdTrackDel.Name = "cmdTrackDel"
        Me.cmdTrackDel.Size = New System.Drawing.Size(33, 23)
        Me.cmdTrackDel.TabIndex = 32
        Me.cmdTrackDel.Tag = "a"
        Me.cmdTrackDel.Text = "Del"
        Me.cmdTrackDel.UseVisualStyleBackColor = True
        '
        'lblTrack
        '
        Me.lblTrack.AutoSize = True
        Me.lblTrack.Location = New System.Drawing.Point(108, 142)
        Me.lblTrack.Name = "lblTrack"
        Me.lblTrack.Size = New System.Drawing.Size(30, 13)
        Me.lblTrack.TabIndex = 37
        Me.lblTrack.Tag = "a"
        Me.lblTrack.Text = "1 / 1"
        '
        'label28
        '
        Me.label28.AutoSize = True
        Me.label28.Location = New System.Drawing.Point(27, 142)
        Me.label28.Name = "label28"
        Me.label28.Size = New System.Drawing.Size(75, 13)
        Me.label28.TabIndex = 36
        Me.label28.Tag = "a"
        Me.label28.Text = "Current Track:"
        '
        'optSeparate
        '
        Me.optSeparate.AutoSize = True
        Me.optSeparate.Enabled = False
        Me.optSeparate.Location = New System.Drawing.Point(111, 81)
        Me.optSeparate.Name = "optSeparate"
        Me.optSeparate.Size = New System.Drawing.Size(113, 17)
        Me.optSeparate.TabIndex = 39
        Me.optSeparate.Tag = "a"
        Me.optSeparate.Text = "From Separate File"
        Me.optSeparate.UseVisualStyleBackColor = True
        '
        'optVideo
        '
        Me.optVideo.AutoSize = True
        Me.optVideo.Checked = True
        Me.optVideo.Enabled = False
        Me.optVideo.Location = New System.Drawing.Point(27, 81)
        Me.optVideo.Name = "optVideo"
        Me.optVideo.Size = New System.Drawing.Size(78, 17)
        Me.optVideo.TabIndex = 38
        Me.optVideo.TabStop = True
        Me.optVideo.Tag = "a"
        Me.optVideo.Text = "From Video"
        Me.optVideo.UseVisualStyleBackColor = True
        '
        'cmdWizard
        '
        Me.cmdWizard.AutoSize = True
        Me.cmdWizard.Location = New System.Drawing.Point(602, 541)
        Me.cmdWizard.Name = "cmdWizard"
        Me.cmdWizard.Size = New System.Drawing.Size(94, 23)
        Me.cmdWizard.TabIndex = 42
        Me.cmdWizard.Tag = "a"
        Me.cmdWizard.Text = "Use Wizard GUI"
        Me.cmdWizard.UseVisualStyleBackColor = True
        '
        'filemenu
        '
        Me.filemenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.Tools, Me.HelpToolStripMenuItem})
        Me.filemenu.Location = New System.Drawing.Point(0, 0)
        Me.filemenu.Name = "filemenu"
        Me.filemenu.Size = New System.Drawing.Size(586, 24)
        Me.filemenu.TabIndex = 43
        Me.filemenu.Tag = "a"
        Me.filemenu.Text = "menuStrip1"
        '
        'File
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.useWizardGUIToolStripMenuItem, Me.toolStripMenuItem1, Me.exitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "File"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Tag = "a"
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'useWizardGUIToolStripMenuItem
        '
        Me.useWizardGUIToolStripMenuItem.Name = "useWizardGUIToolStripMenuItem"
        Me.useWizardGUIToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.useWizardGUIToolStripMenuItem.Tag = "a"
        Me.useWizardGUIToolStripMenuItem.Text = "Use &Wizard GUI"
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(151, 6)
        Me.toolStripMenuItem1.Tag = "a"
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.exitToolStripMenuItem.Tag = "a"
        Me.exitToolStripMenuItem.Text = "E&xit"
        '
        'Tools
        '
        Me.Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportProfileToolStripMenuItem, Me.ExportProfileToolStripMenuItem, Me.ToolStripMenuItem2, Me.optionsToolStripMenuItem})
        Me.Tools.Name = "Tools"
        Me.Tools.Size = New System.Drawing.Size(48, 20)
        Me.Tools.Tag = "a"
        Me.Tools.Text = "&Tools"
        '
        'ImportProfileToolStripMenuItem
        '
        Me.ImportProfileToolStripMenuItem.Name = "ImportProfileToolStripMenuItem"
        Me.ImportProfileToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.ImportProfileToolStripMenuItem.Tag = "a"
        Me.ImportProfileToolStripMenuItem.Text = "&Import Profile"
        '
        'ExportProfileToolStripMenuItem
        '
        Me.ExportProfileToolStripMenuItem.Name = "ExportProfileToolStripMenuItem"
        Me.ExportProfileToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.ExportProfileToolStripMenuItem.Tag = "a"
        Me.ExportProfileToolStripMenuItem.Text = "&Export Profile"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(144, 6)
        Me.ToolStripMenuItem2.Tag = "a"
        '
        'optionsToolStripMenuItem
        '
        Me.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem"
        Me.optionsToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.optionsToolStripMenuItem.Tag = "a"
        Me.optionsToolStripMenuItem.Text = "&Options"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GuideToolStripMenuItem, Me.ToolStripMenuItem3, Me.AboutASXGuiToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Tag = "a"
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'GuideToolStripMenuItem
        '
        Me.GuideToolStripMenuItem.Name = "GuideToolStripMenuItem"
        Me.GuideToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.GuideToolStripMenuItem.Tag = "a"
        Me.GuideToolStripMenuItem.Text = "&Guide"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(146, 6)
        Me.ToolStripMenuItem3.Tag = "a"
        '
        'AboutASXGuiToolStripMenuItem
        '
        Me.AboutASXGuiToolStripMenuItem.Name = "AboutASXGuiToolStripMenuItem"
        Me.AboutASXGuiToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.AboutASXGuiToolStripMenuItem.Tag = "a"
        Me.AboutASXGuiToolStripMenuItem.Text = "&About ASXGui"
        '
        'tmrImport
        '
        Me.tmrImport.Tag = "a"
        '
        'tmrOptions
        '
        Me.tmrOptions.Tag = "a"
        '
        'chkNoAudio
        '
        Me.chkNoAudio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNoAudio.AutoSize = True
        Me.chkNoAudio.Enabled = False
        Me.chkNoAudio.Location = New System.Drawing.Point(230, 82)
        Me.chkNoAudio.Name = "chkNoAudio"
        Me.chkNoAudio.Size = New System.Drawing.Size(70, 17)
        Me.chkNoAudio.TabIndex = 71
        Me.chkNoAudio.Text = "No Audio"
        Me.chkNoAudio.UseVisualStyleBackColor = True
        '
        'otherFrame
        '
        Me.otherFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.otherFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.otherFrame.Controls.Add(Me.chkSubtitles)
        Me.otherFrame.Controls.Add(Me.cmdSubtitles)
        Me.otherFrame.Controls.Add(Me.txtSubtitles)
        Me.otherFrame.Controls.Add(Me.Label30)
        Me.otherFrame.Controls.Add(Me.lblOther)
        Me.otherFrame.Location = New System.Drawing.Point(26, 579)
        Me.otherFrame.Name = "otherFrame"
        Me.otherFrame.Size = New System.Drawing.Size(537, 73)
        Me.otherFrame.TabIndex = 72
        Me.otherFrame.Tag = "a"
        '
        'chkSubtitles
        '
        Me.chkSubtitles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSubtitles.AutoSize = True
        Me.chkSubtitles.Location = New System.Drawing.Point(404, 16)
        Me.chkSubtitles.Name = "chkSubtitles"
        Me.chkSubtitles.Size = New System.Drawing.Size(88, 17)
        Me.chkSubtitles.TabIndex = 41
        Me.chkSubtitles.Text = "Use Subtitles"
        Me.chkSubtitles.UseVisualStyleBackColor = True
        '
        'cmdSubtitles
        '
        Me.cmdSubtitles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSubtitles.Enabled = False
        Me.cmdSubtitles.Location = New System.Drawing.Point(498, 36)
        Me.cmdSubtitles.Name = "cmdSubtitles"
        Me.cmdSubtitles.Size = New System.Drawing.Size(34, 23)
        Me.cmdSubtitles.TabIndex = 40
        Me.cmdSubtitles.Text = "..."
        Me.cmdSubtitles.UseVisualStyleBackColor = True
        '
        'txtSubtitles
        '
        Me.txtSubtitles.AllowDrop = True
        Me.txtSubtitles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubtitles.Enabled = False
        Me.txtSubtitles.Location = New System.Drawing.Point(3, 39)
        Me.txtSubtitles.Name = "txtSubtitles"
        Me.txtSubtitles.Size = New System.Drawing.Size(489, 20)
        Me.txtSubtitles.TabIndex = 39
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label30.Location = New System.Drawing.Point(3, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(47, 13)
        Me.Label30.TabIndex = 38
        Me.Label30.Text = "Subtitles"
        '
        'lblOther
        '
        Me.lblOther.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOther.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOther.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOther.Location = New System.Drawing.Point(-1, -1)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(537, 14)
        Me.lblOther.TabIndex = 37
        Me.lblOther.Tag = "a"
        Me.lblOther.Text = "Other Options"
        '
        'openSubs
        '
        Me.openSubs.FileName = "OpenFileDialog1"
        '
        'audioFrame
        '
        Me.audioFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.audioFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.audioFrame.Controls.Add(Me.cboSample)
        Me.audioFrame.Controls.Add(Me.chkSample)
        Me.audioFrame.Controls.Add(Me.cboAACMode)
        Me.audioFrame.Controls.Add(Me.lblAudio)
        Me.audioFrame.Controls.Add(Me.lblAACMode)
        Me.audioFrame.Controls.Add(Me.chkDownmix)
        Me.audioFrame.Controls.Add(Me.chkABitrate)
        Me.audioFrame.Controls.Add(Me.cboABitrate)
        Me.audioFrame.Location = New System.Drawing.Point(27, 500)
        Me.audioFrame.Name = "audioFrame"
        Me.audioFrame.Size = New System.Drawing.Size(537, 73)
        Me.audioFrame.TabIndex = 73
        Me.audioFrame.Tag = "a"
        '
        'cboSample
        '
        Me.cboSample.FormattingEnabled = True
        Me.cboSample.Items.AddRange(New Object() {"8000", "11025", "16000", "22050", "24000", "32000", "44100", "48000", "88200", "96000"})
        Me.cboSample.Location = New System.Drawing.Point(445, 14)
        Me.cboSample.Name = "cboSample"
        Me.cboSample.Size = New System.Drawing.Size(73, 21)
        Me.cboSample.TabIndex = 58
        Me.cboSample.Text = "48000"
        Me.cboSample.Visible = False
        '
        'chkSample
        '
        Me.chkSample.AutoSize = True
        Me.chkSample.Location = New System.Drawing.Point(343, 16)
        Me.chkSample.Name = "chkSample"
        Me.chkSample.Size = New System.Drawing.Size(117, 17)
        Me.chkSample.TabIndex = 57
        Me.chkSample.Text = "Force Sample Rate"
        Me.chkSample.UseVisualStyleBackColor = True
        '
        'cboAACMode
        '
        Me.cboAACMode.FormattingEnabled = True
        Me.cboAACMode.Items.AddRange(New Object() {"Auto", "LC", "HE", "HEv2"})
        Me.cboAACMode.Location = New System.Drawing.Point(425, 37)
        Me.cboAACMode.Name = "cboAACMode"
        Me.cboAACMode.Size = New System.Drawing.Size(93, 21)
        Me.cboAACMode.TabIndex = 56
        Me.cboAACMode.Text = "Auto"
        '
        'lblAudio
        '
        Me.lblAudio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAudio.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblAudio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAudio.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAudio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudio.Location = New System.Drawing.Point(-1, -1)
        Me.lblAudio.Name = "lblAudio"
        Me.lblAudio.Size = New System.Drawing.Size(537, 14)
        Me.lblAudio.TabIndex = 37
        Me.lblAudio.Tag = "a"
        Me.lblAudio.Text = "Audio Options"
        '
        'lblAACMode
        '
        Me.lblAACMode.AutoSize = True
        Me.lblAACMode.Location = New System.Drawing.Point(340, 40)
        Me.lblAACMode.Name = "lblAACMode"
        Me.lblAACMode.Size = New System.Drawing.Size(61, 13)
        Me.lblAACMode.TabIndex = 55
        Me.lblAACMode.Text = "AAC Mode:"
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(287, 142)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(59, 13)
        Me.lblDelay.TabIndex = 75
        Me.lblDelay.Text = "Delay: (ms)"
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(352, 139)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(59, 20)
        Me.txtDelay.TabIndex = 74
        '
        'chkADirectshow
        '
        Me.chkADirectshow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkADirectshow.AutoSize = True
        Me.chkADirectshow.Location = New System.Drawing.Point(144, 141)
        Me.chkADirectshow.Name = "chkADirectshow"
        Me.chkADirectshow.Size = New System.Drawing.Size(142, 17)
        Me.chkADirectshow.TabIndex = 76
        Me.chkADirectshow.Text = "Decode with Directshow"
        Me.chkADirectshow.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AcceptButton = Me.cmdAddtoOne
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(586, 934)
        Me.Controls.Add(Me.chkADirectshow)
        Me.Controls.Add(Me.lblDelay)
        Me.Controls.Add(Me.txtDelay)
        Me.Controls.Add(Me.audioFrame)
        Me.Controls.Add(Me.otherFrame)
        Me.Controls.Add(Me.chkRemuxVideo)
        Me.Controls.Add(Me.chkNoAudio)
        Me.Controls.Add(Me.cmdWizard)
        Me.Controls.Add(Me.optSeparate)
        Me.Controls.Add(Me.optVideo)
        Me.Controls.Add(Me.lblTrack)
        Me.Controls.Add(Me.label28)
        Me.Controls.Add(Me.cmdTrackAdd)
        Me.Controls.Add(Me.cmdTrackDown)
        Me.Controls.Add(Me.cmdTrackUp)
        Me.Controls.Add(Me.cmdTrackDel)
        Me.Controls.Add(Me.txtAudio)
        Me.Controls.Add(Me.label26)
        Me.Controls.Add(Me.cmdSaveVideo)
        Me.Controls.Add(Me.txtOutFile)
        Me.Controls.Add(Me.cmdStartJob)
        Me.Controls.Add(Me.lblATrack)
        Me.Controls.Add(Me.cboATrack)
        Me.Controls.Add(Me.chkDirectshow)
        Me.Controls.Add(Me.cmdAddtoOne)
        Me.Controls.Add(Me.cmdAddJob)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cboSettings)
        Me.Controls.Add(Me.label22)
        Me.Controls.Add(Me.label20)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.tabMedia)
        Me.Controls.Add(Me.codecFrame)
        Me.Controls.Add(Me.VideoFrame)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.cmdAudio)
        Me.Controls.Add(Me.cmdOpenVideo)
        Me.Controls.Add(Me.txtVideo)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.filemenu)
        Me.Controls.Add(Me.lblDebug)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.filemenu
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "ASXGui"
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.VideoFrame.ResumeLayout(False)
        Me.VideoFrame.PerformLayout()
        Me.codecFrame.ResumeLayout(False)
        Me.codecFrame.PerformLayout()
        CType(Me.numCQ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMedia.ResumeLayout(False)
        Me.Input.ResumeLayout(False)
        Me.Input.PerformLayout()
        Me.Output.ResumeLayout(False)
        Me.Output.PerformLayout()
        Me.Jobs.ResumeLayout(False)
        Me.Jobs.PerformLayout()
        Me.Progress.ResumeLayout(False)
        Me.Progress.PerformLayout()
        Me.filemenu.ResumeLayout(False)
        Me.filemenu.PerformLayout()
        Me.otherFrame.ResumeLayout(False)
        Me.otherFrame.PerformLayout()
        Me.audioFrame.ResumeLayout(False)
        Me.audioFrame.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
