Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging
Imports TaskbarLib
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reads Profiles.ini from top to bottom. It adds every profile name to cboSettings and copies
    ''' each setting of the profile named "Default" into editVid. When editVid.separatefile is True,
    ''' the audio settings are also copied into the current entry of edittracklist.
    ''' </summary>
    Public Sub ReloadDefault()

        Dim objIniFile As StreamReader
        ' The relative path is resolved against the process's current directory. If the file is
        ' missing, File.OpenText throws before any item is added.
        objIniFile = File.OpenText("Profiles.ini")
        Dim i As Integer = 0
        Dim isdefault As Integer = 0
        Dim isprofile As Integer = 0
        Dim strNextLine As String
        Dim profilename As String
        Dim profilearr As String
        Dim LTVer As Integer = 140
        'Load from Default Profile
        Do While objIniFile.Peek() > -1
            ' Pending window messages are handled between lines, so event handlers can run while
            ' editVid holds only part of the profile.
            Application.DoEvents()
            strNextLine = objIniFile.ReadLine()
            ' Example: "Profile=HQ Mobile" gives the name "HQ Mobile". A bare "Profile=" adds an
            ' empty name.
            If Len(strNextLine) >= 8 And Mid(strNextLine, 1, 8) = "Profile=" Then
                profilename = Mid(strNextLine, 9, Len(strNextLine) - 8)
                cboSettings.Items.Add(profilename)
                ' isdefault stays 1 through every following line until an END line. If two
                ' sections are both named "Default", both are applied and the later one wins.
                If profilename = "Default" Then
                    isdefault = 1
                End If
            End If

            'Find lowest version config
            If Len(strNextLine) > 15 And Mid(strNextLine, 1, 15) = "Version=       " Then
                If Val(Mid(strNextLine, 16, Len(strNextLine) - 15)) < LTVer Then
                    LTVer = Val(Mid(strNextLine, 16, Len(strNextLine) - 15))
                End If
            End If

            ' td is fetched again for each line and stored back after each change. Because of
            ' that, every audio field written for one line is still in place when the next line
            ' changes another field.
            Dim td As track = Nothing
            If (editVid.separatefile = True) Then
                td = edittracklist(currenttrack)
            End If

            ' The key fills columns 1 to 15, padded with spaces, and the value starts at column
            ' 16. A line of exactly 15 characters has an empty value and is skipped, so that field
            ' keeps its current value.
            If isdefault = 1 And Len(strNextLine) > 15 Then
                ' Example: "Quality=       20" gives the key "Quality=       " and the value "20".
                profilearr = Mid(strNextLine, 16, Len(strNextLine) - 15)

                ' With Option Strict Off, the string value is converted implicitly to the type of
                ' the target property. "True" and "False" become Booleans, and a non-numeric
                ' string assigned to a numeric property throws InvalidCastException. Keys that
                ' match no Case are ignored.
                Select Case Mid(strNextLine, 1, 15)
                    Case "MP4=           "
                        ' MP4=True means not MKV. Only the exact text "True" counts. Any other
                        ' value, including "true", selects MKV.
                        If profilearr = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If
                        Exit Select
                    Case "iPod=          "
                        editVid.iPod = profilearr
                        Exit Select
                    Case "Recompressed=  "
                        ' Recompressed is an audio setting, so it also goes into the current track
                        ' when audio is kept as a separate file.
                        editVid.remuxaudio = profilearr
                        If editVid.separatefile = True Then
                            td.remux = profilearr
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "1Pass=         "
                        editVid.onepass = profilearr
                        Exit Select
                    Case "CQ=            "
                        editVid.CQ = profilearr
                        Exit Select
                    ' Quant and Quality both set editVid.Quality. Whichever line comes later in
                    ' the section wins.
                    Case "Quant=         "
                        editVid.Quality = Val(profilearr)
                        Exit Select
                    Case "Quality=       "
                        editVid.Quality = Val(profilearr)
                        Exit Select
                    Case "AutoSize=      "
                        ' The stored flag is inverted. AutoSize=True turns CustomSize off, and any
                        ' value other than the exact "True" turns it on.
                        If profilearr = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If
                        Exit Select
                    Case "Aspect=        "
                        editVid.UseAspect = profilearr
                        Exit Select
                    Case "Ratio=         "
                        ' The two common ratios are accepted in either the ":" or "/" form.
                        ' Anything else goes through Val, which reads the leading number with a
                        ' period as the decimal separator in every culture. So "1.85" gives 1.85,
                        ' "2.35:1" gives 2.35, and a value with no leading number gives 0.
                        Select Case profilearr
                            Case "16:9"
                                editVid.AspectRatio = 16 / 9
                                Exit Select
                            Case "16/9"
                                editVid.AspectRatio = 16 / 9
                                Exit Select
                            Case "4:3"
                                editVid.AspectRatio = 4 / 3
                                Exit Select
                            Case "4/3"
                                editVid.AspectRatio = 4 / 3
                                Exit Select
                            Case Else
                                editVid.AspectRatio = Val(profilearr)
                                Exit Select
                        End Select


                        Exit Select
                    Case "CustomX=       "
                        editVid.CustomX = profilearr
                        Exit Select
                    Case "CustomY=       "
                        editVid.CustomY = profilearr
                        Exit Select
                    Case "MaxSize=       "
                        editVid.MaxSize = profilearr
                        Exit Select
                    Case "MaxX=          "
                        editVid.MaxX = profilearr
                        Exit Select
                    Case "MaxY=          "
                        editVid.MaxY = profilearr
                        Exit Select
                    Case "AutoCrop=      "
                        editVid.autocrop = profilearr
                        Exit Select
                    Case "CustomCrop=    "
                        editVid.CustomCrop = profilearr
                        Exit Select
                    Case "CropL=         "
                        editVid.CropL = profilearr
                        Exit Select
                    Case "CropT=         "
                        editVid.CropT = profilearr
                        Exit Select
                    Case "CropR=         "
                        editVid.CropR = profilearr
                        Exit Select
                    Case "CropB=         "
                        editVid.CropB = profilearr
                        Exit Select
                    Case "Deinterlace=   "
                        ' The profile value is not applied when the job is already interlaced and
                        ' deinterlacing is already on, so that setting is kept. editVid.interlaced
                        ' is read at this moment, so an Interlaced= line placed earlier in the
                        ' section changes the outcome.
                        If Not (editVid.interlaced And editVid.Deinterlace) Then
                            editVid.Deinterlace = profilearr
                        End If
                        Exit Select
                    Case "Double=        "
                        editVid.DoubleFPS = profilearr
                        Exit Select
                    Case "FieldOrder=    "
                        editVid.fieldorder = profilearr
                        Exit Select
                    Case "AutoBitrate=   "
                        ' Inverted like AutoSize. Only the exact "True" turns CustomBitrate off.
                        If profilearr = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If
                        Exit Select
                    Case "CustomABitrate="
                        ' The audio bitrate settings apply both to the job and to the current
                        ' track when audio is kept as a separate file.
                        editVid.CustomABitrate = profilearr


                        If editVid.separatefile = True Then
                            td.custombitrate = profilearr
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select

                    Case "ABitrate=      "
                        editVid.ABitrate = profilearr
                        If editVid.separatefile = True Then
                            td.bitrate = profilearr
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "VBitrate=      "
                        editVid.VBitrate = profilearr
                        Exit Select
                    Case "Downmix=       "
                        editVid.Downmix = profilearr
                        Exit Select
                    Case "EnforceProfile="
                        editVid.EnforceProfile = profilearr
                        Exit Select
                    Case "X264Profile=   "
                        editVid.X264Profile = profilearr
                        Exit Select
                    Case "Level=         "
                        editVid.x264level = profilearr
                        Exit Select
                    Case "UseMaxRate=    "
                        editVid.usemaxrate = profilearr
                        Exit Select
                    Case "MaxRate=       "
                        editVid.maxbitrate = profilearr
                        Exit Select
                    Case "TargetSize=    "
                        editVid.usetargetsize = profilearr
                        Exit Select
                    Case "FileSize=      "
                        editVid.filesize = profilearr
                        Exit Select
                    Case "ChangeFPS=     "
                        ' The profile value is not applied when the job is marked film and
                        ' frame-rate change is already on, so that setting is kept. As with
                        ' Deinterlace, the result depends on the current editVid state when this
                        ' line is read.
                        If Not (editVid.film And editVid.changefps) Then
                            editVid.changefps = profilearr
                        End If
                        Exit Select
                    Case "FPS=           "
                        editVid.customfps = profilearr
                        Exit Select
                    Case "Bytes=         "
                        editVid.filesizebytes = profilearr
                        Exit Select
                    Case "Deblocking=    "
                        editVid.deblocking = profilearr
                        Exit Select
                    Case "Strength=      "
                        editVid.strength = profilearr
                        Exit Select
                    Case "Thresh=        "
                        editVid.thresh = profilearr
                        Exit Select
                    Case "Buffer=        "
                        editVid.buffer = profilearr
                        Exit Select
                    Case "IBuffer=       "
                        editVid.ibuffer = profilearr
                        Exit Select
                    Case "Variance=      "
                        editVid.variance = profilearr
                        Exit Select
                    Case "QC=            "
                        editVid.QC = profilearr
                        Exit Select
                    Case "Blur=          "
                        editVid.blur = profilearr
                        Exit Select
                    Case "BlurQ=         "
                        editVid.blurq = profilearr
                        Exit Select
                    Case "Chroma=        "
                        editVid.chroma = profilearr
                        Exit Select
                    Case "Range=         "
                        editVid.range = profilearr
                        Exit Select
                    Case "Scene=         "
                        editVid.scene = profilearr
                        Exit Select
                    Case "Algorithm=     "
                        editVid.algorithm = profilearr
                        Exit Select
                    Case "Subpixel=      "
                        editVid.subpixel = profilearr
                        Exit Select
                    Case "Stats=         "
                        editVid.stats = profilearr
                        Exit Select
                    Case "MinQ=          "
                        editVid.minQ = profilearr
                        Exit Select
                    Case "MaxQ=          "
                        editVid.maxQ = profilearr
                        Exit Select
                    Case "MaxQD=         "
                        editVid.MaxQD = profilearr
                        Exit Select
                    Case "IandP=         "
                        editVid.iandp = profilearr
                        Exit Select
                    Case "PandB=         "
                        editVid.pandb = profilearr
                        Exit Select
                    Case "ChromaQP=      "
                        editVid.chromaQP = profilearr
                        Exit Select
                    Case "BFrames=       "
                        editVid.bframes = profilearr
                        Exit Select
                    Case "Pyramid=       "
                        ' Accepts either a Boolean or a number. True maps to 2, False maps to 0,
                        ' and anything else goes through Val, for example "1" gives 1.
                        Select Case profilearr
                            Case "True"
                                editVid.pyramid = 2
                                Exit Select
                            Case "False"
                                editVid.pyramid = 0
                                Exit Select
                            Case Else
                                editVid.pyramid = Val(profilearr)
                                Exit Select
                        End Select

                        Exit Select
                    Case "RDO=           "
                        editVid.rdo = profilearr
                        Exit Select
                    Case "Weighted=      "
                        editVid.weighted = profilearr
                        Exit Select
                    Case "Bidirectional= "
                        editVid.bidirectional = profilearr
                        Exit Select
                    Case "BMode=         "
                        editVid.bmode = profilearr
                        Exit Select
                    Case "Bias=          "
                        editVid.bias = profilearr
                        Exit Select
                    Case "ADCT=          "
                        editVid.adct = profilearr
                        Exit Select
                    Case "i4x4=          "
                        editVid.i4x4 = profilearr
                        Exit Select
                    Case "p4x4=          "
                        editVid.p4x4 = profilearr
                        Exit Select
                    Case "i8x8=          "
                        editVid.i8x8 = profilearr
                        Exit Select
                    Case "p8x8=          "
                        editVid.p8x8 = profilearr
                        Exit Select
                    Case "b8x8=          "
                        editVid.b8x8 = profilearr
                        Exit Select
                    Case "PNSR=          "
                        editVid.pnsr = profilearr
                        Exit Select
                    Case "SSIM=          "
                        editVid.ssim = profilearr
                        Exit Select
                    Case "Interlaced=    "
                        editVid.interlaced = profilearr
                        Exit Select
                    Case "Keyframe=      "
                        editVid.keyframe = profilearr
                        Exit Select
                    Case "GOP=           "
                        editVid.gop = profilearr
                        Exit Select
                    Case "Noise=         "
                        editVid.noise = profilearr
                        Exit Select
                    Case "Threads=       "
                        editVid.threads = profilearr
                        Exit Select
                    Case "Trellis=       "
                        editVid.trellis = profilearr
                        Exit Select
                    Case "RefFrames=     "
                        editVid.refframes = profilearr
                        Exit Select
                    Case "Mixed=         "
                        editVid.mixed = profilearr
                        Exit Select
                    Case "CABAC=         "
                        editVid.cabac = profilearr
                        Exit Select
                    Case "DCT=           "
                        editVid.dct = profilearr
                        Exit Select
                    Case "PSkip=         "
                        editVid.pskip = profilearr
                        Exit Select
                    Case "Directshow=    "
                        editVid.directshow = profilearr
                        Exit Select
                    Case "Upscale=       "
                        editVid.upscale = profilearr
                        Exit Select
                    Case "AAC=           "
                        editVid.AAC = profilearr
                        ' Mirrored into the current track, as with the other audio settings.
                        If editVid.separatefile = True Then
                            td.AAC = profilearr
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "BlackBars=     "
                        editVid.blackbars = profilearr
                        Exit Select
                    Case "UseOAspect=    "
                        editVid.UseOAspect = profilearr
                        Exit Select
                    Case "OAspect=       "
                        Select Case profilearr
                            Case "16:9"
                                editVid.OAspect = 16 / 9
                                Exit Select
                            Case "16/9"
                                editVid.OAspect = 16 / 9
                                Exit Select
                            Case "4:3"
                                editVid.OAspect = 4 / 3
                                Exit Select
                            Case "4/3"
                                editVid.OAspect = 4 / 3
                                Exit Select
                            Case Else
                                editVid.OAspect = Val(profilearr)
                                Exit Select
                        End Select

                        Exit Select
                    Case "NoResize=      "
                        editVid.NoResize = profilearr
                        Exit Select
                    Case "NoAudio=       "
                        editVid.NoAudio = profilearr
                        Exit Select
                    Case "UseSubs=       "
                        editVid.usesubs = profilearr
                        Exit Select
                    Case "FastPass1=     "
                        editVid.fastpass1 = profilearr
                        Exit Select
                    Case "Adaptive=      "
                        ' Accepts either a Boolean or a number. True maps to 1, False maps to 0,
                        ' and anything else goes through Val.
                        Select Case profilearr
                            Case "True"
                                editVid.adaptive = 1
                                Exit Select
                            Case "False"
                                editVid.adaptive = 0
                                Exit Select
                            Case Else
                                editVid.adaptive = Val(profilearr)
                                Exit Select
                        End Select

                        Exit Select
                    Case "PsyRD=         "
                        editVid.psyrd = Val(profilearr)
                        Exit Select
                    Case "PsyTrellis=    "
                        editVid.psytrellis = Val(profilearr)
                        Exit Select
                    Case "Inter=         "
                        editVid.inter = Val(profilearr)
                        Exit Select
                    Case "Intra=         "
                        editVid.intra = Val(profilearr)
                        Exit Select
                    Case "AQMode=        "
                        editVid.aqmode = Val(profilearr)
                        Exit Select
                    Case "AQStrength=    "
                        editVid.aqstrength = Val(profilearr)
                        Exit Select
                    Case "RemuxVideo=    "
                        editVid.remuxvideo = profilearr
                        Exit Select
                    Case "ADirectshow=   "
                        editVid.ADirectshow = profilearr
                        ' The profile's audio Directshow setting goes to the job, and into the
                        ' current track's own directshow field.
                        If editVid.separatefile = True Then
                            td.directshow = profilearr
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "Blu-ray=       "
                        editVid.bluray = profilearr
                        Exit Select
                    Case "AACMode=       "
                        editVid.AACMode = Val(profilearr)
                        Exit Select
                    Case "FullRange=     "
                        editVid.fullrange = profilearr
                        Exit Select
                    Case "ForceSample=   "
                        editVid.forcesample = profilearr
                        Exit Select
                    Case "SampleRate=    "
                        editVid.samplerate = Val(profilearr)
                        Exit Select
                    Case "Partitions=    "
                        editVid.partitions = profilearr
                        Exit Select
                    Case "Lookahead=     "
                        editVid.lookahead = Val(profilearr)
                        Exit Select
                    Case "MBTree=        "
                        editVid.mbtree = profilearr
                        Exit Select
                    Case "NoPsycho=      "
                        editVid.psychovisual = profilearr
                        Exit Select
                    Case "Preset=        "
                        editVid.preset = Val(profilearr)
                        Exit Select
                    Case "Tuning=        "
                        editVid.tuning = profilearr
                        Exit Select
                    Case "CustomCMD=     "
                        editVid.custom = profilearr
                        Exit Select
                    Case "Slices=        "
                        editVid.slices = Val(profilearr)
                        Exit Select
                    Case "MaxSlices=     "
                        editVid.maxslice = Val(profilearr)
                        Exit Select
                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = Val(profilearr)
                        Exit Select
                    Case "WeightP=       "
                        editVid.weightp = Val(profilearr)
                        Exit Select
                    Case "SceneCut=      "
                        editVid.scenecut = profilearr
                        Exit Select
                    Case "AUD=           "
                        editVid.aud = profilearr
                        Exit Select
                    Case "NAL-HRD=       "
                        editVid.nalhrd = profilearr
                        Exit Select
                End Select
            End If
            ' Any line starting with "END" closes the Default section. Settings after it are
            ' ignored until another "Profile=Default" line appears.
            If Len(strNextLine) >= 3 And Mid(strNextLine, 1, 3) = "END" Then
                isdefault = 0
            End If
        Loop
        objIniFile.Close()


        ' Runs only after the whole file has been read, so it sees the final value of every field,
        ' including those where a later line overrode an earlier one.
        Load_Settings()

        ' Setting Sorted after all names are added sorts the existing items, and new items added
        ' later go into sorted position.
        cboSettings.Sorted = True

    End Sub
End Class
