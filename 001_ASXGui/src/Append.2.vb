' Sets up and previews the encode settings for one output built from every entry in videoList,
' whose length is the sum of all source lengths. The load routine fills the controls from
' appendadvanced and appendsettings while loading is True, so the option handlers do not overwrite
' the stored modes during setup. Afterwards each handler records the chosen mode in appendsettings
' and sets calculate. The timer tick acts on that flag. It copies the controls into editVid, then
' derives resolution, aspect, frame rate, channels, duration, bitrates and estimated size from
' videoList (maximum, average or custom, per mode) and writes them to the output labels.
Partial Public Class Append
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Of this group, chk1Pass, optBluray and cboSample are read back into editVid on every
    ''' recalculation; chkMaxBitrate and txtMaxBitrate are only filled from editVid when the form
    ''' loads.
    ''' </summary>
    Private WithEvents chk1Pass As System.Windows.Forms.CheckBox
    Private WithEvents lblAdvanced As System.Windows.Forms.LinkLabel
    Private WithEvents txtMaxBitrate As System.Windows.Forms.TextBox
    Private WithEvents chkMaxBitrate As System.Windows.Forms.CheckBox
    Private WithEvents cboSettings As System.Windows.Forms.ComboBox
    Private WithEvents optBluray As System.Windows.Forms.RadioButton
    Private WithEvents cboSample As System.Windows.Forms.ComboBox

    Private Sub Append_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' A placeholder track with an empty path and zero delay is added to the track list, and
        ' that list is attached to the editVid object current at this point, before editVid is
        ' reassigned below.
        Dim tmp As New track
        tmp.path = ""
        tmp.delay = 0
        edittracklist.Add(tmp)
        editVid.tracks = edittracklist

        LoadProfiles()

        ' The flag stays True until the end of this routine, so setting the radio buttons below
        ' raises CheckedChanged without rewriting the stored modes in appendsettings.
        loading = True

        appendsettings = tempsettings
        appendadvanced = tmpadvanced

        Test_Videos()

        editVid = appendadvanced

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

        chkApply.Checked = appendsettings.apply

        chkMaxBitrate.Checked = editVid.usemaxrate
        txtMaxBitrate.Text = editVid.maxbitrate

        chkVideo.Checked = editVid.directshow
        chkAudio.Checked = editVid.ADirectshow
        chkSample.Checked = editVid.forcesample
        cboSample.Text = editVid.samplerate

        ' Each mode selector checks a radio button only for its nonzero values, so mode 0 leaves
        ' the controls in their default state. The custom cases also restore the saved custom
        ' values into their inputs.
        Select Case appendsettings.sizemode
            Case 1
                optAvgSize.Checked = True
            Case 2
                optCustomSize.Checked = True
                txtSizeX.Text = editVid.outputWidth
                txtSizeY.Text = editVid.outputHeight
        End Select

        Select Case appendsettings.aspectmode
            Case 1
                optMaxAspect.Checked = True
            Case 2
                optAvgAspect.Checked = True
            Case 3
                optCustomAspect.Checked = True
                cboAspect.Text = editVid.outputAspect
        End Select

        Select Case appendsettings.fpsmode
            Case 1
                optAvgFPS.Checked = True
            Case 2
                optCustomFPS.Checked = True
                cboFPS.Text = editVid.outputfps
        End Select

        Select Case appendsettings.bitratemode
            Case 1
                optMaxBitrate.Checked = True
            Case 2
                optAvgBitrate.Checked = True
            Case 3
                optCustomBitrate.Checked = True
                txtBitrate.Text = editVid.OutputVBitrate
                cboABitrate.Text = editVid.OutputABitrate
        End Select

        ' The tick reads videoList(0) and divides by the list count, so the timer stays off when
        ' there are no source videos.
        If videoList.Count = 0 Then
            tmrOutput.Enabled = False
        Else
            tmrOutput.Enabled = True
        End If
        loading = False
        ' Raising the dirty flag after loading is cleared makes the first tick compute and display
        ' the output values.
        calculate = True
    End Sub

    Private Sub optCustomSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optCustomSize.CheckedChanged
        ' Fills empty boxes with the current output size, so showing them never leaves blank
        ' inputs that Val would read as 0.
        If txtSizeX.Text = "" Then txtSizeX.Text = editVid.outputWidth
        If txtSizeY.Text = "" Then txtSizeY.Text = editVid.outputHeight

        txtSizeX.Visible = optCustomSize.Checked
        txtSizeY.Visible = optCustomSize.Checked
        lblX.Visible = optCustomSize.Checked
        ' The inputs' visibility follows the Checked state on both check and uncheck, but the mode
        ' is only written outside the load routine.
        If loading = False Then appendsettings.sizemode = 2
        calculate = True
    End Sub

    Private Sub opt1to1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optDefaultAspect.CheckedChanged
        ' Aspect mode 0 makes the tick derive the aspect from the output width divided by the
        ' output height.
        If loading = False Then appendsettings.aspectmode = 0
        calculate = True
    End Sub

    Private Sub optCustomAspect_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optCustomAspect.CheckedChanged
        cboAspect.Visible = optCustomAspect.Checked
        If loading = False Then appendsettings.aspectmode = 3
        calculate = True
    End Sub

    Private Sub optCustomFPS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optCustomFPS.CheckedChanged
        cboFPS.Visible = optCustomFPS.Checked
        If loading = False Then
            appendsettings.fpsmode = 2
        End If
        calculate = True
    End Sub

    Private Sub optCustomBitrate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optCustomBitrate.CheckedChanged
        If txtBitrate.Text = "" Then txtBitrate.Text = editVid.OutputVBitrate
        lblBitrate.Visible = optCustomBitrate.Checked
        txtBitrate.Visible = optCustomBitrate.Checked
        lblABitrate.Visible = optCustomBitrate.Checked
        cboABitrate.Visible = optCustomBitrate.Checked
        If loading = False Then appendsettings.bitratemode = 3
        calculate = True
    End Sub

    Private Sub optMKV_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMKV.CheckedChanged
        If loading = False Then appendsettings.format = 1
        ' The audio panel is shown only while the Matroska option is checked.
        audiopanel.Visible = optMKV.Checked
        calculate = True
    End Sub

    Private Sub tmrOutput_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrOutput.Tick
        ' Handlers only set calculate, and the timer does the work. Clearing the flag first means
        ' a change made during this tick schedules another pass.
        If calculate = False Or loading = True Then Exit Sub
        calculate = False

        editVid.onepass = chk1Pass.Checked
        editVid.fastpass1 = chkFastPass1.Checked
        editVid.CQ = chkCQ.Checked
        ' Val reads the leading number of the text and gives 0 when there is none.
        editVid.Quality = Val(cboCQ.Text)

        editVid.EnforceProfile = chkProfile.Checked
        editVid.X264Profile = cboProfile.Text
        editVid.x264level = Val(cboLevel.Text)
        editVid.usetargetsize = chkFileSize.Checked
        editVid.filesize = Val(txtFileSize.Text)
        editVid.filesizebytes = cboFileSize.Text
        ' A Blu-ray choice is also treated as Matroska output.
        editVid.MKV = optMKV.Checked Or optBluray.Checked
        editVid.bluray = optBluray.Checked
        editVid.AAC = optAAC.Checked
        appendsettings.apply = chkApply.Checked

        editVid.directshow = chkVideo.Checked
        editVid.ADirectshow = chkAudio.Checked
        editVid.forcesample = chkSample.Checked
        editVid.samplerate = Val(cboSample.Text)

        If appendsettings.format = 0 Then
            lblOVFormat.Text = "MPEG-4 / AVC"
        Else
            lblOVFormat.Text = "Matroska / AVC"
        End If

        ' AC3 is shown only when the output is Matroska and AAC is not selected.
        If editVid.MKV = False Or editVid.AAC = True Then
            lblOAFormat.Text = "AAC LC"
        Else
            lblOAFormat.Text = "AC3"
        End If

        'Calculate Resolution
        Select Case appendsettings.sizemode
            ' Mode 0 takes the largest width and the largest height separately, so they may come
            ' from different sources.
            Case 0
                Dim tmpw As Integer = videoList(0).outputWidth
                Dim tmph As Integer = videoList(0).outputHeight
                For i As Integer = 0 To videoList.Count - 1
                    If videoList(i).outputWidth > tmpw Then tmpw = videoList(i).outputWidth
                    If videoList(i).outputHeight > tmph Then tmph = videoList(i).outputHeight
                Next
                editVid.outputWidth = tmpw
                editVid.outputHeight = tmph
            Case 1
                Dim avgw As Integer = 0
                Dim avgh As Integer = 0
                For i As Integer = 0 To videoList.Count - 1
                    avgw += videoList(i).outputWidth
                    avgh += videoList(i).outputHeight
                Next

                ' Rounds the average to a multiple of 16. Math.Round defaults to
                ' round-half-to-even, and the +0.001 pushes exact halves upward. Example: widths
                ' 1280 and 720 average 1000, 1000/16 = 62.5 becomes 63, giving 1008; without the
                ' nudge the result would be 992.
                avgw = Math.Round(avgw / videoList.Count / 16 + 0.001, 0) * 16
                avgh = Math.Round(avgh / videoList.Count / 16 + 0.001, 0) * 16
                If avgw <= 0 Then avgw = 16
                If avgh <= 0 Then avgh = 16
                ' Two 1080-line sources average 1080, and 1080/16 = 67.5 rounds up to 68, giving
                ' 1088. That value is mapped back to 1080.
                If avgh = 1088 Then avgh = 1080

                editVid.outputWidth = avgw
                editVid.outputHeight = avgh
            Case 2
                editVid.outputWidth = Val(txtSizeX.Text)
                editVid.outputHeight = Val(txtSizeY.Text)
        End Select
        lblOResolution.Text = editVid.outputWidth & " x " & editVid.outputHeight
        ' Input and output dimensions are set equal, so later stages see no resize.
        editVid.inputWidth = editVid.outputWidth
        editVid.inputHeight = editVid.outputHeight

        'Calculate Aspect
        Select Case appendsettings.aspectmode
            Case 0
                editVid.outputAspect = editVid.outputWidth / editVid.outputHeight
            Case 1
                Dim tmpa As Single = videoList(0).outputAspect
                For i As Integer = 0 To videoList.Count - 1
                    If videoList(i).outputAspect > tmpa Then tmpa = videoList(i).outputAspect
                Next
                editVid.outputAspect = tmpa
            Case 2
                Dim avga As Single = 0
                For i As Integer = 0 To videoList.Count - 1
                    avga += videoList(i).outputAspect
                Next
                editVid.outputAspect = avga / videoList.Count
            Case 3
                ' Val stops at the colon and would read "16:9" as 16, so the two named ratios are
                ' replaced with their exact values.
                editVid.outputAspect = Val(cboAspect.Text)
                If cboAspect.Text = "16:9" Then editVid.outputAspect = 1.77777778!
                If cboAspect.Text = "4:3" Then editVid.outputAspect = 1.33333333!
        End Select
        lblOAspect.Text = Math.Round(editVid.outputAspect, 2)
        ' Any aspect within 0.025 of a common ratio is snapped to that ratio and labelled with its
        ' name. For example, 1.76 becomes 16:9 at 1.7778. The windows do not overlap, and 2.35 and
        ' 2.40 only meet at 2.375, which the strict comparison excludes.
        If Math.Abs(editVid.outputAspect - 1.78) < 0.025 Then
            lblOAspect.Text = "16:9"
            editVid.outputAspect = 1.77777778!
        End If
        If Math.Abs(editVid.outputAspect - 1.33) < 0.025 Then
            lblOAspect.Text = "4:3"
            editVid.outputAspect = 1.33333333!
        End If
        If Math.Abs(editVid.outputAspect - 1.85) < 0.025 Then
            lblOAspect.Text = "1.85"
            editVid.outputAspect = 1.85
        End If
        If Math.Abs(editVid.outputAspect - 2.35) < 0.025 Then
            lblOAspect.Text = "2.35"
            editVid.outputAspect = 2.35
        End If
        If Math.Abs(editVid.outputAspect - 2.4) < 0.025 Then
            lblOAspect.Text = "2.40"
            editVid.outputAspect = 2.4
        End If
        editVid.inputAspect = editVid.outputAspect

        'Calculate FPS
        Select Case appendsettings.fpsmode
            ' Frame rate mode 0 takes the highest source rate, and mode 1 takes the plain mean
            ' with no rounding.
            Case 0
                Dim tempfps As Single = videoList(0).outputfps
                For i As Integer = 0 To videoList.Count - 1
                    If videoList(i).outputfps > tempfps Then tempfps = videoList(i).outputfps
                Next
                editVid.outputfps = tempfps
            Case 1
                Dim avgfps As Single = 0
                For i As Integer = 0 To videoList.Count - 1
                    avgfps += videoList(i).outputfps
                Next
                editVid.outputfps = avgfps / videoList.Count
            Case 2
                editVid.outputfps = Val(cboFPS.Text)
        End Select
        lblOFPS.Text = editVid.outputfps
        editVid.inputfps = editVid.outputfps

        ' If any source's channel count differs from the first, the output is downmixed to 2
        ' channels. Example: sources with 6 and 2 channels give 2 channels; sources all with 6
        ' keep 6.
        Dim temp As Integer = videoList(0).outputChannels
        Dim downmix As Boolean
        For i As Integer = 0 To videoList.Count - 1
            If temp <> videoList(i).outputChannels Then downmix = True
        Next
        If downmix = True Then
            editVid.Downmix = True
        Else
            editVid.Downmix = False
        End If
        If downmix = True Then
            editVid.outputChannels = 2
        Else
            editVid.outputChannels = temp
        End If
        editVid.inputChannels = editVid.outputChannels
        lblOChannels.Text = editVid.outputChannels & " channels"

        'Calculate Duration
        Dim templ As Single = 0
        For i As Integer = 0 To videoList.Count - 1
            templ += videoList(i).length
        Next
        editVid.length = templ

        Dim tmphr, tmpm, tmps As Integer

        'Calculate Duration
        tmphr = 0
        tmpm = 0
        tmps = 0
        ' Splits the total seconds into whole hours, minutes and seconds. Example: 3725 s gives
        ' "1hr 2mn 5s". Zero parts are left out, so a length under one second leaves the label
        ' empty.
        tmphr = Int(editVid.length / 3600)
        tmpm = Int((editVid.length - (tmphr * 3600)) / 60)
        tmps = Int(editVid.length - (tmphr * 3600) - (tmpm * 60))
        lblOLength.Text = ""
        If tmphr > 0 Then lblOLength.Text = tmphr & "hr "
        If tmpm > 0 Then lblOLength.Text = lblOLength.Text & tmpm & "mn "
        If tmps > 0 Then lblOLength.Text = lblOLength.Text & tmps & "s"

        ' Target-size controls are only active in bitrate mode 0, the only mode that reads them.
        chkFileSize.Enabled = appendsettings.bitratemode = 0
        txtFileSize.Enabled = appendsettings.bitratemode = 0
        cboFileSize.Enabled = appendsettings.bitratemode = 0

        'Calculate Bitrate
        Dim tmpr As Integer
        ' The sample rate defaults to 48000 unless a sample rate is forced.
        tmpr = IIf(editVid.forcesample = True, editVid.samplerate, 48000)
        Select Case appendsettings.bitratemode
            Case 0
                Dim BaseBitrate As Double
                Dim temp1 As Integer
                If optMP4.Checked = True Or editVid.AAC = True Then
                    If editVid.AACMode <> 1 Then
                        BaseBitrate = 38.0546
                    Else
                        BaseBitrate = 57.0819
                    End If
                    ' Audio bitrate scales with (channels × rate / 48000)^0.75 and is rounded to a
                    ' multiple of 16, with a minimum of 16. Example: 2 channels at 48 kHz give
                    ' 1.682 × 38.05 ≈ 64 kbps; 6 channels give about 145.9, which rounds to 144.
                    editVid.OutputABitrate = Math.Round(((editVid.outputChannels * tmpr / 48000) ^ 0.75) * BaseBitrate / 16 + 0.001, 0, MidpointRounding.AwayFromZero) * 16
                    editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 16)
                Else
                    BaseBitrate = 115.512
                    ' The AC3 path uses a larger base and steps of 32, with a minimum of 32.
                    ' Example: 2 channels give about 194, which rounds to 192; 6 channels give
                    ' about 443, which rounds to 448.
                    editVid.OutputABitrate = Math.Round(((editVid.outputChannels * tmpr / 48000) ^ 0.75) * BaseBitrate / 32 + 0.001, 0, MidpointRounding.AwayFromZero) * 32
                    editVid.OutputABitrate = IIf(editVid.OutputABitrate > 0, editVid.OutputABitrate, 32)
                End If
                editVid.TotalABitrate = editVid.OutputABitrate
                If Not editVid.usetargetsize Then
                    If editVid.onepass Then temp1 = 2 Else temp1 = 1
                    ' Without a target size, the video bitrate grows with pixels per second to the
                    ' power 0.75, and one-pass doubles the product. Example: 1280 × 720 at 25 fps
                    ' gives about 3,300 kbps.
                    editVid.OutputVBitrate = (editVid.outputWidth * editVid.outputHeight * editVid.outputfps * temp1) ^ 0.75 * 0.01
                Else

                    ' Decimal units multiply by 1000 and binary units by 1024. Any unit text not
                    ' listed leaves outputfilesize at its previous value.
                    Select Case cboFileSize.Text
                        Case "B"
                            editVid.outputfilesize = editVid.filesize
                        Case "KB"
                            editVid.outputfilesize = editVid.filesize * 1000
                        Case "MB"
                            editVid.outputfilesize = editVid.filesize * 1000 * 1000
                        Case "GB"
                            editVid.outputfilesize = editVid.filesize * 1000 * 1000 * 1000
                        Case "Kib"
                            editVid.outputfilesize = editVid.filesize * 1024
                        Case "MiB"
                            editVid.outputfilesize = editVid.filesize * 1024 * 1024
                        Case "GiB"
                            editVid.outputfilesize = editVid.filesize * 1024 * 1024 * 1024
                    End Select

                    If editVid.outputfilesize > 0 Then
                        ' Bytes / 125 gives kilobits. Dividing by the length in seconds and
                        ' subtracting audio leaves the video rate. Example: 700 MB over 3600 s is
                        ' about 1556 kbps total, so with 128 kbps audio the video gets 1428.
                        editVid.OutputVBitrate = CInt((editVid.outputfilesize / 125) / editVid.length - editVid.TotalABitrate)
                    End If

                    If editVid.usemaxrate = True And editVid.maxbitrate < editVid.OutputVBitrate Then
                        editVid.OutputVBitrate = editVid.maxbitrate
                    End If
                End If
            Case 1
                Dim tmpvb, tmpab As Integer
                ' Mode 1 takes the highest video and highest audio bitrate among the sources, each
                ' found separately.
                tmpvb = videoList(0).OutputVBitrate
                tmpab = videoList(0).OutputABitrate
                For i As Integer = 0 To videoList.Count - 1
                    If videoList(i).OutputVBitrate > tmpvb Then tmpvb = videoList(i).OutputVBitrate
                    If videoList(i).OutputABitrate > tmpab Then tmpab = videoList(i).OutputABitrate
                Next
                editVid.OutputVBitrate = tmpvb
                editVid.OutputABitrate = tmpab
            Case 2
                Dim vbitrate As Integer = 0
                Dim abitrate As Integer = 0
                For i As Integer = 0 To videoList.Count - 1
                    vbitrate += videoList(i).OutputVBitrate
                    abitrate += videoList(i).OutputABitrate
                Next
                editVid.OutputVBitrate = vbitrate / videoList.Count
                ' The averaged audio bitrate is rounded to a multiple of 16 in the same way as the
                ' averaged resolution; the video average is not rounded.
                abitrate = Math.Round(abitrate / videoList.Count / 16 + 0.001, 0) * 16
                editVid.OutputABitrate = abitrate
            Case 3
                editVid.OutputVBitrate = Val(txtBitrate.Text)
                editVid.OutputABitrate = Val(cboABitrate.Text)
        End Select

        ' Total audio is refreshed for every mode, and the maximum-rate cap is applied again so it
        ' also limits the max, average and custom modes.
        editVid.TotalABitrate = editVid.OutputABitrate
        If editVid.usemaxrate = True And editVid.maxbitrate < editVid.OutputVBitrate Then
            editVid.OutputVBitrate = editVid.maxbitrate
        End If

        'Calculate file size
        editVid.outputfilesize = (editVid.OutputVBitrate + editVid.TotalABitrate) * 125 * editVid.length
        Select Case editVid.outputfilesize
            Case Is < 1024
                lblOSize.Text = Math.Round(editVid.outputfilesize, 2) & " B"
            Case Is < 1048576
                lblOSize.Text = Math.Round((editVid.outputfilesize / 1024), 2) & " KiB"
            Case Is < 1073741824
                lblOSize.Text = Math.Round((editVid.outputfilesize / 1048576), 2) & " MiB"
            Case Is >= 1073741824
                lblOSize.Text = Math.Round((editVid.outputfilesize / 1073741824), 2) & " GiB"
        End Select

        'Display audio bitrate
        lblOABitrate.Text = editVid.OutputABitrate & " kbps"

        'Display video bitrate
        Select Case editVid.OutputVBitrate
            Case Is < 1000
                lblOVBitrate.Text = editVid.OutputVBitrate & " kbps"
            Case Is < 1000000
                lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000, 2) & " mbps"
            Case Is >= 1000000
                lblOVBitrate.Text = Math.Round(editVid.OutputVBitrate / 1000000, 2) & " gbps"
        End Select
    End Sub

    Private Sub optMP4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMP4.CheckedChanged
        ' Format 0 is MPEG-4, which the tick shows as the MPEG-4 / AVC label.
        If loading = False Then appendsettings.format = 0
        calculate = True
    End Sub

    Private Sub optAC3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAC3.CheckedChanged
        ' Audio format 0 is AC3 and 1 is AAC, and each change triggers a recalculation.
        If loading = False Then appendsettings.audioformat = 0
        calculate = True
    End Sub

    Private Sub optAAC_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAAC.CheckedChanged
        If loading = False Then appendsettings.audioformat = 1
        calculate = True
    End Sub

    Private Sub optMaxSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMaxSize.CheckedChanged
        ' Size mode 0 uses the largest source dimensions and mode 1 the rounded average.
        If loading = False Then appendsettings.sizemode = 0
        calculate = True
    End Sub

    Private Sub optAvgSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAvgSize.CheckedChanged
        If loading = False Then appendsettings.sizemode = 1
        calculate = True
    End Sub

    Private Sub optMaxAspect_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMaxAspect.CheckedChanged
        ' Aspect mode 1 takes the widest source aspect before snapping to a common ratio.
        If loading = False Then appendsettings.aspectmode = 1
        calculate = True
    End Sub
End Class
