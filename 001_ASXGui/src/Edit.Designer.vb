Partial Class Edit
    Inherits System.Windows.Forms.Form
    
    Private WithEvents txtOutput As System.Windows.Forms.TextBox
    Private WithEvents cboATrack As System.Windows.Forms.ComboBox
    Private WithEvents lblATrack As System.Windows.Forms.Label
    Private WithEvents openAudio As System.Windows.Forms.OpenFileDialog
    Private WithEvents tmrLoad As System.Windows.Forms.Timer
    Private WithEvents imgLoad As System.Windows.Forms.PictureBox
    Private WithEvents trackbar As System.Windows.Forms.TrackBar
    Private WithEvents tmrOutput As System.Windows.Forms.Timer
    Private WithEvents openVideo As System.Windows.Forms.OpenFileDialog
    Private WithEvents saveVideo As System.Windows.Forms.SaveFileDialog
    Private WithEvents txtOutFile As System.Windows.Forms.TextBox
    Private WithEvents chkDirectshow As System.Windows.Forms.CheckBox
    Private WithEvents chkUpscale As System.Windows.Forms.CheckBox
    Private WithEvents cmdAudioDel As System.Windows.Forms.Button
    Private WithEvents cmdAudioAdd As System.Windows.Forms.Button
    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents lblTrack As System.Windows.Forms.Label
    Private WithEvents cmdUp As System.Windows.Forms.Button
    Private WithEvents cmdDown As System.Windows.Forms.Button
    Private WithEvents cboSettings As System.Windows.Forms.ComboBox
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents chkABitrate As System.Windows.Forms.CheckBox
    Private WithEvents cboABitrate As System.Windows.Forms.ComboBox
    Private WithEvents panel9 As System.Windows.Forms.Panel
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents optAutoBitrate As System.Windows.Forms.RadioButton
    Private WithEvents optCustomBitrate As System.Windows.Forms.RadioButton
    Private WithEvents lblBitrate As System.Windows.Forms.Label
    Private WithEvents chk1Pass As System.Windows.Forms.CheckBox
    Private WithEvents txtBitrate As System.Windows.Forms.TextBox
    Private WithEvents chkCQ As System.Windows.Forms.CheckBox
    Private WithEvents chkFileSize As System.Windows.Forms.CheckBox
    Private WithEvents txtFileSize As System.Windows.Forms.TextBox
    Private WithEvents cboFileSize As System.Windows.Forms.ComboBox
    Private WithEvents chkProfile As System.Windows.Forms.CheckBox
    Private WithEvents lblProfile As System.Windows.Forms.Label
    Private WithEvents cboLevel As System.Windows.Forms.ComboBox
    Private WithEvents chkMaxBitrate As System.Windows.Forms.CheckBox
    Private WithEvents txtMaxBitrate As System.Windows.Forms.TextBox
    Private WithEvents lblAdvanced As System.Windows.Forms.LinkLabel
    Private WithEvents codec1 As System.Windows.Forms.Panel
    Private WithEvents chkDownmix As System.Windows.Forms.CheckBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents panel7 As System.Windows.Forms.Panel
    Private WithEvents chkFPS As System.Windows.Forms.CheckBox
    Private WithEvents cboFPS As System.Windows.Forms.ComboBox
    Private WithEvents chkDeinterlace As System.Windows.Forms.CheckBox
    Private WithEvents chkFPS2x As System.Windows.Forms.CheckBox
    Private WithEvents cboFieldOrder As System.Windows.Forms.ComboBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents video2 As System.Windows.Forms.Panel
    Private WithEvents chkAutoCrop As System.Windows.Forms.CheckBox
    Private WithEvents chkCrop As System.Windows.Forms.CheckBox
    Private WithEvents txtCropL As System.Windows.Forms.TextBox
    Private WithEvents txtCropR As System.Windows.Forms.TextBox
    Private WithEvents lblCropL As System.Windows.Forms.Label
    Private WithEvents lblCropT As System.Windows.Forms.Label
    Private WithEvents lblCropR As System.Windows.Forms.Label
    Private WithEvents lblCropB As System.Windows.Forms.Label
    Private WithEvents txtCropT As System.Windows.Forms.TextBox
    Private WithEvents txtCropB As System.Windows.Forms.TextBox
    Private WithEvents txtMaxX As System.Windows.Forms.TextBox
    Private WithEvents txtMaxY As System.Windows.Forms.TextBox
    Private WithEvents lblMaxX As System.Windows.Forms.Label
    Private WithEvents chkMaxSize As System.Windows.Forms.CheckBox
    Private WithEvents chkAspect As System.Windows.Forms.CheckBox
    Private WithEvents cboAspect As System.Windows.Forms.ComboBox
    Private WithEvents txtSizeX As System.Windows.Forms.TextBox
    Private WithEvents txtSizeY As System.Windows.Forms.TextBox
    Private WithEvents lblX As System.Windows.Forms.Label
    Private WithEvents optAutoSize As System.Windows.Forms.RadioButton
    Private WithEvents optCustomSize As System.Windows.Forms.RadioButton
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents video1 As System.Windows.Forms.Panel
    Private WithEvents lblOVFormat As System.Windows.Forms.Label
    Private WithEvents lblOAFormat As System.Windows.Forms.Label
    Private WithEvents lblOVBitrate As System.Windows.Forms.Label
    Private WithEvents lblOABitrate As System.Windows.Forms.Label
    Private WithEvents lblOResolution As System.Windows.Forms.Label
    Private WithEvents lblOChannels As System.Windows.Forms.Label
    Private WithEvents lblOAspect As System.Windows.Forms.Label
    Private WithEvents lblOFPS As System.Windows.Forms.Label
    Private WithEvents lblOLength As System.Windows.Forms.Label
    Private WithEvents lblOSize As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Edit))
        Me.label1 = New System.Windows.Forms.Label()
        Me.txtVideo = New System.Windows.Forms.TextBox()
        Me.cmdVideoOpen = New System.Windows.Forms.Button()
        Me.label35 = New System.Windows.Forms.Label()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.label16 = New System.Windows.Forms.Label()
        Me.cboSettings = New System.Windows.Forms.ComboBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdDel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.tabPage2 = New System.Windows.Forms.TabPage()
        Me.tabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label32 = New System.Windows.Forms.Label()
        Me.label33 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.lblVFormat = New System.Windows.Forms.Label()
        Me.lblOVFormat = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.lblAFormat = New System.Windows.Forms.Label()
        Me.lblOAFormat = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.lblVBitrate = New System.Windows.Forms.Label()
        Me.lblOVBitrate = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.lblABitrate = New System.Windows.Forms.Label()
        Me.lblOABitrate = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.lblResolution = New System.Windows.Forms.Label()
        Me.lblOResolution = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.lblChannels = New System.Windows.Forms.Label()
        Me.lblOChannels = New System.Windows.Forms.Label()
        Me.label11 = New System.Windows.Forms.Label()
        Me.lblAspect = New System.Windows.Forms.Label()
        Me.lblOAspect = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.lblFPS = New System.Windows.Forms.Label()
        Me.lblOFPS = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.lblOLength = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblOSize = New System.Windows.Forms.Label()
        Me.label34 = New System.Windows.Forms.Label()
        Me.imgLoad = New System.Windows.Forms.PictureBox()
        Me.imgScreen = New System.Windows.Forms.PictureBox()
        Me.trackbar = New System.Windows.Forms.TrackBar()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.optInput = New System.Windows.Forms.RadioButton()
        Me.optOutput = New System.Windows.Forms.RadioButton()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.optMP4 = New System.Windows.Forms.RadioButton()
        Me.optMKV = New System.Windows.Forms.RadioButton()
        Me.optBluray = New System.Windows.Forms.RadioButton()
        Me.chkiPod = New System.Windows.Forms.CheckBox()
        Me.chkRecompress = New System.Windows.Forms.CheckBox()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.optAAC = New System.Windows.Forms.RadioButton()
        Me.optAC3 = New System.Windows.Forms.RadioButton()
        Me.video1 = New System.Windows.Forms.Panel()
        Me.chkNoResize = New System.Windows.Forms.CheckBox()
        Me.optAutoSize = New System.Windows.Forms.RadioButton()
        Me.optCustomSize = New System.Windows.Forms.RadioButton()
        Me.chkAspect = New System.Windows.Forms.CheckBox()
        Me.cboAspect = New System.Windows.Forms.ComboBox()
        Me.chkOAspect = New System.Windows.Forms.CheckBox()
        Me.cboOAspect = New System.Windows.Forms.ComboBox()
        Me.txtSizeX = New System.Windows.Forms.TextBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.txtSizeY = New System.Windows.Forms.TextBox()
        Me.chkMaxSize = New System.Windows.Forms.CheckBox()
        Me.chkUpscale = New System.Windows.Forms.CheckBox()
        Me.chkBlackBars = New System.Windows.Forms.CheckBox()
        Me.txtMaxX = New System.Windows.Forms.TextBox()
        Me.lblMaxX = New System.Windows.Forms.Label()
        Me.txtMaxY = New System.Windows.Forms.TextBox()
        Me.video2 = New System.Windows.Forms.Panel()
        Me.chkDeinterlace = New System.Windows.Forms.CheckBox()
        Me.chkFPS2x = New System.Windows.Forms.CheckBox()
        Me.cboFieldOrder = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.chkFPS = New System.Windows.Forms.CheckBox()
        Me.cboFPS = New System.Windows.Forms.ComboBox()
        Me.chkAutoCrop = New System.Windows.Forms.CheckBox()
        Me.chkCrop = New System.Windows.Forms.CheckBox()
        Me.lblCropL = New System.Windows.Forms.Label()
        Me.txtCropL = New System.Windows.Forms.TextBox()
        Me.lblCropT = New System.Windows.Forms.Label()
        Me.txtCropT = New System.Windows.Forms.TextBox()
        Me.lblCropR = New System.Windows.Forms.Label()
        Me.txtCropR = New System.Windows.Forms.TextBox()
        Me.lblCropB = New System.Windows.Forms.Label()
        Me.txtCropB = New System.Windows.Forms.TextBox()
        Me.chkRemuxVideo = New System.Windows.Forms.CheckBox()
        Me.chkDirectshow = New System.Windows.Forms.CheckBox()
        Me.label36 = New System.Windows.Forms.Label()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.optVideo = New System.Windows.Forms.RadioButton()
        Me.optSeparate = New System.Windows.Forms.RadioButton()
        Me.chkNoAudio = New System.Windows.Forms.CheckBox()
        Me.lblATrack = New System.Windows.Forms.Label()
        Me.cboATrack = New System.Windows.Forms.ComboBox()
        Me.txtAudio = New System.Windows.Forms.ComboBox()
        Me.cmdOpenAudio = New System.Windows.Forms.Button()
        Me.label17 = New System.Windows.Forms.Label()
        Me.lblTrack = New System.Windows.Forms.Label()
        Me.chkADirectshow = New System.Windows.Forms.CheckBox()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.txtDelay = New System.Windows.Forms.TextBox()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdAudioAdd = New System.Windows.Forms.Button()
        Me.cmdAudioDel = New System.Windows.Forms.Button()
        Me.panel7 = New System.Windows.Forms.Panel()
        Me.label5 = New System.Windows.Forms.Label()
        Me.chkDownmix = New System.Windows.Forms.CheckBox()
        Me.chkABitrate = New System.Windows.Forms.CheckBox()
        Me.cboABitrate = New System.Windows.Forms.ComboBox()
        Me.chkSample = New System.Windows.Forms.CheckBox()
        Me.cboSample = New System.Windows.Forms.ComboBox()
        Me.lblAACMode = New System.Windows.Forms.Label()
        Me.cboAACMode = New System.Windows.Forms.ComboBox()
        Me.panel9 = New System.Windows.Forms.Panel()
        Me.label15 = New System.Windows.Forms.Label()
        Me.chk1Pass = New System.Windows.Forms.CheckBox()
        Me.chkFastPass1 = New System.Windows.Forms.CheckBox()
        Me.chkCQ = New System.Windows.Forms.CheckBox()
        Me.numCQ = New System.Windows.Forms.NumericUpDown()
        Me.optAutoBitrate = New System.Windows.Forms.RadioButton()
        Me.optCustomBitrate = New System.Windows.Forms.RadioButton()
        Me.chkFileSize = New System.Windows.Forms.CheckBox()
        Me.txtFileSize = New System.Windows.Forms.TextBox()
        Me.cboFileSize = New System.Windows.Forms.ComboBox()
        Me.lblBitrate = New System.Windows.Forms.Label()
        Me.txtBitrate = New System.Windows.Forms.TextBox()
        Me.chkMaxBitrate = New System.Windows.Forms.CheckBox()
        Me.txtMaxBitrate = New System.Windows.Forms.TextBox()
        Me.codec1 = New System.Windows.Forms.Panel()
        Me.chkProfile = New System.Windows.Forms.CheckBox()
        Me.cboProfile = New System.Windows.Forms.ComboBox()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        Me.lblAdvanced = New System.Windows.Forms.LinkLabel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkSubtitles = New System.Windows.Forms.CheckBox()
        Me.cmdSubtitles = New System.Windows.Forms.Button()
        Me.txtSubtitles = New System.Windows.Forms.TextBox()
        Me.openVideo = New System.Windows.Forms.OpenFileDialog()
        Me.openAudio = New System.Windows.Forms.OpenFileDialog()
        Me.saveVideo = New System.Windows.Forms.SaveFileDialog()
        Me.openSubs = New System.Windows.Forms.OpenFileDialog()
        Me.folders = New System.Windows.Forms.FolderBrowserDialog()
        Me.savePic = New System.Windows.Forms.SaveFileDialog()
        Me.tmrOutput = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLoad = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScreen = New System.Windows.Forms.Timer(Me.components)
        Me.PicMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicMenu.SuspendLayout()
        Me.tabControl.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        Me.tabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.video1.SuspendLayout()
        Me.video2.SuspendLayout()
        Me.panel4.SuspendLayout()
        Me.panel7.SuspendLayout()
        Me.panel9.SuspendLayout()
        Me.codec1.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.imgLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCQ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Video File:"
        '
        'txtVideo
        '
        Me.txtVideo.AllowDrop = True
        Me.txtVideo.Location = New System.Drawing.Point(15, 25)
        Me.txtVideo.Name = "txtVideo"
        Me.txtVideo.Size = New System.Drawing.Size(478, 20)
        Me.txtVideo.TabIndex = 1
        '
        'cmdVideoOpen
        '
        Me.cmdVideoOpen.Location = New System.Drawing.Point(499, 23)
        Me.cmdVideoOpen.Name = "cmdVideoOpen"
        Me.cmdVideoOpen.Size = New System.Drawing.Size(75, 23)
        Me.cmdVideoOpen.TabIndex = 2
        Me.cmdVideoOpen.Text = "Open"
        Me.cmdVideoOpen.UseVisualStyleBackColor = True
        '
        'label35
        '
        Me.label35.AutoSize = True
        Me.label35.Location = New System.Drawing.Point(12, 51)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(61, 13)
        Me.label35.TabIndex = 3
        Me.label35.Text = "Output File:"
        '
        'txtOutFile
        '
        Me.txtOutFile.AllowDrop = True
        Me.txtOutFile.Location = New System.Drawing.Point(15, 67)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.Size = New System.Drawing.Size(478, 20)
        Me.txtOutFile.TabIndex = 4
        '
        'cmdOutput
        '
        Me.cmdOutput.Location = New System.Drawing.Point(499, 65)
        Me.cmdOutput.Name = "cmdOutput"
        Me.cmdOutput.Size = New System.Drawing.Size(75, 23)
        Me.cmdOutput.TabIndex = 5
        Me.cmdOutput.Text = "..."
        Me.cmdOutput.UseVisualStyleBackColor = True
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.tabPage1)
        Me.tabControl.Controls.Add(Me.tabPage2)
        Me.tabControl.Controls.Add(Me.tabPage3)
        Me.tabControl.Controls.Add(Me.TabPage4)
        Me.tabControl.Location = New System.Drawing.Point(12, 95)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(562, 446)
        Me.tabControl.TabIndex = 6
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(12, 555)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(39, 13)
        Me.label16.TabIndex = 7
        Me.label16.Text = "Profile:"
        '
        'cboSettings
        '
        Me.cboSettings.FormattingEnabled = True
        Me.cboSettings.Location = New System.Drawing.Point(57, 552)
        Me.cboSettings.Name = "cboSettings"
        Me.cboSettings.Size = New System.Drawing.Size(200, 21)
        Me.cboSettings.TabIndex = 8
        Me.cboSettings.Text = "Default"
        '
        'cmdSave
        '
        Me.cmdSave.AutoSize = True
        Me.cmdSave.Location = New System.Drawing.Point(263, 550)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(42, 23)
        Me.cmdSave.TabIndex = 9
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdDel
        '
        Me.cmdDel.AutoSize = True
        Me.cmdDel.Location = New System.Drawing.Point(311, 550)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(33, 23)
        Me.cmdDel.TabIndex = 10
        Me.cmdDel.Text = "Del"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(418, 550)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(499, 550)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(600, 12)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOutput.Size = New System.Drawing.Size(401, 469)
        Me.txtOutput.TabIndex = 13
        Me.txtOutput.Visible = False
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.label2)
        Me.tabPage1.Controls.Add(Me.label32)
        Me.tabPage1.Controls.Add(Me.label33)
        Me.tabPage1.Controls.Add(Me.label4)
        Me.tabPage1.Controls.Add(Me.lblVFormat)
        Me.tabPage1.Controls.Add(Me.lblOVFormat)
        Me.tabPage1.Controls.Add(Me.label6)
        Me.tabPage1.Controls.Add(Me.lblAFormat)
        Me.tabPage1.Controls.Add(Me.lblOAFormat)
        Me.tabPage1.Controls.Add(Me.label7)
        Me.tabPage1.Controls.Add(Me.lblVBitrate)
        Me.tabPage1.Controls.Add(Me.lblOVBitrate)
        Me.tabPage1.Controls.Add(Me.label9)
        Me.tabPage1.Controls.Add(Me.lblABitrate)
        Me.tabPage1.Controls.Add(Me.lblOABitrate)
        Me.tabPage1.Controls.Add(Me.label8)
        Me.tabPage1.Controls.Add(Me.lblResolution)
        Me.tabPage1.Controls.Add(Me.lblOResolution)
        Me.tabPage1.Controls.Add(Me.label10)
        Me.tabPage1.Controls.Add(Me.lblChannels)
        Me.tabPage1.Controls.Add(Me.lblOChannels)
        Me.tabPage1.Controls.Add(Me.label11)
        Me.tabPage1.Controls.Add(Me.lblAspect)
        Me.tabPage1.Controls.Add(Me.lblOAspect)
        Me.tabPage1.Controls.Add(Me.label12)
        Me.tabPage1.Controls.Add(Me.lblFPS)
        Me.tabPage1.Controls.Add(Me.lblOFPS)
        Me.tabPage1.Controls.Add(Me.label13)
        Me.tabPage1.Controls.Add(Me.lblLength)
        Me.tabPage1.Controls.Add(Me.lblOLength)
        Me.tabPage1.Controls.Add(Me.label14)
        Me.tabPage1.Controls.Add(Me.lblSize)
        Me.tabPage1.Controls.Add(Me.lblOSize)
        Me.tabPage1.Controls.Add(Me.label34)
        Me.tabPage1.Controls.Add(Me.imgLoad)
        Me.tabPage1.Controls.Add(Me.imgScreen)
        Me.tabPage1.Controls.Add(Me.trackbar)
        Me.tabPage1.Controls.Add(Me.panel2)
        Me.tabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage1.Size = New System.Drawing.Size(554, 420)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "Media Info"
        Me.tabPage1.UseVisualStyleBackColor = True
        '
        'tabPage2
        '
        Me.tabPage2.Controls.Add(Me.panel1)
        Me.tabPage2.Controls.Add(Me.video1)
        Me.tabPage2.Controls.Add(Me.video2)
        Me.tabPage2.Controls.Add(Me.chkRemuxVideo)
        Me.tabPage2.Controls.Add(Me.chkDirectshow)
        Me.tabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage2.Size = New System.Drawing.Size(554, 420)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "Video"
        Me.tabPage2.UseVisualStyleBackColor = True
        '
        'tabPage3
        '
        Me.tabPage3.Controls.Add(Me.label36)
        Me.tabPage3.Controls.Add(Me.panel4)
        Me.tabPage3.Controls.Add(Me.chkNoAudio)
        Me.tabPage3.Controls.Add(Me.lblATrack)
        Me.tabPage3.Controls.Add(Me.cboATrack)
        Me.tabPage3.Controls.Add(Me.txtAudio)
        Me.tabPage3.Controls.Add(Me.cmdOpenAudio)
        Me.tabPage3.Controls.Add(Me.label17)
        Me.tabPage3.Controls.Add(Me.lblTrack)
        Me.tabPage3.Controls.Add(Me.chkADirectshow)
        Me.tabPage3.Controls.Add(Me.lblDelay)
        Me.tabPage3.Controls.Add(Me.txtDelay)
        Me.tabPage3.Controls.Add(Me.cmdUp)
        Me.tabPage3.Controls.Add(Me.cmdDown)
        Me.tabPage3.Controls.Add(Me.cmdAudioAdd)
        Me.tabPage3.Controls.Add(Me.cmdAudioDel)
        Me.tabPage3.Controls.Add(Me.panel7)
        Me.tabPage3.Location = New System.Drawing.Point(4, 22)
        Me.tabPage3.Name = "tabPage3"
        Me.tabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage3.Size = New System.Drawing.Size(554, 420)
        Me.tabPage3.TabIndex = 2
        Me.tabPage3.Text = "Audio"
        Me.tabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.panel9)
        Me.TabPage4.Controls.Add(Me.codec1)
        Me.TabPage4.Controls.Add(Me.Panel10)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(554, 420)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Codec"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 8)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(57, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Media Info"
        '
        'label32
        '
        Me.label32.AutoSize = True
        Me.label32.Location = New System.Drawing.Point(100, 8)
        Me.label32.Name = "label32"
        Me.label32.Size = New System.Drawing.Size(31, 13)
        Me.label32.TabIndex = 1
        Me.label32.Text = "Input"
        '
        'label33
        '
        Me.label33.AutoSize = True
        Me.label33.Location = New System.Drawing.Point(325, 8)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(39, 13)
        Me.label33.TabIndex = 2
        Me.label33.Text = "Output"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 28)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(72, 13)
        Me.label4.TabIndex = 3
        Me.label4.Text = "Video Format:"
        Me.label4.UseMnemonic = False
        '
        'lblVFormat
        '
        Me.lblVFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVFormat.Location = New System.Drawing.Point(100, 28)
        Me.lblVFormat.Name = "lblVFormat"
        Me.lblVFormat.Size = New System.Drawing.Size(215, 17)
        Me.lblVFormat.TabIndex = 4
        '
        'lblOVFormat
        '
        Me.lblOVFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVFormat.Location = New System.Drawing.Point(325, 28)
        Me.lblOVFormat.Name = "lblOVFormat"
        Me.lblOVFormat.Size = New System.Drawing.Size(215, 17)
        Me.lblOVFormat.TabIndex = 5
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 47)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 13)
        Me.label6.TabIndex = 6
        Me.label6.Text = "Audio Format:"
        Me.label6.UseMnemonic = False
        '
        'lblAFormat
        '
        Me.lblAFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAFormat.Location = New System.Drawing.Point(100, 47)
        Me.lblAFormat.Name = "lblAFormat"
        Me.lblAFormat.Size = New System.Drawing.Size(215, 17)
        Me.lblAFormat.TabIndex = 7
        '
        'lblOAFormat
        '
        Me.lblOAFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAFormat.Location = New System.Drawing.Point(325, 47)
        Me.lblOAFormat.Name = "lblOAFormat"
        Me.lblOAFormat.Size = New System.Drawing.Size(215, 17)
        Me.lblOAFormat.TabIndex = 8
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(6, 66)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(70, 13)
        Me.label7.TabIndex = 9
        Me.label7.Text = "Video Bitrate:"
        Me.label7.UseMnemonic = False
        '
        'lblVBitrate
        '
        Me.lblVBitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVBitrate.Location = New System.Drawing.Point(100, 66)
        Me.lblVBitrate.Name = "lblVBitrate"
        Me.lblVBitrate.Size = New System.Drawing.Size(215, 17)
        Me.lblVBitrate.TabIndex = 10
        '
        'lblOVBitrate
        '
        Me.lblOVBitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOVBitrate.Location = New System.Drawing.Point(325, 66)
        Me.lblOVBitrate.Name = "lblOVBitrate"
        Me.lblOVBitrate.Size = New System.Drawing.Size(215, 17)
        Me.lblOVBitrate.TabIndex = 11
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(6, 85)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(70, 13)
        Me.label9.TabIndex = 12
        Me.label9.Text = "Audio Bitrate:"
        Me.label9.UseMnemonic = False
        '
        'lblABitrate
        '
        Me.lblABitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblABitrate.Location = New System.Drawing.Point(100, 85)
        Me.lblABitrate.Name = "lblABitrate"
        Me.lblABitrate.Size = New System.Drawing.Size(215, 17)
        Me.lblABitrate.TabIndex = 13
        '
        'lblOABitrate
        '
        Me.lblOABitrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOABitrate.Location = New System.Drawing.Point(325, 85)
        Me.lblOABitrate.Name = "lblOABitrate"
        Me.lblOABitrate.Size = New System.Drawing.Size(215, 17)
        Me.lblOABitrate.TabIndex = 14
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(6, 104)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(60, 13)
        Me.label8.TabIndex = 15
        Me.label8.Text = "Resolution:"
        Me.label8.UseMnemonic = False
        '
        'lblResolution
        '
        Me.lblResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResolution.Location = New System.Drawing.Point(100, 104)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(215, 17)
        Me.lblResolution.TabIndex = 16
        '
        'lblOResolution
        '
        Me.lblOResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOResolution.Location = New System.Drawing.Point(325, 104)
        Me.lblOResolution.Name = "lblOResolution"
        Me.lblOResolution.Size = New System.Drawing.Size(215, 17)
        Me.lblOResolution.TabIndex = 17
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(6, 123)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(54, 13)
        Me.label10.TabIndex = 18
        Me.label10.Text = "Channels:"
        Me.label10.UseMnemonic = False
        '
        'lblChannels
        '
        Me.lblChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblChannels.Location = New System.Drawing.Point(100, 123)
        Me.lblChannels.Name = "lblChannels"
        Me.lblChannels.Size = New System.Drawing.Size(215, 17)
        Me.lblChannels.TabIndex = 19
        '
        'lblOChannels
        '
        Me.lblOChannels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOChannels.Location = New System.Drawing.Point(325, 123)
        Me.lblOChannels.Name = "lblOChannels"
        Me.lblOChannels.Size = New System.Drawing.Size(215, 17)
        Me.lblOChannels.TabIndex = 20
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(6, 142)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(71, 13)
        Me.label11.TabIndex = 21
        Me.label11.Text = "Aspect Ratio:"
        Me.label11.UseMnemonic = False
        '
        'lblAspect
        '
        Me.lblAspect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAspect.Location = New System.Drawing.Point(100, 142)
        Me.lblAspect.Name = "lblAspect"
        Me.lblAspect.Size = New System.Drawing.Size(215, 17)
        Me.lblAspect.TabIndex = 22
        '
        'lblOAspect
        '
        Me.lblOAspect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOAspect.Location = New System.Drawing.Point(325, 142)
        Me.lblOAspect.Name = "lblOAspect"
        Me.lblOAspect.Size = New System.Drawing.Size(215, 17)
        Me.lblOAspect.TabIndex = 23
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(6, 161)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(65, 13)
        Me.label12.TabIndex = 24
        Me.label12.Text = "Frame Rate:"
        Me.label12.UseMnemonic = False
        '
        'lblFPS
        '
        Me.lblFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFPS.Location = New System.Drawing.Point(100, 161)
        Me.lblFPS.Name = "lblFPS"
        Me.lblFPS.Size = New System.Drawing.Size(215, 17)
        Me.lblFPS.TabIndex = 25
        '
        'lblOFPS
        '
        Me.lblOFPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOFPS.Location = New System.Drawing.Point(325, 161)
        Me.lblOFPS.Name = "lblOFPS"
        Me.lblOFPS.Size = New System.Drawing.Size(215, 17)
        Me.lblOFPS.TabIndex = 26
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(6, 180)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(43, 13)
        Me.label13.TabIndex = 27
        Me.label13.Text = "Length:"
        Me.label13.UseMnemonic = False
        '
        'lblLength
        '
        Me.lblLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLength.Location = New System.Drawing.Point(100, 180)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(215, 17)
        Me.lblLength.TabIndex = 28
        '
        'lblOLength
        '
        Me.lblOLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOLength.Location = New System.Drawing.Point(325, 180)
        Me.lblOLength.Name = "lblOLength"
        Me.lblOLength.Size = New System.Drawing.Size(215, 17)
        Me.lblOLength.TabIndex = 29
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(6, 199)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(49, 13)
        Me.label14.TabIndex = 30
        Me.label14.Text = "File Size:"
        Me.label14.UseMnemonic = False
        '
        'lblSize
        '
        Me.lblSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSize.Location = New System.Drawing.Point(100, 199)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(215, 17)
        Me.lblSize.TabIndex = 31
        '
        'lblOSize
        '
        Me.lblOSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOSize.Location = New System.Drawing.Point(325, 199)
        Me.lblOSize.Name = "lblOSize"
        Me.lblOSize.Size = New System.Drawing.Size(215, 17)
        Me.lblOSize.TabIndex = 32
        '
        'label34
        '
        Me.label34.AutoSize = True
        Me.label34.Location = New System.Drawing.Point(6, 226)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(45, 13)
        Me.label34.TabIndex = 33
        Me.label34.Text = "Preview"
        '
        'imgLoad
        '
        Me.imgLoad.Image = CType(resources.GetObject("imgLoad.Image"), System.Drawing.Image)
        Me.imgLoad.Location = New System.Drawing.Point(212, 274)
        Me.imgLoad.Name = "imgLoad"
        Me.imgLoad.Size = New System.Drawing.Size(32, 32)
        Me.imgLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.imgLoad.TabIndex = 34
        '
        'imgScreen
        '
        Me.imgScreen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgScreen.ContextMenuStrip = Me.PicMenu
        Me.imgScreen.Location = New System.Drawing.Point(100, 226)
        Me.imgScreen.Name = "imgScreen"
        Me.imgScreen.Size = New System.Drawing.Size(256, 144)
        Me.imgScreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgScreen.TabIndex = 35
        '
        'trackbar
        '
        Me.trackbar.Location = New System.Drawing.Point(100, 374)
        Me.trackbar.Name = "trackbar"
        Me.trackbar.Size = New System.Drawing.Size(256, 45)
        Me.trackbar.TabIndex = 36
        Me.trackbar.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.optInput)
        Me.panel2.Controls.Add(Me.optOutput)
        Me.panel2.Location = New System.Drawing.Point(362, 226)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(80, 44)
        Me.panel2.TabIndex = 37
        '
        'optInput
        '
        Me.optInput.AutoSize = True
        Me.optInput.Checked = True
        Me.optInput.Location = New System.Drawing.Point(3, 3)
        Me.optInput.Name = "optInput"
        Me.optInput.Size = New System.Drawing.Size(49, 17)
        Me.optInput.TabIndex = 0
        Me.optInput.TabStop = True
        Me.optInput.Text = "Input"
        Me.optInput.UseVisualStyleBackColor = True
        '
        'optOutput
        '
        Me.optOutput.AutoSize = True
        Me.optOutput.Location = New System.Drawing.Point(3, 23)
        Me.optOutput.Name = "optOutput"
        Me.optOutput.Size = New System.Drawing.Size(57, 17)
        Me.optOutput.TabIndex = 1
        Me.optOutput.Text = "Output"
        Me.optOutput.UseVisualStyleBackColor = True
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.optMP4)
        Me.panel1.Controls.Add(Me.optMKV)
        Me.panel1.Controls.Add(Me.optBluray)
        Me.panel1.Controls.Add(Me.chkiPod)
        Me.panel1.Controls.Add(Me.chkRecompress)
        Me.panel1.Controls.Add(Me.panel3)
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Location = New System.Drawing.Point(6, 6)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(537, 41)
        Me.panel1.TabIndex = 0
        '
        'optMP4
        '
        Me.optMP4.AutoSize = True
        Me.optMP4.Checked = True
        Me.optMP4.Location = New System.Drawing.Point(116, 2)
        Me.optMP4.Name = "optMP4"
        Me.optMP4.Size = New System.Drawing.Size(47, 17)
        Me.optMP4.TabIndex = 0
        Me.optMP4.TabStop = True
        Me.optMP4.Text = "MP4"
        Me.optMP4.UseVisualStyleBackColor = True
        '
        'optMKV
        '
        Me.optMKV.AutoSize = True
        Me.optMKV.Location = New System.Drawing.Point(195, 2)
        Me.optMKV.Name = "optMKV"
        Me.optMKV.Size = New System.Drawing.Size(48, 17)
        Me.optMKV.TabIndex = 1
        Me.optMKV.Text = "MKV"
        Me.optMKV.UseVisualStyleBackColor = True
        '
        'optBluray
        '
        Me.optBluray.AutoSize = True
        Me.optBluray.Location = New System.Drawing.Point(268, 2)
        Me.optBluray.Name = "optBluray"
        Me.optBluray.Size = New System.Drawing.Size(57, 17)
        Me.optBluray.TabIndex = 2
        Me.optBluray.Text = "Blu-ray"
        Me.optBluray.UseVisualStyleBackColor = True
        '
        'chkiPod
        '
        Me.chkiPod.AutoSize = True
        Me.chkiPod.Location = New System.Drawing.Point(116, 20)
        Me.chkiPod.Name = "chkiPod"
        Me.chkiPod.Size = New System.Drawing.Size(108, 17)
        Me.chkiPod.TabIndex = 3
        Me.chkiPod.Text = "Format for iTunes"
        Me.chkiPod.UseVisualStyleBackColor = True
        '
        'chkRecompress
        '
        Me.chkRecompress.AutoSize = True
        Me.chkRecompress.Location = New System.Drawing.Point(116, 20)
        Me.chkRecompress.Name = "chkRecompress"
        Me.chkRecompress.Size = New System.Drawing.Size(143, 17)
        Me.chkRecompress.TabIndex = 4
        Me.chkRecompress.Text = "Don't Recompress Audio"
        Me.chkRecompress.UseVisualStyleBackColor = True
        Me.chkRecompress.Visible = False
        '
        'panel3
        '
        Me.panel3.Controls.Add(Me.optAAC)
        Me.panel3.Controls.Add(Me.optAC3)
        Me.panel3.Location = New System.Drawing.Point(330, 2)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(202, 25)
        Me.panel3.TabIndex = 5
        '
        'optAAC
        '
        Me.optAAC.AutoSize = True
        Me.optAAC.Location = New System.Drawing.Point(109, 1)
        Me.optAAC.Name = "optAAC"
        Me.optAAC.Size = New System.Drawing.Size(46, 17)
        Me.optAAC.TabIndex = 0
        Me.optAAC.Text = "AAC"
        Me.optAAC.UseVisualStyleBackColor = True
        Me.optAAC.Visible = False
        '
        'optAC3
        '
        Me.optAC3.AutoSize = True
        Me.optAC3.Checked = True
        Me.optAC3.Location = New System.Drawing.Point(27, 1)
        Me.optAC3.Name = "optAC3"
        Me.optAC3.Size = New System.Drawing.Size(45, 17)
        Me.optAC3.TabIndex = 1
        Me.optAC3.TabStop = True
        Me.optAC3.Text = "AC3"
        Me.optAC3.UseVisualStyleBackColor = True
        Me.optAC3.Visible = False
        '
        'video1
        '
        Me.video1.Controls.Add(Me.chkNoResize)
        Me.video1.Controls.Add(Me.optAutoSize)
        Me.video1.Controls.Add(Me.optCustomSize)
        Me.video1.Controls.Add(Me.chkAspect)
        Me.video1.Controls.Add(Me.cboAspect)
        Me.video1.Controls.Add(Me.chkOAspect)
        Me.video1.Controls.Add(Me.cboOAspect)
        Me.video1.Controls.Add(Me.txtSizeX)
        Me.video1.Controls.Add(Me.lblX)
        Me.video1.Controls.Add(Me.txtSizeY)
        Me.video1.Controls.Add(Me.chkMaxSize)
        Me.video1.Controls.Add(Me.chkUpscale)
        Me.video1.Controls.Add(Me.chkBlackBars)
        Me.video1.Controls.Add(Me.txtMaxX)
        Me.video1.Controls.Add(Me.lblMaxX)
        Me.video1.Controls.Add(Me.txtMaxY)
        Me.video1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.video1.Location = New System.Drawing.Point(6, 53)
        Me.video1.Name = "video1"
        Me.video1.Size = New System.Drawing.Size(537, 78)
        Me.video1.TabIndex = 1
        '
        'chkNoResize
        '
        Me.chkNoResize.AutoSize = True
        Me.chkNoResize.Location = New System.Drawing.Point(262, 5)
        Me.chkNoResize.Name = "chkNoResize"
        Me.chkNoResize.Size = New System.Drawing.Size(75, 17)
        Me.chkNoResize.TabIndex = 0
        Me.chkNoResize.Text = "No Resize"
        Me.chkNoResize.UseVisualStyleBackColor = True
        '
        'optAutoSize
        '
        Me.optAutoSize.AutoSize = True
        Me.optAutoSize.Checked = True
        Me.optAutoSize.Location = New System.Drawing.Point(343, 4)
        Me.optAutoSize.Name = "optAutoSize"
        Me.optAutoSize.Size = New System.Drawing.Size(82, 17)
        Me.optAutoSize.TabIndex = 1
        Me.optAutoSize.TabStop = True
        Me.optAutoSize.Text = "Auto Resize"
        Me.optAutoSize.UseVisualStyleBackColor = True
        '
        'optCustomSize
        '
        Me.optCustomSize.AutoSize = True
        Me.optCustomSize.Location = New System.Drawing.Point(440, 4)
        Me.optCustomSize.Name = "optCustomSize"
        Me.optCustomSize.Size = New System.Drawing.Size(95, 17)
        Me.optCustomSize.TabIndex = 2
        Me.optCustomSize.Text = "Custom Resize"
        Me.optCustomSize.UseVisualStyleBackColor = True
        '
        'chkAspect
        '
        Me.chkAspect.AutoSize = True
        Me.chkAspect.Location = New System.Drawing.Point(4, 27)
        Me.chkAspect.Name = "chkAspect"
        Me.chkAspect.Size = New System.Drawing.Size(130, 17)
        Me.chkAspect.TabIndex = 3
        Me.chkAspect.Text = "Override Aspect Ratio"
        Me.chkAspect.UseVisualStyleBackColor = True
        '
        'cboAspect
        '
        Me.cboAspect.FormattingEnabled = True
        Me.cboAspect.Items.AddRange(New Object() {"4:3", "16:9", "1.85:1", "2.35:1", "2.40:1"})
        Me.cboAspect.Location = New System.Drawing.Point(100, 25)
        Me.cboAspect.Name = "cboAspect"
        Me.cboAspect.Size = New System.Drawing.Size(63, 21)
        Me.cboAspect.TabIndex = 4
        Me.cboAspect.Text = "16:9"
        Me.cboAspect.Visible = False
        '
        'chkOAspect
        '
        Me.chkOAspect.AutoSize = True
        Me.chkOAspect.Location = New System.Drawing.Point(169, 27)
        Me.chkOAspect.Name = "chkOAspect"
        Me.chkOAspect.Size = New System.Drawing.Size(137, 17)
        Me.chkOAspect.TabIndex = 5
        Me.chkOAspect.Text = "Override Output Aspect"
        Me.chkOAspect.UseVisualStyleBackColor = True
        Me.chkOAspect.Visible = False
        '
        'cboOAspect
        '
        Me.cboOAspect.FormattingEnabled = True
        Me.cboOAspect.Items.AddRange(New Object() {"4:3", "16:9", "1.85:1", "2.35:1", "2.40:1"})
        Me.cboOAspect.Location = New System.Drawing.Point(272, 25)
        Me.cboOAspect.Name = "cboOAspect"
        Me.cboOAspect.Size = New System.Drawing.Size(63, 21)
        Me.cboOAspect.TabIndex = 6
        Me.cboOAspect.Text = "16:9"
        Me.cboOAspect.Visible = False
        '
        'txtSizeX
        '
        Me.txtSizeX.Location = New System.Drawing.Point(344, 25)
        Me.txtSizeX.Name = "txtSizeX"
        Me.txtSizeX.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeX.TabIndex = 7
        Me.txtSizeX.Visible = False
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(423, 28)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(14, 13)
        Me.lblX.TabIndex = 8
        Me.lblX.Text = "X"
        Me.lblX.Visible = False
        '
        'txtSizeY
        '
        Me.txtSizeY.Location = New System.Drawing.Point(446, 25)
        Me.txtSizeY.Name = "txtSizeY"
        Me.txtSizeY.Size = New System.Drawing.Size(73, 20)
        Me.txtSizeY.TabIndex = 9
        Me.txtSizeY.Visible = False
        '
        'chkMaxSize
        '
        Me.chkMaxSize.AutoSize = True
        Me.chkMaxSize.Location = New System.Drawing.Point(4, 50)
        Me.chkMaxSize.Name = "chkMaxSize"
        Me.chkMaxSize.Size = New System.Drawing.Size(126, 17)
        Me.chkMaxSize.TabIndex = 10
        Me.chkMaxSize.Text = "Maximum Resolution:"
        Me.chkMaxSize.UseVisualStyleBackColor = True
        '
        'chkUpscale
        '
        Me.chkUpscale.AutoSize = True
        Me.chkUpscale.Location = New System.Drawing.Point(136, 50)
        Me.chkUpscale.Name = "chkUpscale"
        Me.chkUpscale.Size = New System.Drawing.Size(101, 17)
        Me.chkUpscale.TabIndex = 11
        Me.chkUpscale.Text = "Allow Upscaling"
        Me.chkUpscale.UseVisualStyleBackColor = True
        Me.chkUpscale.Visible = False
        '
        'chkBlackBars
        '
        Me.chkBlackBars.AutoSize = True
        Me.chkBlackBars.Location = New System.Drawing.Point(243, 50)
        Me.chkBlackBars.Name = "chkBlackBars"
        Me.chkBlackBars.Size = New System.Drawing.Size(77, 17)
        Me.chkBlackBars.TabIndex = 12
        Me.chkBlackBars.Text = "Black Bars"
        Me.chkBlackBars.UseVisualStyleBackColor = True
        Me.chkBlackBars.Visible = False
        '
        'txtMaxX
        '
        Me.txtMaxX.Location = New System.Drawing.Point(344, 49)
        Me.txtMaxX.Name = "txtMaxX"
        Me.txtMaxX.Size = New System.Drawing.Size(73, 20)
        Me.txtMaxX.TabIndex = 13
        Me.txtMaxX.Visible = False
        '
        'lblMaxX
        '
        Me.lblMaxX.AutoSize = True
        Me.lblMaxX.Location = New System.Drawing.Point(423, 51)
        Me.lblMaxX.Name = "lblMaxX"
        Me.lblMaxX.Size = New System.Drawing.Size(14, 13)
        Me.lblMaxX.TabIndex = 14
        Me.lblMaxX.Text = "X"
        Me.lblMaxX.Visible = False
        '
        'txtMaxY
        '
        Me.txtMaxY.Location = New System.Drawing.Point(446, 49)
        Me.txtMaxY.Name = "txtMaxY"
        Me.txtMaxY.Size = New System.Drawing.Size(73, 20)
        Me.txtMaxY.TabIndex = 15
        Me.txtMaxY.Visible = False
        '
        'video2
        '
        Me.video2.Controls.Add(Me.chkDeinterlace)
        Me.video2.Controls.Add(Me.chkFPS2x)
        Me.video2.Controls.Add(Me.cboFieldOrder)
        Me.video2.Controls.Add(Me.label3)
        Me.video2.Controls.Add(Me.chkFPS)
        Me.video2.Controls.Add(Me.cboFPS)
        Me.video2.Controls.Add(Me.chkAutoCrop)
        Me.video2.Controls.Add(Me.chkCrop)
        Me.video2.Controls.Add(Me.lblCropL)
        Me.video2.Controls.Add(Me.txtCropL)
        Me.video2.Controls.Add(Me.lblCropT)
        Me.video2.Controls.Add(Me.txtCropT)
        Me.video2.Controls.Add(Me.lblCropR)
        Me.video2.Controls.Add(Me.txtCropR)
        Me.video2.Controls.Add(Me.lblCropB)
        Me.video2.Controls.Add(Me.txtCropB)
        Me.video2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.video2.Location = New System.Drawing.Point(6, 137)
        Me.video2.Name = "video2"
        Me.video2.Size = New System.Drawing.Size(537, 78)
        Me.video2.TabIndex = 2
        '
        'chkDeinterlace
        '
        Me.chkDeinterlace.AutoSize = True
        Me.chkDeinterlace.Location = New System.Drawing.Point(4, 5)
        Me.chkDeinterlace.Name = "chkDeinterlace"
        Me.chkDeinterlace.Size = New System.Drawing.Size(80, 17)
        Me.chkDeinterlace.TabIndex = 0
        Me.chkDeinterlace.Text = "Deinterlace"
        Me.chkDeinterlace.UseVisualStyleBackColor = True
        '
        'chkFPS2x
        '
        Me.chkFPS2x.AutoSize = True
        Me.chkFPS2x.Location = New System.Drawing.Point(85, 5)
        Me.chkFPS2x.Name = "chkFPS2x"
        Me.chkFPS2x.Size = New System.Drawing.Size(118, 17)
        Me.chkFPS2x.TabIndex = 1
        Me.chkFPS2x.Text = "Double Frame Rate"
        Me.chkFPS2x.UseVisualStyleBackColor = True
        Me.chkFPS2x.Visible = False
        '
        'cboFieldOrder
        '
        Me.cboFieldOrder.FormattingEnabled = True
        Me.cboFieldOrder.Items.AddRange(New Object() {"TFF", "BFF"})
        Me.cboFieldOrder.Location = New System.Drawing.Point(209, 3)
        Me.cboFieldOrder.Name = "cboFieldOrder"
        Me.cboFieldOrder.Size = New System.Drawing.Size(45, 21)
        Me.cboFieldOrder.TabIndex = 2
        Me.cboFieldOrder.Text = "TFF"
        Me.cboFieldOrder.Visible = False
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Enabled = False
        Me.label3.Location = New System.Drawing.Point(243, 5)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(0, 13)
        Me.label3.TabIndex = 3
        Me.label3.Visible = False
        '
        'chkFPS
        '
        Me.chkFPS.AutoSize = True
        Me.chkFPS.Location = New System.Drawing.Point(343, 5)
        Me.chkFPS.Name = "chkFPS"
        Me.chkFPS.Size = New System.Drawing.Size(121, 17)
        Me.chkFPS.TabIndex = 4
        Me.chkFPS.Text = "Convert Frame Rate"
        Me.chkFPS.UseVisualStyleBackColor = True
        '
        'cboFPS
        '
        Me.cboFPS.FormattingEnabled = True
        Me.cboFPS.Items.AddRange(New Object() {"23.976", "25", "29.97", "50", "59.94"})
        Me.cboFPS.Location = New System.Drawing.Point(456, 3)
        Me.cboFPS.Name = "cboFPS"
        Me.cboFPS.Size = New System.Drawing.Size(63, 21)
        Me.cboFPS.TabIndex = 5
        Me.cboFPS.Text = "23.976"
        Me.cboFPS.Visible = False
        '
        'chkAutoCrop
        '
        Me.chkAutoCrop.AutoSize = True
        Me.chkAutoCrop.Location = New System.Drawing.Point(4, 28)
        Me.chkAutoCrop.Name = "chkAutoCrop"
        Me.chkAutoCrop.Size = New System.Drawing.Size(73, 17)
        Me.chkAutoCrop.TabIndex = 6
        Me.chkAutoCrop.Text = "Auto Crop"
        Me.chkAutoCrop.UseVisualStyleBackColor = True
        '
        'chkCrop
        '
        Me.chkCrop.AutoSize = True
        Me.chkCrop.Location = New System.Drawing.Point(4, 51)
        Me.chkCrop.Name = "chkCrop"
        Me.chkCrop.Size = New System.Drawing.Size(86, 17)
        Me.chkCrop.TabIndex = 7
        Me.chkCrop.Text = "Custom Crop"
        Me.chkCrop.UseVisualStyleBackColor = True
        '
        'lblCropL
        '
        Me.lblCropL.AutoSize = True
        Me.lblCropL.Location = New System.Drawing.Point(296, 29)
        Me.lblCropL.Name = "lblCropL"
        Me.lblCropL.Size = New System.Drawing.Size(28, 13)
        Me.lblCropL.TabIndex = 8
        Me.lblCropL.Text = "Left:"
        Me.lblCropL.Visible = False
        '
        'txtCropL
        '
        Me.txtCropL.Location = New System.Drawing.Point(330, 26)
        Me.txtCropL.Name = "txtCropL"
        Me.txtCropL.Size = New System.Drawing.Size(67, 20)
        Me.txtCropL.TabIndex = 9
        Me.txtCropL.Visible = False
        '
        'lblCropT
        '
        Me.lblCropT.AutoSize = True
        Me.lblCropT.Location = New System.Drawing.Point(417, 29)
        Me.lblCropT.Name = "lblCropT"
        Me.lblCropT.Size = New System.Drawing.Size(29, 13)
        Me.lblCropT.TabIndex = 10
        Me.lblCropT.Text = "Top:"
        Me.lblCropT.Visible = False
        '
        'txtCropT
        '
        Me.txtCropT.Location = New System.Drawing.Point(452, 26)
        Me.txtCropT.Name = "txtCropT"
        Me.txtCropT.Size = New System.Drawing.Size(67, 20)
        Me.txtCropT.TabIndex = 11
        Me.txtCropT.Visible = False
        '
        'lblCropR
        '
        Me.lblCropR.AutoSize = True
        Me.lblCropR.Location = New System.Drawing.Point(289, 52)
        Me.lblCropR.Name = "lblCropR"
        Me.lblCropR.Size = New System.Drawing.Size(35, 13)
        Me.lblCropR.TabIndex = 12
        Me.lblCropR.Text = "Right:"
        Me.lblCropR.Visible = False
        '
        'txtCropR
        '
        Me.txtCropR.Location = New System.Drawing.Point(330, 49)
        Me.txtCropR.Name = "txtCropR"
        Me.txtCropR.Size = New System.Drawing.Size(67, 20)
        Me.txtCropR.TabIndex = 13
        Me.txtCropR.Visible = False
        '
        'lblCropB
        '
        Me.lblCropB.AutoSize = True
        Me.lblCropB.Location = New System.Drawing.Point(402, 52)
        Me.lblCropB.Name = "lblCropB"
        Me.lblCropB.Size = New System.Drawing.Size(43, 13)
        Me.lblCropB.TabIndex = 14
        Me.lblCropB.Text = "Bottom:"
        Me.lblCropB.Visible = False
        '
        'txtCropB
        '
        Me.txtCropB.Location = New System.Drawing.Point(452, 49)
        Me.txtCropB.Name = "txtCropB"
        Me.txtCropB.Size = New System.Drawing.Size(67, 20)
        Me.txtCropB.TabIndex = 15
        Me.txtCropB.Visible = False
        '
        'chkRemuxVideo
        '
        Me.chkRemuxVideo.AutoSize = True
        Me.chkRemuxVideo.Location = New System.Drawing.Point(10, 223)
        Me.chkRemuxVideo.Name = "chkRemuxVideo"
        Me.chkRemuxVideo.Size = New System.Drawing.Size(143, 17)
        Me.chkRemuxVideo.TabIndex = 3
        Me.chkRemuxVideo.Text = "Don't Recompress Video"
        Me.chkRemuxVideo.UseVisualStyleBackColor = True
        Me.chkRemuxVideo.Visible = False
        '
        'chkDirectshow
        '
        Me.chkDirectshow.AutoSize = True
        Me.chkDirectshow.Location = New System.Drawing.Point(343, 223)
        Me.chkDirectshow.Name = "chkDirectshow"
        Me.chkDirectshow.Size = New System.Drawing.Size(180, 17)
        Me.chkDirectshow.TabIndex = 4
        Me.chkDirectshow.Text = "Force Decoding with Directshow"
        Me.chkDirectshow.UseVisualStyleBackColor = True
        Me.chkDirectshow.Visible = False
        '
        'label36
        '
        Me.label36.AutoSize = True
        Me.label36.Location = New System.Drawing.Point(6, 8)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(56, 13)
        Me.label36.TabIndex = 0
        Me.label36.Text = "Audio File:"
        '
        'panel4
        '
        Me.panel4.Controls.Add(Me.optVideo)
        Me.panel4.Controls.Add(Me.optSeparate)
        Me.panel4.Location = New System.Drawing.Point(6, 24)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(220, 22)
        Me.panel4.TabIndex = 1
        '
        'optVideo
        '
        Me.optVideo.AutoSize = True
        Me.optVideo.Checked = True
        Me.optVideo.Location = New System.Drawing.Point(3, 3)
        Me.optVideo.Name = "optVideo"
        Me.optVideo.Size = New System.Drawing.Size(78, 17)
        Me.optVideo.TabIndex = 0
        Me.optVideo.TabStop = True
        Me.optVideo.Text = "From Video"
        Me.optVideo.UseVisualStyleBackColor = True
        '
        'optSeparate
        '
        Me.optSeparate.AutoSize = True
        Me.optSeparate.Location = New System.Drawing.Point(87, 3)
        Me.optSeparate.Name = "optSeparate"
        Me.optSeparate.Size = New System.Drawing.Size(113, 17)
        Me.optSeparate.TabIndex = 1
        Me.optSeparate.Text = "From Separate File"
        Me.optSeparate.UseVisualStyleBackColor = True
        '
        'chkNoAudio
        '
        Me.chkNoAudio.AutoSize = True
        Me.chkNoAudio.Location = New System.Drawing.Point(230, 27)
        Me.chkNoAudio.Name = "chkNoAudio"
        Me.chkNoAudio.Size = New System.Drawing.Size(70, 17)
        Me.chkNoAudio.TabIndex = 2
        Me.chkNoAudio.Text = "No Audio"
        Me.chkNoAudio.UseVisualStyleBackColor = True
        '
        'lblATrack
        '
        Me.lblATrack.AutoSize = True
        Me.lblATrack.Location = New System.Drawing.Point(296, 29)
        Me.lblATrack.Name = "lblATrack"
        Me.lblATrack.Size = New System.Drawing.Size(68, 13)
        Me.lblATrack.TabIndex = 3
        Me.lblATrack.Text = "Audio Track:"
        Me.lblATrack.Visible = False
        '
        'cboATrack
        '
        Me.cboATrack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboATrack.DropDownWidth = 180
        Me.cboATrack.FormattingEnabled = True
        Me.cboATrack.Items.AddRange(New Object() {"Default"})
        Me.cboATrack.Location = New System.Drawing.Point(370, 26)
        Me.cboATrack.Name = "cboATrack"
        Me.cboATrack.Size = New System.Drawing.Size(180, 21)
        Me.cboATrack.TabIndex = 4
        Me.cboATrack.Visible = False
        '
        'txtAudio
        '
        Me.txtAudio.AllowDrop = True
        Me.txtAudio.Enabled = False
        Me.txtAudio.FormattingEnabled = True
        Me.txtAudio.Location = New System.Drawing.Point(9, 52)
        Me.txtAudio.Name = "txtAudio"
        Me.txtAudio.Size = New System.Drawing.Size(457, 21)
        Me.txtAudio.TabIndex = 5
        '
        'cmdOpenAudio
        '
        Me.cmdOpenAudio.Location = New System.Drawing.Point(472, 50)
        Me.cmdOpenAudio.Name = "cmdOpenAudio"
        Me.cmdOpenAudio.Size = New System.Drawing.Size(75, 23)
        Me.cmdOpenAudio.TabIndex = 6
        Me.cmdOpenAudio.Text = "Open"
        Me.cmdOpenAudio.UseVisualStyleBackColor = True
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(6, 85)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(75, 13)
        Me.label17.TabIndex = 7
        Me.label17.Text = "Current Track:"
        '
        'lblTrack
        '
        Me.lblTrack.AutoSize = True
        Me.lblTrack.Location = New System.Drawing.Point(87, 85)
        Me.lblTrack.Name = "lblTrack"
        Me.lblTrack.Size = New System.Drawing.Size(30, 13)
        Me.lblTrack.TabIndex = 8
        Me.lblTrack.Text = "1 / 1"
        '
        'chkADirectshow
        '
        Me.chkADirectshow.AutoSize = True
        Me.chkADirectshow.Location = New System.Drawing.Point(123, 84)
        Me.chkADirectshow.Name = "chkADirectshow"
        Me.chkADirectshow.Size = New System.Drawing.Size(142, 17)
        Me.chkADirectshow.TabIndex = 9
        Me.chkADirectshow.Text = "Decode with Directshow"
        Me.chkADirectshow.UseVisualStyleBackColor = True
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(272, 85)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(59, 13)
        Me.lblDelay.TabIndex = 10
        Me.lblDelay.Text = "Delay: (ms)"
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(337, 82)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(59, 20)
        Me.txtDelay.TabIndex = 11
        '
        'cmdUp
        '
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(402, 80)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(31, 23)
        Me.cmdUp.TabIndex = 12
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(437, 80)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(31, 23)
        Me.cmdDown.TabIndex = 13
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdAudioAdd
        '
        Me.cmdAudioAdd.Location = New System.Drawing.Point(472, 80)
        Me.cmdAudioAdd.Name = "cmdAudioAdd"
        Me.cmdAudioAdd.Size = New System.Drawing.Size(36, 23)
        Me.cmdAudioAdd.TabIndex = 14
        Me.cmdAudioAdd.Text = "Add"
        Me.cmdAudioAdd.UseVisualStyleBackColor = True
        '
        'cmdAudioDel
        '
        Me.cmdAudioDel.Location = New System.Drawing.Point(514, 80)
        Me.cmdAudioDel.Name = "cmdAudioDel"
        Me.cmdAudioDel.Size = New System.Drawing.Size(33, 23)
        Me.cmdAudioDel.TabIndex = 15
        Me.cmdAudioDel.Text = "Del"
        Me.cmdAudioDel.UseVisualStyleBackColor = True
        '
        'panel7
        '
        Me.panel7.Controls.Add(Me.label5)
        Me.panel7.Controls.Add(Me.chkDownmix)
        Me.panel7.Controls.Add(Me.chkABitrate)
        Me.panel7.Controls.Add(Me.cboABitrate)
        Me.panel7.Controls.Add(Me.chkSample)
        Me.panel7.Controls.Add(Me.cboSample)
        Me.panel7.Controls.Add(Me.lblAACMode)
        Me.panel7.Controls.Add(Me.cboAACMode)
        Me.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel7.Location = New System.Drawing.Point(6, 112)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(537, 73)
        Me.panel7.TabIndex = 16
        '
        'label5
        '
        Me.label5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.label5.Location = New System.Drawing.Point(0, 0)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(537, 14)
        Me.label5.TabIndex = 0
        Me.label5.Text = "Audio Options"
        '
        'chkDownmix
        '
        Me.chkDownmix.AutoSize = True
        Me.chkDownmix.Enabled = False
        Me.chkDownmix.Location = New System.Drawing.Point(3, 16)
        Me.chkDownmix.Name = "chkDownmix"
        Me.chkDownmix.Size = New System.Drawing.Size(145, 17)
        Me.chkDownmix.TabIndex = 1
        Me.chkDownmix.Text = "Downmix Audio to Stereo"
        Me.chkDownmix.UseVisualStyleBackColor = True
        '
        'chkABitrate
        '
        Me.chkABitrate.AutoSize = True
        Me.chkABitrate.Location = New System.Drawing.Point(3, 39)
        Me.chkABitrate.Name = "chkABitrate"
        Me.chkABitrate.Size = New System.Drawing.Size(124, 17)
        Me.chkABitrate.TabIndex = 2
        Me.chkABitrate.Text = "Custom Audio Bitrate"
        Me.chkABitrate.UseVisualStyleBackColor = True
        '
        'cboABitrate
        '
        Me.cboABitrate.FormattingEnabled = True
        Me.cboABitrate.Items.AddRange(New Object() {"96", "128", "160", "192", "224", "256", "288", "320", "384", "448", "512", "640", "768", "1024", "1536"})
        Me.cboABitrate.Location = New System.Drawing.Point(139, 37)
        Me.cboABitrate.Name = "cboABitrate"
        Me.cboABitrate.Size = New System.Drawing.Size(63, 21)
        Me.cboABitrate.TabIndex = 3
        Me.cboABitrate.Text = "192"
        Me.cboABitrate.Visible = False
        '
        'chkSample
        '
        Me.chkSample.AutoSize = True
        Me.chkSample.Location = New System.Drawing.Point(343, 16)
        Me.chkSample.Name = "chkSample"
        Me.chkSample.Size = New System.Drawing.Size(117, 17)
        Me.chkSample.TabIndex = 4
        Me.chkSample.Text = "Force Sample Rate"
        Me.chkSample.UseVisualStyleBackColor = True
        '
        'cboSample
        '
        Me.cboSample.FormattingEnabled = True
        Me.cboSample.Items.AddRange(New Object() {"8000", "11025", "16000", "22050", "24000", "32000", "44100", "48000", "88200", "96000"})
        Me.cboSample.Location = New System.Drawing.Point(445, 14)
        Me.cboSample.Name = "cboSample"
        Me.cboSample.Size = New System.Drawing.Size(73, 21)
        Me.cboSample.TabIndex = 5
        Me.cboSample.Text = "48000"
        Me.cboSample.Visible = False
        '
        'lblAACMode
        '
        Me.lblAACMode.AutoSize = True
        Me.lblAACMode.Location = New System.Drawing.Point(340, 40)
        Me.lblAACMode.Name = "lblAACMode"
        Me.lblAACMode.Size = New System.Drawing.Size(61, 13)
        Me.lblAACMode.TabIndex = 6
        Me.lblAACMode.Text = "AAC Mode:"
        '
        'cboAACMode
        '
        Me.cboAACMode.FormattingEnabled = True
        Me.cboAACMode.Items.AddRange(New Object() {"Auto", "LC", "HE", "HEv2"})
        Me.cboAACMode.Location = New System.Drawing.Point(425, 37)
        Me.cboAACMode.Name = "cboAACMode"
        Me.cboAACMode.Size = New System.Drawing.Size(93, 21)
        Me.cboAACMode.TabIndex = 7
        Me.cboAACMode.Text = "Auto"
        '
        'panel9
        '
        Me.panel9.Controls.Add(Me.label15)
        Me.panel9.Controls.Add(Me.chk1Pass)
        Me.panel9.Controls.Add(Me.chkFastPass1)
        Me.panel9.Controls.Add(Me.chkCQ)
        Me.panel9.Controls.Add(Me.numCQ)
        Me.panel9.Controls.Add(Me.optAutoBitrate)
        Me.panel9.Controls.Add(Me.optCustomBitrate)
        Me.panel9.Controls.Add(Me.chkFileSize)
        Me.panel9.Controls.Add(Me.txtFileSize)
        Me.panel9.Controls.Add(Me.cboFileSize)
        Me.panel9.Controls.Add(Me.lblBitrate)
        Me.panel9.Controls.Add(Me.txtBitrate)
        Me.panel9.Controls.Add(Me.chkMaxBitrate)
        Me.panel9.Controls.Add(Me.txtMaxBitrate)
        Me.panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel9.Location = New System.Drawing.Point(6, 6)
        Me.panel9.Name = "panel9"
        Me.panel9.Size = New System.Drawing.Size(537, 86)
        Me.panel9.TabIndex = 0
        '
        'label15
        '
        Me.label15.BackColor = System.Drawing.SystemColors.ControlDark
        Me.label15.Location = New System.Drawing.Point(0, 0)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(537, 14)
        Me.label15.TabIndex = 0
        Me.label15.Text = "Codec Options"
        '
        'chk1Pass
        '
        Me.chk1Pass.AutoSize = True
        Me.chk1Pass.Location = New System.Drawing.Point(3, 16)
        Me.chk1Pass.Name = "chk1Pass"
        Me.chk1Pass.Size = New System.Drawing.Size(58, 17)
        Me.chk1Pass.TabIndex = 1
        Me.chk1Pass.Text = "1 Pass"
        Me.chk1Pass.UseVisualStyleBackColor = True
        '
        'chkFastPass1
        '
        Me.chkFastPass1.AutoSize = True
        Me.chkFastPass1.Location = New System.Drawing.Point(67, 16)
        Me.chkFastPass1.Name = "chkFastPass1"
        Me.chkFastPass1.Size = New System.Drawing.Size(94, 17)
        Me.chkFastPass1.TabIndex = 2
        Me.chkFastPass1.Text = "Fast First Pass"
        Me.chkFastPass1.UseVisualStyleBackColor = True
        '
        'chkCQ
        '
        Me.chkCQ.AutoSize = True
        Me.chkCQ.Location = New System.Drawing.Point(175, 16)
        Me.chkCQ.Name = "chkCQ"
        Me.chkCQ.Size = New System.Drawing.Size(103, 17)
        Me.chkCQ.TabIndex = 3
        Me.chkCQ.Text = "Constant Quality"
        Me.chkCQ.UseVisualStyleBackColor = True
        Me.chkCQ.Visible = False
        '
        'numCQ
        '
        Me.numCQ.DecimalPlaces = 1
        Me.numCQ.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numCQ.Location = New System.Drawing.Point(283, 15)
        Me.numCQ.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.numCQ.Name = "numCQ"
        Me.numCQ.Size = New System.Drawing.Size(52, 20)
        Me.numCQ.TabIndex = 4
        Me.numCQ.Visible = False
        '
        'optAutoBitrate
        '
        Me.optAutoBitrate.AutoSize = True
        Me.optAutoBitrate.Checked = True
        Me.optAutoBitrate.Location = New System.Drawing.Point(343, 15)
        Me.optAutoBitrate.Name = "optAutoBitrate"
        Me.optAutoBitrate.Size = New System.Drawing.Size(80, 17)
        Me.optAutoBitrate.TabIndex = 5
        Me.optAutoBitrate.TabStop = True
        Me.optAutoBitrate.Text = "Auto Bitrate"
        Me.optAutoBitrate.UseVisualStyleBackColor = True
        '
        'optCustomBitrate
        '
        Me.optCustomBitrate.AutoSize = True
        Me.optCustomBitrate.Location = New System.Drawing.Point(440, 15)
        Me.optCustomBitrate.Name = "optCustomBitrate"
        Me.optCustomBitrate.Size = New System.Drawing.Size(93, 17)
        Me.optCustomBitrate.TabIndex = 6
        Me.optCustomBitrate.Text = "Custom Bitrate"
        Me.optCustomBitrate.UseVisualStyleBackColor = True
        '
        'chkFileSize
        '
        Me.chkFileSize.AutoSize = True
        Me.chkFileSize.Location = New System.Drawing.Point(3, 39)
        Me.chkFileSize.Name = "chkFileSize"
        Me.chkFileSize.Size = New System.Drawing.Size(102, 17)
        Me.chkFileSize.TabIndex = 7
        Me.chkFileSize.Text = "Target File Size:"
        Me.chkFileSize.UseVisualStyleBackColor = True
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(110, 37)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(100, 20)
        Me.txtFileSize.TabIndex = 8
        Me.txtFileSize.Visible = False
        '
        'cboFileSize
        '
        Me.cboFileSize.FormattingEnabled = True
        Me.cboFileSize.Items.AddRange(New Object() {"B", "KB", "MB", "GB", "--", "KiB", "MiB", "GiB"})
        Me.cboFileSize.Location = New System.Drawing.Point(216, 37)
        Me.cboFileSize.Name = "cboFileSize"
        Me.cboFileSize.Size = New System.Drawing.Size(40, 21)
        Me.cboFileSize.TabIndex = 9
        Me.cboFileSize.Text = "MB"
        Me.cboFileSize.Visible = False
        '
        'lblBitrate
        '
        Me.lblBitrate.AutoSize = True
        Me.lblBitrate.Location = New System.Drawing.Point(344, 40)
        Me.lblBitrate.Name = "lblBitrate"
        Me.lblBitrate.Size = New System.Drawing.Size(72, 13)
        Me.lblBitrate.TabIndex = 10
        Me.lblBitrate.Text = "Bitrate (kbps):"
        Me.lblBitrate.Visible = False
        '
        'txtBitrate
        '
        Me.txtBitrate.Location = New System.Drawing.Point(422, 37)
        Me.txtBitrate.Name = "txtBitrate"
        Me.txtBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtBitrate.TabIndex = 11
        Me.txtBitrate.Visible = False
        '
        'chkMaxBitrate
        '
        Me.chkMaxBitrate.AutoSize = True
        Me.chkMaxBitrate.Location = New System.Drawing.Point(343, 62)
        Me.chkMaxBitrate.Name = "chkMaxBitrate"
        Me.chkMaxBitrate.Size = New System.Drawing.Size(103, 17)
        Me.chkMaxBitrate.TabIndex = 12
        Me.chkMaxBitrate.Text = "Maximum Bitrate"
        Me.chkMaxBitrate.UseVisualStyleBackColor = True
        '
        'txtMaxBitrate
        '
        Me.txtMaxBitrate.Location = New System.Drawing.Point(422, 60)
        Me.txtMaxBitrate.Name = "txtMaxBitrate"
        Me.txtMaxBitrate.Size = New System.Drawing.Size(96, 20)
        Me.txtMaxBitrate.TabIndex = 13
        Me.txtMaxBitrate.Visible = False
        '
        'codec1
        '
        Me.codec1.Controls.Add(Me.chkProfile)
        Me.codec1.Controls.Add(Me.cboProfile)
        Me.codec1.Controls.Add(Me.lblProfile)
        Me.codec1.Controls.Add(Me.cboLevel)
        Me.codec1.Controls.Add(Me.lblAdvanced)
        Me.codec1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.codec1.Location = New System.Drawing.Point(6, 98)
        Me.codec1.Name = "codec1"
        Me.codec1.Size = New System.Drawing.Size(537, 32)
        Me.codec1.TabIndex = 1
        '
        'chkProfile
        '
        Me.chkProfile.AutoSize = True
        Me.chkProfile.Location = New System.Drawing.Point(3, 7)
        Me.chkProfile.Name = "chkProfile"
        Me.chkProfile.Size = New System.Drawing.Size(95, 17)
        Me.chkProfile.TabIndex = 0
        Me.chkProfile.Text = "Enforce Profile"
        Me.chkProfile.UseVisualStyleBackColor = True
        '
        'cboProfile
        '
        Me.cboProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfile.FormattingEnabled = True
        Me.cboProfile.Items.AddRange(New Object() {"Baseline", "Main", "High"})
        Me.cboProfile.Location = New System.Drawing.Point(103, 5)
        Me.cboProfile.Name = "cboProfile"
        Me.cboProfile.Size = New System.Drawing.Size(62, 21)
        Me.cboProfile.TabIndex = 1
        Me.cboProfile.Visible = False
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = True
        Me.lblProfile.Location = New System.Drawing.Point(171, 8)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.Size = New System.Drawing.Size(18, 13)
        Me.lblProfile.TabIndex = 2
        Me.lblProfile.Text = "@"
        Me.lblProfile.Visible = False
        '
        'cboLevel
        '
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Items.AddRange(New Object() {" ", "1.0", "1.1", "1.2", "1.3", "2.0", "2.1", "2.2", "3.0", "3.1", "3.2", "4.0", "4.1", "4.2", "5.0", "5.1"})
        Me.cboLevel.Location = New System.Drawing.Point(195, 5)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(57, 21)
        Me.cboLevel.TabIndex = 3
        Me.cboLevel.Visible = False
        '
        'lblAdvanced
        '
        Me.lblAdvanced.AutoSize = True
        Me.lblAdvanced.Location = New System.Drawing.Point(398, 8)
        Me.lblAdvanced.Name = "lblAdvanced"
        Me.lblAdvanced.Size = New System.Drawing.Size(121, 13)
        Me.lblAdvanced.TabIndex = 4
        Me.lblAdvanced.TabStop = True
        Me.lblAdvanced.Text = "Advanced x264 Options"
        Me.lblAdvanced.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label18)
        Me.Panel10.Controls.Add(Me.chkSubtitles)
        Me.Panel10.Controls.Add(Me.cmdSubtitles)
        Me.Panel10.Controls.Add(Me.txtSubtitles)
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Location = New System.Drawing.Point(6, 136)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(537, 66)
        Me.Panel10.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Subtitles"
        '
        'chkSubtitles
        '
        Me.chkSubtitles.AutoSize = True
        Me.chkSubtitles.Location = New System.Drawing.Point(404, 16)
        Me.chkSubtitles.Name = "chkSubtitles"
        Me.chkSubtitles.Size = New System.Drawing.Size(88, 17)
        Me.chkSubtitles.TabIndex = 1
        Me.chkSubtitles.Text = "Use Subtitles"
        Me.chkSubtitles.UseVisualStyleBackColor = True
        '
        'cmdSubtitles
        '
        Me.cmdSubtitles.Enabled = False
        Me.cmdSubtitles.Location = New System.Drawing.Point(498, 36)
        Me.cmdSubtitles.Name = "cmdSubtitles"
        Me.cmdSubtitles.Size = New System.Drawing.Size(34, 23)
        Me.cmdSubtitles.TabIndex = 2
        Me.cmdSubtitles.Text = "..."
        Me.cmdSubtitles.UseVisualStyleBackColor = True
        '
        'txtSubtitles
        '
        Me.txtSubtitles.AllowDrop = True
        Me.txtSubtitles.Enabled = False
        Me.txtSubtitles.Location = New System.Drawing.Point(3, 39)
        Me.txtSubtitles.Name = "txtSubtitles"
        Me.txtSubtitles.Size = New System.Drawing.Size(489, 20)
        Me.txtSubtitles.TabIndex = 3
        '
        'openSubs
        '
        Me.openSubs.FileName = "OpenFileDialog1"
        '
        'savePic
        '
        Me.savePic.Filter = "JPEG Image|*.jpg"
        '
        'tmrLoad
        '
        Me.tmrLoad.Interval = 1
        '
        'tmrScreen
        '
        Me.tmrScreen.Interval = 1
        '
        'PicMenu
        '
        Me.PicMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem})
        Me.PicMenu.Name = "PicMenu"
        Me.PicMenu.Size = New System.Drawing.Size(99, 26)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'Edit
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 585)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.txtVideo)
        Me.Controls.Add(Me.cmdVideoOpen)
        Me.Controls.Add(Me.label35)
        Me.Controls.Add(Me.txtOutFile)
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.tabControl)
        Me.Controls.Add(Me.label16)
        Me.Controls.Add(Me.cboSettings)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Edit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit"
        Me.PicMenu.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.codec1.ResumeLayout(False)
        Me.codec1.PerformLayout()
        Me.panel9.ResumeLayout(False)
        Me.panel9.PerformLayout()
        Me.panel7.ResumeLayout(False)
        Me.panel7.PerformLayout()
        Me.panel4.ResumeLayout(False)
        Me.panel4.PerformLayout()
        Me.video2.ResumeLayout(False)
        Me.video2.PerformLayout()
        Me.video1.ResumeLayout(False)
        Me.video1.PerformLayout()
        Me.panel3.ResumeLayout(False)
        Me.panel3.PerformLayout()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.tabPage3.ResumeLayout(False)
        Me.tabPage3.PerformLayout()
        Me.tabPage2.ResumeLayout(False)
        Me.tabPage2.PerformLayout()
        Me.tabPage1.ResumeLayout(False)
        Me.tabPage1.PerformLayout()
        Me.tabControl.ResumeLayout(False)
        CType(Me.imgLoad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCQ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
