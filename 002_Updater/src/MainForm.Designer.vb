Partial Class MainForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.label1 = New System.Windows.Forms.Label
		Me.progressbar = New System.Windows.Forms.ProgressBar
		Me.button1 = New System.Windows.Forms.Button
		Me.tmrDownload = New System.Windows.Forms.Timer(Me.components)
		Me.linkLabel1 = New System.Windows.Forms.LinkLabel
		Me.tmrProgress = New System.Windows.Forms.Timer(Me.components)
		Me.lblProgress = New System.Windows.Forms.Label
		Me.SuspendLayout()
		' 
		' label1
		' 
		Me.label1.AutoSize = True
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(138, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(215, 25)
		Me.label1.TabIndex = 0
		Me.label1.Text = "Updating ASXGui..."
		Me.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		' 
		' progressbar
		' 
		Me.progressbar.Location = New System.Drawing.Point(12, 65)
		Me.progressbar.Name = "progressbar"
		Me.progressbar.Size = New System.Drawing.Size(467, 23)
		Me.progressbar.TabIndex = 1
		' 
		' button1
		' 
		Me.button1.Location = New System.Drawing.Point(208, 94)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(75, 23)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = True
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		' 
		' tmrDownload
		' 
		Me.tmrDownload.Enabled = True
		AddHandler Me.tmrDownload.Tick, AddressOf Me.TmrDownloadTick
		' 
		' linkLabel1
		' 
		Me.linkLabel1.AutoSize = True
		Me.linkLabel1.Location = New System.Drawing.Point(408, 107)
		Me.linkLabel1.Name = "linkLabel1"
		Me.linkLabel1.Size = New System.Drawing.Size(71, 13)
		Me.linkLabel1.TabIndex = 3
		Me.linkLabel1.TabStop = True
		Me.linkLabel1.Text = "What's New?"
		Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
		AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
		' 
		' tmrProgress
		' 
		Me.tmrProgress.Enabled = True
		' 
		' lblProgress
		' 
		Me.lblProgress.Location = New System.Drawing.Point(138, 39)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.Size = New System.Drawing.Size(215, 23)
		Me.lblProgress.TabIndex = 4
		Me.lblProgress.Text = "Downloading Update"
		Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
		' 
		' MainForm
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(491, 129)
		Me.Controls.Add(Me.lblProgress)
		Me.Controls.Add(Me.linkLabel1)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.progressbar)
		Me.Controls.Add(Me.label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.Name = "MainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "ASXGui Updater"
		AddHandler Load, AddressOf Me.MainFormLoad
		Me.ResumeLayout(False)
		Me.PerformLayout
	End Sub
	Private tmrProgress As System.Windows.Forms.Timer
	Private lblProgress As System.Windows.Forms.Label
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private button1 As System.Windows.Forms.Button
	Private tmrDownload As System.Windows.Forms.Timer
	Private progressbar As System.Windows.Forms.ProgressBar
	Private label1 As System.Windows.Forms.Label
	
End Class
