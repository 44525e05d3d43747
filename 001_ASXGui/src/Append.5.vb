' Moves encoding settings between the editVid record and this form's controls. Load_Settings fills
' the controls from editVid. Explicit choices for size, aspect, frame rate and bitrate come first;
' otherwise it selects the option named by the matching mode field of tempsettings. Its blocks are
' separate If statements rather than one chain, so a later block can overwrite what an earlier one
' set. Set_defaults writes a fixed value into each field it names, so a Load_Settings call after
' it shows the tempsettings modes, and the chkSample handler ties cboSample's visibility to that
' check box.
Partial Public Class Append
    Inherits System.Windows.Forms.Form

    Public Sub Load_Settings()
        'Load Settings
        chk1Pass.Checked = editVid.onepass
        chkFastPass1.Checked = editVid.fastpass1
        chkCQ.Checked = editVid.CQ
        cboCQ.Text = editVid.Quality
        chkProfile.Checked = editVid.EnforceProfile
        cboProfile.Text = editVid.X264Profile
        cboLevel.Text = editVid.x264level
        chkFileSize.Checked = editVid.usetargetsize
        txtFileSize.Text = editVid.filesize
        cboFileSize.Text = editVid.filesizebytes
        optMKV.Checked = editVid.MKV
        optBluray.Checked = editVid.bluray
        optAAC.Checked = editVid.AAC
        chkMaxBitrate.Checked = editVid.usemaxrate
        txtMaxBitrate.Text = editVid.maxbitrate
        'Rescale
        If editVid.CustomSize = True Then
            optCustomSize.Checked = True
            txtSizeX.Text = editVid.CustomX
            txtSizeY.Text = editVid.CustomY
        Else
            Select Case tempsettings.sizemode
                Case 0
                    optMaxSize.Checked = True
                Case 1
                    optAvgSize.Checked = True
                Case 2
                    optCustomSize.Checked = True
                    txtSizeX.Text = editVid.outputWidth
                    txtSizeY.Text = editVid.outputHeight
            End Select
        End If
        'If MaxSize used and showing black bars = custom
        If editVid.MaxSize = True And editVid.blackbars = True Then
            optCustomSize.Checked = True
            txtSizeX.Text = editVid.MaxX
            txtSizeY.Text = editVid.MaxY
        End If
        If editVid.MaxSize = True And editVid.blackbars = False Then
            optMaxSize.Checked = True
            ' Runs the output timer's handler once at this point, with a placeholder sender and
            ' empty event data, before the comparison below reads outputWidth and outputHeight.
            tmrOutput_Tick(New Object, New System.EventArgs)
            'check if the max resolution is smaller than the output resolution
            If editVid.MaxX < editVid.outputWidth Or editVid.MaxY < editVid.outputHeight Then
                optCustomSize.Checked = True
                txtSizeX.Text = editVid.MaxX
                txtSizeY.Text = editVid.MaxY
            Else
                Select Case tempsettings.sizemode
                    Case 0
                        optMaxSize.Checked = True
                    Case 1
                        optAvgSize.Checked = True
                    Case 2
                        optCustomSize.Checked = True
                        txtSizeX.Text = editVid.outputWidth
                        txtSizeY.Text = editVid.outputHeight
                End Select
            End If
        End If
        'If not max size or custom size was checked
        If editVid.MaxSize = False And editVid.CustomSize = False Then
            Select Case tempsettings.sizemode
                Case 0
                    optMaxSize.Checked = True
                Case 1
                    optAvgSize.Checked = True
                Case 2
                    optCustomSize.Checked = True
                    txtSizeX.Text = editVid.outputWidth
                    txtSizeY.Text = editVid.outputHeight
            End Select
        End If
        'Aspect
        If editVid.UseAspect = True And (editVid.MaxSize = False Or editVid.blackbars = False) Then
            optCustomAspect.Checked = True
            cboAspect.Text = editVid.AspectRatio
            'Changes the Aspect Ratio label
            If Math.Abs(editVid.AspectRatio - 1.78) < 0.025 Then
                lblOAspect.Text = "16:9"
                editVid.outputAspect = 1.7777778
            End If
            If Math.Abs(editVid.AspectRatio - 1.33) < 0.025 Then
                lblOAspect.Text = "4:3"
                editVid.outputAspect = 1.3333334
            End If
            If Math.Abs(editVid.AspectRatio - 1.85) < 0.025 Then
                lblOAspect.Text = "1.85"
                editVid.outputAspect = 1.85
            End If
            If Math.Abs(editVid.AspectRatio - 2.35) < 0.025 Then
                lblOAspect.Text = "2.35"
                editVid.outputAspect = 2.35
            End If
            If Math.Abs(editVid.AspectRatio - 2.4) < 0.025 Then
                lblOAspect.Text = "2.40"
                editVid.outputAspect = 2.4
            End If
        End If
        'Max size checked and show blackbars selected
        If editVid.MaxSize = True And editVid.blackbars = True And editVid.UseOAspect = True Then
            optCustomAspect.Checked = True
            cboAspect.Text = editVid.OAspect
            'Changes the Aspect Ratio label
            If Math.Abs(editVid.OAspect - 1.78) < 0.025 Then
                lblOAspect.Text = "16:9"
                editVid.outputAspect = 1.7777778
            End If
            If Math.Abs(editVid.OAspect - 1.33) < 0.025 Then
                lblOAspect.Text = "4:3"
                editVid.outputAspect = 1.3333334
            End If
            If Math.Abs(editVid.OAspect - 1.85) < 0.025 Then
                lblOAspect.Text = "1.85"
                editVid.outputAspect = 1.85
            End If
            If Math.Abs(editVid.OAspect - 2.35) < 0.025 Then
                lblOAspect.Text = "2.35"
                editVid.outputAspect = 2.35
            End If
            If Math.Abs(editVid.OAspect - 2.4) < 0.025 Then
                lblOAspect.Text = "2.40"
                editVid.outputAspect = 2.4
            End If
        End If
        'none of the aspect ratio stuff was checked
        If (editVid.UseAspect = False And editVid.MaxSize = False) Or _
            (editVid.MaxSize = True And (editVid.blackbars = False Or editVid.UseOAspect = False)) Then
            Select Case tempsettings.aspectmode
                Case 0
                    optDefaultAspect.Checked = True
                Case 1
                    optMaxAspect.Checked = True
                Case 2
                    optAvgAspect.Checked = True
                Case 3
                    optCustomAspect.Checked = True
                    ' Mode 3 writes outputAspect into the combo box, replacing any ratio shown by
                    ' the blocks above.
                    cboAspect.Text = editVid.outputAspect
            End Select
        End If
        'FPS
        If editVid.changefps = True Then
            optCustomFPS.Checked = True
            cboFPS.Text = editVid.customfps
        Else
            Select Case tempsettings.fpsmode
                Case 0
                    optMaxFPS.Checked = True
                Case 1
                    optAvgFPS.Checked = True
                Case 2
                    optCustomFPS.Checked = True
                    cboFPS.Text = editVid.outputfps
            End Select
        End If
        'Bitrate
        'Custom Bitrates override
        If editVid.CustomBitrate = True Then
            optCustomBitrate.Checked = True
            txtBitrate.Text = editVid.VBitrate
            If editVid.CustomABitrate = True Then
                cboABitrate.Text = editVid.ABitrate
            Else
                cboABitrate.Text = editVid.OutputABitrate
            End If
        Else
            Select Case tempsettings.bitratemode
                Case 0
                    optAutoBitrate.Checked = True
                Case 1
                    optMaxBitrate.Checked = True
                Case 2
                    optAvgBitrate.Checked = True
                Case 3
                    optCustomBitrate.Checked = True
                    txtBitrate.Text = editVid.OutputVBitrate
                    cboABitrate.Text = editVid.OutputABitrate
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The sample combo box is shown and hidden with the check box, so it stays hidden whenever the
    ''' check box is cleared.
    ''' </summary>
    Private Sub chkSample_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSample.CheckedChanged
        cboSample.Visible = chkSample.Checked
    End Sub

    ''' <summary>
    ''' Assignments of Nothing leave a field at its type's default value, zero for numeric types and
    ''' Nothing for strings and other reference types.
    ''' </summary>
    Public Sub Set_defaults()
        'Sets all of the editvid values to default
        editVid.MKV = False
        editVid.iPod = False
        editVid.remuxaudio = False
        editVid.onepass = False
        editVid.CQ = False
        editVid.Quality = 0
        editVid.CustomSize = False
        editVid.UseAspect = False
        ' This is 16/9 as a double; it lies within 0.025 of 1.78, so Load_Settings would label it
        ' 16:9 if UseAspect were set.
        editVid.AspectRatio = 1.7777777777777777
        editVid.CustomX = Nothing
        editVid.CustomY = Nothing
        editVid.MaxSize = False
        editVid.MaxX = Nothing
        editVid.MaxY = Nothing
        editVid.autocrop = False
        editVid.CustomCrop = False
        editVid.CropL = Nothing
        editVid.CropR = Nothing
        editVid.CropT = Nothing
        editVid.CropB = Nothing
        editVid.Deinterlace = False
        editVid.DoubleFPS = False
        editVid.fieldorder = "TFF"
        editVid.CustomBitrate = False
        editVid.CustomABitrate = False
        editVid.ABitrate = 192
        editVid.VBitrate = Nothing
        editVid.Downmix = False
        editVid.EnforceProfile = False
        editVid.X264Profile = "High"
        editVid.x264level = Nothing
        editVid.usemaxrate = False
        editVid.maxbitrate = Nothing
        editVid.usetargetsize = False
        editVid.changefps = False
        editVid.customfps = 23.976
        editVid.filesize = Nothing
        editVid.filesizebytes = "MiB"
        editVid.directshow = False
        editVid.upscale = False
        editVid.AAC = False
        editVid.blackbars = False
        editVid.UseOAspect = False
        ' Same 16/9 value as AspectRatio, read by Load_Settings only when MaxSize, blackbars and
        ' UseOAspect are all set.
        editVid.OAspect = 1.7777777777777777
        editVid.NoResize = False
        editVid.NoAudio = False
        editVid.usesubs = False
        editVid.fastpass1 = False
        editVid.remuxvideo = False
        editVid.ADirectshow = False
        editVid.bluray = False
        editVid.AACMode = 0
        editVid.forcesample = False
        editVid.samplerate = 48000
        editVid.deblocking = True
        editVid.chroma = True
        editVid.pyramid = 2
        editVid.rdo = True
        editVid.weighted = True
        editVid.bidirectional = True
        editVid.adct = True
        editVid.i4x4 = True
        editVid.p4x4 = True
        editVid.i8x8 = True
        editVid.p8x8 = True
        editVid.b8x8 = True
        editVid.pnsr = False
        editVid.ssim = False
        editVid.interlaced = False
        editVid.mixed = True
        editVid.cabac = True
        editVid.dct = False
        editVid.pskip = True
        editVid.fullrange = False
        editVid.strength = Nothing
        editVid.thresh = Nothing
        editVid.buffer = Nothing
        editVid.blur = 20
        editVid.range = 24
        editVid.scene = 40
        editVid.minQ = 1
        editVid.maxQ = 51
        editVid.MaxQD = 4
        editVid.chromaQP = Nothing
        editVid.bframes = 3
        editVid.bias = Nothing
        editVid.keyframe = 250
        editVid.gop = 25
        editVid.noise = Nothing
        editVid.threads = Nothing
        editVid.refframes = 3
        editVid.aqmode = 1
        editVid.algorithm = 1
        editVid.subpixel = 6
        editVid.bmode = 1
        editVid.trellis = 1
        editVid.adaptive = 1
        editVid.inter = 21
        editVid.intra = 11
        editVid.ibuffer = 0.9
        editVid.variance = 1
        editVid.QC = 0.6
        editVid.blurq = 0.5
        editVid.iandp = 1.4
        editVid.pandb = 1.3
        editVid.psyrd = 1
        editVid.psytrellis = Nothing
        editVid.stats = "video.stats"
        editVid.aqstrength = 1
        editVid.fullrange = False
        editVid.partitions = "All"
        editVid.lookahead = 40
        editVid.mbtree = True
        editVid.psychovisual = False
        editVid.preset = 4
        editVid.tuning = "Default"
        editVid.custom = ""
        editVid.slices = 0
        editVid.maxslice = 0
        editVid.maxslicembs = 0
        editVid.weightp = 2
        editVid.scenecut = True
        editVid.aud = False
        editVid.nalhrd = False
    End Sub
End Class
