''' <summary>
''' Migrates every profile held in Profiles.ini to the layout Profile_save writes, then closes the
''' window. On its single timer tick it fills cboSettings from profilelist and takes each name in
''' turn. For each name, Profile_Change reads that profile's block into the shared editVid record,
''' starting from Set_defaults values, and Profile_save rewrites the block. Only settings that
''' differ from the Set_defaults values are written, so defaults and save conditions must stay in
''' step. After the loop profilelist is rebuilt from the rewritten file, and appendadvanced receives
''' a fresh defaults record.
''' </summary>
Public Class Updating
    ''' <summary>
    ''' Nothing runs on load; all work starts from Timer1's first tick.
    ''' </summary>
    Private Sub Updating_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Runs the whole migration once and then closes the form, so Timer1's interval only sets how
    ''' long the window shows before work starts.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first keeps further ticks from starting a second pass while this one
        ' is still running or pumping messages through DoEvents.
        Timer1.Enabled = False
        ' Fills cboSettings from profilelist, so profilelist must already hold the profile names
        ' when the timer fires; if it is empty the loop below does nothing.
        LoadProfiles()

        ' Each pass loads one profile and saves it again. Profile_save removes the old block and
        ' appends the new one, so after the loop the blocks sit in combo order at the end of the
        ' file. For example, with profiles A and B, saving A moves it to the end and then saving B
        ' moves B after it.
        For u As Integer = 0 To cboSettings.Items.Count - 1
            Dim tmp As video
            ' editVid is replaced with the local tmp before the profile name is stored in it;
            ' Profile_Change later resets every other field through Set_defaults.
            editVid = tmp
            editVid.Profile = cboSettings.Items(u)
            ' Loads the named block over defaults. Keys missing from the file keep their default
            ' values, which Profile_save then leaves out again.
            Profile_Change(editVid.Profile)
            ' Writes editVid back under editVid.Profile, the name set two lines above, because
            ' Set_defaults does not touch Profile.
            Profile_save()
        Next
        Dim re As System.IO.StreamReader
        re = System.IO.File.OpenText(appdir & "\Profiles.ini")
        ' Resets editVid to the default settings so appendadvanced starts from defaults rather
        ' than from the last profile migrated.
        Set_defaults()
        appendadvanced = editVid
        ' profilelist is rebuilt from the rewritten file, so its order follows the file, where the
        ' migrated profiles now come last in combo order.
        profilelist.Clear()
        Dim pline As String
        Dim tmppro As String
        While re.Peek > -1
            Application.DoEvents()
            pline = re.ReadLine
            ' A line counts as a profile header only if its first eight characters are exactly
            ' "Profile="; shorter lines fail the length test and are skipped.
            If Len(pline) >= 8 And Mid(pline, 1, 8) = "Profile=" Then
                ' Takes everything after the eighth character as the name. For example,
                ' "Profile=HQ" gives "HQ", and a bare "Profile=" gives an empty name.
                tmppro = Mid(pline, 9, Len(pline) - 8)
                profilelist.Add(tmppro)
            End If
        End While
        re.Close()
        ' Closes this form once the file has been rewritten and the profile list refreshed.
        Close()
    End Sub

    ''' <summary>
    ''' Fills editVid, and for the advanced encoder keys also the same-named variables outside this
    ''' method, from the block whose header equals profile. Parsing starts from Set_defaults values.
    ''' If the name is absent, editVid stays at defaults. If it appears twice, lines from both
    ''' blocks are applied in file order, so later values win.
    ''' </summary>
    Public Sub Profile_Change(ByVal profile As String)
        ' With no Profiles.ini the method returns before Set_defaults, leaving editVid exactly as
        ' the caller had it.
        If System.IO.File.Exists(appdir & "\Profiles.ini") = False Then
            Exit Sub
        End If
        ' Defaults must be applied before parsing, because a saved block lists only non-default
        ' settings and every key it omits has to fall back to these values.
        Set_defaults()
        Dim sr As System.IO.StreamReader
        sr = System.IO.File.OpenText(appdir & "\Profiles.ini")
        Dim strLine As String
        Dim thisprofile As String
        Dim value As String
        Dim n As Integer = 0
        ' t is 1 while the reader is inside the wanted block. A matching header sets it, and the
        ' next line starting with "END" clears it.
        Dim t As Integer = 0
        Dim leftPart As String
        While sr.Peek > -1
            Application.DoEvents()
            strLine = sr.ReadLine
            If Len(strLine) >= 8 And Mid(strLine, 1, 8) = "Profile=" Then
                thisprofile = Mid(strLine, 9, Len(strLine) - 8)
                ' Only an exact, case-sensitive match of the text after "Profile=" selects a
                ' block; other headers leave t unchanged, so t stays 0 until the right one
                ' appears.
                If thisprofile = profile Then
                    t = 1
                End If
            End If
            ' Every key is padded with spaces to 15 characters, so the value starts at character
            ' 16. For example, "CQ=            True" splits into "CQ=            " and "True". The
            ' header line itself is tested too, but its first 15 characters match no key.
            If t = 1 And Len(strLine) > 15 Then
                value = Mid(strLine, 16, Len(strLine) - 15)
                leftPart = Mid(strLine, 1, 15)
                Select Case leftPart
                    ' The file stores the opposite flag: "MP4=" True means MKV is False.
                    ' Profile_save writes this key only when MKV is True, so the usual stored
                    ' value is "False".
                    Case "MP4=           "
                        If value = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If
                    Case "iPod=          " 'iPod
                        editVid.iPod = value
                    Case "Recompressed=  " 'Recompressed
                        editVid.remuxaudio = value
                    Case "1Pass=         "
                        editVid.onepass = value
                    Case "CQ=            "
                        editVid.CQ = value
                    Case "Quant=         "
                        ' Both "Quant=" and "Quality=" fill Quality through Val, so either key
                        ' name loads the same setting.
                        editVid.Quality = Val(value)
                    Case "Quality=       "
                        editVid.Quality = Val(value)
                    ' AutoSize is stored inverted as well: "AutoSize=" False turns CustomSize on.
                    ' Profile_save only writes the key when CustomSize is True.
                    Case "AutoSize=      "
                        If value = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If
                    Case "Aspect=        "
                        editVid.UseAspect = value
                    Case "Ratio=         "
                        ' Accepts the common ratio spellings or a plain number. "16:9" or "16/9"
                        ' gives about 1.778 and "4:3" gives about 1.333. Anything else goes
                        ' through Val, which reads a period as the decimal point, so "1.85" gives
                        ' 1.85 and "2,35" gives 2.
                        Select Case value
                            Case "16:9"
                                editVid.AspectRatio = 16 / 9
                            Case "16/9"
                                editVid.AspectRatio = 16 / 9
                            Case "4:3"
                                editVid.AspectRatio = 4 / 3
                            Case "4/3"
                                editVid.AspectRatio = 4 / 3
                            Case Else
                                editVid.AspectRatio = Val(value)
                        End Select
                    Case "CustomX=       "
                        editVid.CustomX = value
                    Case "CustomY=       "
                        editVid.CustomY = value
                    Case "MaxSize=       "
                        editVid.MaxSize = value
                    Case "MaxX=          "
                        editVid.MaxX = value
                    Case "MaxY=          "
                        editVid.MaxY = value
                    Case "AutoCrop=      "
                        editVid.autocrop = value
                    Case "CustomCrop=    "
                        editVid.CustomCrop = value
                    Case "CropL=         "
                        editVid.CropL = value
                    Case "CropT=         "
                        editVid.CropT = value
                    Case "CropR=         "
                        editVid.CropR = value
                    Case "CropB=         "
                        editVid.CropB = value
                    Case "Deinterlace=   "
                        editVid.Deinterlace = value
                    Case "Double=        "
                        editVid.DoubleFPS = value
                    Case "FieldOrder=    "
                        editVid.fieldorder = value
                    ' Inverted like MP4 and AutoSize: "AutoBitrate=" False means a custom video
                    ' bitrate is in use.
                    Case "AutoBitrate=   "
                        If value = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If
                    Case "CustomABitrate="
                        editVid.CustomABitrate = value
                    Case "ABitrate=      "
                        editVid.ABitrate = value
                    Case "VBitrate=      "
                        editVid.VBitrate = value
                    Case "Downmix=       "
                        editVid.Downmix = value
                    Case "EnforceProfile="
                        editVid.EnforceProfile = value
                    Case "X264Profile=   "
                        editVid.X264Profile = value
                    Case "Level=         "
                        editVid.x264level = value
                    Case "UseMaxRate=    "
                        editVid.usemaxrate = value
                    Case "MaxRate=       "
                        editVid.maxbitrate = value
                    Case "TargetSize=    "
                        editVid.usetargetsize = value
                    Case "FileSize=      "
                        editVid.filesize = value
                    Case "ChangeFPS=     "
                        editVid.changefps = value
                    Case "FPS=           "
                        editVid.customfps = value
                    Case "Bytes=         "
                        editVid.filesizebytes = value
                    ' From here the encoder keys are copied both into editVid and into the
                    ' same-named variable. Numeric ones pass through Val, so text that does not
                    ' start with a number becomes 0.
                    Case "Deblocking=    "
                        editVid.deblocking = value
                        deblocking = value
                    Case "Strength=      "
                        editVid.strength = value
                        strength = Val(value)
                    Case "Thresh=        "
                        editVid.thresh = value
                        thresh = Val(value)
                    Case "Buffer=        "
                        editVid.buffer = value
                        buffer = value
                    Case "IBuffer=       "
                        editVid.ibuffer = value
                        ibuffer = Val(value)
                    Case "Variance=      "
                        editVid.variance = value
                        variance = Val(value)
                    Case "QC=            "
                        editVid.QC = value
                        QC = Val(value)
                    Case "Blur=          "
                        editVid.blur = value
                        blur = Val(value)
                    Case "BlurQ=         "
                        editVid.blurq = value
                        blurq = Val(value)
                    Case "Chroma=        "
                        editVid.chroma = value
                        chroma = value
                    Case "Range=         "
                        editVid.range = value
                        range = Val(value)
                    Case "Scene=         "
                        editVid.scene = value
                        scene = Val(value)
                    Case "Algorithm=     "
                        editVid.algorithm = value
                        algorithm = Val(value)
                    Case "Subpixel=      "
                        editVid.subpixel = value
                        subpixel = Val(value)
                    Case "Stats=         "
                        editVid.stats = value
                        stats = value
                    Case "MinQ=          "
                        editVid.minQ = value
                        minQ = Val(value)
                    Case "MaxQ=          "
                        editVid.maxQ = value
                        maxQ = Val(value)
                    Case "MaxQD=         "
                        editVid.MaxQD = value
                        MaxQD = Val(value)
                    Case "IandP=         "
                        editVid.iandp = value
                        iandp = Val(value)
                    Case "PandB=         "
                        editVid.pandb = value
                        pandb = Val(value)
                    Case "ChromaQP=      "
                        editVid.chromaQP = value
                        chromaQP = Val(value)
                    Case "BFrames=       "
                        editVid.bframes = value
                        bframes = Val(value)
                    Case "Pyramid=       "
                        ' Pyramid accepts either a Boolean word or a number: "True" maps to 2,
                        ' "False" to 0, and any other text to its Val. The result is then mirrored
                        ' into pyramid.
                        Select Case value
                            Case "True"
                                editVid.pyramid = 2
                            Case "False"
                                editVid.pyramid = 0
                            Case Else
                                editVid.pyramid = Val(value)
                        End Select
                        pyramid = editVid.pyramid
                    Case "RDO=           "
                        editVid.rdo = value
                        rdo = value
                    Case "Weighted=      "
                        editVid.weighted = value
                        weighted = value
                    Case "Bidirectional= "
                        editVid.bidirectional = value
                        bidirectional = value
                    Case "BMode=         "
                        editVid.bmode = value
                        bmode = Val(value)
                    Case "Bias=          "
                        editVid.bias = value
                        bias = Val(value)
                    Case "ADCT=          "
                        editVid.adct = value
                        adct = value
                    Case "i4x4=          "
                        editVid.i4x4 = value
                        i4x4 = value
                    Case "p4x4=          "
                        editVid.p4x4 = value
                        p4x4 = value
                    Case "i8x8=          "
                        editVid.i8x8 = value
                        i8x8 = value
                    Case "p8x8=          "
                        editVid.p8x8 = value
                        p8x8 = value
                    Case "b8x8=          "
                        editVid.b8x8 = value
                        b8x8 = value
                    Case "PNSR=          "
                        editVid.pnsr = value
                        pnsr = value
                    Case "SSIM=          "
                        editVid.ssim = value
                        ssim = value
                    Case "Interlaced=    "
                        editVid.interlaced = value
                        interlaced = value
                    Case "Keyframe=      "
                        editVid.keyframe = value
                        keyframe = value
                    Case "GOP=           "
                        editVid.gop = value
                        gop = value
                    Case "Noise=         "
                        editVid.noise = value
                        noise = value
                    Case "Threads=       "
                        editVid.threads = value
                        threads = Val(value)
                    Case "Trellis=       "
                        editVid.trellis = value
                        trellis = Val(value)
                    Case "RefFrames=     "
                        editVid.refframes = value
                        refframes = Val(value)
                    Case "Mixed=         "
                        editVid.mixed = value
                        mixed = value
                    Case "CABAC=         "
                        editVid.cabac = value
                        cabac = value
                    Case "DCT=           "
                        editVid.dct = value
                        dct = value
                    Case "PSkip=         "
                        editVid.pskip = value
                        pskip = value
                    Case "Directshow=    "
                        editVid.directshow = value
                    Case "Upscale=       "
                        editVid.upscale = value
                    Case "AAC=           "
                        editVid.AAC = value
                    Case "BlackBars=     "
                        editVid.blackbars = value
                    Case "UseOAspect=    "
                        editVid.UseOAspect = value
                    Case "OAspect=       "
                        ' Parsed like "Ratio=": the two common aspect spellings map to exact
                        ' fractions, and other text falls back to Val.
                        Select Case value
                            Case "16:9"
                                editVid.OAspect = 16 / 9
                            Case "16/9"
                                editVid.OAspect = 16 / 9
                            Case "4:3"
                                editVid.OAspect = 4 / 3
                            Case "4/3"
                                editVid.OAspect = 4 / 3
                            Case Else
                                editVid.OAspect = Val(value)
                        End Select
                    Case "NoResize=      "
                        editVid.NoResize = value
                    Case "NoAudio=       "
                        editVid.NoAudio = value
                    Case "UseSubs=       "
                        editVid.usesubs = value
                    Case "FastPass1=     "
                        editVid.fastpass1 = value
                    Case "Adaptive=      "
                        ' Adaptive takes the same mixed form: "True" is 1, "False" is 0, and
                        ' otherwise the number is read with Val.
                        Select Case value
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = Val(value)
                        End Select
                    ' These later keys set only editVid and leave no outer variable.
                    Case "PsyRD=         "
                        editVid.psyrd = Val(value)
                    Case "PsyTrellis=    "
                        editVid.psytrellis = Val(value)
                    Case "Inter=         "
                        editVid.inter = Val(value)
                    Case "Intra=         "
                        editVid.intra = Val(value)
                    Case "AQMode=        "
                        editVid.aqmode = Val(value)
                    Case "AQStrength=    "
                        editVid.aqstrength = Val(value)
                    Case "RemuxVideo=    "
                        editVid.remuxvideo = value
                    Case "ADirectshow=   "
                        editVid.ADirectshow = value
                    Case "Blu-ray=       "
                        editVid.bluray = value
                    Case "AACMode=       "
                        editVid.AACMode = Val(value)
                    Case "FullRange=     "
                        editVid.fullrange = value
                    Case "ForceSample=   "
                        editVid.forcesample = value
                    Case "SampleRate=    "
                        editVid.samplerate = Val(value)
                    Case "Partitions=    "
                        editVid.partitions = value
                    Case "Lookahead=     "
                        editVid.lookahead = Val(value)
                    Case "MBTree=        "
                        editVid.mbtree = value
                    Case "NoPsycho=      "
                        editVid.psychovisual = value
                    Case "Preset=        "
                        editVid.preset = Val(value)
                    Case "Tuning=        "
                        editVid.tuning = value
                    Case "CustomCMD=     "
                        editVid.custom = value
                    Case "Slices=        "
                        editVid.slices = Val(value)
                    Case "MaxSlices=     "
                        editVid.maxslice = Val(value)
                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = Val(value)
                    Case "WeightP=       "
                        editVid.weightp = Val(value)
                    Case "SceneCut=      "
                        editVid.scenecut = value
                    Case "AUD=           "
                        editVid.aud = value
                    Case "NAL-HRD=       "
                        editVid.nalhrd = value
                End Select
            End If
            ' A line starting with "END" closes the current block. A line such as "ENDING" would
            ' also match, because only three characters are compared.
            If Len(strLine) >= 3 And Mid(strLine, 1, 3) = "END" Then
                t = 0
            End If
        End While
        sr.Close()
    End Sub

    ''' <summary>
    ''' Writes editVid as one profile block and replaces any existing block of the same name in
    ''' Profiles.ini. The new block always ends up last in the file. txtOutput serves as the buffer
    ''' for the block text.
    ''' </summary>
    Public Sub Profile_save()
        Dim w As Integer
        Dim file As System.IO.StreamWriter
        Dim thisprofile As String = ""
        Dim sr As System.IO.StreamReader
        Dim strLine As String = ""
        txtOutput.Text = ""
        ' Only settings that differ from the Set_defaults values are written, and dependent values
        ' only when their controlling flag is on. For example, ABitrate 128 with CustomABitrate
        ' True writes "ABitrate=      128", while ABitrate 192 writes nothing. Decimals such as
        ' Ratio and PsyRD are formatted with InvariantCulture so that Val can read them back. Keys
        ' reuse the 15-character padding Profile_Change splits on, and the block ends with "END".
        txtOutput.Text = "Profile=" & editVid.Profile & vbNewLine & _
        "Version=       " & version & vbNewLine & _
        IIf(editVid.MKV = True, "MP4=           " & (editVid.MKV = False) & vbNewLine, "") & _
        IIf((editVid.iPod = True) And (editVid.MKV = False), "iPod=          " & editVid.iPod & vbNewLine, "") & _
        IIf(editVid.remuxaudio = True, "Recompressed=  " & editVid.remuxaudio & vbNewLine, "") & _
        IIf(editVid.onepass = True, "1Pass=         " & editVid.onepass & vbNewLine, "") & _
        IIf(((editVid.CQ = True) And (editVid.onepass = True)), "CQ=            " & editVid.CQ & vbNewLine, "") & _
        IIf((editVid.Quality > 0) And (editVid.CQ = True) And (editVid.onepass = True), "Quality=         " & editVid.Quality.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine, "") & _
        IIf(editVid.CustomSize = True, "AutoSize=      " & (editVid.CustomSize = False) & vbNewLine, "") & _
        IIf(editVid.UseAspect = True, "Aspect=        " & editVid.UseAspect & vbNewLine, "") & _
        IIf((editVid.AspectRatio <> 16 / 9) And (editVid.UseAspect = True), "Ratio=         " & editVid.AspectRatio.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine, "") & _
        IIf((editVid.CustomX > 0) And (editVid.CustomSize = True), "CustomX=       " & editVid.CustomX & vbNewLine, "") & _
        IIf((editVid.CustomY > 0) And (editVid.CustomSize = True), "CustomY=       " & editVid.CustomY & vbNewLine, "") & _
        IIf(editVid.MaxSize = True, "MaxSize=       " & editVid.MaxSize & vbNewLine, "") & _
        IIf((editVid.MaxX > 0) And (editVid.MaxSize = True), "MaxX=          " & editVid.MaxX & vbNewLine, "") & _
        IIf((editVid.MaxY > 0) And (editVid.MaxSize = True), "MaxY=          " & editVid.MaxY & vbNewLine, "") & _
        IIf(editVid.autocrop = True, "AutoCrop=      " & editVid.autocrop & vbNewLine, "") & _
        IIf(editVid.CustomCrop = True, "CustomCrop=    " & editVid.CustomCrop & vbNewLine, "") & _
        IIf((editVid.CropL > 0) And (editVid.CustomCrop = True), "CropL=         " & editVid.CropL & vbNewLine, "") & _
        IIf((editVid.CropT > 0) And (editVid.CustomCrop = True), "CropT=         " & editVid.CropT & vbNewLine, "") & _
        IIf((editVid.CropR > 0) And (editVid.CustomCrop = True), "CropR=         " & editVid.CropR & vbNewLine, "") & _
        IIf((editVid.CropB > 0) And (editVid.CustomCrop = True), "CropB=         " & editVid.CropB & vbNewLine, "") & _
        IIf(editVid.Deinterlace = True, "Deinterlace=   " & editVid.Deinterlace & vbNewLine, "") & _
        IIf((editVid.DoubleFPS = True) And (editVid.Deinterlace = True), "Double=        " & editVid.DoubleFPS & vbNewLine, "") & _
        IIf((editVid.fieldorder <> "TFF") And (editVid.DoubleFPS = True) And (editVid.Deinterlace = True), "FieldOrder=    " & editVid.fieldorder & vbNewLine, "") & _
        IIf(editVid.CustomBitrate = True, "AutoBitrate=   " & (editVid.CustomBitrate = False) & vbNewLine, "") & _
        IIf(editVid.CustomABitrate = True, "CustomABitrate=" & editVid.CustomABitrate & vbNewLine, "") & _
        IIf((editVid.ABitrate <> 192) And (editVid.CustomABitrate = True), "ABitrate=      " & editVid.ABitrate & vbNewLine, "") & _
        IIf((editVid.VBitrate > 0) And (editVid.CustomBitrate = True), "VBitrate=      " & editVid.VBitrate & vbNewLine, "") & _
        IIf(editVid.Downmix = True, "Downmix=       " & editVid.Downmix & vbNewLine, "") & _
        IIf(editVid.EnforceProfile = True, "EnforceProfile=" & editVid.EnforceProfile & vbNewLine, "") & _
        IIf((editVid.X264Profile <> "High") And (editVid.EnforceProfile = True), "X264Profile=   " & editVid.X264Profile & vbNewLine, "") & _
        IIf((editVid.x264level > 0) And (editVid.EnforceProfile = True), "Level=         " & editVid.x264level & vbNewLine, "") & _
        IIf(editVid.usemaxrate = True, "UseMaxRate=    " & editVid.usemaxrate & vbNewLine, "") & _
        IIf((editVid.maxbitrate > 0) And (editVid.usemaxrate = True), "MaxRate=       " & editVid.maxbitrate & vbNewLine, "") & _
        IIf(editVid.usetargetsize = True, "TargetSize=    " & editVid.usetargetsize & vbNewLine, "") & _
        IIf(editVid.changefps = True, "ChangeFPS=     " & editVid.changefps & vbNewLine, "") & _
        IIf((editVid.customfps <> 23.976) And (editVid.changefps = True), "FPS=           " & editVid.customfps & vbNewLine, "") & _
        IIf((editVid.filesize > 0) And (editVid.usetargetsize = True), "FileSize=      " & editVid.filesize & vbNewLine, "") & _
        IIf((editVid.filesizebytes <> "MiB") And (editVid.usetargetsize = True), "Bytes=         " & editVid.filesizebytes & vbNewLine, "") & _
        IIf(editVid.deblocking <> True, "Deblocking=    " & editVid.deblocking & vbNewLine, "") & _
        IIf((editVid.strength <> 0) And (editVid.deblocking <> False), "Strength=      " & editVid.strength & vbNewLine, "") & _
        IIf((editVid.thresh <> 0) And (editVid.deblocking <> False), "Thresh=        " & editVid.thresh & vbNewLine, "") & _
        IIf(editVid.buffer > 0, "Buffer=        " & editVid.buffer & vbNewLine, "") & _
        IIf(Math.Round(editVid.ibuffer, 1) <> 0.9, "IBuffer=       " & editVid.ibuffer & vbNewLine, "") & _
        IIf(editVid.variance <> 1, "Variance=      " & editVid.variance & vbNewLine, "") & _
        IIf(Math.Round(editVid.QC, 1) <> 0.6, "QC=            " & editVid.QC & vbNewLine, "") & _
        IIf(editVid.blur <> 20, "Blur=          " & editVid.blur & vbNewLine, "") & _
        IIf(editVid.blurq <> 0.5, "BlurQ=         " & editVid.blurq & vbNewLine, "") & _
        IIf(editVid.chroma <> True, "Chroma=        " & editVid.chroma & vbNewLine, "") & _
        IIf(editVid.range <> 24, "Range=         " & editVid.range & vbNewLine, "") & _
        IIf(editVid.scene <> 40, "Scene=         " & editVid.scene & vbNewLine, "") & _
        IIf(editVid.algorithm <> 1, "Algorithm=     " & editVid.algorithm & vbNewLine, "") & _
        IIf(editVid.subpixel <> 6, "Subpixel=      " & editVid.subpixel & vbNewLine, "") & _
        IIf(editVid.stats <> "video.stats", "Stats=         " & editVid.stats & vbNewLine, "") & _
        IIf(editVid.minQ > 1, "MinQ=          " & editVid.minQ & vbNewLine, "") & _
        IIf(editVid.maxQ < 51, "MaxQ=          " & editVid.maxQ & vbNewLine, "") & _
        IIf(editVid.MaxQD <> 4, "MaxQD=         " & editVid.MaxQD & vbNewLine, "") & _
        IIf(Math.Round(editVid.iandp, 1) <> 1.4, "IandP=         " & editVid.iandp & vbNewLine, "") & _
        IIf(Math.Round(editVid.pandb, 1) <> 1.3, "PandB=         " & editVid.pandb & vbNewLine, "") & _
        IIf(editVid.chromaQP <> 0, "ChromaQP=      " & editVid.chromaQP & vbNewLine, "") & _
        IIf(editVid.bframes <> 3, "BFrames=       " & editVid.bframes & vbNewLine, "") & _
        IIf(editVid.pyramid < 2, "Pyramid=       " & editVid.pyramid & vbNewLine, "") & _
        IIf(editVid.rdo <> True, "RDO=           " & editVid.rdo & vbNewLine, "") & _
        IIf(editVid.weighted <> True, "Weighted=      " & editVid.weighted & vbNewLine, "") & _
        IIf(editVid.bidirectional <> True, "Bidirectional= " & editVid.bidirectional & vbNewLine, "") & _
        IIf(editVid.bmode <> 1, "BMode=         " & editVid.bmode & vbNewLine, "") & _
        IIf(editVid.bias <> 0, "Bias=          " & editVid.bias & vbNewLine, "") & _
        IIf(editVid.adct <> True, "ADCT=          " & editVid.adct & vbNewLine, "") & _
        IIf(editVid.i4x4 <> True, "i4x4=          " & editVid.i4x4 & vbNewLine, "") & _
        IIf(editVid.p4x4 <> True, "p4x4=          " & editVid.p4x4 & vbNewLine, "") & _
        IIf(editVid.i8x8 <> True, "i8x8=          " & editVid.i8x8 & vbNewLine, "") & _
        IIf(editVid.p8x8 <> True, "p8x8=          " & editVid.p8x8 & vbNewLine, "") & _
        IIf(editVid.b8x8 <> True, "b8x8=          " & editVid.b8x8 & vbNewLine, "") & _
        IIf(editVid.pnsr = True, "PNSR=          " & editVid.pnsr & vbNewLine, "") & _
        IIf(editVid.ssim = True, "SSIM=          " & editVid.ssim & vbNewLine, "") & _
        IIf(editVid.interlaced = True, "Interlaced=    " & editVid.interlaced & vbNewLine, "") & _
        IIf(editVid.keyframe <> 250, "Keyframe=      " & editVid.keyframe & vbNewLine, "") & _
        IIf(editVid.gop <> 25, "GOP=           " & editVid.gop & vbNewLine, "") & _
        IIf(editVid.noise <> 0, "Noise=         " & editVid.noise & vbNewLine, "") & _
        IIf(editVid.threads > 0, "Threads=       " & editVid.threads & vbNewLine, "") & _
        IIf(editVid.trellis <> 1, "Trellis=       " & editVid.trellis & vbNewLine, "") & _
        IIf(editVid.refframes <> 3, "RefFrames=     " & editVid.refframes & vbNewLine, "") & _
        IIf(editVid.mixed <> True, "Mixed=         " & editVid.mixed & vbNewLine, "") & _
        IIf(editVid.cabac <> True, "CABAC=         " & editVid.cabac & vbNewLine, "") & _
        IIf(editVid.dct = True, "DCT=           " & editVid.dct & vbNewLine, "") & _
        IIf(editVid.pskip <> True, "PSkip=         " & editVid.pskip & vbNewLine, "") & _
        IIf(editVid.directshow = True, "Directshow=    " & editVid.directshow & vbNewLine, "") & _
        IIf((editVid.upscale = True) And (editVid.MaxSize = True), "Upscale=       " & editVid.upscale & vbNewLine, "") & _
        IIf((editVid.AAC = True) And (editVid.MKV = True) And (editVid.bluray = False), "AAC=           " & editVid.AAC & vbNewLine, "") & _
        IIf((editVid.blackbars = True) And (editVid.MaxSize = True), "BlackBars=     " & editVid.blackbars & vbNewLine, "") & _
        IIf((editVid.UseOAspect = True) And (editVid.MaxSize = True) And (editVid.blackbars = True), "UseOAspect=    " & editVid.UseOAspect & vbNewLine, "") & _
        IIf((editVid.OAspect <> 16 / 9) And (editVid.MaxSize = True) And (editVid.blackbars = True) And (editVid.UseOAspect = True), "OAspect=       " & editVid.OAspect & vbNewLine, "") & _
        IIf(editVid.NoResize = True, "NoResize=      " & editVid.NoResize & vbNewLine, "") & _
        IIf(editVid.NoAudio = True, "NoAudio=       " & editVid.NoAudio & vbNewLine, "") & _
        IIf(editVid.usesubs = True, "UseSubs=       " & editVid.usesubs & vbNewLine, "") & _
        IIf(editVid.fastpass1 = True, "FastPass1=     " & editVid.fastpass1 & vbNewLine, "") & _
        IIf(editVid.adaptive <> 1, "Adaptive=      " & editVid.adaptive & vbNewLine, "") & _
        IIf(editVid.psyrd <> 1, "PsyRD=         " & editVid.psyrd.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine, "") & _
        IIf(editVid.psytrellis > 0, "PsyTrellis=    " & editVid.psytrellis & vbNewLine, "") & _
        IIf(editVid.inter <> 21, "Inter=         " & editVid.inter & vbNewLine, "") & _
        IIf(editVid.intra <> 11, "Intra=         " & editVid.intra & vbNewLine, "") & _
        IIf(editVid.aqmode <> 1, "AQMode=        " & editVid.aqmode & vbNewLine, "") & _
        IIf(editVid.aqstrength <> 1, "AQStrength=    " & editVid.aqstrength.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine, "") & _
        IIf(editVid.remuxvideo = True, "RemuxVideo=    " & editVid.remuxvideo & vbNewLine, "") & _
        IIf(editVid.ADirectshow = True, "ADirectshow=   " & editVid.ADirectshow & vbNewLine, "") & _
        IIf(editVid.bluray = True, "Blu-ray=       " & editVid.bluray & vbNewLine, "") & _
        IIf((editVid.AACMode > 0) And ((editVid.AAC = True) Or (editVid.MKV = False)) And (editVid.bluray = False), "AACMode=       " & editVid.AACMode & vbNewLine, "") & _
        IIf(editVid.fullrange = True, "FullRange=     " & editVid.fullrange & vbNewLine, "") & _
        IIf(editVid.forcesample = True, "ForceSample=   " & editVid.forcesample & vbNewLine, "") & _
        IIf((editVid.samplerate <> 48000) And (editVid.forcesample = True), "SampleRate=    " & editVid.samplerate & vbNewLine, "") & _
        IIf(editVid.partitions <> "All", "Partitions=    " & editVid.partitions & vbNewLine, "") & _
        IIf(editVid.lookahead <> 40, "Lookahead=     " & editVid.lookahead & vbNewLine, "") & _
        IIf(editVid.mbtree <> True, "MBTree=        " & editVid.mbtree & vbNewLine, "") & _
        IIf(editVid.psychovisual = True, "NoPsycho=      " & editVid.psychovisual & vbNewLine, "") & _
        IIf(editVid.preset <> 4, "Preset=        " & editVid.preset & vbNewLine, "") & _
        IIf(editVid.tuning <> "Default", "Tuning=        " & editVid.tuning & vbNewLine, "") & _
        IIf(editVid.custom <> "", "CustomCMD=     " & editVid.custom & vbNewLine, "") & _
        IIf(editVid.slices > 0, "Slices=        " & editVid.slices & vbNewLine, "") & _
        IIf(editVid.maxslice > 0, "MaxSlices=     " & editVid.maxslice & vbNewLine, "") & _
        IIf(editVid.maxslicembs > 0, "MaxSliceMbs=   " & editVid.maxslicembs & vbNewLine, "") & _
        IIf(editVid.weightp < 2, "WeightP=       " & editVid.weightp & vbNewLine, "") & _
        IIf(editVid.scenecut <> True, "SceneCut=      " & editVid.scenecut & vbNewLine, "") & _
        IIf(editVid.aud = True, "AUD=           " & editVid.aud & vbNewLine, "") & _
        IIf(editVid.nalhrd = True, "NAL-HRD=       " & editVid.nalhrd & vbNewLine, "") & _
        "END" & vbNewLine

        ' The old file is renamed to Profiles.tmp and copied back without this profile's block,
        ' and the new block is appended last. A leftover Profiles.tmp is removed first, since
        ' File.Move throws an IOException if it already exists.
        If System.IO.File.Exists(appdir & "\Profiles.ini") Then
            If System.IO.File.Exists(appdir & "\Profiles.tmp") Then System.IO.File.Delete(appdir & "\Profiles.tmp")
            System.IO.File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
        End If
        ' CreateText starts a new, empty Profiles.ini; the previous contents now exist only in
        ' Profiles.tmp.
        file = System.IO.File.CreateText(appdir & "\Profiles.ini")
        ' With no earlier file, as on a first save, the copy step is skipped and the file holds
        ' just the new block.
        If System.IO.File.Exists(appdir & "\Profiles.tmp") Then
            sr = System.IO.File.OpenText(appdir & "\Profiles.tmp")
            While sr.Peek > -1
                Application.DoEvents()
                strLine = sr.ReadLine
                ' A header naming this profile sets w, so its whole block is dropped, header
                ' included, because the test below runs after w is set.
                If Len(strLine) >= 8 And Mid(strLine, 1, 8) = "Profile=" Then
                    thisprofile = Mid(strLine, 9, Len(strLine) - 8)
                    If thisprofile = editVid.Profile Then
                        w = 1
                    End If
                End If
                ' Blank lines are never copied; separation is restored by the empty line written
                ' after each END.
                If w = 0 And strLine <> "" Then
                    file.WriteLine(strLine)
                End If
                ' An END line resets w after the write test, so the END of a dropped block is also
                ' dropped. Every block, kept or dropped, is followed by exactly one empty line.
                If Len(strLine) >= 3 And Mid(strLine, 1, 3) = "END" Then
                    w = 0
                    file.WriteLine()
                End If
            End While
            sr.Close()
            ' The temporary copy is removed once every kept line has been copied.
            System.IO.File.Delete(appdir & "\Profiles.tmp")
        End If
        ' The block text already ends with a newline, and WriteLine adds another, so the appended
        ' block is also followed by one empty line, matching the copied blocks.
        file.WriteLine(txtOutput.Text)
        file.Close()
    End Sub

    ''' <summary>
    ''' Repopulates cboSettings from profilelist in list order, clearing it first so repeated calls
    ''' do not duplicate entries. An empty list leaves the combo empty.
    ''' </summary>
    Public Sub LoadProfiles()
        cboSettings.Items.Clear()
        If profilelist.Count = 0 Then
            Exit Sub
        End If
        For i As Integer = 0 To profilelist.Count - 1 Step 1
            cboSettings.Items.Add(profilelist(i))
        Next
    End Sub
    ''' <summary>
    ''' Resets every setting in editVid to its default except Profile, which is left as set.
    ''' Profile_save omits a key whenever its value equals the matching default here, so changing a
    ''' value in one place without the other would alter what is saved or restored. The outer
    ''' variables that Profile_Change fills are not reset here.
    ''' </summary>
    Public Sub Set_defaults()
        ' MKV defaults to False, which is why a saved block only needs "MP4=" when MKV is True.
        editVid.MKV = False
        editVid.iPod = False
        editVid.remuxaudio = False
        editVid.onepass = False
        editVid.CQ = False
        editVid.Quality = 0
        editVid.CustomSize = False
        editVid.UseAspect = False
        ' AspectRatio and OAspect default to 16/9, matching the values Profile_save skips.
        editVid.AspectRatio = 16 / 9
        editVid.CustomX = 0
        editVid.CustomY = 0
        editVid.MaxSize = False
        editVid.MaxX = 0
        editVid.MaxY = 0
        editVid.autocrop = False
        editVid.CustomCrop = False
        editVid.CropL = 0
        editVid.CropR = 0
        editVid.CropT = 0
        editVid.CropB = 0
        editVid.Deinterlace = False
        editVid.DoubleFPS = False
        ' String defaults such as "TFF", "High", "MiB", "video.stats", "All" and "Default" are
        ' compared as exact text in Profile_save, so any other text is written out.
        editVid.fieldorder = "TFF"
        editVid.CustomBitrate = False
        editVid.CustomABitrate = False
        editVid.ABitrate = 192
        editVid.VBitrate = 0
        editVid.Downmix = False
        editVid.EnforceProfile = False
        editVid.X264Profile = "High"
        editVid.x264level = 0
        editVid.usemaxrate = False
        editVid.maxbitrate = 0
        editVid.usetargetsize = False
        editVid.changefps = False
        editVid.customfps = 23.976
        editVid.filesize = 0
        editVid.filesizebytes = "MiB"
        editVid.directshow = False
        editVid.upscale = False
        editVid.AAC = False
        editVid.blackbars = False
        editVid.UseOAspect = False
        editVid.OAspect = 16 / 9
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
        ' These switches default to True, so Profile_save writes them only when they have been
        ' turned off.
        editVid.deblocking = True
        editVid.chroma = True
        ' Pyramid defaults to 2, and Profile_save stores it only when it is below 2.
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
        editVid.strength = 0
        editVid.thresh = 0
        editVid.buffer = 0
        editVid.blur = 20
        editVid.range = 24
        editVid.scene = 40
        ' MinQ and MaxQ default to 1 and 51. Profile_save writes MinQ only above 1 and MaxQ only
        ' below 51.
        editVid.minQ = 1
        editVid.maxQ = 51
        editVid.MaxQD = 4
        editVid.chromaQP = 0
        editVid.bframes = 3
        editVid.bias = 0
        editVid.keyframe = 250
        editVid.gop = 25
        editVid.noise = 0
        ' Threads stays at 0 unless set, and Profile_save writes it only when it is above 0.
        editVid.threads = 0
        editVid.refframes = 3
        editVid.aqmode = 1
        editVid.algorithm = 1
        editVid.subpixel = 6
        editVid.bmode = 1
        editVid.trellis = 1
        editVid.adaptive = 1
        editVid.inter = 21
        editVid.intra = 11
        ' These fractional defaults are matched in Profile_save after Math.Round to one decimal.
        ' For example, an IBuffer of 0.94 rounds to 0.9 and is not saved, so loading gives 0.9
        ' back.
        editVid.ibuffer = 0.9
        editVid.variance = 1
        editVid.QC = 0.6
        editVid.blurq = 0.5
        editVid.iandp = 1.4
        editVid.pandb = 1.3
        editVid.psyrd = 1
        editVid.psytrellis = 0
        editVid.stats = "video.stats"
        editVid.aqstrength = 1
        editVid.fullrange = False
        editVid.partitions = "All"
        editVid.lookahead = 40
        editVid.mbtree = True
        editVid.psychovisual = False
        ' Preset defaults to 4, and Profile_save stores any other value.
        editVid.preset = 4
        editVid.tuning = "Default"
        editVid.custom = ""
        editVid.slices = 0
        editVid.maxslice = 0
        editVid.maxslicembs = 0
        ' WeightP defaults to 2, and Profile_save stores it only when it is below 2.
        editVid.weightp = 2
        editVid.scenecut = True
        editVid.aud = False
        editVid.nalhrd = False
    End Sub
End Class
