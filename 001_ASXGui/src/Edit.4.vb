' Saves and deletes named profiles in Profiles.ini under appdir. The file is plain text in which
' each profile is a block that starts with "Profile=name" and ends with a line beginning "END".
' Both handlers take the same path: rename Profiles.ini to Profiles.tmp, create a fresh
' Profiles.ini, copy every block from the temp file except the one named in cboSettings, then
' delete the temp file. Each then rereads Profiles.ini to refill cboSettings with the sorted
' profile names, and keeps the in-memory profilelist in step with the file. Saving also builds the
' new block from the editVid settings and appends it after the copied blocks.
Imports System.IO

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saving under a name that already exists drops the old block and appends the new one, so a
    ''' resaved profile moves to the end of Profiles.ini.
    ''' </summary>
    Sub CmdSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim a As Integer
        Dim y As Integer
        Dim t As Integer
        a = 0
        Dim match As Boolean
        ' The scan runs over the whole list, and match stays False unless an entry equals the box
        ' text exactly. This means profilelist gains the name at most once, even when an existing
        ' profile is saved again.
        While a <= profilelist.Count - 1
            If profilelist(a) = cboSettings.Text Then match = True
            a += 1
        End While
        If match = False Then profilelist.Add(cboSettings.Text)
        'SAVE SETTINGS
        Dim profilename As String = ""
        Dim exists As Integer = 0
        Dim strLine As String = ""
        ' txtOutput receives the finished block and is written to the file unchanged. Ratio,
        ' Quality, PsyRD and AQStrength are formatted with the invariant culture, so they always
        ' use a decimal point, while values passed through CStr follow the current culture.
        txtOutput.Text = ""
        ' Most keys are written only when their setting differs from the value in its test, so an
        ' untouched setting produces no line. For example, blur 20 with bframes 5 gives "BFrames=
        ' 5" and no Blur line. Dependent keys also need their parent flag: CropL appears only with
        ' CustomCrop True and CropL > 0. AutoSize, AutoBitrate and MP4 are written only when
        ' CustomSize, CustomBitrate or MKV is True, and they store its negation, so those lines
        ' read False. In the rounded tests, ibuffer 0.93 rounds to 0.9 and is omitted, while 0.96
        ' rounds to 1.0 and is written. OAspect and FastPass1 take their text from cboOAspect and
        ' chkFastPass1 instead of editVid.
        txtOutput.Text = _
        "Profile=" & cboSettings.Text & vbCrLf & _
        "Version=       " & version & vbCrLf & _
        IIf(editVid.MKV = True, "MP4=           " & CStr(editVid.MKV = False) & vbCrLf, "") & _
        IIf(editVid.iPod And editVid.MKV = False, "iPod=          " & CStr(editVid.iPod) & vbCrLf, "") & _
        IIf(editVid.remuxaudio = True, "Recompressed=  " & CStr(editVid.remuxaudio) & vbCrLf, "") & _
        IIf(editVid.onepass = True, "1Pass=         " & CStr(editVid.onepass) & vbCrLf, "") & _
        IIf(editVid.CQ And editVid.onepass, "CQ=            " & CStr(editVid.CQ) & vbCrLf, "") & _
        IIf(editVid.Quality > 0 And editVid.CQ And editVid.onepass, "Quality=         " & editVid.Quality.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.CustomSize = True, "AutoSize=      " & CStr(editVid.CustomSize = False) & vbCrLf, "") & _
        IIf(editVid.UseAspect = True, "Aspect=        " & CStr(editVid.UseAspect) & vbCrLf, "") & _
        IIf(editVid.AspectRatio <> 1.7777777777777777 And editVid.UseAspect, "Ratio=         " & editVid.AspectRatio.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.CustomX > 0 And editVid.CustomSize, "CustomX=       " & CStr(editVid.CustomX) & vbCrLf, "") & _
        IIf(editVid.CustomY > 0 And editVid.CustomSize, "CustomY=       " & CStr(editVid.CustomY) & vbCrLf, "") & _
        IIf(editVid.MaxSize = True, "MaxSize=       " & CStr(editVid.MaxSize) & vbCrLf, "") & _
        IIf(editVid.MaxX > 0 And editVid.MaxSize, "MaxX=          " & CStr(editVid.MaxX) & vbCrLf, "") & _
        IIf(editVid.MaxY > 0 And editVid.MaxSize, "MaxY=          " & CStr(editVid.MaxY) & vbCrLf, "") & _
        IIf(editVid.autocrop = True, "AutoCrop=      " & CStr(editVid.autocrop) & vbCrLf, "") & _
        IIf(editVid.CustomCrop, "CustomCrop=    " & CStr(editVid.CustomCrop) & vbCrLf, "") & _
        IIf(editVid.CropL > 0 And editVid.CustomCrop, "CropL=         " & CStr(editVid.CropL) & vbCrLf, "") & _
        IIf(editVid.CropT > 0 And editVid.CustomCrop, "CropT=         " & CStr(editVid.CropT) & vbCrLf, "") & _
        IIf(editVid.CropR > 0 And editVid.CustomCrop, "CropR=         " & CStr(editVid.CropR) & vbCrLf, "") & _
        IIf(editVid.CropB > 0 And editVid.CustomCrop, "CropB=         " & CStr(editVid.CropB) & vbCrLf, "") & _
        IIf(editVid.Deinterlace, "Deinterlace=   " & CStr(editVid.Deinterlace) & vbCrLf, "") & _
        IIf(editVid.DoubleFPS And editVid.Deinterlace, "Double=        " & CStr(editVid.DoubleFPS) & vbCrLf, "") & _
        IIf(editVid.fieldorder <> "TFF" And editVid.DoubleFPS And editVid.Deinterlace, "FieldOrder=    " & editVid.fieldorder & vbCrLf, "") & _
        IIf(editVid.CustomBitrate = True, "AutoBitrate=   " & CStr(editVid.CustomBitrate = False) & vbCrLf, "") & _
        IIf(editVid.CustomABitrate, "CustomABitrate=" & CStr(editVid.CustomABitrate) & vbCrLf, "") & _
        IIf(editVid.ABitrate <> 192 And editVid.CustomABitrate, "ABitrate=      " & CStr(editVid.ABitrate) & vbCrLf, "") & _
        IIf(editVid.VBitrate > 0 And editVid.CustomBitrate, "VBitrate=      " & CStr(editVid.VBitrate) & vbCrLf, "") & _
        IIf(editVid.Downmix = True, "Downmix=       " & CStr(editVid.Downmix) & vbCrLf, "") & _
        IIf(editVid.EnforceProfile = True, "EnforceProfile=" & CStr(editVid.EnforceProfile) & vbCrLf, "") & _
        IIf(editVid.X264Profile <> "High" And editVid.EnforceProfile, "X264Profile=   " & editVid.X264Profile & vbCrLf, "") & _
        IIf(editVid.x264level > 0 And editVid.EnforceProfile, "Level=         " & CStr(editVid.x264level) & vbCrLf, "") & _
        IIf(editVid.usemaxrate, "UseMaxRate=    " & CStr(editVid.usemaxrate) & vbCrLf, "") & _
        IIf(editVid.maxbitrate > 0 And editVid.usemaxrate, "MaxRate=       " & CStr(editVid.maxbitrate) & vbCrLf, "") & _
        IIf(editVid.usetargetsize = True, "TargetSize=    " & CStr(editVid.usetargetsize) & vbCrLf, "") & _
        IIf(editVid.changefps = True, "ChangeFPS=     " & CStr(editVid.changefps) & vbCrLf, "") & _
        IIf(editVid.customfps <> 23.976 And editVid.changefps = True, "FPS=           " & CStr(editVid.customfps) & vbCrLf, "") & _
        IIf(editVid.filesize > 0 And editVid.usetargetsize, "FileSize=      " & CStr(editVid.filesize) & vbCrLf, "") & _
        IIf((editVid.filesizebytes <> "MiB") And editVid.usetargetsize, "Bytes=         " & editVid.filesizebytes & vbCrLf, "") & _
        IIf(editVid.deblocking = False, "Deblocking=    " & CStr(editVid.deblocking) & vbCrLf, "") & _
        IIf(editVid.strength <> 0 And editVid.deblocking, "Strength=      " & CStr(editVid.strength) & vbCrLf, "") & _
        IIf(editVid.thresh <> 0 And editVid.deblocking, "Thresh=        " & CStr(editVid.thresh) & vbCrLf, "") & _
        IIf(editVid.buffer > 0, "Buffer=        " & CStr(editVid.buffer) & vbCrLf, "") & _
        IIf(Math.Round(editVid.ibuffer, 1) <> 0.9, "IBuffer=       " & CStr(editVid.ibuffer) & vbCrLf, "") & _
        IIf(editVid.variance <> 1, "Variance=      " & CStr(editVid.variance) & vbCrLf, "") & _
        IIf(Math.Round(editVid.QC, 1) <> 0.6, "QC=            " & CStr(editVid.QC) & vbCrLf, "") & _
        IIf(editVid.blur <> 20, "Blur=          " & CStr(editVid.blur) & vbCrLf, "") & _
        IIf(editVid.blurq <> 0.5, "BlurQ=         " & CStr(editVid.blurq) & vbCrLf, "") & _
        IIf(editVid.chroma = False, "Chroma=        " & CStr(editVid.chroma) & vbCrLf, "") & _
        IIf(editVid.range <> 24, "Range=         " & CStr(editVid.range) & vbCrLf, "") & _
        IIf(editVid.scene <> 40, "Scene=         " & CStr(editVid.scene) & vbCrLf, "") & _
        IIf(editVid.algorithm <> 1, "Algorithm=     " & CStr(editVid.algorithm) & vbCrLf, "") & _
        IIf(editVid.subpixel <> 6, "Subpixel=      " & CStr(editVid.subpixel) & vbCrLf, "") & _
        IIf(editVid.stats <> "video.stats", "Stats=         " & editVid.stats & vbCrLf, "") & _
        IIf(editVid.minQ > 1, "MinQ=          " & CStr(editVid.minQ) & vbCrLf, "") & _
        IIf(editVid.maxQ < 51, "MaxQ=          " & CStr(editVid.maxQ) & vbCrLf, "") & _
        IIf(editVid.MaxQD <> 4, "MaxQD=         " & CStr(editVid.MaxQD) & vbCrLf, "") & _
        IIf(Math.Round(editVid.iandp, 1) <> 1.4, "IandP=         " & CStr(editVid.iandp) & vbCrLf, "") & _
        IIf(Math.Round(editVid.pandb, 1) <> 1.3, "PandB=         " & CStr(editVid.pandb) & vbCrLf, "") & _
        IIf(editVid.chromaQP <> 0, "ChromaQP=      " & CStr(editVid.chromaQP) & vbCrLf, "") & _
        IIf(editVid.bframes <> 3, "BFrames=       " & CStr(editVid.bframes) & vbCrLf, "") & _
        IIf(editVid.pyramid < 2, "Pyramid=       " & CStr(editVid.pyramid) & vbCrLf, "") & _
        IIf(editVid.rdo = False, "RDO=           " & CStr(editVid.rdo) & vbCrLf, "") & _
        IIf(editVid.weighted = False, "Weighted=      " & CStr(editVid.weighted) & vbCrLf, "") & _
        IIf(editVid.bidirectional = False, "Bidirectional= " & CStr(editVid.bidirectional) & vbCrLf, "") & _
        IIf(editVid.bmode <> 1, "BMode=         " & CStr(editVid.bmode) & vbCrLf, "") & _
        IIf(editVid.bias <> 0, "Bias=          " & CStr(editVid.bias) & vbCrLf, "") & _
        IIf(editVid.adct = False, "ADCT=          " & CStr(editVid.adct) & vbCrLf, "") & _
        IIf(editVid.i4x4 = False, "i4x4=          " & CStr(editVid.i4x4) & vbCrLf, "") & _
        IIf(editVid.p4x4 = False, "p4x4=          " & CStr(editVid.p4x4) & vbCrLf, "") & _
        IIf(editVid.i8x8 = False, "i8x8=          " & CStr(editVid.i8x8) & vbCrLf, "") & _
        IIf(editVid.p8x8 = False, "p8x8=          " & CStr(editVid.p8x8) & vbCrLf, "") & _
        IIf(editVid.b8x8 = False, "b8x8=          " & CStr(editVid.b8x8) & vbCrLf, "") & _
        IIf(editVid.pnsr = True, "PNSR=          " & CStr(editVid.pnsr) & vbCrLf, "") & _
        IIf(editVid.ssim = True, "SSIM=          " & CStr(editVid.ssim) & vbCrLf, "") & _
        IIf(editVid.interlaced = True, "Interlaced=    " & CStr(editVid.interlaced) & vbCrLf, "") & _
        IIf(editVid.keyframe <> 250, "Keyframe=      " & CStr(editVid.keyframe) & vbCrLf, "") & _
        IIf(editVid.gop <> 25, "GOP=           " & CStr(editVid.gop) & vbCrLf, "") & _
        IIf(editVid.noise <> 0, "Noise=         " & CStr(editVid.noise) & vbCrLf, "") & _
        IIf(editVid.threads > 0, "Threads=       " & CStr(editVid.threads) & vbCrLf, "") & _
        IIf(editVid.trellis <> 1, "Trellis=       " & CStr(editVid.trellis) & vbCrLf, "") & _
        IIf(editVid.refframes <> 3, "RefFrames=     " & CStr(editVid.refframes) & vbCrLf, "") & _
        IIf(editVid.mixed = False, "Mixed=         " & CStr(editVid.mixed) & vbCrLf, "") & _
        IIf(editVid.cabac = False, "CABAC=         " & CStr(editVid.cabac) & vbCrLf, "") & _
        IIf(editVid.dct = True, "DCT=           " & CStr(editVid.dct) & vbCrLf, "") & _
        IIf(editVid.pskip = False, "PSkip=         " & CStr(editVid.pskip) & vbCrLf, "") & _
        IIf(editVid.directshow = True, "Directshow=    " & CStr(editVid.directshow) & vbCrLf, "") & _
        IIf(editVid.upscale And editVid.MaxSize, "Upscale=       " & CStr(editVid.upscale) & vbCrLf, "") & _
        IIf(editVid.AAC = True And editVid.MKV And editVid.bluray = False, "AAC=           " & CStr(editVid.AAC) & vbCrLf, "") & _
        IIf(editVid.blackbars And editVid.MaxSize, "BlackBars=     " & CStr(editVid.blackbars) & vbCrLf, "") & _
        IIf(editVid.UseOAspect And editVid.MaxSize And editVid.blackbars, "UseOAspect=    " & CStr(editVid.UseOAspect) & vbCrLf, "") & _
        IIf(editVid.OAspect <> 1.7777777777777777 And editVid.MaxSize And editVid.blackbars And editVid.UseOAspect, "OAspect=       " & cboOAspect.Text & vbCrLf, "") & _
        IIf(editVid.NoResize = True, "NoResize=      " & CStr(editVid.NoResize) & vbCrLf, "") & _
        IIf(editVid.NoAudio = True, "NoAudio=       " & CStr(editVid.NoAudio) & vbCrLf, "") & _
        IIf(editVid.usesubs = True, "UseSubs=       " & CStr(editVid.usesubs) & vbCrLf, "") & _
        IIf(editVid.fastpass1 = True, "FastPass1=     " & CStr(chkFastPass1.Checked) & vbCrLf, "") & _
        IIf(editVid.adaptive <> 1, "Adaptive=      " & CStr(editVid.adaptive) & vbCrLf, "") & _
        IIf(editVid.psyrd <> 1, "PsyRD=         " & editVid.psyrd.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.psytrellis > 0, "PsyTrellis=    " & CStr(editVid.psytrellis) & vbCrLf, "") & _
        IIf(editVid.inter <> 21, "Inter=         " & CStr(editVid.inter) & vbCrLf, "") & _
        IIf(editVid.intra <> 11, "Intra=         " & CStr(editVid.intra) & vbCrLf, "") & _
        IIf(editVid.aqmode <> 1, "AQMode=        " & CStr(editVid.aqmode) & vbCrLf, "") & _
        IIf(editVid.aqstrength <> 1, "AQStrength=    " & editVid.aqstrength.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.remuxvideo = True, "RemuxVideo=    " & CStr(editVid.remuxvideo) & vbCrLf, "") & _
        IIf(editVid.ADirectshow = True, "ADirectshow=   " & CStr(chkADirectshow.Checked) & vbCrLf, "") & _
        IIf(editVid.bluray = True, "Blu-ray=       " & CStr(editVid.bluray) & vbCrLf, "") & _
        IIf(editVid.AACMode > 0 And (editVid.AAC Or editVid.MKV = False), "AACMode=       " & CStr(editVid.AACMode) & vbCrLf, "") & _
        IIf(editVid.fullrange = True, "FullRange=     " & CStr(editVid.fullrange) & vbCrLf, "") & _
        IIf(editVid.forcesample = True, "ForceSample=   " & CStr(editVid.forcesample) & vbCrLf, "") & _
        IIf(editVid.samplerate <> 48000 And editVid.forcesample, "SampleRate=    " & CStr(editVid.samplerate) & vbCrLf, "") & _
        IIf(editVid.partitions <> "All", "Partitions=    " & editVid.partitions & vbCrLf, "") & _
        IIf(editVid.lookahead <> 40, "Lookahead=     " & CStr(editVid.lookahead) & vbCrLf, "") & _
        IIf(editVid.mbtree = False, "MBTree=        " & CStr(editVid.mbtree) & vbCrLf, "") & _
        IIf(editVid.psychovisual = True, "NoPsycho=      " & CStr(editVid.psychovisual) & vbCrLf, "") & _
        IIf(editVid.preset <> 4, "Preset=        " & CStr(editVid.preset) & vbCrLf, "") & _
        IIf(editVid.tuning <> "Default", "Tuning=        " & CStr(editVid.tuning) & vbCrLf, "") & _
        IIf(editVid.custom <> "", "CustomCMD=     " & editVid.custom & vbCrLf, "") & _
        IIf(editVid.slices > 0, "Slices=        " & CStr(editVid.slices) & vbCrLf, "") & _
        IIf(editVid.maxslice > 0, "MaxSlices=     " & CStr(editVid.maxslice) & vbCrLf, "") & _
        IIf(editVid.maxslicembs > 0, "MaxSliceMbs=   " & CStr(editVid.maxslicembs) & vbCrLf, "") & _
        IIf(editVid.weightp < 2, "WeightP=       " & CStr(editVid.weightp) & vbCrLf, "") & _
        IIf(editVid.scenecut = False, "SceneCut=      " & CStr(editVid.scenecut) & vbCrLf, "") & _
        IIf(editVid.aud = True, "AUD=           " & CStr(editVid.aud) & vbCrLf, "") & _
        IIf(editVid.nalhrd = True, "NAL-HRD=       " & CStr(editVid.nalhrd) & vbCrLf, "") & _
        "END" & vbCrLf
        'Check to make sure setting does not alraedy exist
        'SAVE
        cmdSave.Enabled = False : cboSettings.Enabled = False
        ' The save button and profile box were just disabled because the copy loops below call
        ' Application.DoEvents. That call pumps messages, so without the disabling a second click
        ' could start another save on the same files mid-copy.
        If File.Exists(appdir & "\Profiles.tmp") Then File.Delete(appdir & "\Profiles.tmp")
        If File.Exists(appdir & "\Profiles.ini") Then File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
        ' The old file has already been renamed to Profiles.tmp, so CreateText starts an empty
        ' Profiles.ini while the old contents are still readable. A leftover Profiles.tmp is
        ' removed first, since File.Move throws if it is already present.
        Dim ws As System.IO.StreamWriter
        ws = File.CreateText(appdir & "\Profiles.ini")


        ' Profiles.tmp is absent only when there was no Profiles.ini to rename, and in that case
        ' the new file receives just the new block.
        If File.Exists(appdir & "\Profiles.tmp") Then
            Dim tr As StreamReader = File.OpenText(appdir & "\Profiles.tmp")


            While tr.Peek > -1
                Application.DoEvents()
                Dim temp As String
                temp = tr.ReadLine()
                ' A line such as "Profile=HQ" is 10 characters long, so Mid from position 9 for 2
                ' characters yields "HQ". The comparison with the box text is exact.
                If Len(temp) >= 8 And (Mid(temp, 1, 8) = "Profile=") Then
                    profilename = Mid(temp, 9, Len(temp) - 8)
                    If profilename = cboSettings.Text Then
                        exists = 1
                    End If
                End If
                ' exists stays 1 from the matching Profile= line through that block's END line, so
                ' the whole old block, END included, is left out. Blank lines from the old file
                ' are never copied.
                If exists = 0 And temp <> "" Then
                    ws.WriteLine(temp)
                End If
                ' Any line starting with END closes a block and is followed by exactly one blank
                ' line, which replaces the skipped blank lines. This also happens for the dropped
                ' block, leaving a single blank line where it stood.
                If Len(temp) >= 3 And (Mid(temp, 1, 3) = "END") Then
                    exists = 0
                    ws.WriteLine()
                End If
            End While
            tr.Close()
            File.Delete(appdir & "\Profiles.tmp")
        End If
        ' The built block already ends with a line break and WriteLine adds another, so the new
        ' block is followed by one blank line like the copied blocks.
        ws.WriteLine(txtOutput.Text)
        ws.Close()
        'LOAD PROFILES
        cboSettings.Items.Clear()
        ' The combo box is refilled from the file just written, so it lists exactly the names on
        ' Profile= lines, including the one just saved.
        If File.Exists(appdir & "\Profiles.ini") Then
            Dim fs As StreamReader = File.OpenText(appdir & "\Profiles.ini")
            t = 0
            y = 0
            While fs.Peek > -1
                Application.DoEvents()
                strLine = fs.ReadLine()
                If Len(strLine) >= 8 And (Mid(strLine, 1, 8) = "Profile=") Then
                    profilename = Mid(strLine, 9, Len(strLine) - 8)
                    cboSettings.Items.Add(profilename)
                End If
            End While
            fs.Close()
            ' Setting Sorted orders the refilled names alphabetically, whatever their order in the
            ' file.
            cboSettings.Sorted = True
        End If
        ' The controls are re-enabled only after both streams are closed and Profiles.tmp is gone.
        cmdSave.Enabled = True : cboSettings.Enabled = True
    End Sub

    ' MainForm's CmdDelClick on Edit's profile box.
    Sub CmdDelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim i, count As Integer
        Dim inputstream As IO.StreamReader
        Dim outputstream As IO.StreamWriter
        Dim rtn As MsgBoxResult, t, s As String
        Dim z As Integer

        rtn = MsgBox("Are you sure you want to delete the current profile?", MsgBoxStyle.YesNo)

        ' Answering No returns before any file, list or control has been changed.
        If rtn = MsgBoxResult.No Then
            Exit Sub
        End If
        cmdDel.Enabled = False

        t = ""
        z = 0
        s = ""

        ' This is the same rename-then-copy scheme as saving. When Profiles.ini is missing,
        ' CreateText still makes an empty one and no lines are copied into it.
        If (IO.File.Exists(appdir & "\Profiles.ini")) Then
            If IO.File.Exists(appdir & "\Profiles.tmp") Then IO.File.Delete(appdir & "\Profiles.tmp")
            IO.File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
        End If
        outputstream = IO.File.CreateText(appdir & "\Profiles.ini")
        ' Walking backwards means RemoveAt never shifts an index that has not been visited yet, so
        ' duplicates are all removed. For example, with [A, B, B] and B selected, i=2 and i=1 are
        ' removed and i=0 keeps A.
        For i = profilelist.Count - 1 To 0 Step -1
            If profilelist(i) = cboSettings.Text Then
                profilelist.RemoveAt(i)
            End If
        Next
        If (IO.File.Exists(appdir & "\Profiles.tmp")) Then
            inputstream = IO.File.OpenText(appdir & "\Profiles.tmp")
            Do While inputstream.Peek() > -1
                Application.DoEvents()
                s = inputstream.ReadLine()
                ' z plays the role that exists plays when saving: it becomes 1 at the matching
                ' Profile= line and suppresses output until the block ends.
                If Len(s) >= 8 And Mid(s, 1, 8) = "Profile=" Then
                    t = Mid(s, 9, Len(s) - 8)
                    If t = cboSettings.Text Then
                        z = 1
                    End If
                End If
                ' Unlike saving, blank lines are copied here and nothing is added after END, so
                ' the file keeps its existing spacing. The deleted block's END line is not written
                ' because z is still 1 when that line is tested.
                If z = 0 Then
                    outputstream.WriteLine(s)
                End If

                ' The reset comes after the write test, so copying resumes with the line that
                ' follows the deleted block's END.
                If Len(s) >= 3 And Mid(s, 1, 3) = "END" Then
                    z = 0
                End If
            Loop
            inputstream.Close()
            IO.File.Delete(appdir & "\Profiles.tmp")
        End If
        outputstream.Close()

        cboSettings.Items.Clear()
        ' This branch leaves the box empty but re-enables the delete button before returning.
        If (Not IO.File.Exists(appdir & "\Profiles.ini")) Then
            cmdDel.Enabled = True
            Exit Sub
        End If
        inputstream = IO.File.OpenText(appdir & "\Profiles.ini")
        z = 0
        count = 0
        Do While inputstream.Peek() > -1
            Application.DoEvents()
            s = inputstream.ReadLine()
            ' Only the names are collected here, with the same prefix check and Mid arithmetic
            ' used when saving.
            If Len(s) >= 8 And Mid(s, 1, 8) = "Profile=" Then
                t = Mid(s, 9, Len(s) - 8)
                cboSettings.Items.Add(t)
            End If
        Loop
        inputstream.Close()
        cmdDel.Enabled = True

        cboSettings.Sorted = True
        ' The text is cleared because the deleted name is no longer among the box's items.
        cboSettings.Text = ""

    End Sub

End Class
