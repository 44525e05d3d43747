' Declares the private WithEvents fields for this Windows Forms form's controls and components:
' check boxes, one radio button, combo boxes, text boxes, labels, four progress bars, one button,
' a save-file dialog and six System.Windows.Forms timers. None is assigned here, so each field is
' Nothing until a control is assigned to it. Because every field is WithEvents, any method with a
' Handles clause naming a field follows the control that field currently holds. The timers raise
' Tick on the UI thread, so their handlers can update these labels and bars directly.
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Private WithEvents chkABitrate As System.Windows.Forms.CheckBox
	Private WithEvents cboABitrate As System.Windows.Forms.ComboBox
	Private WithEvents tmrLiveOutput As System.Windows.Forms.Timer
	Private WithEvents lblP2F As System.Windows.Forms.Label
	Private WithEvents lblP2T As System.Windows.Forms.Label
	Private WithEvents lblPass2 As System.Windows.Forms.Label
	Private WithEvents lblOutFile As System.Windows.Forms.Label
	Private WithEvents chk1Pass As System.Windows.Forms.CheckBox
	Private WithEvents chkCQ As System.Windows.Forms.CheckBox
	Private WithEvents cboFieldOrder As System.Windows.Forms.ComboBox
	Private WithEvents chkFPS As System.Windows.Forms.CheckBox
	Private WithEvents cboFPS As System.Windows.Forms.ComboBox
	Private WithEvents chkFPS2x As System.Windows.Forms.CheckBox
	Private WithEvents chkDeinterlace As System.Windows.Forms.CheckBox
	Private WithEvents optCustomSize As System.Windows.Forms.RadioButton
	Private WithEvents chkRecompress As System.Windows.Forms.CheckBox
	Private WithEvents lblFinalTime As System.Windows.Forms.Label
	Private WithEvents tmrMux As System.Windows.Forms.Timer
	Private WithEvents label20 As System.Windows.Forms.Label
	Private WithEvents tmrAudio As System.Windows.Forms.Timer
	Private WithEvents txtOutput As System.Windows.Forms.TextBox
	Private WithEvents tmrPass2 As System.Windows.Forms.Timer
	Private WithEvents barFinal As System.Windows.Forms.ProgressBar
	Private WithEvents barAudio As System.Windows.Forms.ProgressBar
	Private WithEvents barPass2 As System.Windows.Forms.ProgressBar
	Private WithEvents lblPass2Time As System.Windows.Forms.Label
	Private WithEvents lblPass2Frame As System.Windows.Forms.Label
	Private WithEvents label35 As System.Windows.Forms.Label
	Private WithEvents lblAudioTime As System.Windows.Forms.Label
	Private WithEvents label24 As System.Windows.Forms.Label
	Private WithEvents lblAudioFrame As System.Windows.Forms.Label
	Private WithEvents label38 As System.Windows.Forms.Label
	Private WithEvents label18 As System.Windows.Forms.Label
	Private WithEvents lblPass1Frame As System.Windows.Forms.Label
	Private WithEvents label5 As System.Windows.Forms.Label
	Private WithEvents barPass1 As System.Windows.Forms.ProgressBar
	Private WithEvents label16 As System.Windows.Forms.Label
	Private WithEvents lblPass1Time As System.Windows.Forms.Label
	Private WithEvents tmrPass1 As System.Windows.Forms.Timer
	Private WithEvents saveVideo As System.Windows.Forms.SaveFileDialog
	Private WithEvents cmdGo As System.Windows.Forms.Button
	Private WithEvents tmrOutput As System.Windows.Forms.Timer
	Private WithEvents label34 As System.Windows.Forms.Label
	Private WithEvents label33 As System.Windows.Forms.Label
	Private WithEvents lblOVFormat As System.Windows.Forms.Label
	Private WithEvents label31 As System.Windows.Forms.Label
	Private WithEvents lblOAFormat As System.Windows.Forms.Label
	Private WithEvents label29 As System.Windows.Forms.Label
	Private WithEvents lblOVBitrate As System.Windows.Forms.Label
	Private WithEvents label27 As System.Windows.Forms.Label
	Private WithEvents lblOABitrate As System.Windows.Forms.Label
	Private WithEvents label25 As System.Windows.Forms.Label
	Private WithEvents lblOResolution As System.Windows.Forms.Label
	Private WithEvents label23 As System.Windows.Forms.Label
	Private WithEvents lblOChannels As System.Windows.Forms.Label
	Private WithEvents label21 As System.Windows.Forms.Label
	Private WithEvents lblOAspect As System.Windows.Forms.Label
	Private WithEvents label19 As System.Windows.Forms.Label
	Private WithEvents lblOFPS As System.Windows.Forms.Label
	Private WithEvents label17 As System.Windows.Forms.Label
	Private WithEvents lblOLength As System.Windows.Forms.Label
	Private WithEvents label15 As System.Windows.Forms.Label
	Private WithEvents lblOSize As System.Windows.Forms.Label
	Private WithEvents tabMedia As System.Windows.Forms.TabControl
	Private WithEvents chkAspect As System.Windows.Forms.CheckBox
	Private WithEvents cboAspect As System.Windows.Forms.ComboBox
	Private WithEvents chkMaxSize As System.Windows.Forms.CheckBox
	Private WithEvents txtMaxX As System.Windows.Forms.TextBox
	Private WithEvents txtMaxY As System.Windows.Forms.TextBox
	Private WithEvents lblMaxX As System.Windows.Forms.Label
	Private WithEvents label14 As System.Windows.Forms.Label
	Private WithEvents lblSize As System.Windows.Forms.Label
	Private WithEvents label13 As System.Windows.Forms.Label
	Private WithEvents lblLength As System.Windows.Forms.Label
	Private WithEvents lblFPS As System.Windows.Forms.Label
	Private WithEvents label12 As System.Windows.Forms.Label
	Private WithEvents label11 As System.Windows.Forms.Label
	Private WithEvents lblAspect As System.Windows.Forms.Label
	Private WithEvents label10 As System.Windows.Forms.Label
	Private WithEvents lblChannels As System.Windows.Forms.Label
	Private WithEvents lblResolution As System.Windows.Forms.Label
	Private WithEvents lblX As System.Windows.Forms.Label
	Private WithEvents label8 As System.Windows.Forms.Label
	Private WithEvents lblABitrate As System.Windows.Forms.Label
	Private WithEvents lblVBitrate As System.Windows.Forms.Label
	Private WithEvents label7 As System.Windows.Forms.Label
	Private WithEvents label9 As System.Windows.Forms.Label
	Private WithEvents lblVFormat As System.Windows.Forms.Label
	Private WithEvents lblAFormat As System.Windows.Forms.Label
	Private WithEvents label4 As System.Windows.Forms.Label
	Private WithEvents label6 As System.Windows.Forms.Label
	Private WithEvents label2 As System.Windows.Forms.Label
	Private WithEvents lblFileSize As System.Windows.Forms.Label
	Private WithEvents cboFileSize As System.Windows.Forms.ComboBox
	Private WithEvents label3 As System.Windows.Forms.Label
	Private WithEvents txtSizeX As System.Windows.Forms.TextBox
	Private WithEvents txtSizeY As System.Windows.Forms.TextBox
	Private WithEvents chkFileSize As System.Windows.Forms.CheckBox
	Private WithEvents txtFileSize As System.Windows.Forms.TextBox
	Private WithEvents txtBitrate As System.Windows.Forms.TextBox
	Private WithEvents lblBitrate As System.Windows.Forms.Label
End Class
