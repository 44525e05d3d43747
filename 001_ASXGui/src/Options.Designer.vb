<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTempDir = New System.Windows.Forms.Label
        Me.txtTempDir = New System.Windows.Forms.TextBox
        Me.chkCustomOutput = New System.Windows.Forms.CheckBox
        Me.txtOutputDir = New System.Windows.Forms.TextBox
        Me.lblLogDir = New System.Windows.Forms.Label
        Me.txtLogDir = New System.Windows.Forms.TextBox
        Me.lblProfile = New System.Windows.Forms.Label
        Me.cboProfile = New System.Windows.Forms.ComboBox
        Me.lblResize = New System.Windows.Forms.Label
        Me.cboResize = New System.Windows.Forms.ComboBox
        Me.lblShutdown = New System.Windows.Forms.Label
        Me.cboShutdown = New System.Windows.Forms.ComboBox
        Me.lblAVSAudio = New System.Windows.Forms.Label
        Me.cboAVSAudio = New System.Windows.Forms.ComboBox
        Me.lblDeinterlace = New System.Windows.Forms.Label
        Me.cboDeinterlace = New System.Windows.Forms.ComboBox
        Me.lblFilm = New System.Windows.Forms.Label
        Me.cboFilm = New System.Windows.Forms.ComboBox
        Me.lblEVO = New System.Windows.Forms.Label
        Me.cboEVO = New System.Windows.Forms.ComboBox
        Me.lblSample = New System.Windows.Forms.Label
        Me.cboSample = New System.Windows.Forms.ComboBox
        Me.lblProfileUpdate = New System.Windows.Forms.Label
        Me.cboProfileUpdate = New System.Windows.Forms.ComboBox
        Me.chkUpdate = New System.Windows.Forms.CheckBox
        Me.chkWizard = New System.Windows.Forms.CheckBox
        Me.chkiTunes = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTempDir
        '
        Me.lblTempDir.AutoSize = True
        Me.lblTempDir.Location = New System.Drawing.Point(12, 15)
        Me.lblTempDir.Name = "lblTempDir"
        Me.lblTempDir.TabIndex = 0
        Me.lblTempDir.Text = "Temp Folder:"
        '
        'txtTempDir
        '
        Me.txtTempDir.Location = New System.Drawing.Point(150, 12)
        Me.txtTempDir.Name = "txtTempDir"
        Me.txtTempDir.Size = New System.Drawing.Size(270, 20)
        Me.txtTempDir.TabIndex = 1
        '
        'chkCustomOutput
        '
        Me.chkCustomOutput.AutoSize = True
        Me.chkCustomOutput.Location = New System.Drawing.Point(12, 40)
        Me.chkCustomOutput.Name = "chkCustomOutput"
        Me.chkCustomOutput.TabIndex = 2
        Me.chkCustomOutput.Text = "Custom Output Folder:"
        Me.chkCustomOutput.UseVisualStyleBackColor = True
        '
        'txtOutputDir
        '
        Me.txtOutputDir.Location = New System.Drawing.Point(150, 39)
        Me.txtOutputDir.Name = "txtOutputDir"
        Me.txtOutputDir.Size = New System.Drawing.Size(270, 20)
        Me.txtOutputDir.TabIndex = 3
        '
        'lblLogDir
        '
        Me.lblLogDir.AutoSize = True
        Me.lblLogDir.Location = New System.Drawing.Point(12, 69)
        Me.lblLogDir.Name = "lblLogDir"
        Me.lblLogDir.TabIndex = 4
        Me.lblLogDir.Text = "Log Folder:"
        '
        'txtLogDir
        '
        Me.txtLogDir.Location = New System.Drawing.Point(150, 66)
        Me.txtLogDir.Name = "txtLogDir"
        Me.txtLogDir.Size = New System.Drawing.Size(270, 20)
        Me.txtLogDir.TabIndex = 5
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = True
        Me.lblProfile.Location = New System.Drawing.Point(12, 96)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.TabIndex = 6
        Me.lblProfile.Text = "Default Profile:"
        '
        'cboProfile
        '
        Me.cboProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfile.FormattingEnabled = True
        Me.cboProfile.Location = New System.Drawing.Point(150, 93)
        Me.cboProfile.Name = "cboProfile"
        Me.cboProfile.Size = New System.Drawing.Size(270, 21)
        Me.cboProfile.TabIndex = 7
        '
        'lblResize
        '
        Me.lblResize.AutoSize = True
        Me.lblResize.Location = New System.Drawing.Point(12, 123)
        Me.lblResize.Name = "lblResize"
        Me.lblResize.TabIndex = 8
        Me.lblResize.Text = "Resize Filter:"
        '
        'cboResize
        '
        Me.cboResize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResize.FormattingEnabled = True
        Me.cboResize.Items.AddRange(New Object() {"Bicubic", "Bilinear", "Blackman", "Gauss", "Lanczos", "Lanczos4", "Point", "Sinc", "Spline16", "Spline36", "Spline64"})
        Me.cboResize.Location = New System.Drawing.Point(150, 120)
        Me.cboResize.Name = "cboResize"
        Me.cboResize.Size = New System.Drawing.Size(270, 21)
        Me.cboResize.TabIndex = 9
        '
        'lblShutdown
        '
        Me.lblShutdown.AutoSize = True
        Me.lblShutdown.Location = New System.Drawing.Point(12, 150)
        Me.lblShutdown.Name = "lblShutdown"
        Me.lblShutdown.TabIndex = 10
        Me.lblShutdown.Text = "After Encoding:"
        '
        'cboShutdown
        '
        Me.cboShutdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShutdown.FormattingEnabled = True
        Me.cboShutdown.Items.AddRange(New Object() {"Do Nothing", "Shutdown", "Hibernate", "Exit ASXGui"})
        Me.cboShutdown.Location = New System.Drawing.Point(150, 147)
        Me.cboShutdown.Name = "cboShutdown"
        Me.cboShutdown.Size = New System.Drawing.Size(270, 21)
        Me.cboShutdown.TabIndex = 11
        '
        'lblAVSAudio
        '
        Me.lblAVSAudio.AutoSize = True
        Me.lblAVSAudio.Location = New System.Drawing.Point(12, 177)
        Me.lblAVSAudio.Name = "lblAVSAudio"
        Me.lblAVSAudio.TabIndex = 12
        Me.lblAVSAudio.Text = "Avisynth Audio:"
        '
        'cboAVSAudio
        '
        Me.cboAVSAudio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAVSAudio.FormattingEnabled = True
        Me.cboAVSAudio.Items.AddRange(New Object() {"Always Ask", "Always Read Audio", "Never Read Audio"})
        Me.cboAVSAudio.Location = New System.Drawing.Point(150, 174)
        Me.cboAVSAudio.Name = "cboAVSAudio"
        Me.cboAVSAudio.Size = New System.Drawing.Size(270, 21)
        Me.cboAVSAudio.TabIndex = 13
        '
        'lblDeinterlace
        '
        Me.lblDeinterlace.AutoSize = True
        Me.lblDeinterlace.Location = New System.Drawing.Point(12, 204)
        Me.lblDeinterlace.Name = "lblDeinterlace"
        Me.lblDeinterlace.TabIndex = 14
        Me.lblDeinterlace.Text = "Interlaced Source:"
        '
        'cboDeinterlace
        '
        Me.cboDeinterlace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeinterlace.FormattingEnabled = True
        Me.cboDeinterlace.Items.AddRange(New Object() {"Always Ask", "Always Deinterlace", "Never Deinterlace"})
        Me.cboDeinterlace.Location = New System.Drawing.Point(150, 201)
        Me.cboDeinterlace.Name = "cboDeinterlace"
        Me.cboDeinterlace.Size = New System.Drawing.Size(270, 21)
        Me.cboDeinterlace.TabIndex = 15
        '
        'lblFilm
        '
        Me.lblFilm.AutoSize = True
        Me.lblFilm.Location = New System.Drawing.Point(12, 231)
        Me.lblFilm.Name = "lblFilm"
        Me.lblFilm.TabIndex = 16
        Me.lblFilm.Text = "Film Source:"
        '
        'cboFilm
        '
        Me.cboFilm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilm.FormattingEnabled = True
        Me.cboFilm.Items.AddRange(New Object() {"Always Ask", "Always Convert FPS", "Never Convert FPS"})
        Me.cboFilm.Location = New System.Drawing.Point(150, 228)
        Me.cboFilm.Name = "cboFilm"
        Me.cboFilm.Size = New System.Drawing.Size(270, 21)
        Me.cboFilm.TabIndex = 17
        '
        'lblEVO
        '
        Me.lblEVO.AutoSize = True
        Me.lblEVO.Location = New System.Drawing.Point(12, 258)
        Me.lblEVO.Name = "lblEVO"
        Me.lblEVO.TabIndex = 18
        Me.lblEVO.Text = "EVO Source:"
        '
        'cboEVO
        '
        Me.cboEVO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEVO.FormattingEnabled = True
        Me.cboEVO.Items.AddRange(New Object() {"Always Ask", "Always Convert to M2TS", "Never Convert to M2TS"})
        Me.cboEVO.Location = New System.Drawing.Point(150, 255)
        Me.cboEVO.Name = "cboEVO"
        Me.cboEVO.Size = New System.Drawing.Size(270, 21)
        Me.cboEVO.TabIndex = 19
        '
        'lblSample
        '
        Me.lblSample.AutoSize = True
        Me.lblSample.Location = New System.Drawing.Point(12, 285)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.TabIndex = 20
        Me.lblSample.Text = "Uncommon Sample Rate:"
        '
        'cboSample
        '
        Me.cboSample.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSample.FormattingEnabled = True
        Me.cboSample.Items.AddRange(New Object() {"Always Ask", "Always Convert", "Never Convert"})
        Me.cboSample.Location = New System.Drawing.Point(150, 282)
        Me.cboSample.Name = "cboSample"
        Me.cboSample.Size = New System.Drawing.Size(270, 21)
        Me.cboSample.TabIndex = 21
        '
        'lblProfileUpdate
        '
        Me.lblProfileUpdate.AutoSize = True
        Me.lblProfileUpdate.Location = New System.Drawing.Point(12, 312)
        Me.lblProfileUpdate.Name = "lblProfileUpdate"
        Me.lblProfileUpdate.TabIndex = 22
        Me.lblProfileUpdate.Text = "Profile Updates:"
        '
        'cboProfileUpdate
        '
        Me.cboProfileUpdate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileUpdate.FormattingEnabled = True
        Me.cboProfileUpdate.Items.AddRange(New Object() {"Always Ask", "Always", "Custom"})
        Me.cboProfileUpdate.Location = New System.Drawing.Point(150, 309)
        Me.cboProfileUpdate.Name = "cboProfileUpdate"
        Me.cboProfileUpdate.Size = New System.Drawing.Size(270, 21)
        Me.cboProfileUpdate.TabIndex = 23
        '
        'chkUpdate
        '
        Me.chkUpdate.AutoSize = True
        Me.chkUpdate.Location = New System.Drawing.Point(12, 339)
        Me.chkUpdate.Name = "chkUpdate"
        Me.chkUpdate.TabIndex = 24
        Me.chkUpdate.Text = "Check for updates at start"
        Me.chkUpdate.UseVisualStyleBackColor = True
        '
        'chkWizard
        '
        Me.chkWizard.AutoSize = True
        Me.chkWizard.Location = New System.Drawing.Point(12, 362)
        Me.chkWizard.Name = "chkWizard"
        Me.chkWizard.TabIndex = 25
        Me.chkWizard.Text = "Start with the Wizard"
        Me.chkWizard.UseVisualStyleBackColor = True
        '
        'chkiTunes
        '
        Me.chkiTunes.AutoSize = True
        Me.chkiTunes.Location = New System.Drawing.Point(12, 385)
        Me.chkiTunes.Name = "chkiTunes"
        Me.chkiTunes.TabIndex = 26
        Me.chkiTunes.Text = "Add iPod videos to iTunes"
        Me.chkiTunes.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(264, 416)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(345, 416)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Options
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(432, 451)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkiTunes)
        Me.Controls.Add(Me.chkWizard)
        Me.Controls.Add(Me.chkUpdate)
        Me.Controls.Add(Me.cboProfileUpdate)
        Me.Controls.Add(Me.lblProfileUpdate)
        Me.Controls.Add(Me.cboSample)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.cboEVO)
        Me.Controls.Add(Me.lblEVO)
        Me.Controls.Add(Me.cboFilm)
        Me.Controls.Add(Me.lblFilm)
        Me.Controls.Add(Me.cboDeinterlace)
        Me.Controls.Add(Me.lblDeinterlace)
        Me.Controls.Add(Me.cboAVSAudio)
        Me.Controls.Add(Me.lblAVSAudio)
        Me.Controls.Add(Me.cboShutdown)
        Me.Controls.Add(Me.lblShutdown)
        Me.Controls.Add(Me.cboResize)
        Me.Controls.Add(Me.lblResize)
        Me.Controls.Add(Me.cboProfile)
        Me.Controls.Add(Me.lblProfile)
        Me.Controls.Add(Me.txtLogDir)
        Me.Controls.Add(Me.lblLogDir)
        Me.Controls.Add(Me.txtOutputDir)
        Me.Controls.Add(Me.chkCustomOutput)
        Me.Controls.Add(Me.txtTempDir)
        Me.Controls.Add(Me.lblTempDir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private lblTempDir As System.Windows.Forms.Label
    Friend WithEvents txtTempDir As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomOutput As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputDir As System.Windows.Forms.TextBox
    Private lblLogDir As System.Windows.Forms.Label
    Friend WithEvents txtLogDir As System.Windows.Forms.TextBox
    Private lblProfile As System.Windows.Forms.Label
    Friend WithEvents cboProfile As System.Windows.Forms.ComboBox
    Private lblResize As System.Windows.Forms.Label
    Friend WithEvents cboResize As System.Windows.Forms.ComboBox
    Private lblShutdown As System.Windows.Forms.Label
    Friend WithEvents cboShutdown As System.Windows.Forms.ComboBox
    Private lblAVSAudio As System.Windows.Forms.Label
    Friend WithEvents cboAVSAudio As System.Windows.Forms.ComboBox
    Private lblDeinterlace As System.Windows.Forms.Label
    Friend WithEvents cboDeinterlace As System.Windows.Forms.ComboBox
    Private lblFilm As System.Windows.Forms.Label
    Friend WithEvents cboFilm As System.Windows.Forms.ComboBox
    Private lblEVO As System.Windows.Forms.Label
    Friend WithEvents cboEVO As System.Windows.Forms.ComboBox
    Private lblSample As System.Windows.Forms.Label
    Friend WithEvents cboSample As System.Windows.Forms.ComboBox
    Private lblProfileUpdate As System.Windows.Forms.Label
    Friend WithEvents cboProfileUpdate As System.Windows.Forms.ComboBox
    Friend WithEvents chkUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkWizard As System.Windows.Forms.CheckBox
    Friend WithEvents chkiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
