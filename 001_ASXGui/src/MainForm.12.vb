' Reloads the encoder and audio options in editVid from the profile selected in cboSettings
' whenever that selection changes. The profile is read from Profiles.ini, where sections start
' with a "Profile=" line and end at a line starting with "END". Inside a section, each line holds
' a fixed 15-character key field followed by its value. When editVid.separatefile is set, the
' audio values are also written into edittracklist, first for the current track and then for every
' track. Load_Settings runs last, after editVid and the track list are final, and the output timer
' is turned back on only if editVid.videoinfo names an existing file.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Scans the whole file, and only lines inside the section whose name equals cboSettings.Text
    ''' change editVid. A profile that is not found leaves editVid as Set_defaults left it, and
    ''' Load_Settings still runs.
    ''' </summary>
    Public Sub CboSettingsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSettings.SelectedIndexChanged
        ' tempcount is 1 while the scan is inside the selected profile's section and 0 otherwise;
        ' after the scan it is reused as the track loop index.
        Dim tempcount, xcount, position As Integer
        Dim a, current, value As String
        Dim sr As StreamReader
        ' ttt holds the current track's entry. Each change made to it is stored back by assigning
        ' it to edittracklist.Item(currenttrack) right after the change.
        Dim ttt As track
        ' This runs before the Profiles.ini check, so currenttrack must be a valid index into
        ' edittracklist even when no profile file exists.
        ttt = edittracklist.Item(currenttrack)
        ' The refresh timer stays off for the whole load. If Profiles.ini is missing, the method
        ' exits below and turns it back on as the end of the load does.
        tmrOutput.Enabled = False

        If File.Exists(appdir & "\Profiles.ini") = False Then
            ' With no profile file, nothing is reset or loaded, and the timer comes back on only
            ' when the video info file exists.
            If File.Exists(editVid.videoinfo) = True Then tmrOutput.Enabled = True
            Exit Sub
        End If

        ' Set_defaults runs only when the profile file exists and before any line is read, so any
        ' key the selected profile supplies overrides what it set.
        Call Set_defaults()
        sr = File.OpenText(appdir & "\Profiles.ini")

        xcount = 0
        tempcount = 0
        position = 0

        ' Peek returns -1 at the end of the stream, so every line is read, including lines after
        ' the selected section.
        While sr.Peek > -1
            ' Lets the form process pending messages between reads, so other UI events can run
            ' while editVid is half loaded.
            Application.DoEvents()

            a = sr.ReadLine

            ' The line "Profile=HD" has length 10, so Mid(a, 9, 2) gives the section name "HD".
            If Len(a) >= 8 And Mid(a, 1, 8) = "Profile=" Then
                current = Microsoft.VisualBasic.Mid(a, 9, Len(a) - 8)

                ' The flag is set only on an exact match with the combo text. It stays set until
                ' an END line, so keys from that line onward apply.
                If current = cboSettings.Text Then
                    tempcount = 1
                End If

            End If

            ' Runs on every line, whether or not the section was found, so editVid.Profile always
            ' ends up as the combo text.
            editVid.Profile = cboSettings.Text

            ' Lines of 15 characters or fewer are never parsed, which skips the "Profile=" and
            ' "END" lines of short names and keys with an empty value. For "Quant=         20",
            ' the value is "20".
            If tempcount = 1 And Len(a) > 15 Then

                value = Microsoft.VisualBasic.Mid(a, 16, Len(a) - 15)

                ' The key must match all 15 characters, including its padding spaces. A key with
                ' different spacing or an unknown key falls through and is ignored.
                Select Case Microsoft.VisualBasic.Mid(a, 1, 15)
                    ' The stored meaning is inverted: "True" selects MP4 by clearing MKV, and any
                    ' other text sets MKV.
                    Case "MP4=           "
                        If value = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If

                    Case "iPod=          "
                        editVid.iPod = value

                    ' When audio comes from a separate file, the current track gets the same
                    ' value. The loop after the scan writes it to all tracks again.
                    Case "Recompressed=  "
                        editVid.remuxaudio = value
                        If editVid.separatefile = True Then
                            ttt.remux = value
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "1Pass=         "
                        editVid.onepass = value

                    Case "CQ=            "
                        editVid.CQ = value

                    ' Quant and Quality both set Quality through Val, so whichever of the two
                    ' appears later in the section wins.
                    Case "Quant=         "
                        editVid.Quality = Val(value)

                    Case "Quality=       "
                        editVid.Quality = Val(value)

                    ' Inverted like MP4: "True" turns custom sizing off, and any other value turns
                    ' it on.
                    Case "AutoSize=      "
                        If value = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If

                    Case "Aspect=        "
                        editVid.UseAspect = value

                    ' Both colon and slash forms of 16:9 and 4:3 are accepted. Anything else goes
                    ' through Val, so "1.85" gives 1.85 and text with no leading number gives 0.
                    Case "Ratio=         "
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

                    ' If the video is already marked interlaced with deinterlacing on, the profile
                    ' cannot switch deinterlacing off. The check reads the current state, so it
                    ' depends on whether an Interlaced= line came earlier in the section.
                    Case "Deinterlace=   "
                        If editVid.interlaced = True And editVid.Deinterlace = True Then

                            Exit Select

                        End If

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

                    ' The key fills all 15 characters, so the value starts right after the "=".
                    Case "CustomABitrate="
                        editVid.CustomABitrate = value
                        If editVid.separatefile = True Then
                            ttt.custombitrate = value
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "ABitrate=      "
                        editVid.ABitrate = value
                        If editVid.separatefile = True Then
                            ttt.bitrate = value
                            edittracklist.Item(currenttrack) = ttt
                        End If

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

                    ' As with Deinterlace, a film source that already has changefps on keeps it,
                    ' whatever the profile says.
                    Case "ChangeFPS=     "
                        If editVid.film = True And editVid.changefps = True Then
                            Exit Select

                        End If

                        editVid.changefps = value

                    Case "FPS=           "
                        editVid.customfps = value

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

                    ' Boolean text maps to fixed levels, "True" to 2 and "False" to 0. A numeric
                    ' value such as "1" is taken as given through Val.
                    Case "Pyramid=       "
                        Select Case value
                            Case "True"
                                editVid.pyramid = 2
                            Case "False"
                                editVid.pyramid = 0
                            Case Else
                                editVid.pyramid = Val(value)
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
                        ' Mirrored onto the current track only when audio is a separate file, the
                        ' same as the other track-level keys.
                        editVid.AAC = value
                        If editVid.separatefile = True Then
                            ttt.AAC = value
                            edittracklist.Item(currenttrack) = ttt
                        End If

                    Case "BlackBars=     "
                        editVid.blackbars = value

                    Case "UseOAspect=    "
                        editVid.UseOAspect = value

                    ' Parsed the same way as Ratio, into OAspect instead of AspectRatio.
                    Case "OAspect=       "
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

                    ' Maps "True" to 1 and "False" to 0; other text goes through Val.
                    Case "Adaptive=      "
                        Select Case value
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = Val(value)
                        End Select

                    ' Keys from here that use Val get 0 for text that does not begin with a
                    ' number, rather than raising an error.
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
                        If editVid.separatefile = True Then
                            ttt.directshow = value
                            edittracklist.Item(currenttrack) = ttt
                        End If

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

                    ' The NoPsycho key is stored as read into psychovisual, without the inversion
                    ' applied to MP4, AutoSize and AutoBitrate.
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

            ' Checked after parsing, so the END line itself is never treated as a key. Any line
            ' beginning with END, even one inside another word, closes the section.
            If Len(a) >= 3 And Mid(a, 1, 3) = "END" Then
                tempcount = 0
            End If
        End While

        ' The reader is closed only on this path, so an exception while parsing a line leaves the
        ' file open.
        sr.Close()

        ' Overwrites every track's audio settings with the values now in editVid. This includes
        ' delay, which the profile never sets and which comes from editVid's existing value.
        If editVid.separatefile = True Then
            Dim tempTrack As track

            ' With an empty track list, the range 0 To -1 runs no iterations.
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

                ' Stored back so the list holds the updated entry, as with ttt above.
                edittracklist.Item(tempcount) = tempTrack

            Next
        End If

        ' Runs only after editVid and every track hold the profile's values.
        Call Load_Settings()

        ' Mirrors the early-exit path: the timer stays off when no video info file exists.
        If File.Exists(editVid.videoinfo) = True Then
            tmrOutput.Enabled = True
        End If

    End Sub

End Class
