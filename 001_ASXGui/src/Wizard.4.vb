Imports System.IO
Imports Microsoft.Win32
Imports System.Text.RegularExpressions


Partial Public Class Wizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Resets the job to defaults, then applies every key found in the named section of
    ''' Profiles.ini. If the file is missing it returns before Set_defaults, so the current settings
    ''' stay as they are.
    ''' </summary>
    Public Sub Profile_Change(ByVal profile As String)
        If Not File.Exists(appdir & "\Profiles.ini") Then Exit Sub
        ' Defaults are applied first so that any key the profile leaves out falls back to its
        ' default and not to the previous profile's value.
        Set_defaults()
        Dim str As StreamReader
        str = File.OpenText(appdir & "\Profiles.ini")
        Dim i As Integer
        Dim change As Integer
        Dim prof As Integer
        Dim item As String
        Dim entry As String
        Dim key As String
        '---------Read through and load information for current profile-----------
        While str.Peek > -1
            ' Lets the form process messages between lines, so event handlers can run while the
            ' profile is only partly loaded.
            Application.DoEvents()
            item = str.ReadLine
            ' Profile names are compared exactly as written: case-sensitive, with no trimming.
            If Len(item) >= 8 And Mid(item, 1, 8) = "Profile=" Then
                entry = Mid(item, 9, Len(item) - 8)
                If entry = profile Then prof = 1
            End If
            ' The job's Profile name comes from the combo box text, not from the profile argument.
            editVid.Profile = cboSettings.Text
            ' Each key sits in a fixed 15-character column, padded with spaces and including the
            ' "=", and the value starts at character 16. For example, "CQ=            20" gives
            ' key "20". A line of 15 characters or fewer, such as a key with an empty value, is
            ' skipped.
            If prof = 1 And Len(item) > 15 Then
                key = Mid(item, 16, Len(item) - 15)
                Select Case Mid(item, 1, 15)
                    ' The stored flag is inverted: only the exact text "True" selects MP4. Any
                    ' other value, including a misspelling, selects MKV.
                    Case "MP4=           "
                        If key = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If
                    Case "iPod=          "
                        editVid.iPod = key
                    Case "Recompressed=  "
                        editVid.remuxaudio = key
                    Case "1Pass=         "
                        editVid.onepass = key
                    Case "CQ=            "
                        editVid.CQ = key
                    Case "Quant=         "
                        ' Quant and Quality both set Quality, so whichever line comes later in the
                        ' section wins. Val gives 0 for text that does not start with a number.
                        editVid.Quality = Val(key)
                    Case "Quality=       "
                        editVid.Quality = Val(key)
                    Case "AutoSize=      "
                        ' Inverted like MP4: only "True" means automatic sizing.
                        If key = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If
                    Case "Aspect=        "
                        editVid.UseAspect = key
                    Case "Ratio=         "
                        Dim Res As String
                        Res = key
                        ' Both ":" and "/" forms are accepted for the common ratios (16/9 is about
                        ' 1.778). Any other text goes through Val, which stops at the first
                        ' non-numeric character, so "2.35:1" gives 2.35 and "1.85" gives 1.85.
                        Select Case Res
                            Case "16:9"
                                editVid.AspectRatio = 16 / 9
                            Case "16/9"
                                editVid.AspectRatio = 16 / 9
                            Case "4:3"
                                editVid.AspectRatio = 4 / 3
                            Case "4/3"
                                editVid.AspectRatio = 4 / 3
                            Case Else
                                editVid.AspectRatio = Val(key)
                        End Select
                    Case "CustomX=       "
                        ' CInt throws on empty or non-numeric text, unlike Val, which returns 0.
                        ' It also rounds halves to even, so "2.5" becomes 2.
                        editVid.CustomX = CInt(key)
                    Case "CustomY=       "
                        editVid.CustomY = CInt(key)
                    Case "MaxSize=       "
                        editVid.MaxSize = (key)
                    Case "MaxX=          "
                        editVid.MaxX = CInt(key)
                    Case "MaxY=          "
                        editVid.MaxY = CInt(key)
                    Case "AutoCrop=      "
                        editVid.autocrop = key
                    Case "CustomCrop=    "
                        editVid.CustomCrop = key
                    Case "CropL=         "
                        editVid.CropL = CInt(key)
                    Case "CropT=         "
                        editVid.CropT = CInt(key)
                    Case "CropR=         "
                        editVid.CropR = CInt(key)
                    Case "CropB=         "
                        editVid.CropB = CInt(key)
                    Case "Deinterlace=   "
                        editVid.Deinterlace = key
                    Case "Double=        "
                        editVid.DoubleFPS = key
                    Case "FieldOrder=    "
                        editVid.fieldorder = key
                    Case "AutoBitrate=   "
                        ' Inverted: only "True" means automatic bitrate.
                        If key = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If
                    ' "CustomABitrate=" and "EnforceProfile=" fill all 15 characters, so they have
                    ' no padding.
                    Case "CustomABitrate="
                        editVid.CustomABitrate = key
                    Case "ABitrate=      "
                        editVid.ABitrate = key
                    Case "VBitrate=      "
                        editVid.VBitrate = key
                    Case "Downmix=       "
                        editVid.Downmix = key
                    Case "EnforceProfile="
                        editVid.EnforceProfile = key
                    Case "X264Profile=   "
                        editVid.X264Profile = key
                    Case "Level=         "
                        ' CSng parses using the current culture's decimal separator, while Val
                        ' always expects "." regardless of culture.
                        editVid.x264level = CSng(key)
                    Case "UseMaxRate=    "
                        editVid.usemaxrate = key
                    Case "MaxRate=       "
                        editVid.maxbitrate = CInt(key)
                    Case "TargetSize=    "
                        editVid.usetargetsize = key
                    Case "FileSize=      "
                        editVid.filesize = CSng(key)
                    Case "ChangeFPS=     "
                        editVid.changefps = key
                    Case "FPS=           "
                        editVid.customfps = CSng(key)
                    Case "Bytes=         "
                        editVid.filesizebytes = key
                    Case "Deblocking=    "
                        editVid.deblocking = key
                    Case "Strength=      "
                        editVid.strength = key
                    Case "Thresh=        "
                        editVid.thresh = key
                    Case "Buffer=        "
                        editVid.buffer = key
                    Case "IBuffer=       "
                        editVid.ibuffer = key
                    Case "Variance=      "
                        editVid.variance = key
                    Case "QC=            "
                        editVid.QC = key
                    Case "Blur=          "
                        editVid.blur = key
                    Case "BlurQ=         "
                        editVid.blurq = key
                    Case "Chroma=        "
                        editVid.chroma = key
                    Case "Range=         "
                        editVid.range = key
                    Case "Scene=         "
                        editVid.scene = key
                    Case "Algorithm=     "
                        editVid.algorithm = key
                    Case "Subpixel=      "
                        editVid.subpixel = key
                    Case "Stats=         "
                        editVid.stats = key
                    Case "MinQ=          "
                        editVid.minQ = key
                    Case "MaxQ=          "
                        editVid.maxQ = key
                    Case "MaxQD=         "
                        editVid.MaxQD = key
                    Case "IandP=         "
                        editVid.iandp = key
                    Case "PandB=         "
                        editVid.pandb = key
                    Case "ChromaQP=      "
                        editVid.chromaQP = key
                    Case "BFrames=       "
                        editVid.bframes = key
                    Case "Pyramid=       "
                        ' Pyramid accepts either the words True/False, stored as 2 and 0, or a
                        ' number stored as given.
                        Select Case key
                            Case "True"
                                editVid.pyramid = 2
                            Case "False"
                                editVid.pyramid = 0
                            Case Else
                                editVid.pyramid = CInt(Val(key))
                        End Select
                    Case "RDO=           "
                        editVid.rdo = key
                    Case "Weighted=      "
                        editVid.weighted = key
                    Case "Bidirectional= "
                        editVid.bidirectional = key
                    Case "BMode=         "
                        editVid.bmode = key
                    Case "Bias=          "
                        editVid.bias = key
                    Case "ADCT=          "
                        editVid.adct = key
                    Case "i4x4=          "
                        editVid.i4x4 = key
                    Case "p4x4=          "
                        editVid.p4x4 = key
                    Case "i8x8=          "
                        editVid.i8x8 = key
                    Case "p8x8=          "
                        editVid.p8x8 = key
                    Case "b8x8=          "
                        editVid.b8x8 = key
                    Case "PNSR=          "
                        editVid.pnsr = key
                    Case "SSIM=          "
                        editVid.ssim = key
                    Case "Interlaced=    "
                        editVid.interlaced = key
                    Case "Keyframe=      "
                        editVid.keyframe = key
                    Case "GOP=           "
                        editVid.gop = key
                    Case "Noise=         "
                        editVid.noise = key
                    Case "Threads=       "
                        editVid.threads = key
                    Case "Trellis=       "
                        editVid.trellis = key
                    Case "RefFrames=     "
                        editVid.refframes = key
                    Case "Mixed=         "
                        editVid.mixed = key
                    Case "CABAC=         "
                        editVid.cabac = key
                    Case "DCT=           "
                        editVid.dct = key
                    Case "PSkip=         "
                        editVid.pskip = key
                    Case "Directshow=    "
                        editVid.directshow = key
                    Case "Upscale=       "
                        editVid.upscale = key
                    Case "AAC=           "
                        editVid.AAC = key
                    Case "BlackBars=     "
                        editVid.blackbars = key
                    Case "UseOAspect=    "
                        editVid.UseOAspect = key
                    Case "OAspect=       "
                        Dim Res As String
                        Res = key
                        ' Same parsing as Ratio: "4:3" or "4/3" gives about 1.333, and anything
                        ' else goes through Val.
                        Select Case Res
                            Case "16:9"
                                editVid.OAspect = 16 / 9
                            Case "16/9"
                                editVid.OAspect = 16 / 9
                            Case "4:3"
                                editVid.OAspect = 4 / 3
                            Case "4/3"
                                editVid.OAspect = 4 / 3
                            Case Else
                                editVid.OAspect = Val(key)
                        End Select
                    Case "NoResize=      "
                        editVid.NoResize = key
                    Case "NoAudio=       "
                        editVid.NoAudio = key
                    Case "UseSubs=       "
                        editVid.usesubs = key
                    Case "FastPass1=     "
                        editVid.fastpass1 = key
                    Case "Adaptive=      "
                        ' Adaptive accepts either True/False, stored as 1 and 0, or a number
                        ' stored as given.
                        Select Case key
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = CInt(Val(key))
                        End Select
                    Case "PsyRD=         "
                        editVid.psyrd = CSng(Val(key))
                    Case "PsyTrellis=    "
                        editVid.psytrellis = CSng(Val(key))
                    Case "Inter=         "
                        editVid.inter = CInt(Val(key))
                    Case "Intra=         "
                        editVid.intra = CInt(Val(key))
                    Case "AQMode=        "
                        editVid.aqmode = CInt(Val(key))
                    Case "AQStrength=    "
                        editVid.aqstrength = CSng(Val(key))
                    Case "RemuxVideo=    "
                        editVid.remuxvideo = key
                    Case "ADirectshow=   "
                        editVid.ADirectshow = key
                    Case "Blu-ray=       "
                        editVid.bluray = key
                    Case "AACMode=       "
                        editVid.AACMode = CInt(Val(key))
                    Case "FullRange=     "
                        editVid.fullrange = key
                    Case "ForceSample=   "
                        editVid.forcesample = key
                    Case "SampleRate=    "
                        editVid.samplerate = CInt(Val(key))
                    Case "Partitions=    "
                        editVid.partitions = key
                    Case "Lookahead=     "
                        editVid.lookahead = CInt(Val(key))
                    Case "MBTree=        "
                        editVid.mbtree = key
                    Case "NoPsycho=      "
                        editVid.psychovisual = key
                    Case "Preset=        "
                        editVid.preset = CInt(Val(key))
                    Case "Tuning=        "
                        editVid.tuning = key
                    Case "CustomCMD=     "
                        editVid.custom = key
                    Case "Slices=        "
                        editVid.slices = CInt(Val(key))
                    Case "MaxSlices=     "
                        editVid.maxslice = CInt(Val(key))
                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = CInt(Val(key))
                    Case "WeightP=       "
                        editVid.weightp = CInt(Val(key))
                    Case "SceneCut=      "
                        ' CBool accepts "True"/"False" in any case and numeric text (0 is False).
                        ' Any other text throws.
                        editVid.scenecut = CBool(key)
                    Case "AUD=           "
                        editVid.aud = CBool(key)
                    Case "NAL-HRD=       "
                        editVid.nalhrd = CBool(key)
                End Select
            End If
            ' A section runs from a matching Profile= line to the next line starting with END.
            ' This test comes after the key match, so a later section with the same name is loaded
            ' again and its values overwrite the earlier ones.
            If Len(item) >= 3 And Mid(item, 1, 3) = "END" Then prof = 0

        End While
        str.Close()
        '======Set audio tracks to match if possible=====
        Dim aTracks As List(Of track)
        aTracks = editVid.tracks
        ' With separate audio files, every track gets the profile's audio settings. Otherwise the
        ' tracks keep their own.
        If editVid.separatefile Then
            Dim t As New track
            For i = 0 To aTracks.Count - 1
                ' Each track is read, edited and then stored back by index.
                t = aTracks(i)
                t.downmix = editVid.Downmix
                t.custombitrate = editVid.CustomABitrate
                t.bitrate = editVid.ABitrate
                t.remux = editVid.remuxaudio
                ' Delay is not read from the profile here, so each track gets whatever delay the
                ' job currently holds.
                t.delay = editVid.delay
                t.AAC = editVid.AAC
                t.directshow = editVid.ADirectshow
                t.samplerate = editVid.samplerate
                t.forcesample = editVid.forcesample
                aTracks(i) = t
            Next
        End If
        ' The list is assigned back to the job even when no track was changed.
        editVid.tracks = aTracks
    End Sub
End Class
