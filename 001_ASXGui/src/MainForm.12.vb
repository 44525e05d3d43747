Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Applies the section of Profiles.ini whose "Profile=" line matches cboSettings.Text. Every
    ''' line after that header is applied until a line starting with "END".
    ''' </summary>
    Public Sub CboSettingsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSettings.SelectedIndexChanged
        Dim tempcount, xcount, position As Integer
        Dim a, current, varrr As String
        Dim sr As StreamReader
        Dim ttt As track
        ttt = edittracklist.Item(currenttrack)
        ' The refresh timer stays off for the whole load. If Profiles.ini is missing, the method
        ' exits below and turns it back on as the end of the load does.
        tmrOutput.Enabled = False

        If File.Exists(appdir & "\Profiles.ini") = False Then
            If File.Exists(editVid.videoinfo) = True Then tmrOutput.Enabled = True
            Exit Sub
        End If

        ' Defaults are set before any profile line, so keys missing from the chosen section keep
        ' whatever Set_defaults assigned.
        Call Set_defaults()
        sr = File.OpenText(appdir & "\Profiles.ini")

        xcount = 0
        tempcount = 0
        position = 0

        While sr.Peek > -1
            ' Other form events can run here while editVid holds a partly applied profile.
            Application.DoEvents()

            a = sr.ReadLine

            ' The header is exactly "Profile=", 8 characters, and the name starts at column 9. For
            ' example, "Profile=HQ" gives "HQ". The length check keeps the Mid length from going
            ' negative.
            If Len(a) >= 8 And Mid(a, 1, 8) = "Profile=" Then
                current = Microsoft.VisualBasic.Mid(a, 9, Len(a) - 8)

                ' tempcount is used as an "inside the selected section" flag. Only an END line
                ' clears it. If the same name appears twice, both sections are applied and later
                ' values win.
                If current = cboSettings.Text Then
                    tempcount = 1
                End If

            End If

            ' This runs once per line read, so Profile takes the combo text even when no section
            ' matches, provided the file has at least one line.
            editVid.Profile = cboSettings.Text

            ' Keys are padded with spaces to a fixed 15 characters, and the value starts at column
            ' 16. For example, "CQ=            23" gives key "CQ=            " and value "23". A
            ' line with an empty value is exactly 15 long and is skipped, so the setting keeps its
            ' earlier value.
            If tempcount = 1 And Len(a) > 15 Then

                varrr = Microsoft.VisualBasic.Mid(a, 16, Len(a) - 15)

                Select Case Microsoft.VisualBasic.Mid(a, 1, 15)
                    ' This flag is inverted: MP4=True means MKV is False.
                    Case "MP4=           "
                        If varrr = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If

                    Case "iPod=          "
                        editVid.iPod = varrr

                    Case "Recompressed=  "
                        editVid.remuxaudio = varrr
                        ' With separate audio files, audio keys are also written to the current
                        ' track. The loop after reading sets the same fields on every track again
                        ' from editVid.
                        If editVid.separatefile = True Then
                            ttt.remux = varrr
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "1Pass=         "
                        editVid.onepass = varrr

                    Case "CQ=            "
                        editVid.CQ = varrr

                    ' Quant and Quality both set Quality, so whichever comes later in the section
                    ' wins.
                    Case "Quant=         "
                        ' Val reads only the leading number and gives 0 for non-numeric text.
                        editVid.Quality = Val(varrr)

                    Case "Quality=       "
                        editVid.Quality = Val(varrr)

                    Case "AutoSize=      "
                        If varrr = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If

                    Case "Aspect=        "
                        editVid.UseAspect = varrr

                    ' Both ":" and "/" spellings of 16:9 and 4:3 are accepted. Any other text goes
                    ' through Val, so "1.85" gives 1.85 and "2.35:1" gives 2.35.
                    Case "Ratio=         "
                        Select Case varrr
                            Case "16:9"
                                editVid.AspectRatio = 16 / 9
                            Case "16/9"
                                editVid.AspectRatio = 16 / 9
                            Case "4:3"
                                editVid.AspectRatio = 4 / 3
                            Case "4/3"
                                editVid.AspectRatio = 4 / 3
                            Case Else
                                editVid.AspectRatio = Val(varrr)
                        End Select

                    Case "CustomX=       "
                        editVid.CustomX = varrr

                    Case "CustomY=       "
                        editVid.CustomY = varrr

                    Case "MaxSize=       "
                        editVid.MaxSize = varrr

                    Case "MaxX=          "
                        editVid.MaxX = varrr

                    Case "MaxY=          "
                        editVid.MaxY = varrr

                    Case "AutoCrop=      "
                        editVid.autocrop = varrr

                    Case "CustomCrop=    "
                        editVid.CustomCrop = varrr

                    Case "CropL=         "
                        editVid.CropL = varrr

                    Case "CropT=         "
                        editVid.CropT = varrr

                    Case "CropR=         "
                        editVid.CropR = varrr

                    Case "CropB=         "
                        editVid.CropB = varrr

                    ' An existing Deinterlace=True is kept when the video is marked interlaced.
                    ' Lines are applied in file order, so this test sees the profile's Interlaced
                    ' value only if that line came earlier.
                    Case "Deinterlace=   "
                        If editVid.interlaced = True And editVid.Deinterlace = True Then

                            Exit Select

                        End If

                        editVid.Deinterlace = varrr

                    Case "Double=        "
                        editVid.DoubleFPS = varrr

                    Case "FieldOrder=    "
                        editVid.fieldorder = varrr

                    Case "AutoBitrate=   "
                        If varrr = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If

                    Case "CustomABitrate="
                        editVid.CustomABitrate = varrr
                        If editVid.separatefile = True Then
                            ttt.custombitrate = varrr
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "ABitrate=      "
                        editVid.ABitrate = varrr
                        If editVid.separatefile = True Then
                            ttt.bitrate = varrr
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "VBitrate=      "
                        editVid.VBitrate = varrr

                    Case "Downmix=       "
                        editVid.Downmix = varrr

                    Case "EnforceProfile="
                        editVid.EnforceProfile = varrr

                    Case "X264Profile=   "
                        editVid.X264Profile = varrr

                    Case "Level=         "
                        editVid.x264level = varrr

                    Case "UseMaxRate=    "
                        editVid.usemaxrate = varrr

                    Case "MaxRate=       "
                        editVid.maxbitrate = varrr

                    Case "TargetSize=    "
                        editVid.usetargetsize = varrr

                    Case "FileSize=      "
                        editVid.filesize = varrr

                    ' An existing changefps=True is kept when film is set. The FPS value on the
                    ' next key is still applied.
                    Case "ChangeFPS=     "
                        If editVid.film = True And editVid.changefps = True Then
                            Exit Select

                        End If

                        editVid.changefps = varrr

                    Case "FPS=           "
                        editVid.customfps = varrr

                    Case "Bytes=         "
                        editVid.filesizebytes = varrr

                    Case "Deblocking=    "
                        editVid.deblocking = varrr

                    Case "Strength=      "
                        editVid.strength = varrr

                    Case "Thresh=        "
                        editVid.thresh = varrr

                    Case "Buffer=        "
                        editVid.buffer = varrr

                    Case "IBuffer=       "
                        editVid.ibuffer = varrr

                    Case "Variance=      "
                        editVid.variance = varrr

                    Case "QC=            "
                        editVid.QC = varrr

                    Case "Blur=          "
                        editVid.blur = varrr

                    Case "BlurQ=         "
                        editVid.blurq = varrr

                    Case "Chroma=        "
                        editVid.chroma = varrr

                    Case "Range=         "
                        editVid.range = varrr

                    Case "Scene=         "
                        editVid.scene = varrr

                    Case "Algorithm=     "
                        editVid.algorithm = varrr

                    Case "Subpixel=      "
                        editVid.subpixel = varrr

                    Case "Stats=         "
                        editVid.stats = varrr

                    Case "MinQ=          "
                        editVid.minQ = varrr

                    Case "MaxQ=          "
                        editVid.maxQ = varrr

                    Case "MaxQD=         "
                        editVid.MaxQD = varrr

                    Case "IandP=         "
                        editVid.iandp = varrr

                    Case "PandB=         "
                        editVid.pandb = varrr

                    Case "ChromaQP=      "
                        editVid.chromaQP = varrr

                    Case "BFrames=       "
                        editVid.bframes = varrr

                    ' Both boolean and numeric values are accepted. True maps to 2, False to 0,
                    ' and anything else is parsed with Val.
                    Case "Pyramid=       "
                        Select Case varrr
                            Case "True"
                                editVid.pyramid = 2
                            Case "False"
                                editVid.pyramid = 0
                            Case Else
                                editVid.pyramid = Val(varrr)
                        End Select

                    Case "RDO=           "
                        editVid.rdo = varrr

                    Case "Weighted=      "
                        editVid.weighted = varrr

                    Case "Bidirectional= "
                        editVid.bidirectional = varrr

                    Case "BMode=         "
                        editVid.bmode = varrr

                    Case "Bias=          "
                        editVid.bias = varrr

                    Case "ADCT=          "
                        editVid.adct = varrr

                    Case "i4x4=          "
                        editVid.i4x4 = varrr

                    Case "p4x4=          "
                        editVid.p4x4 = varrr

                    Case "i8x8=          "
                        editVid.i8x8 = varrr

                    Case "p8x8=          "
                        editVid.p8x8 = varrr

                    Case "b8x8=          "
                        editVid.b8x8 = varrr

                    Case "PNSR=          "
                        editVid.pnsr = varrr

                    Case "SSIM=          "
                        editVid.ssim = varrr

                    Case "Interlaced=    "
                        editVid.interlaced = varrr

                    Case "Keyframe=      "
                        editVid.keyframe = varrr

                    Case "GOP=           "
                        editVid.gop = varrr

                    Case "Noise=         "
                        editVid.noise = varrr

                    Case "Threads=       "
                        editVid.threads = varrr

                    Case "Trellis=       "
                        editVid.trellis = varrr

                    Case "RefFrames=     "
                        editVid.refframes = varrr

                    Case "Mixed=         "
                        editVid.mixed = varrr

                    Case "CABAC=         "
                        editVid.cabac = varrr

                    Case "DCT=           "
                        editVid.dct = varrr

                    Case "PSkip=         "
                        editVid.pskip = varrr

                    Case "Directshow=    "
                        editVid.directshow = varrr

                    Case "Upscale=       "
                        editVid.upscale = varrr

                    Case "AAC=           "
                        editVid.AAC = varrr
                        If editVid.separatefile = True Then
                            ttt.AAC = varrr
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "BlackBars=     "
                        editVid.blackbars = varrr

                    Case "UseOAspect=    "
                        editVid.UseOAspect = varrr

                    ' This uses the same parsing as Ratio: named 16:9 and 4:3 in either spelling,
                    ' otherwise Val.
                    Case "OAspect=       "
                        Select Case varrr
                            Case "16:9"
                                editVid.OAspect = 16 / 9
                            Case "16/9"
                                editVid.OAspect = 16 / 9
                            Case "4:3"
                                editVid.OAspect = 4 / 3
                            Case "4/3"
                                editVid.OAspect = 4 / 3
                            Case Else
                                editVid.OAspect = Val(varrr)
                        End Select

                    Case "NoResize=      "
                        editVid.NoResize = varrr

                    Case "NoAudio=       "
                        editVid.NoAudio = varrr

                    Case "UseSubs=       "
                        editVid.usesubs = varrr

                    Case "FastPass1=     "
                        editVid.fastpass1 = varrr

                    Case "Adaptive=      "
                        ' True maps to 1, False to 0, and anything else is parsed with Val.
                        Select Case varrr
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = Val(varrr)
                        End Select

                    Case "PsyRD=         "
                        editVid.psyrd = Val(varrr)

                    Case "PsyTrellis=    "
                        editVid.psytrellis = Val(varrr)

                    Case "Inter=         "
                        editVid.inter = Val(varrr)

                    Case "Intra=         "
                        editVid.intra = Val(varrr)

                    Case "AQMode=        "
                        editVid.aqmode = Val(varrr)

                    Case "AQStrength=    "
                        editVid.aqstrength = Val(varrr)

                    Case "RemuxVideo=    "
                        editVid.remuxvideo = varrr

                    Case "ADirectshow=   "
                        editVid.ADirectshow = varrr
                        If editVid.separatefile = True Then
                            ttt.directshow = varrr
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "Blu-ray=       "
                        editVid.bluray = varrr

                    Case "AACMode=       "
                        editVid.AACMode = Val(varrr)

                    Case "FullRange=     "
                        editVid.fullrange = varrr

                    Case "ForceSample=   "
                        editVid.forcesample = varrr

                    Case "SampleRate=    "
                        editVid.samplerate = Val(varrr)

                    Case "Partitions=    "
                        editVid.partitions = varrr

                    Case "Lookahead=     "
                        editVid.lookahead = Val(varrr)

                    Case "MBTree=        "
                        editVid.mbtree = varrr

                    Case "NoPsycho=      "
                        editVid.psychovisual = varrr

                    Case "Preset=        "
                        editVid.preset = Val(varrr)

                    Case "Tuning=        "
                        editVid.tuning = varrr

                    Case "CustomCMD=     "
                        editVid.custom = varrr

                    Case "Slices=        "
                        editVid.slices = Val(varrr)

                    Case "MaxSlices=     "
                        editVid.maxslice = Val(varrr)

                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = Val(varrr)

                    Case "WeightP=       "
                        editVid.weightp = Val(varrr)

                    Case "SceneCut=      "
                        editVid.scenecut = varrr

                    Case "AUD=           "
                        editVid.aud = varrr

                    Case "NAL-HRD=       "
                        editVid.nalhrd = varrr

                End Select

            End If

            ' Any line beginning with "END" closes the section, including longer text such as
            ' "ENDX". This check runs after the key match, but a bare "END" is too short to match
            ' a key anyway.
            If Len(a) >= 3 And Mid(a, 1, 3) = "END" Then
                tempcount = 0
            End If
        End While

        sr.Close()

        ' Every audio track gets the profile's audio options, not just the current one. delay is
        ' not a profile key, so tracks receive whatever delay editVid already holds.
        If editVid.separatefile = True Then
            Dim tempTrack As track

            ' tempcount is reused as the loop index because its role as a section flag ended with
            ' the read loop.
            For tempcount = 0 To edittracklist.Count - 1
                tempTrack = edittracklist.Item(tempcount)
                tempTrack.downmix = editVid.Downmix
                tempTrack.custombitrate = editVid.CustomABitrate
                tempTrack.bitrate = editVid.ABitrate
                tempTrack.remux = editVid.remuxaudio
                tempTrack.delay = editVid.delay
                tempTrack.AAC = editVid.AAC
                tempTrack.directshow = editVid.ADirectshow
                tempTrack.samplerate = editVid.samplerate
                tempTrack.forcesample = editVid.forcesample

                ' The modified track is stored back at the same index; the changes are not relied
                ' on to reach the list through tempTrack alone.
                edittracklist.Item(tempcount) = tempTrack

            Next
        End If

        ' This runs only after editVid and all tracks are updated, so the form shows the final
        ' loaded values.
        Call Load_Settings()

        ' The timer turned off at the start is restarted only when the job's info file exists.
        ' Otherwise progress refresh stays off.
        If File.Exists(editVid.videoinfo) = True Then
            tmrOutput.Enabled = True
        End If

    End Sub

End Class
