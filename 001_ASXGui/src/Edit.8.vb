' Loads the profile chosen in cboSettings from Profiles.ini in the application folder and writes
' its keys into editVid, the settings object the edit form works on. The handler resets editVid
' through Set_defaults and scans the file line by line. It applies only the lines from the
' "Profile=" line whose title matches up to the next line that starts with "END". When
' editVid.separatefile is set, audio keys are also copied into the current entry of edittracklist,
' and after the scan every track in that list receives the final audio values. Load_Settings then
' pushes editVid back into the controls before tmrOutput resumes.
Imports System.IO

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every selection change. The title compared against the file is cboSettings.Text, so
    ''' it must equal a title in the file character for character.
    ''' </summary>
    Public Sub CboSettingsSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSettings.SelectedIndexChanged

        Dim addprofile As Integer
        Dim done As Integer
        Dim counter As Integer
        Dim i As Integer

        ' Working copy of the current track's entry. Each audio key that changes it writes it back
        ' into edittracklist(currenttrack) straight away.
        Dim track As Module1.track = edittracklist(currenttrack)

        ' The timer stays off while editVid is rewritten key by key, and is turned on again after
        ' Load_Settings has refreshed the controls, or at once when there is no profiles file.
        tmrOutput.Enabled = False

        ' Without the file nothing is reset or loaded: Set_defaults is skipped, editVid keeps its
        ' current values, and only the timer is restored.
        If Not File.Exists(appdir & "\Profiles.ini") Then
            tmrOutput.Enabled = True
            Exit Sub
        End If

        ' Runs before the scan, so any key the chosen profile does not list keeps whatever value
        ' Set_defaults leaves in editVid.
        Set_defaults()

        Dim ParamFile As StreamReader = File.OpenText(appdir & "\Profiles.ini")

        ' addprofile is the in-block flag. It becomes 1 at the matching Profile= line and returns
        ' to 0 only at a line starting with END; a Profile= line with another title does not clear
        ' it.
        addprofile = 0
        done = 0
        counter = 0

        ' Peek returns -1 at end of stream, so the loop reads through the last line.
        While ParamFile.Peek > -1
            ' Lets the form handle pending window messages during the scan, so other handlers can
            ' run between lines.
            Application.DoEvents()
            Dim line As String = ParamFile.ReadLine
            ' "Profile=" is eight characters, so the title starts at character 9; "Profile=Fast"
            ' gives "Fast". The same line then reaches the key check, where no case matches it.
            If Len(line) >= 8 And (Mid(line, 1, 8) = "Profile=") Then
                Dim title As String = Mid(line, 9, Len(line) - 8)
                If title = cboSettings.Text Then addprofile = 1
            End If
            ' Set on every line whether or not a block matched, so editVid.Profile takes the combo
            ' text even when the file holds no such title, as long as the file has at least one
            ' line.
            editVid.Profile = cboSettings.Text
            ' Each setting line has a fixed 15-character key, padded with spaces after the "=",
            ' and the value begins at character 16. For example, "CQ=            23" gives key
            ' "CQ=            " and value "23". Lines of 15 characters or fewer, such as "END",
            ' are never read as settings.
            If addprofile = 1 And Len(line) > 15 Then

                Dim value As String = Mid(line, 16, Len(line) - 15)

                ' The comparison includes the padding, so a key written with other spacing matches
                ' no branch and is ignored, as is any key not listed here.
                Select Case Mid(line, 1, 15)

                    ' The stored flag is inverted: MP4=True sets editVid.MKV to False, and any
                    ' other text, including an empty value, sets MKV to True.
                    Case "MP4=           "
                        If value = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If

                    Case "iPod=          "
                        editVid.iPod = value

                    ' Values are assigned as strings and converted implicitly where the property
                    ' is not a String. With a separate audio file, this key, CustomABitrate,
                    ' ABitrate, AAC and ADirectshow are also copied into the current track only;
                    ' the other tracks get them after the scan.
                    Case "Recompressed=  "
                        editVid.remuxaudio = value
                        If editVid.separatefile Then
                            track.remux = value
                            edittracklist(currenttrack) = track
                        End If

                    Case "1Pass=         "
                        editVid.onepass = value

                    Case "CQ=            "
                        editVid.CQ = value

                    Case "Quant=         "
                        ' Quant and Quality both feed editVid.Quality, so whichever comes later in
                        ' the block wins. Val reads the leading number and gives 0 for text that
                        ' does not start with one.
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
                        ' Named ratios are matched first because Val stops at the first
                        ' non-numeric character: Val("16:9") would be 16, while this case gives 16
                        ' / 9, about 1.778. Other text such as "1.85" goes through Val as a
                        ' decimal.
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
                        ' A source already marked interlaced with deinterlacing on keeps it; only
                        ' otherwise does the profile value apply. The test uses editVid.interlaced
                        ' as it stands when this line is read, which an earlier Interlaced= line
                        ' in the same block may already have changed.
                        If editVid.interlaced And editVid.Deinterlace Then
                        Else
                            editVid.Deinterlace = value
                        End If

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

                    ' "CustomABitrate=" fills all 15 key characters with no padding, so the value
                    ' starts right after the "=".
                    Case "CustomABitrate="
                        editVid.CustomABitrate = value
                        If editVid.separatefile Then
                            track.custombitrate = value
                            edittracklist(currenttrack) = track
                        End If

                    Case "ABitrate=      "
                        editVid.ABitrate = value
                        If editVid.separatefile Then
                            track.bitrate = value
                            edittracklist(currenttrack) = track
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

                    Case "ChangeFPS=     "
                        ' Same guard as Deinterlace: when editVid.film and changefps are both set,
                        ' the profile cannot switch the frame-rate change off.
                        If editVid.film And editVid.changefps Then
                        Else
                            editVid.changefps = value
                        End If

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

                    Case "Pyramid=       "
                        ' Accepts Boolean text as well as a number: "True" maps to 2, "False" to
                        ' 0, and "1" gives 1 through Val.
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
                        editVid.AAC = value
                        If editVid.separatefile Then
                            track.AAC = value
                            edittracklist(currenttrack) = track
                        End If

                    Case "BlackBars=     "
                        editVid.blackbars = value

                    Case "UseOAspect=    "
                        editVid.UseOAspect = value

                    Case "OAspect=       "
                        ' Parsed the same way as Ratio, so "4/3" yields about 1.333 rather than
                        ' Val's 4.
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
                        ' Boolean text maps to 1 or 0, and numbers pass through Val, so "2" gives
                        ' 2.
                        Select Case value
                            Case "True"
                                editVid.adaptive = 1
                            Case "False"
                                editVid.adaptive = 0
                            Case Else
                                editVid.adaptive = Val(value)
                        End Select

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
                        If editVid.separatefile Then
                            track.directshow = value
                            edittracklist(currenttrack) = track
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

            ' The END test runs after the key check, so it closes the block from the next line on.
            ' Any line beginning with those three letters counts.
            If Len(line) >= 3 And (Mid(line, 1, 3) = "END") Then
                addprofile = 0
            End If
        End While

        ' Closed before the tracks and controls are updated, so the file is released once the scan
        ' ends.
        ParamFile.Close()

        ' Every track, not only the current one, takes the final audio values from editVid. This
        ' includes delay, downmix, sample rate and forced sampling, which the per-key copies above
        ' do not set. With an empty edittracklist the loop body never runs.
        If editVid.separatefile Then
            ' The new instance is replaced by the list entry on the first pass. Each entry is read
            ' out, changed and stored back at the same index.
            Dim temptrack As New Module1.track
            For i = 0 To edittracklist.Count - 1
                temptrack = edittracklist(i)
                temptrack.downmix = editVid.Downmix
                temptrack.custombitrate = editVid.CustomABitrate
                temptrack.bitrate = editVid.ABitrate
                temptrack.remux = editVid.remuxaudio
                temptrack.delay = editVid.delay
                temptrack.AAC = editVid.AAC
                temptrack.directshow = editVid.ADirectshow
                temptrack.samplerate = editVid.samplerate
                temptrack.forcesample = editVid.forcesample
                edittracklist(i) = temptrack
            Next
        End If

        ' Runs only after the scan and the track updates, so the controls show the merged result
        ' of defaults, profile keys and guarded values.
        Load_Settings()

        tmrOutput.Enabled = True

    End Sub


End Class
