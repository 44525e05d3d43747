' Recomputes the encode settings and the output preview on each tick of tmrOutput. A tick first
' copies the form's controls into the shared editVid object and, when audio comes from separate
' files, into the current entry of edittracklist, reloading video or track info when a path
' changes. It then works out audio bitrates, output aspect, scaled and capped resolution, frame
' rate, length, video bitrate and file size, and writes them to the output labels. Bitrate, size
' and resolution feed one another in an order set by the mode: automatic from resolution,
' automatic from a target size, or custom bitrate.
#Region "Imports"

Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32

#End Region

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs on every timer tick, so the preview keeps following the controls without any change
	''' handlers. The first half only reads controls into editVid. The second half only computes
	''' from editVid and writes labels. If a tick fails part way, the next tick simply repeats the
	''' whole pass.
	''' </summary>
	Sub TmrOutputTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOutput.Tick
		Dim l As Integer
		Dim overhead As Long
		Dim overheadmultiplier As Double
		Dim shift As Long = 1
		' The encode thread works on editVid, so the controls are not read into it while encoding.
		If strcmdGo = "Stop Encoding" Then Exit Sub
		
		' Every branch leaves the multiplier at 1 and the overhead at 0, and shift stays 1. The
		' size formulas below therefore reduce to 125 × length × kbps, because 125 turns kbit per
		' second into bytes per second.
		If editVid.MKV Then
			overheadmultiplier = 1
			overhead = 0
		Else
			overheadmultiplier = 1
			overhead = 0
		End If
		If editVid.bluray Then
			overheadmultiplier = 1
			overhead = 0
		End If
		
		
		'*** GETTING DATA FROM UI ***
		
					
		editVid.directshow = chkDirectshow.Checked
		
		'*** Video ***
		If IO.File.Exists(txtVideo.Text) And txtVideo.Text <> editVid.Video Then
			' Video info is reloaded only when the box names an existing file that differs from
			' the stored one. Typing a partial path therefore triggers nothing.
			editVid.Video = txtVideo.Text
			Read_Videoinfo()
		End If
		
		'*** Audio ***
		
		editVid.separatefile = optSeparate.Checked
			
		editVid.Audio = txtAudio.Text
		editVid.remuxaudio = chkRecompress.Checked
		editVid.Downmix = chkDownmix.Checked
		' Val reads the leading number and stops at the first character it cannot parse, so "128
		' kbps" gives 128 and an empty box gives 0.
		editVid.ABitrate = Val(cboABitrate.Text)
		editVid.CustomABitrate = chkABitrate.Checked
		editVid.AAC = optAAC.Checked
		' The box holds milliseconds and editVid keeps seconds, so 250 becomes 0.25.
		editVid.delay = Val(txtDelay.Text)/1000
		editVid.ADirectshow = chkADirectshow.Checked
		editVid.AACMode = cboAACMode.SelectedIndex
		editVid.forcesample = chkSample.Checked
		editVid.samplerate = Val(cboSample.Text)
			
		'*** Separate File Handling
			
		If editVid.separatefile Then
			Dim reload As Boolean
			' The current track is edited as a local copy. The copy is compared with the list
			' entry to spot a changed path, and it is stored back only after that comparison.
			Dim atemp As track = edittracklist(currenttrack)
			atemp.path = txtAudio.Text
			atemp.remux = chkRecompress.Checked
			atemp.downmix = chkDownmix.Checked
			atemp.bitrate = Val(cboABitrate.Text)
			atemp.custombitrate = chkABitrate.Checked
			atemp.AAC = optAAC.Checked
			atemp.delay = Val(txtDelay.Text)/1000
			atemp.directshow = chkADirectshow.Checked
			atemp.AACMode = cboAACMode.SelectedIndex
			atemp.forcesample = chkSample.Checked
			atemp.samplerate = Val(cboSample.Text)
			
			If atemp.path <> edittracklist(currenttrack).path Then
				reload = True
				
				'*** Check if there is a delay specified in the path.
				Dim templine As String = atemp.path
				' A new path resets the delay to 0 unless the name carries "DELAY " followed by a
				' number. The loop keeps the last match. For "x DELAY -120ms.ac3", Val gives -120,
				' so the delay becomes -0.12 s and the box shows -120.
				atemp.delay = 0
				If Len(templine) > 6 Then
					Dim p As Integer
					For p = 1 To Len(templine)-6
						If Mid(templine, p, 6) = "DELAY " Then
							atemp.delay = Val(Mid(templine, p+6, Len(templine)-p+5))/1000
							txtDelay.Text = atemp.delay*1000
						End If
					Next
				End If
			End If
				
			edittracklist(currenttrack) = atemp
			' Only a changed path refreshes the audio info for this track. Otherwise the cached
			' info stays in use.
			If reload Then
				editVid.audioinfo = Audioinfo(currenttrack)
				Read_AudioInfo()
			End If
		End If
		
		'*** Output Format ***
		
		If optMP4.Checked = True Then
			editVid.MKV = False
		Else
			editVid.MKV = True
		End If
		
		editVid.bluray = optBluray.Checked
		editVid.iPod = chkIpod.Checked
		editVid.outfile = txtOutFile.Text
		
		'*** Size/Aspect ***
		editVid.UseAspect = chkAspect.Checked
		
		' Val("16:9") yields only 16, so the two common ratio spellings are replaced by their
		' exact quotients. A decimal entry such as "2.35" is kept as typed.
		editVid.AspectRatio = Val(cboAspect.Text)
		If cboAspect.Text = "16:9" or cboAspect.Text = "16/9" Then editVid.AspectRatio = 16/9
		If cboAspect.Text = "4:3" or cboAspect.Text = "4/3" Then editVid.AspectRatio = 4/3
		
		editVid.CustomSize = optCustomSize.Checked
		editVid.CustomX = Val(txtSizeX.Text)
		editVid.CustomY = Val(txtSizeY.Text)
		editVid.MaxSize = chkMaxSize.Checked
		editVid.upscale = chkUpscale.Checked
		editVid.MaxX = Val(txtMaxX.Text)
		editVid.MaxY = Val(txtMaxY.Text)
		editVid.autocrop = chkAutoCrop.Checked
		editVid.CustomCrop = chkCrop.Checked
		editVid.CropL = Val(txtCropL.Text)
		editVid.CropT = Val(txtCropT.Text)
		editVid.CropR = Val(txtCropR.Text)
		editVid.CropB = Val(txtCropB.Text)
		
		editVid.Deinterlace = chkDeinterlace.Checked
		editVid.DoubleFPS = chkFPS2x.Checked
		editVid.fieldorder = cboFieldOrder.Text
		editVid.changefps = chkFPS.Checked
		editVid.customfps = Val(cboFPS.Text)
		
		editVid.CustomBitrate = optCustomBitrate.Checked
		editVid.onepass = chk1Pass.Checked
		editVid.CQ = chkCQ.Checked
		' Quality is taken from the spinner only while it lacks focus, so a value being edited is
		' picked up once focus leaves.
		If Not numCQ.Focused Then
			editVid.Quality = numCQ.Value
		End If
		editVid.VBitrate = Val(txtBitrate.Text)
		editVid.EnforceProfile = chkProfile.Checked
		editVid.X264Profile = cboProfile.Text
		editVid.x264level = Val(cboLevel.Text)
		editVid.usemaxrate = chkMaxBitrate.Checked
		editVid.maxbitrate = Val(txtMaxBitrate.Text)
		editVid.usetargetsize = chkFileSize.Checked
		editVid.filesize = Val(txtFileSize.Text)
		editVid.filesizebytes = cboFileSize.Text
		editVid.blackbars = chkBlackBars.Checked
		
		editVid.UseOAspect = chkOAspect.Checked
		editVid.OAspect = Val(cboOAspect.Text)
		If cboOAspect.Text = "16:9" or cboOAspect.Text = "16/9" Then editVid.OAspect = 16/9
		If cboOAspect.Text = "4:3" or cboOAspect.Text = "4/3" Then editVid.OAspect = 4/3
		
		editVid.NoResize = chkNoResize.Checked
		editVid.NoAudio = chkNoAudio.Checked
		editVid.usesubs = chkSubtitles.Checked
		editVid.subtitle = txtSubtitles.Text
		editVid.fastpass1 = chkFastPass1.Checked
		
		' Remuxing the video counts only while its checkbox is both visible and checked.
		editVid.remuxvideo = chkRemuxVideo.Visible And chkRemuxVideo.Checked
		
		'*** Job Handling ***
		Dim jobexists As Boolean = False
		Dim i As Integer
		' The button wording depends on whether a queued job shares editVid's key. Editing a
		' queued job therefore shows "Save Job".
		For i = 0 to videoList.Count - 1
			Dim job As video = videoList.Item(i)
			If job.key = editVid.key Then jobexists = True
		Next
		
		If jobexists Then
			cmdAddJob.Text = "Save Job"
		Else
			cmdAddJob.Text = "Add Job"
		End If
		
		
		'*** CALCULATING DATA FOR UI ***
		
		On Error GoTo fail
		
		' From the On Error line above to the end, any run-time error jumps to fail. The labels
		' are then left partly updated and calculated stays unset until a later tick succeeds.
		' Autocrop runs once, until autocropped is set.
		If editVid.autocrop And editVid.autocropped = False Then autocrop()
			
		
		'*** Output Format ***
		If editVid.MKV = False Then
			lblOVFormat.Text = "MPEG-4 / AVC"
			If lblAFormat.Text <> "" And editVid.NoAudio = False Then
				If editVid.separatefile = False Then
					' Modes 0 to 3 map to the plain, LC, HE and HEv2 AAC labels. Any other index
					' leaves the label unchanged.
					Select Case editVid.AACMode
						Case 0
							lblOAFormat.Text = "AAC"
						Case 1
							lblOAFormat.Text = "AAC LC"
						Case 2
							lblOAFormat.Text = "AAC HE"
						Case 3
							lblOAFormat.Text = "AAC HEv2"
					End Select
				Else
					Select Case edittracklist(currenttrack).AACMode
						Case 0
							lblOAFormat.Text = "AAC"
						Case 1
							lblOAFormat.Text = "AAC LC"
						Case 2
							lblOAFormat.Text = "AAC HE"
						Case 3
							lblOAFormat.Text = "AAC HEv2"
					End Select
				End If
			End If
		Else
			' Matroska output shows BDAV when bluray is set. Blu-ray audio is always labelled
			' AC-3, whatever the AAC option says.
			If editVid.bluray = False Then
				lblOVFormat.Text = "Matroska / AVC"
			Else
				lblOVFormat.Text = "BDAV / AVC"
			End If
			If lblAFormat.Text <> "" And editVid.NoAudio = False Then
				If editVid.bluray = False Then
					If editVid.separatefile = False Then
						If editVid.AAC = False Then
							lblOAFormat.Text = "AC-3"
						Else
							Select Case editVid.AACMode
								Case 0
									lblOAFormat.Text = "AAC"
								Case 1
									lblOAFormat.Text = "AAC LC"
								Case 2
									lblOAFormat.Text = "AAC HE"
								Case 3
									lblOAFormat.Text = "AAC HEv2"
							End Select
						End If
					Else
						If edittracklist(currenttrack).AAC = False Then
							lblOAFormat.Text = "AC-3"
						Else
							Select Case edittracklist(currenttrack).AACMode
								Case 0
									lblOAFormat.Text = "AAC"
								Case 1
									lblOAFormat.Text = "AAC LC"
								Case 2
									lblOAFormat.Text = "AAC HE"
								Case 3
									lblOAFormat.Text = "AAC HEv2"
							End Select
						End If
					End If
				Else
					lblOAFormat.Text = "AC-3"
				End If
			End If
		End If
		
		If editVid.NoAudio Then
			lblOAFormat.Text = ""
			lblOABitrate.Text = ""
			lblOChannels.Text = ""
		End If
		
		'*** Audio ***
		Dim atrack As track
		editVid.TotalABitrate = 0
		If editVid.NoAudio = False Then
			If editVid.separatefile Then
				' Every separate track gets its own output channels and bitrate, and their sum
				' builds TotalABitrate for the size maths.
				For l = 0 To edittracklist.Count - 1
					atrack = edittracklist(l)
					If atrack.inputchannels > 2 And atrack.downmix = True Then
						atrack.outputchannels = 2
					Else
						atrack.outputchannels = atrack.inputchannels
					End If
					' Output channels are set before this fallback. A track with 0 input channels
					' therefore gets 0 output channels on this tick, and the bitrate floor below
					' turns that into 16 or 32 kbps. The stored 2 channels take effect on the next
					' tick.
					If atrack.inputchannels = 0 Then
						atrack.inputchannels = 2
					End If
					
					If Not atrack.custombitrate Then
						Dim samplerate As Integer = IIf(atrack.forcesample, atrack.samplerate, atrack.inputsample)
						If optMP4.Checked Or (atrack.AAC And editVid.bluray = False) Then
							Dim samplefactor As Double
							If atrack.AACMode <> 1 Then
								samplefactor = 38.0546
							Else
								samplefactor = 57.0819
							End If
							' AAC bitrate grows with the 0.75 power of channels × sample rate / 48
							' kHz and is rounded to a multiple of 16. Stereo at 48 kHz gives 1.682
							' × 38.0546 = 64 kbps, and LC mode (factor 57.0819) gives 96 kbps.
							atrack.outputbitrate = Math.Round(((atrack.outputchannels * (samplerate/48000))^0.75*samplefactor)/16+0.001, 0, MidpointRounding.AwayFromZero)*16
							atrack.outputbitrate = IIf(atrack.outputbitrate > 0, atrack.outputbitrate, 16)
						Else
							' AC-3 uses the same curve rounded to multiples of 32. Stereo at 48
							' kHz gives 194.3, which rounds to 192 kbps. Six channels give 442.8,
							' which rounds to 448 kbps.
							atrack.outputbitrate = Math.Round(((atrack.outputchannels * (samplerate/48000))^0.75*115.512)/32+0.001, 0, MidpointRounding.AwayFromZero)*32
							atrack.outputbitrate = IIf(atrack.outputbitrate > 0, atrack.outputbitrate, 32)
						End If
					Else
						atrack.outputbitrate = atrack.bitrate
					End If
					
					' When a track is remuxed into Matroska, its real bitrate is read from the
					' track's info text instead of using the estimate. The working directory is
					' switched to toolDir before the file is opened.
					If atrack.remux And editVid.MKV Then
					
						Dim fstream As System.IO.StreamReader
						Dim tempstring As String
						editVid.audioinfo = Audioinfo(l)
						If IO.File.Exists(editVid.audioinfo) Then
							
							System.IO.Directory.SetCurrentDirectory(toolDir)
							fstream = System.IO.File.OpenText(editVid.audioinfo)
							Dim mode As Integer = 0
							editVid.trackcount = 0
							While (fstream.Peek > -1)
								tempstring = fstream.ReadLine()
								
								' Lines starting "Video" or "Audio" open a section. Only the first
								' "Bit rate" line inside an Audio section is used, taking the
								' number from column 36 onward. trackcount blocks any later
								' matches.
								If Mid(tempstring, 1, 5) = "Video" Then
									mode = 0
								End If
								If Mid(tempstring, 1, 5) = "Audio" Then
									mode = 1
								End If
								
								If Mid(tempstring, 1, 20) = "Bit rate            " AndAlso mode = 1 AndAlso editVid.trackcount = 0 Then
									atrack.outputbitrate = Val(Mid(tempstring, 36, tempstring.Length - 35))
									editVid.trackcount += 1
								End If
								
							End While
							fstream.Close()
						End If

					End If
					
					editVid.TotalABitrate = editVid.TotalABitrate + atrack.outputbitrate	
					edittracklist(l) = atrack
					
					
				Next
			Else
					
			
				If editVid.inputChannels > 2 And editVid.Downmix = True Then
					editVid.outputChannels = 2
				Else
					editVid.outputChannels = editVid.inputChannels
				End If
				If editVid.inputChannels = 0 Then
					editVid.inputChannels = 2
				End If
				
				' The single-file path uses the same estimate as the per-track loop. Here
				' editVid.MKV = False stands in for optMP4, which was copied into it above.
				If Not editVid.CustomABitrate Then
					Dim samplerate As Integer = IIf(editVid.forcesample, editVid.samplerate, editVid.inputsample)
					If editVid.MKV = False Or (editVid.AAC And editVid.bluray = False) Then
						Dim samplefactor As Double
						If editVid.AACMode <> 1 Then
							samplefactor = 38.0546
						Else
							samplefactor = 57.0819
						End If
						editVid.OutputABitrate = Math.Round(((editVid.outputChannels * (samplerate/48000))^0.75*samplefactor)/16+0.001, 0, MidpointRounding.AwayFromZero)*16
						editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 16)
					Else
						editVid.OutputABitrate = Math.Round(((editVid.outputChannels * (samplerate/48000))^0.75*115.512)/32+0.001, 0, MidpointRounding.AwayFromZero)*32
						editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 32)
					End If
				Else
					editVid.OutputABitrate = editVid.ABitrate
				End If
				
				' Remuxed single-file audio in Matroska takes its bitrate from the input audio
				' label.
				If editVid.remuxaudio And editVid.MKV Then
					editVid.OutputABitrate = Val(lblABitrate.Text)
				End If
				
				
				
				editVid.TotalABitrate = editVid.TotalABitrate + editVid.OutputABitrate
				
				
			End If
		End If
		
		If editVid.NoAudio = False Then
			If lblAFormat.Text <> "" Then
				If editVid.separatefile Then
					lblOChannels.Text = edittracklist(currenttrack).outputchannels & " channels"
				Else
					lblOChannels.Text = editVid.outputChannels & " channels"
				End If
			End If
			
			Dim total As String
			If editVid.separatefile Then
				' The combined total is appended only when there is more than one track.
				If edittracklist.Count > 1 Then
					total = " (" & editVid.TotalABitrate & " kbps total)"
				Else
					total = ""
				End If
			End If
			If lblAFormat.Text <> "" Then
				If editVid.separatefile Then
					lblOABitrate.Text = edittracklist(currenttrack).outputbitrate & " kbps" & total
				Else
					lblOABitrate.Text = editVid.OutputABitrate & " kbps"
				End If
			End If
			
			' Copying audio into Matroska keeps the input's format and bitrate, so the input
			' labels are mirrored.
			If chkRecompress.Checked And editVid.MKV Then
				lblOAFormat.Text = lblAFormat.Text
				lblOABitrate.Text = lblABitrate.Text
			End If
		End If
		
		'*** Video ***
		
		'*** Resolution, Aspect, and Length ***
		
		If editVid.UseAspect Then
			editVid.outputAspect = editVid.AspectRatio
		ElseIf editVid.autocrop Then
			editVid.outputAspect = editVid.autocropAspect
		Else
			editVid.outputAspect = (editVid.inputAspect)
		End If
		Dim maxaspect As Double
		' With black bars and an output aspect, the picture aspect is scaled by the box ratio over
		' the display aspect. For a 720×576 box (1.25) shown as 16:9, a 2.35 picture becomes 2.35
		' × 1.25 / 1.778 ≈ 1.65.
		If editVid.MaxSize And editVid.blackbars And editVid.UseOAspect Then
			maxaspect = editVid.MaxX/editVid.MaxY
			
			editVid.outputAspect = editVid.outputAspect*(maxaspect/editVid.OAspect)
		End If
		
		Dim tempWidth, tempHeight As Integer
		
		If editVid.autocrop = False  Then tempWidth = editVid.inputWidth Else tempWidth = editVid.autocroppedwidth
		If editVid.autocrop = False Then tempHeight = editVid.inputHeight Else tempHeight = editVid.autocroppedheight
		
		' Manual crop is taken off the autocropped or input size. Without a forced aspect, the
		' aspect is rebuilt from the input's pixel shape. For example, a 720×576 source at 16:9
		' cropped 8+8 wide gives 1.778 / 1.25 × 704 / 576 ≈ 1.74.
		If chkCrop.Checked = True Then
			tempWidth = tempWidth - editVid.CropL - editVid.CropR
			tempHeight = tempHeight - editVid.CropT - editVid.CropB
			If editVid.UseAspect = False And Not (editVid.MaxSize And editVid.blackbars And editVid.UseOAspect) Then
				editVid.outputAspect = (editVid.inputAspect/(editVid.inputWidth/editVid.inputHeight)*(tempWidth/tempHeight))
			End If
		End If
		
		If editVid.NoResize = False Then
			' Scaling only ever enlarges one side to reach the aspect. For example, 720×576 at
			' 16:9 gives 1024×576, because 1.778 × 576 ≥ 720.
			If editVid.outputAspect*tempHeight >= tempWidth Then
				editVid.scaledWidth = editVid.outputAspect*tempHeight
				editVid.scaledHeight = tempHeight
			Else
				editVid.scaledHeight = tempWidth/editVid.outputAspect
				editVid.scaledWidth = tempWidth
			End If
		Else
			editVid.scaledWidth = tempWidth
			editVid.scaledHeight = tempHeight
		End If
		
		' Without upscale, the limit box is the smaller of the max size and the scaled size on
		' each side. With upscale, the max size is used as is.
		If chkMaxSize.Checked Then
			If chkUpscale.Checked Then
				editVid.MaxWidth = editVid.MaxX
				editVid.MaxHeight = editVid.MaxY
			Else
					
				If editVid.MaxX < editVid.scaledWidth Then
					editVid.MaxWidth = editVid.MaxX
				Else
					editVid.MaxWidth = editVid.scaledWidth
				End If
				If editVid.MaxY < editVid.scaledHeight Then
					editVid.MaxHeight = editVid.MaxY
				Else
					editVid.MaxHeight = editVid.scaledHeight
				End If
				
			End If
		Else
			editVid.MaxWidth = editVid.scaledWidth
			editVid.MaxHeight = editVid.scaledHeight
		End If
		
		' This default size uses the autocropped or input size without the manual crop. It is then
		' fitted into the limit box while keeping the aspect.
		If editVid.CustomSize = False Then
			If editVid.autocrop = True Then tempWidth = editVid.autocroppedwidth Else tempWidth = editVid.inputWidth
			If editVid.autocrop = True Then tempHeight = editVid.autocroppedheight Else tempHeight = editVid.inputHeight
			If editVid.outputAspect*tempHeight >= tempWidth Then
				editVid.outputWidth = editVid.outputAspect*tempHeight
				editVid.outputHeight = tempHeight
			Else
				editVid.outputHeight = tempWidth/editVid.outputAspect
				editVid.outputWidth = tempWidth
			End If
			
			' Upscale fills the box on the side that binds first. For example, 2.35 in a 1280×720
			' box gives 1280 × 544.7, since 2.35 > 1.778.
			If editVid.upscale And editVid.MaxSize Then
				If editVid.outputAspect > editVid.MaxWidth/editVid.MaxHeight Then
					editVid.outputWidth = editVid.MaxWidth
					editVid.outputHeight = editVid.MaxWidth/editVid.outputAspect
				Else
					editVid.outputHeight = editVid.MaxHeight
					editVid.outputWidth = editVid.MaxHeight*editVid.outputAspect
				End If
			End If
			
			If editVid.outputWidth > editVid.MaxWidth Then
				editVid.outputWidth = editVid.MaxWidth
				editVid.outputHeight = editVid.MaxWidth/editVid.outputAspect
			End If
			If editVid.outputHeight > editVid.MaxHeight Then
				editVid.outputHeight = editVid.MaxHeight
				editVid.outputWidth = editVid.MaxHeight*editVid.outputAspect
			End If
			
		Else
			editVid.outputWidth = editVid.CustomX
			editVid.outputHeight = editVid.CustomY
		End If
		
		'Round everything to a multiple of 16
		editVid.outputWidth = Math.Round(editVid.outputWidth/16+0.001, 0)*16
		editVid.outputHeight = Math.Round(editVid.outputHeight/16+0.001, 0)*16
		
		' NoResize restores the unrounded scaled size, so its output skips the multiple-of-16
		' step.
		If editVid.NoResize Then
			editVid.outputWidth = editVid.scaledWidth
			editVid.outputHeight = editVid.scaledHeight
		End If
		
		' The aspect label shows the picture aspect. With black bars it shows the box ratio
		' instead, or the chosen display aspect when one is set. Values within 0.025 of 1.78 or
		' 1.33 print as ratios: 1.76 shows "16:9", 1.85 shows "1.85".
		If Not (editVid.MaxSize And editVid.blackbars) Then
			Dim tempaspect As Double = Math.Round(editVid.outputAspect, 2)
			If tempaspect = Math.Round(16/9, 2) Then
				lblOAspect.Text = "16:9"
			ElseIf tempaspect = Math.Round(4/3, 2) Then
				lblOAspect.Text = "4:3"
			Else
				lblOAspect.Text = Math.Round(editVid.outputAspect, 2)
				If Math.Abs(editVid.outputAspect - 1.78) < 0.025 Then
					lblOAspect.Text = "16:9"
				End If
				If Math.Abs(editVid.outputAspect - 1.33) < 0.025 Then
					lblOAspect.Text = "4:3"
				End If
			End If
		ElseIf Not (editVid.MaxSize And editVid.blackbars And editVid.UseOAspect) Then
			Dim aspect As Double = editVid.MaxWidth/editVid.MaxHeight
			Dim tempaspect As Double = Math.Round(aspect, 2)
			If tempaspect = Math.Round(16/9, 2) Then
				lblOAspect.Text = "16:9"
			ElseIf tempaspect = Math.Round(4/3, 2) Then
				lblOAspect.Text = "4:3"
			Else
				lblOAspect.Text = Math.Round(aspect, 2)
				If Math.Abs(aspect - 1.78) < 0.025 Then
					lblOAspect.Text = "16:9"
				End If
				If Math.Abs(aspect - 1.33) < 0.025 Then
					lblOAspect.Text = "4:3"
				End If
			End If
		Else
			Dim tempaspect As Double = Math.Round(editVid.OAspect, 2)
			If tempaspect = Math.Round(16/9, 2) Then
				lblOAspect.Text = "16:9"
			ElseIf tempaspect = Math.Round(4/3, 2) Then
				lblOAspect.Text = "4:3"
			Else
				lblOAspect.Text = Math.Round(editVid.OAspect, 2)
				If Math.Abs(editVid.OAspect - 1.78) < 0.025 Then
					lblOAspect.Text = "16:9"
				End If
				If Math.Abs(editVid.OAspect - 1.33) < 0.025 Then
					lblOAspect.Text = "4:3"
				End If
			End If
		End If
		
		
		' Doubling the rate applies only together with deinterlacing. A custom frame rate then
		' overrides both.
		If chkDeinterlace.Checked And chkFPS2x.Checked Then
			editVid.outputfps = editVid.inputfps*2
		Else
			editVid.outputfps = editVid.inputfps
		End If
		
		If chkFPS.Checked Then
			editVid.outputfps = editVid.customfps
		End If
		 
		lblOFPS.Text = editVid.outputfps & " fps"
		
		
		Dim hours As Integer = 0
		Dim mins As Integer = 0
		Dim secs As Integer = 0
		' For example, 3725 s splits into 1 h, 2 min and 5 s, shown as "1hr 2mn 5s". Zero parts
		' are left out, so a length of 0 gives an empty label.
		hours = Int(editVid.length/3600)
		mins = Int((editVid.length - (hours*3600))/60)
		secs = Int(editVid.length - (hours*3600) - (mins*60))
		lblOLength.Text = ""
		If hours > 0 Then lblOLength.Text = hours & "hr "
		If mins > 0 Then lblOLength.Text = lblOLength.Text & mins & "mn "
		If secs > 0 Then lblOLength.Text = lblOLength.Text & secs & "s"
						
		If optAutoBitrate.Checked Then
			' In target-size mode the bitrate comes from the size and the resolution from the
			' bitrate. Remuxed video ignores the target and falls through to the resolution-based
			' estimate.
			If chkFileSize.Checked And Not editVid.remuxvideo Then
				Select cboFileSize.Text
					Case "B"
						editVid.outputfilesize = editVid.filesize
					Case "KB"
						editVid.outputfilesize = editVid.filesize*1000
					Case "MB"
						editVid.outputfilesize = editVid.filesize*1000*1000
					Case "GB"
						editVid.outputfilesize = editVid.filesize*1000*1000*1000
					Case "Kib"
						editVid.outputfilesize = editVid.filesize*1024
					Case "MiB"
						editVid.outputfilesize = editVid.filesize*1024*1024
					Case "GiB"
						editVid.outputfilesize = editVid.filesize*1024*1024*1024
				End Select
				' The label always uses binary steps. For example, 700 MB (700,000,000 B) shows as
				' 667.57 MiB.
				Select Case editVid.outputfilesize
					Case Is < 1024
						lblOSize.Text = Math.Round(editVid.outputfilesize, 2) & " B"
					Case Is < 1048576
						lblOSize.Text = Math.Round(editVid.outputfilesize/1024, 2) & " KiB"
					Case Is < 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1048576, 2) & " MiB"
					Case Is >= 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1073741824, 2) & " GiB"
				End Select
				
				
				' Audio bytes are subtracted and the rest is spread over the length. For example,
				' 700 MB with 128 kbps audio over 3600 s gives (700,000,000 − 57,600,000) /
				' 450,000 ≈ 1427.6 kbps, which the label shows as 1.43 Mbps.
				editVid.OutputVBitrate = (-overhead + CLng(editVid.outputfilesize) - 125*editVid.TotalABitrate*overheadmultiplier*editVid.length)/(125*overheadmultiplier*editVid.length*shift)
				If editVid.usemaxrate Then
					If editVid.maxbitrate < editVid.OutputVBitrate Then
						editVid.OutputVBitrate = editVid.maxbitrate
					End If
				End If
				Select Case editVid.OutputVBitrate
					Case Is < 1000
						lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
					Case Is < 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000, 2) & " Mbps"
					Case Is >= 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000000, 2) & " Gbps"
				End Select
				
				' Resolution follows the bitrate only when neither a custom size, NoResize nor
				' upscale-to-max has fixed it. The result is still capped by the limit box.
				If editVid.CustomSize = False And editVid.NoResize = False And Not (editVid.MaxSize And editVid.upscale) Then
			    
					Dim baselineadjustment As Double = 1
					' A baseline profile raises the assumed bitrate need by 1.215. Single-pass
					' doubles the pixel rate in the formula.
					If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then
						baselineadjustment = 1.215
					End If
					
					Dim onepassadjustment As integer
					If editVid.onepass = True Then
						onepassadjustment = 2
					Else
						onepassadjustment = 1
					End If
					
					' With baselineadjustment 1 this is the bitrate formula below solved for height:
					' 21.5443 is 100^(2/3), and √b·b^(1/6) is b^(2/3). At 1427.6 kbps, 16:9, 25
					' fps and two passes, the height is about 409.7 and the width about 728.4.
					' These round to 416 x 736 before the caps.
					Dim scalef As Single = 21.5443*Math.Sqrt(editVid.OutputVBitrate)*(editVid.OutputVBitrate*baselineadjustment)^(1/6)/(Math.Sqrt(editVid.outputAspect)*Math.Sqrt(editVid.outputfps)*Math.Sqrt(onepassadjustment)*Math.Sqrt(baselineadjustment))
					editVid.outputWidth = editVid.outputAspect*scalef
					editVid.outputHeight = scalef
					
					If editVid.outputWidth > editVid.MaxWidth Then
						editVid.outputWidth = editVid.MaxWidth
						editVid.outputHeight = editVid.MaxWidth/editVid.outputAspect
					End If
					If editVid.outputHeight > editVid.MaxHeight Then
						editVid.outputHeight = editVid.MaxHeight
						editVid.outputWidth = editVid.MaxHeight*editVid.outputAspect
					End If
				
					editVid.outputWidth = Math.Round(editVid.outputWidth/16+0.001, 0)*16
					editVid.outputHeight = Math.Round(editVid.outputHeight/16+0.001, 0)*16
					
					' 1080/16 = 67.5 rounds to 68 blocks, so the 1088 that rounding produces is
					' mapped back to 1080.
					If editVid.outputHeight = 1088 Then
						editVid.outputHeight = 1080
					End If
				End If
			Else
			    
			    
				Dim baselineadjustment As Double = 1
				If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then
					baselineadjustment = 1.215
				End If
					
				Dim onepassadjustment As integer
				If editVid.onepass = True Then
					onepassadjustment = 2
				Else
					onepassadjustment = 1
				End If
			    
				' The estimate uses the 0.75 power of pixels per second. For example, 1280×720 at
				' 25 fps, two-pass, gives (23,040,000)^0.75 × 0.01 ≈ 3325 kbps. With black bars
				' the full box is counted, not the picture.
				If Not (editVid.MaxSize And editVid.blackbars) Then
					editVid.OutputVBitrate = ((editVid.outputWidth*editVid.outputHeight*editVid.outputfps*onepassadjustment)^0.75)*0.01*baselineadjustment
				Else
					editVid.OutputVBitrate = ((editVid.MaxWidth*editVid.MaxHeight*editVid.outputfps*onepassadjustment)^0.75)*0.01*baselineadjustment
				End If
			    
				If editVid.usemaxrate Then
					If editVid.maxbitrate < editVid.OutputVBitrate Then
						editVid.OutputVBitrate = editVid.maxbitrate
					End If
				End If
			  	
				' A remuxed video keeps the input bitrate read from its label. A value ending in
				' "Mbps" is scaled to kbps, so "4.5 Mbps" gives 4500.
				If editVid.remuxvideo Then
					Dim templine As String = lblVBitrate.Text
					editVid.OutputVBitrate = Val(templine)
					If Mid(templine, Len(templine)-3, 4) = "Mbps" Then
						editVid.OutputVBitrate = editVid.OutputVBitrate*1000
					End If
				End If
			  	
				Select Case editVid.OutputVBitrate
					Case Is < 1000
						lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
					Case Is < 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000, 2) & " Mbps"
					Case Is >= 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000000, 2) & " Gbps"
				End Select
			    
				' Size is the total bitrate times length in bytes. For example, (3325 + 128) kbps
				' over 3600 s gives 1,553,850,000 B, shown as 1.45 GiB.
				editVid.outputfilesize = overhead + 125*overheadmultiplier*editVid.length*(editVid.TotalABitrate + (editVid.OutputVBitrate*shift))
				Select Case editVid.outputfilesize
					Case Is < 1024
						lblOSize.Text = Math.Round(editVid.outputfilesize, 2) & " B"
					Case Is < 1048576
						lblOSize.Text = Math.Round(editVid.outputfilesize/1024, 2) & " KiB"
					Case Is < 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1048576, 2) & " MiB"
					Case Is >= 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1073741824, 2) & " GiB"
				End Select
			End If
		Else
			' In custom-bitrate mode the typed bitrate, after the max-rate cap or a remux
			' override, drives both the size and, when allowed, the resolution.
			editVid.OutputVBitrate = editVid.VBitrate
			
			If editVid.usemaxrate Then
				If editVid.maxbitrate < editVid.OutputVBitrate Then
					editVid.OutputVBitrate = editVid.maxbitrate
				End If
			End If
			
			If editVid.remuxvideo Then
				Dim templine As String = lblVBitrate.Text
				editVid.OutputVBitrate = Val(templine)
				If templine.EndsWith("Mbps") Then
					editVid.OutputVBitrate = editVid.OutputVBitrate*1000
				End If
			End If
			Select Case editVid.OutputVBitrate
					Case Is < 1000
						lblOVBitrate.Text = editVid.OutputVBitrate & " Kbps"
					Case Is < 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000, 2) & " Mbps"
					Case Is >= 1000000
						lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate/1000000, 2) & " Gbps"
			End Select
			
			editVid.outputfilesize = overhead + 125*overheadmultiplier*editVid.length*(editVid.TotalABitrate + (editVid.OutputVBitrate*shift))
			Select Case editVid.outputfilesize
					Case Is < 1024
						lblOSize.Text = Math.Round(editVid.outputfilesize, 2) & " B"
					Case Is < 1048576
						lblOSize.Text = Math.Round(editVid.outputfilesize/1024, 2) & " KiB"
					Case Is < 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1048576, 2) & " MiB"
					Case Is >= 1073741824
						lblOSize.Text = Math.Round(editVid.outputfilesize/1073741824, 2) & " GiB"
			End Select
			
			If editVid.CustomSize = False And editVid.NoResize = False And Not (editVid.MaxSize And editVid.upscale) Then
		    
				Dim baselineadjustment As Double = 1
				If editVid.EnforceProfile And editVid.X264Profile.ToLower = "baseline" Then
					baselineadjustment = 1.215
				End If
				
				Dim onepassadjustment As integer
				If editVid.onepass = True Then
					onepassadjustment = 2
				Else
					onepassadjustment = 1
				End If
				
				Dim scalef As Single = 21.5443*Math.Sqrt(editVid.OutputVBitrate)*(editVid.OutputVBitrate*baselineadjustment)^(1/6)/(Math.Sqrt(editVid.outputAspect)*Math.Sqrt(editVid.outputfps)*Math.Sqrt(onepassadjustment)*Math.Sqrt(baselineadjustment))
				editVid.outputWidth = editVid.outputAspect*scalef
				editVid.outputHeight = scalef
				
				If editVid.outputWidth > editVid.MaxWidth Then
					editVid.outputWidth = editVid.MaxWidth
					editVid.outputHeight = editVid.MaxWidth/editVid.outputAspect
				End If
				If editVid.outputHeight > editVid.MaxHeight Then
					editVid.outputHeight = editVid.MaxHeight
					editVid.outputWidth = editVid.MaxHeight*editVid.outputAspect
				End If
				
				editVid.outputWidth = Math.Round(editVid.outputWidth/16+0.001, 0)*16
				editVid.outputHeight = Math.Round(editVid.outputHeight/16+0.001, 0)*16
				
				If editVid.outputHeight = 1088 Then
					editVid.outputHeight = 1080
				End If
			End If
			
		End If
		
		
		
		' Single-pass constant quality has no fixed bitrate, so both the bitrate and the size are
		' reported as unknown.
		If chk1Pass.Checked And chkCQ.Checked Then
			lblOVBitrate.Text = "Unknown"
			lblOSize.Text = "Unknown"
		End If
		
				
		' A floor of 16 keeps tiny or zero bitrate results from producing an empty frame.
		If editVid.outputWidth < 16 Then editVid.outputWidth = 16
		If editVid.outputHeight < 16 Then editVid.outputHeight = 16
		
		' Remuxed video keeps the input resolution, overriding everything computed above.
		If editVid.remuxvideo Then
			editVid.outputWidth = editVid.inputWidth
			editVid.outputHeight = editVid.inputHeight
		End If
		
		If editVid.outputHeight = 1088 Then
			editVid.outputHeight = 1080
		End If
		
		' With black bars the label shows the padded box, not the picture size inside it.
		If Not (editVid.MaxSize And editVid.blackbars) Then
			lblOResolution.Text = editVid.outputWidth & " x " & editVid.outputHeight
		Else
			lblOResolution.Text = editVid.MaxX & " x " & editVid.MaxY
		End If
		' This is set only when the whole pass finishes. An error jumps past it to fail.
		editVid.calculated = True
	
	'*** ERROR HANDLING FOR OUTPUT UPDATING ONLY ***
				
		Exit Sub
		' The normal path leaves by the Exit Sub above, so reaching this label means a run-time
		' error ended the tick early.
		fail:
	End Sub
End Class
