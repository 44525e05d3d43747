Partial Public Class Wizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wizard))
        Me.label3 = New System.Windows.Forms.Label
        Me.cboSettings = New System.Windows.Forms.ComboBox
        Me.cmdGo = New System.Windows.Forms.Button
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.openFile = New System.Windows.Forms.OpenFileDialog
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel
        Me.label1 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.lstVideos = New System.Windows.Forms.ListView
        Me.JobName = New System.Windows.Forms.ColumnHeader
        Me.Progress = New System.Windows.Forms.ColumnHeader
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.chkAppend = New System.Windows.Forms.CheckBox
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdPage1 = New System.Windows.Forms.Button
        Me.cmdPage2 = New System.Windows.Forms.Button
        Me.Page2 = New System.Windows.Forms.Panel
        Me.lblCurrentJob = New System.Windows.Forms.Label
        Me.lblOutFile = New System.Windows.Forms.Label
        Me.lblFinalTime = New System.Windows.Forms.Label
        Me.barFinal = New System.Windows.Forms.ProgressBar
        Me.label38 = New System.Windows.Forms.Label
        Me.lblAudioFrame = New System.Windows.Forms.Label
        Me.label24 = New System.Windows.Forms.Label
        Me.lblAudioTime = New System.Windows.Forms.Label
        Me.barAudio = New System.Windows.Forms.ProgressBar
        Me.label35 = New System.Windows.Forms.Label
        Me.lblPass2Frame = New System.Windows.Forms.Label
        Me.lblP2F = New System.Windows.Forms.Label
        Me.lblPass2Time = New System.Windows.Forms.Label
        Me.lblP2T = New System.Windows.Forms.Label
        Me.barPass2 = New System.Windows.Forms.ProgressBar
        Me.lblPass2 = New System.Windows.Forms.Label
        Me.lblPass1Frame = New System.Windows.Forms.Label
        Me.label18 = New System.Windows.Forms.Label
        Me.lblPass1Time = New System.Windows.Forms.Label
        Me.label16 = New System.Windows.Forms.Label
        Me.barPass1 = New System.Windows.Forms.ProgressBar
        Me.label5 = New System.Windows.Forms.Label
        Me.page1 = New System.Windows.Forms.Panel
        Me.cmdClear = New System.Windows.Forms.Button
        Me.tmrLiveOutput = New System.Windows.Forms.Timer(Me.components)
        Me.tmrEdit = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportProfileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportProfileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.AppendSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutASXGuiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrImport = New System.Windows.Forms.Timer(Me.components)
        Me.tmrOptions = New System.Windows.Forms.Timer(Me.components)
        Me.saveFile = New System.Windows.Forms.SaveFileDialog
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Page2.SuspendLayout()
        Me.page1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label3
        '
        Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(238, 338)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(39, 13)
        Me.label3.TabIndex = 22
        Me.label3.Text = "Profile:"
        '
        'cboSettings
        '
        Me.cboSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSettings.FormattingEnabled = True
        Me.cboSettings.Location = New System.Drawing.Point(283, 335)
        Me.cboSettings.Name = "cboSettings"
        Me.cboSettings.Size = New System.Drawing.Size(254, 21)
        Me.cboSettings.TabIndex = 21
        Me.cboSettings.Text = "Default"
        '
        'cmdGo
        '
        Me.cmdGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGo.AutoSize = True
        Me.cmdGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGo.Location = New System.Drawing.Point(543, 311)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(165, 45)
        Me.cmdGo.TabIndex = 19
        Me.cmdGo.Text = "Start Encoding"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'imgLogo
        '
        Me.imgLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
        Me.imgLogo.Location = New System.Drawing.Point(12, 27)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(214, 329)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgLogo.TabIndex = 18
        Me.imgLogo.TabStop = False
        '
        'openFile
        '
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.AutoSize = True
        Me.linkLabel1.Location = New System.Drawing.Point(12, 343)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(42, 13)
        Me.linkLabel1.TabIndex = 45
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Donate"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1
        '
        Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(253, 5)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(214, 31)
        Me.label1.TabIndex = 21
        Me.label1.Text = "ASXGui Wizard"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(302, 36)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(156, 13)
        Me.label2.TabIndex = 23
        Me.label2.Text = "Drag and drop your videos here"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Location = New System.Drawing.Point(10, 249)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(75, 23)
        Me.cmdOpen.TabIndex = 24
        Me.cmdOpen.Text = "Open File"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'lstVideos
        '
        Me.lstVideos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVideos.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.JobName, Me.Progress})
        Me.lstVideos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVideos.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstVideos.Location = New System.Drawing.Point(10, 51)
        Me.lstVideos.Name = "lstVideos"
        Me.lstVideos.Size = New System.Drawing.Size(456, 191)
        Me.lstVideos.TabIndex = 65
        Me.lstVideos.UseCompatibleStateImageBehavior = False
        Me.lstVideos.View = System.Windows.Forms.View.Details
        '
        'JobName
        '
        Me.JobName.Text = "Job Name"
        Me.JobName.Width = 270
        '
        'Progress
        '
        Me.Progress.Text = "Progress"
        Me.Progress.Width = 111
        '
        'cmdDel
        '
        Me.cmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDel.Location = New System.Drawing.Point(91, 249)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(52, 23)
        Me.cmdDel.TabIndex = 26
        Me.cmdDel.Text = "Delete"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUp.AutoSize = True
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(225, 249)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(31, 23)
        Me.cmdUp.TabIndex = 27
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.AutoSize = True
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(262, 249)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(31, 23)
        Me.cmdDown.TabIndex = 28
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'chkAppend
        '
        Me.chkAppend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAppend.AutoSize = True
        Me.chkAppend.Location = New System.Drawing.Point(299, 253)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.Size = New System.Drawing.Size(87, 17)
        Me.chkAppend.TabIndex = 29
        Me.chkAppend.Text = "Append Files"
        Me.chkAppend.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.Location = New System.Drawing.Point(392, 249)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdEdit.TabIndex = 29
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdPage1
        '
        Me.cmdPage1.AutoSize = True
        Me.cmdPage1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPage1.Location = New System.Drawing.Point(11, 23)
        Me.cmdPage1.Name = "cmdPage1"
        Me.cmdPage1.Size = New System.Drawing.Size(58, 25)
        Me.cmdPage1.TabIndex = 30
        Me.cmdPage1.Text = "Videos"
        Me.cmdPage1.UseVisualStyleBackColor = True
        Me.cmdPage1.Visible = False
        '
        'cmdPage2
        '
        Me.cmdPage2.AutoSize = True
        Me.cmdPage2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPage2.Location = New System.Drawing.Point(75, 23)
        Me.cmdPage2.Name = "cmdPage2"
        Me.cmdPage2.Size = New System.Drawing.Size(62, 25)
        Me.cmdPage2.TabIndex = 31
        Me.cmdPage2.Text = "Progress"
        Me.cmdPage2.UseVisualStyleBackColor = True
        Me.cmdPage2.Visible = False
        '
        'Page2
        '
        Me.Page2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Page2.Controls.Add(Me.lblCurrentJob)
        Me.Page2.Controls.Add(Me.lblOutFile)
        Me.Page2.Controls.Add(Me.lblFinalTime)
        Me.Page2.Controls.Add(Me.barFinal)
        Me.Page2.Controls.Add(Me.label38)
        Me.Page2.Controls.Add(Me.lblAudioFrame)
        Me.Page2.Controls.Add(Me.label24)
        Me.Page2.Controls.Add(Me.lblAudioTime)
        Me.Page2.Controls.Add(Me.barAudio)
        Me.Page2.Controls.Add(Me.label35)
        Me.Page2.Controls.Add(Me.lblPass2Frame)
        Me.Page2.Controls.Add(Me.lblP2F)
        Me.Page2.Controls.Add(Me.lblPass2Time)
        Me.Page2.Controls.Add(Me.lblP2T)
        Me.Page2.Controls.Add(Me.barPass2)
        Me.Page2.Controls.Add(Me.lblPass2)
        Me.Page2.Controls.Add(Me.lblPass1Frame)
        Me.Page2.Controls.Add(Me.label18)
        Me.Page2.Controls.Add(Me.lblPass1Time)
        Me.Page2.Controls.Add(Me.label16)
        Me.Page2.Controls.Add(Me.barPass1)
        Me.Page2.Controls.Add(Me.label5)
        Me.Page2.Location = New System.Drawing.Point(9, 51)
        Me.Page2.Name = "Page2"
        Me.Page2.Size = New System.Drawing.Size(457, 191)
        Me.Page2.TabIndex = 32
        Me.Page2.Visible = False
        '
        'lblCurrentJob
        '
        Me.lblCurrentJob.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentJob.Location = New System.Drawing.Point(3, 10)
        Me.lblCurrentJob.Name = "lblCurrentJob"
        Me.lblCurrentJob.Size = New System.Drawing.Size(451, 23)
        Me.lblCurrentJob.TabIndex = 65
        Me.lblCurrentJob.Text = "Current Job:"
        '
        'lblOutFile
        '
        Me.lblOutFile.Location = New System.Drawing.Point(16, 161)
        Me.lblOutFile.Name = "lblOutFile"
        Me.lblOutFile.Size = New System.Drawing.Size(426, 17)
        Me.lblOutFile.TabIndex = 64
        Me.lblOutFile.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblFinalTime
        '
        Me.lblFinalTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFinalTime.Location = New System.Drawing.Point(351, 148)
        Me.lblFinalTime.Name = "lblFinalTime"
        Me.lblFinalTime.Size = New System.Drawing.Size(86, 13)
        Me.lblFinalTime.TabIndex = 63
        Me.lblFinalTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'barFinal
        '
        Me.barFinal.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barFinal.Location = New System.Drawing.Point(73, 132)
        Me.barFinal.Maximum = 300
        Me.barFinal.Name = "barFinal"
        Me.barFinal.Size = New System.Drawing.Size(364, 13)
        Me.barFinal.TabIndex = 62
        '
        'label38
        '
        Me.label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label38.Location = New System.Drawing.Point(16, 132)
        Me.label38.Name = "label38"
        Me.label38.Size = New System.Drawing.Size(51, 13)
        Me.label38.TabIndex = 61
        Me.label38.Text = "Finishing:"
        Me.label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAudioFrame
        '
        Me.lblAudioFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAudioFrame.Location = New System.Drawing.Point(134, 116)
        Me.lblAudioFrame.Name = "lblAudioFrame"
        Me.lblAudioFrame.Size = New System.Drawing.Size(151, 13)
        Me.lblAudioFrame.TabIndex = 60
        '
        'label24
        '
        Me.label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label24.AutoSize = True
        Me.label24.Location = New System.Drawing.Point(73, 116)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(51, 13)
        Me.label24.TabIndex = 59
        Me.label24.Text = "Progress:"
        '
        'lblAudioTime
        '
        Me.lblAudioTime.Location = New System.Drawing.Point(349, 116)
        Me.lblAudioTime.Name = "lblAudioTime"
        Me.lblAudioTime.Size = New System.Drawing.Size(86, 13)
        Me.lblAudioTime.TabIndex = 58
        Me.lblAudioTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'barAudio
        '
        Me.barAudio.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barAudio.Location = New System.Drawing.Point(73, 100)
        Me.barAudio.Name = "barAudio"
        Me.barAudio.Size = New System.Drawing.Size(364, 13)
        Me.barAudio.TabIndex = 57
        '
        'label35
        '
        Me.label35.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label35.Location = New System.Drawing.Point(16, 100)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(37, 13)
        Me.label35.TabIndex = 56
        Me.label35.Text = "Audio:"
        Me.label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPass2Frame
        '
        Me.lblPass2Frame.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPass2Frame.Location = New System.Drawing.Point(128, 84)
        Me.lblPass2Frame.Name = "lblPass2Frame"
        Me.lblPass2Frame.Size = New System.Drawing.Size(157, 13)
        Me.lblPass2Frame.TabIndex = 55
        '
        'lblP2F
        '
        Me.lblP2F.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblP2F.AutoSize = True
        Me.lblP2F.Location = New System.Drawing.Point(73, 84)
        Me.lblP2F.Name = "lblP2F"
        Me.lblP2F.Size = New System.Drawing.Size(49, 13)
        Me.lblP2F.TabIndex = 54
        Me.lblP2F.Text = "Frame #:"
        '
        'lblPass2Time
        '
        Me.lblPass2Time.Location = New System.Drawing.Point(349, 84)
        Me.lblPass2Time.Name = "lblPass2Time"
        Me.lblPass2Time.Size = New System.Drawing.Size(86, 13)
        Me.lblPass2Time.TabIndex = 53
        Me.lblPass2Time.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblP2T
        '
        Me.lblP2T.AutoSize = True
        Me.lblP2T.Location = New System.Drawing.Point(289, 84)
        Me.lblP2T.Name = "lblP2T"
        Me.lblP2T.Size = New System.Drawing.Size(54, 13)
        Me.lblP2T.TabIndex = 52
        Me.lblP2T.Text = "Time Left:"
        '
        'barPass2
        '
        Me.barPass2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barPass2.Location = New System.Drawing.Point(73, 68)
        Me.barPass2.Maximum = 1000
        Me.barPass2.Name = "barPass2"
        Me.barPass2.Size = New System.Drawing.Size(364, 13)
        Me.barPass2.TabIndex = 51
        '
        'lblPass2
        '
        Me.lblPass2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPass2.Location = New System.Drawing.Point(16, 68)
        Me.lblPass2.Name = "lblPass2"
        Me.lblPass2.Size = New System.Drawing.Size(42, 13)
        Me.lblPass2.TabIndex = 50
        Me.lblPass2.Text = "Pass 2:"
        Me.lblPass2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPass1Frame
        '
        Me.lblPass1Frame.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPass1Frame.Location = New System.Drawing.Point(128, 52)
        Me.lblPass1Frame.Name = "lblPass1Frame"
        Me.lblPass1Frame.Size = New System.Drawing.Size(157, 13)
        Me.lblPass1Frame.TabIndex = 49
        '
        'label18
        '
        Me.label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(73, 52)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(49, 13)
        Me.label18.TabIndex = 48
        Me.label18.Text = "Frame #:"
        '
        'lblPass1Time
        '
        Me.lblPass1Time.Location = New System.Drawing.Point(349, 52)
        Me.lblPass1Time.Name = "lblPass1Time"
        Me.lblPass1Time.Size = New System.Drawing.Size(86, 13)
        Me.lblPass1Time.TabIndex = 47
        Me.lblPass1Time.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(289, 52)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(54, 13)
        Me.label16.TabIndex = 46
        Me.label16.Text = "Time Left:"
        '
        'barPass1
        '
        Me.barPass1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barPass1.Location = New System.Drawing.Point(73, 36)
        Me.barPass1.Maximum = 1000
        Me.barPass1.Name = "barPass1"
        Me.barPass1.Size = New System.Drawing.Size(364, 13)
        Me.barPass1.TabIndex = 45
        '
        'label5
        '
        Me.label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label5.Location = New System.Drawing.Point(16, 36)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(42, 13)
        Me.label5.TabIndex = 44
        Me.label5.Text = "Pass 1:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'page1
        '
        Me.page1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.page1.Controls.Add(Me.cmdClear)
        Me.page1.Controls.Add(Me.Page2)
        Me.page1.Controls.Add(Me.cmdPage2)
        Me.page1.Controls.Add(Me.cmdPage1)
        Me.page1.Controls.Add(Me.cmdEdit)
        Me.page1.Controls.Add(Me.chkAppend)
        Me.page1.Controls.Add(Me.cmdDown)
        Me.page1.Controls.Add(Me.cmdUp)
        Me.page1.Controls.Add(Me.cmdDel)
        Me.page1.Controls.Add(Me.lstVideos)
        Me.page1.Controls.Add(Me.cmdOpen)
        Me.page1.Controls.Add(Me.label2)
        Me.page1.Controls.Add(Me.label1)
        Me.page1.Location = New System.Drawing.Point(232, 27)
        Me.page1.Name = "page1"
        Me.page1.Size = New System.Drawing.Size(476, 278)
        Me.page1.TabIndex = 24
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.AutoSize = True
        Me.cmdClear.Location = New System.Drawing.Point(149, 249)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(70, 23)
        Me.cmdClear.TabIndex = 66
        Me.cmdClear.Text = "Clear Done"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(720, 24)
        Me.MenuStrip1.TabIndex = 47
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItem3.Text = "Use &Classic GUI"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(151, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportProfileToolStripMenuItem1, Me.ExportProfileToolStripMenuItem1, Me.ToolStripMenuItem4, Me.AppendSettingsToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'ImportProfileToolStripMenuItem1
        '
        Me.ImportProfileToolStripMenuItem1.Name = "ImportProfileToolStripMenuItem1"
        Me.ImportProfileToolStripMenuItem1.Size = New System.Drawing.Size(161, 22)
        Me.ImportProfileToolStripMenuItem1.Text = "&Import Profile"
        '
        'ExportProfileToolStripMenuItem1
        '
        Me.ExportProfileToolStripMenuItem1.Name = "ExportProfileToolStripMenuItem1"
        Me.ExportProfileToolStripMenuItem1.Size = New System.Drawing.Size(161, 22)
        Me.ExportProfileToolStripMenuItem1.Text = "&Export Profile"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(158, 6)
        '
        'AppendSettingsToolStripMenuItem
        '
        Me.AppendSettingsToolStripMenuItem.Name = "AppendSettingsToolStripMenuItem"
        Me.AppendSettingsToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AppendSettingsToolStripMenuItem.Text = "&Append Settings"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GuideToolStripMenuItem, Me.ToolStripMenuItem2, Me.AboutASXGuiToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'GuideToolStripMenuItem
        '
        Me.GuideToolStripMenuItem.Name = "GuideToolStripMenuItem"
        Me.GuideToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.GuideToolStripMenuItem.Text = "&Guide"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(146, 6)
        '
        'AboutASXGuiToolStripMenuItem
        '
        Me.AboutASXGuiToolStripMenuItem.Name = "AboutASXGuiToolStripMenuItem"
        Me.AboutASXGuiToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.AboutASXGuiToolStripMenuItem.Text = "&About ASXGui"
        '
        'Wizard
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 365)
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.page1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.cboSettings)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(736, 401)
        Me.Name = "Wizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ASXGui"
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Page2.ResumeLayout(False)
        Me.Page2.PerformLayout()
        Me.page1.ResumeLayout(False)
        Me.page1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
