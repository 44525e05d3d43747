' Loads one named section of Profiles.ini in appdir into the shared editVid settings, then pushes
' its audio settings onto each audio track. Profile_Change calls Set_defaults, then scans the file
' line by line: a "Profile=" line naming the requested profile switches loading on, and any line
' starting with "END" switches it off. While loading is on, each line's fixed-width key picks the
' editVid member to set, with some flags inverted, some aspect ratios converted from text and some
' True/False values mapped to numbers. After the file is closed, when editVid.separatefile is set,
' every entry in editVid.tracks receives the loaded audio values.
Imports System.IO
Imports Microsoft.Win32
Imports System.Text.RegularExpressions


Partial Public Class Wizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Applies the section whose name equals profile exactly, case included, and returns nothing; a
    ''' name not found in the file leaves editVid holding only what Set_defaults gave it, plus the
    ''' track update at the end.
    ''' </summary>
    Public Sub Profile_Change(ByVal profile As String)
        ' Without the file the method returns before Set_defaults, so editVid keeps every value it
        ' had.
        If Not File.Exists(appdir & "\Profiles.ini") Then Exit Sub
        ' Set_defaults runs before any line is read, so whatever it assigns survives unless the
        ' matched section carries the same key.
        Set_defaults()
        Dim str As StreamReader
        str = File.OpenText(appdir & "\Profiles.ini")
        Dim i As Integer
        Dim change As Integer
        Dim prof As Integer
        Dim item As String
        Dim entry As String
        Dim value As String
        '---------Read through and load information for current profile-----------
        While str.Peek > -1
            ' Pumps pending window messages once per line so the form keeps repainting during a
            ' long read; other event handlers can therefore run while editVid is half loaded.
            Application.DoEvents()
            item = str.ReadLine
            ' Any line starting with "Profile=" opens a section, and the name is everything after
            ' those eight characters, so "Profile=HQ" gives "HQ".
            If Len(item) >= 8 And Mid(item, 1, 8) = "Profile=" Then
                entry = Mid(item, 9, Len(item) - 8)
                ' A matching header turns loading on, but a header with another name does not turn
                ' it off; only an END line does, so a section without END lets the following
                ' sections' keys load too, and a name used twice has both sections applied, the
                ' later value winning.
                If entry = profile Then prof = 1
            End If
            ' Runs for every line read, so the profile name comes from the combo box text rather
            ' than the profile argument, and an empty file never sets it.
            editVid.Profile = cboSettings.Text
            ' Each key sits in a fixed 15-character column, padded with spaces and including the
            ' "=", and the value starts at character 16. For example, "CQ=            20" gives
            ' value "20". A line of 15 characters or fewer, such as a key with an empty value, is
            ' skipped.
            If prof = 1 And Len(item) > 15 Then
                ' The value is taken verbatim with no trimming, so trailing spaces stay part of it
                ' and can make a comparison with "True" fail.
                value = Mid(item, 16, Len(item) - 15)
                ' Keys are matched on the exact 15-character padded text, case included, and a key
                ' not listed here is ignored.
                Select Case Mid(item, 1, 15)
                    Case "MP4=           "
                        ' Stored inverted: only the exact text "True" clears MKV, and any other
                        ' value, such as "False" or "true", sets it; AutoSize and AutoBitrate
                        ' below do the same for CustomSize and CustomBitrate.
                        If value = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If
                    Case "iPod=          "
                        editVid.iPod = value
                    Case "Recompressed=  "
                        editVid.remuxaudio = value
                    Case "1Pass=         "
                        editVid.onepass = value
                    Case "CQ=            "
                        editVid.CQ = value
                    ' Quant and Quality both write editVid.Quality, so whichever line comes later
                    ' in the section wins. Val reads only the leading number and gives 0 for text,
                    ' so "22.5" gives 22.5 and "high" gives 0.
                    Case "Quant=         "
                        editVid.Quality = Val(value)
                    Case "Quality=       "
                        editVid.Quality = Val(value)
                    Case "AutoSize=      "
                        If value = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If
                    Case "Aspect=        "
                        editVid.UseAspect = value
                    Case "Ratio=         "
                        Dim Res As String
                        Res = value
                        ' Named ratios become their quotient, so "16:9" or "16/9" gives about
                        ' 1.778 and "4:3" or "4/3" about 1.333.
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
                                ' Other text goes through Val, which stops at the first character
                                ' that cannot be part of a number, so "1.85" gives 1.85, "2.35:1"
                                ' gives 2.35 and "21:9" gives 21.
                                editVid.AspectRatio = Val(value)
                        End Select
                    Case "CustomX=       "
                        ' CInt throws on text that is not a number, which leaves the method before
                        ' the reader is closed, whereas keys read through Val give 0 instead; a
                        ' fraction is rounded with halves to the even integer, so "12.5" gives 12.
                        editVid.CustomX = CInt(value)
                    Case "CustomY=       "
                        editVid.CustomY = CInt(value)
                    Case "MaxSize=       "
                        editVid.MaxSize = (value)
                    Case "MaxX=          "
                        editVid.MaxX = CInt(value)
                    Case "MaxY=          "
                        editVid.MaxY = CInt(value)
                    Case "AutoCrop=      "
                        editVid.autocrop = value
                    Case "CustomCrop=    "
                        editVid.CustomCrop = value
                    Case "CropL=         "
                        editVid.CropL = CInt(value)
                    Case "CropT=         "
                        editVid.CropT = CInt(value)
                    Case "CropR=         "
                        editVid.CropR = CInt(value)
                    Case "CropB=         "
                        editVid.CropB = CInt(value)
                    Case "Deinterlace=   "
                        editVid.Deinterlace = value
                    Case "Double=        "
                        editVid.DoubleFPS = value
                    Case "FieldOrder=    "
                        editVid.fieldorder = value
                    Case "AutoBitrate=   "
                        If value = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If
                    ' This key and EnforceProfile are exactly 15 characters, so they fill the
                    ' column with no padding and their values still begin at character 16.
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
                        ' CSng parses with the current culture's decimal separator, while Val
                        ' always expects a period, so the same text can convert differently
                        ' between keys.
                        editVid.x264level = CSng(value)
                    Case "UseMaxRate=    "
                        editVid.usemaxrate = value
                    Case "MaxRate=       "
                        editVid.maxbitrate = CInt(value)
                    Case "TargetSize=    "
                        editVid.usetargetsize = value
                    Case "FileSize=      "
                        editVid.filesize = CSng(value)
                    Case "ChangeFPS=     "
                        editVid.changefps = value
                    Case "FPS=           "
                        editVid.customfps = CSng(value)
                    Case "Bytes=         "
                        editVid.filesizebytes = value
                    Case "Deblocking=    "
                        editVid.deblocking = value
                    Case "Strength=      "
                        editVid.strength = value
                    Case "Thresh=        "
                        editVid.thresh = value
                    Case "Buffer=        "
                        editVid.buffer = value
                    Case "IBuffer=       "
                        editVid.ibuffer = value
                    Case "Variance=      "
                        editVid.variance = value
                    Case "QC=            "
                        editVid.QC = value
                    Case "Blur=          "
                        editVid.blur = value
                    Case "BlurQ=         "
                        editVid.blurq = value
                    Case "Chroma=        "
                        editVid.chroma = value
                    Case "Range=         "
                        editVid.range = value
                    Case "Scene=         "
                        editVid.scene = value
                    Case "Algorithm=     "
                        editVid.algorithm = value
                    Case "Subpixel=      "
                        editVid.subpixel = value
                    Case "Stats=         "
                        editVid.stats = value
                    Case "MinQ=          "
                        editVid.minQ = value
                    Case "MaxQ=          "
                        editVid.maxQ = value
                    Case "MaxQD=         "
                        editVid.MaxQD = value
                    Case "IandP=         "
                        editVid.iandp = value
                    Case "PandB=         "
                        editVid.pandb = value
                    Case "ChromaQP=      "
                        editVid.chromaQP = value
                    Case "BFrames=       "
                        editVid.bframes = value
                    Case "Pyramid=       "
                        ' Accepts either a Boolean word or a number: "True" maps to 2, "False" to
                        ' 0, and anything else is read as a number, so "1" gives 1.
                        Select Case value
                            Case "True"
                                editVid.pyramid = 2
                            Case "False"
                                editVid.pyramid = 0
                            Case Else
                                editVid.pyramid = CInt(Val(value))
                        End Select
                    Case "RDO=           "
                        editVid.rdo = value
                    Case "Weighted=      "
                        editVid.weighted = value
                    Case "Bidirectional= "
                        editVid.bidirectional = value
                    Case "BMode=         "
                        editVid.bmode = value
                    Case "Bias=          "
                        editVid.bias = value
                    Case "ADCT=          "
                        editVid.adct = value
                    Case "i4x4=          "
                        editVid.i4x4 = value
                    Case "p4x4=          "
                        editVid.p4x4 = value
                    Case "i8x8=          "
                        editVid.i8x8 = value
                    Case "p8x8=          "
                        editVid.p8x8 = value
                    Case "b8x8=          "
                        editVid.b8x8 = value
                    Case "PNSR=          "
                        editVid.pnsr = value
                    Case "SSIM=          "
                        editVid.ssim = value
                    Case "Interlaced=    "
                        editVid.interlaced = value
                    Case "Keyframe=      "
                        editVid.keyframe = value
                    Case "GOP=           "
                        editVid.gop = value
                    Case "Noise=         "
                        editVid.noise = value
                    Case "Threads=       "
                        editVid.threads = value
                    Case "Trellis=       "
                        editVid.trellis = value
                    Case "RefFrames=     "
                        editVid.refframes = value
                    Case "Mixed=         "
                        editVid.mixed = value
                    Case "CABAC=         "
                        editVid.cabac = value
                    Case "DCT=           "
                        editVid.dct = value
                    Case "PSkip=         "
                        editVid.pskip = value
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
                        ' Converted the same way as Ratio above, so "4/3" gives about 1.333 and
                        ' "1.78" gives 1.78.
                        Dim Res As String
                        Res = value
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
                        ' Same mapping style as Pyramid, but "True" maps to 1, so "2" gives 2.
                        Select Case value
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = CInt(Val(value))
                        End Select
                    Case "PsyRD=         "
                        ' Going through Val first means non-numeric text gives 0 here instead of
                        ' throwing.
                        editVid.psyrd = CSng(Val(value))
                    Case "PsyTrellis=    "
                        editVid.psytrellis = CSng(Val(value))
                    Case "Inter=         "
                        editVid.inter = CInt(Val(value))
                    Case "Intra=         "
                        editVid.intra = CInt(Val(value))
                    Case "AQMode=        "
                        editVid.aqmode = CInt(Val(value))
                    Case "AQStrength=    "
                        editVid.aqstrength = CSng(Val(value))
                    Case "RemuxVideo=    "
                        editVid.remuxvideo = value
                    Case "ADirectshow=   "
                        editVid.ADirectshow = value
                    Case "Blu-ray=       "
                        editVid.bluray = value
                    Case "AACMode=       "
                        editVid.AACMode = CInt(Val(value))
                    Case "FullRange=     "
                        editVid.fullrange = value
                    Case "ForceSample=   "
                        editVid.forcesample = value
                    Case "SampleRate=    "
                        editVid.samplerate = CInt(Val(value))
                    Case "Partitions=    "
                        editVid.partitions = value
                    Case "Lookahead=     "
                        editVid.lookahead = CInt(Val(value))
                    Case "MBTree=        "
                        editVid.mbtree = value
                    Case "NoPsycho=      "
                        editVid.psychovisual = value
                    Case "Preset=        "
                        editVid.preset = CInt(Val(value))
                    Case "Tuning=        "
                        editVid.tuning = value
                    Case "CustomCMD=     "
                        editVid.custom = value
                    Case "Slices=        "
                        editVid.slices = CInt(Val(value))
                    Case "MaxSlices=     "
                        editVid.maxslice = CInt(Val(value))
                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = CInt(Val(value))
                    Case "WeightP=       "
                        editVid.weightp = CInt(Val(value))
                    Case "SceneCut=      "
                        ' CBool accepts "True" or "False" in any case, and numeric text where 0 is
                        ' False and any other number True; other text throws.
                        editVid.scenecut = CBool(value)
                    Case "AUD=           "
                        editVid.aud = CBool(value)
                    Case "NAL-HRD=       "
                        editVid.nalhrd = CBool(value)
                End Select
            End If
            ' Checked after the line has been dispatched, so the END line is still offered to the
            ' key lookup before loading stops; any line beginning with those three capitals ends
            ' the section.
            If Len(item) >= 3 And Mid(item, 1, 3) = "END" Then prof = 0

        End While
        str.Close()
        '======Set audio tracks to match if possible=====
        Dim aTracks As List(Of track)
        ' The list is taken from editVid and written back at the end whether or not it was
        ' changed.
        aTracks = editVid.tracks
        ' Per-track audio settings are overwritten only when separatefile is set; otherwise each
        ' track keeps its own values.
        If editVid.separatefile Then
            Dim t As New track
            For i = 0 To aTracks.Count - 1
                ' Each element is read into t, changed, and stored back at the same index, so the
                ' update lands in the list whether track is a structure, where t is a copy, or a
                ' class.
                t = aTracks(i)
                t.downmix = editVid.Downmix
                t.custombitrate = editVid.CustomABitrate
                t.bitrate = editVid.ABitrate
                t.remux = editVid.remuxaudio
                ' No key in the profile sets editVid.delay, so each track receives whatever delay
                ' editVid held when the file had been read.
                t.delay = editVid.delay
                t.AAC = editVid.AAC
                t.directshow = editVid.ADirectshow
                t.samplerate = editVid.samplerate
                t.forcesample = editVid.forcesample
                aTracks(i) = t
            Next
        End If
        ' Assigns the list back through the tracks property; with no tracks the loop does nothing
        ' and this write still happens.
        editVid.tracks = aTracks
    End Sub
End Class
