' Applies a saved encoding profile when the user picks one in the settings combobox. The handler
' pauses tmrOutput and calls Set_defaults. It then reads Profiles.ini line by line, copying values
' from the block whose "Profile=" name matches the combobox text into editVid. When audio is in a
' separate file, some audio values also go into the current entry of edittracklist. After the file
' is read, downmix and bitrate values are pushed to every track, Load_Settings is called and the
' timer is restarted.
Imports System.IO
Imports System.Environment
Imports System
Imports TaskbarLib
Partial Public Class Append
    Inherits System.Windows.Forms.Form
#Region "Comboboxes"
    Private Sub cboSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSettings.SelectedIndexChanged
        Dim commands, template As Integer
        Dim iPod As Integer
        Dim i As Integer
        ' testtrack holds the current track's values; after each edit below it is assigned back
        ' into edittracklist(currenttrack) so the list receives the change.
        Dim testtrack As track
        testtrack = edittracklist(currenttrack)
        ' tmrOutput stays off while the profile loads and is switched back on at both exits: the
        ' missing-file return and the normal end.
        tmrOutput.Enabled = False
        ' Without Profiles.ini the handler leaves before Set_defaults, so the current settings are
        ' left untouched.
        If File.Exists(appdir & "\Profiles.ini") = False Then tmrOutput.Enabled = True : Exit Sub
        Set_defaults()
        Dim sr As StreamReader = File.OpenText(appdir & "\Profiles.ini")
        commands = Nothing
        iPod = Nothing
        ' template is 0 outside the chosen profile's block and 1 inside it; Nothing assigned to an
        ' Integer gives 0.
        template = Nothing
        Dim currcommand As String
        ' Peek returns -1 at end of stream, so every line is read, including lines after the
        ' matched block.
        While sr.Peek() > -1
            ' DoEvents lets the form process pending messages between lines of a long profile
            ' file.
            Application.DoEvents()
            currcommand = sr.ReadLine()
            ' A header line is "Profile=" followed by the name; Mid is 1-based, so the name starts
            ' at character 9. For example, "Profile=HQ" has length 10, so Mid(…, 9, 2) gives "HQ".
            If Len(currcommand) >= 8 And Mid(currcommand, 1, 8) = "Profile=" Then
                Dim sTemplate As String
                sTemplate = Mid(currcommand, 9, Len(currcommand) - 8)
                ' The name must equal the combobox text exactly; once matched, template stays 1
                ' until an END line.
                If sTemplate = cboSettings.Text Then
                    template = 1
                End If
            End If
            ' This runs for every line read, so Profile takes the combobox text even when no block
            ' in the file matches it.
            editVid.Profile = cboSettings.Text
            ' Setting lines use a fixed 15-character key column (name, "=", space padding) with
            ' the value from character 16. A line of exactly 15 characters has no value and is
            ' skipped. For example, "CQ=            20" yields key "CQ=            " and setting
            ' "20".
            If template = 1 And Len(currcommand) > 15 Then 'read setting
                Dim setting As String
                ' setting stays a string here; only the keys below that wrap it in Val convert it
                ' to a number explicitly.
                setting = Mid(currcommand, 16, Len(currcommand) - 15)
                Select Case Mid(currcommand, 1, 15)
                    ' The stored flag is the inverse of the file's: "True" sets MKV to False, and
                    ' any other value, including "False", sets it to True.
                    Case "MP4=           " : If setting = "True" Then editVid.MKV = False Else editVid.MKV = True
                    Case "iPod=          " : editVid.iPod = setting
                    Case "Recompressed=  "
                        editVid.remuxaudio = setting
                        ' With a separate audio file, the remux choice is also stored on the
                        ' current track so that track matches the profile.
                        If editVid.separatefile = True Then
                            testtrack.remux = setting
                            edittracklist(currenttrack) = testtrack
                        End If
                    Case "1Pass=         " : editVid.onepass = setting
                    Case "CQ=            " : editVid.CQ = setting
                    ' Quant and Quality both write editVid.Quality, so whichever line comes later
                    ' in the block wins.
                    Case "Quant=         " : editVid.Quality = setting
                    Case "Quality=       " : editVid.Quality = setting
                    ' Inverted like MP4: "True" means automatic size, so CustomSize becomes False.
                    Case "AutoSize=      " : If setting = "True" Then editVid.CustomSize = False Else editVid.CustomSize = True
                    Case "Aspect=        " : editVid.UseAspect = setting
                    Case "Ratio=         "
                        ' Both ":" and "/" spellings of the two common ratios are accepted. Other
                        ' text goes through Val, which reads the leading number: "1.85" gives
                        ' 1.85, "2.35:1" gives 2.35, and non-numeric text gives 0.
                        Select Case setting
                            Case "16:9" : editVid.AspectRatio = 16 / 9
                            Case "16/9" : editVid.AspectRatio = 16 / 9
                            Case "4:3" : editVid.AspectRatio = 4 / 3
                            Case "4/3" : editVid.AspectRatio = 4 / 3
                            Case Else : editVid.AspectRatio = Val(setting)
                        End Select
                    Case "CustomX=       " : editVid.CustomX = setting
                    Case "CustomY=       " : editVid.CustomY = setting
                    Case "MaxSize=       " : editVid.MaxSize = setting
                    Case "MaxX=          " : editVid.MaxX = setting
                    Case "MaxY=          " : editVid.MaxY = setting
                    Case "AutoCrop=      " : editVid.autocrop = setting
                    Case "CustomCrop=    " : editVid.CustomCrop = setting
                    Case "CropL=         " : editVid.CropL = setting
                    Case "CropT=         " : editVid.CropT = setting
                    Case "CropR=         " : editVid.CropR = setting
                    Case "CropB=         " : editVid.CropB = setting
                    ' The profile's value is applied only when the video is not flagged interlaced
                    ' or deinterlacing is off. The check uses the flags as they stand when this
                    ' line is read, before any later Interlaced= line in the same block.
                    Case "Deinterlace=   " : If editVid.interlaced = False Or editVid.Deinterlace = False Then editVid.Deinterlace = setting
                    Case "Double=        " : editVid.DoubleFPS = setting
                    Case "FieldOrder=    " : editVid.fieldorder = setting
                    ' Inverted: "True" means automatic bitrate, so CustomBitrate becomes False.
                    Case "AutoBitrate=   " : If setting = "True" Then editVid.CustomBitrate = False Else editVid.CustomBitrate = True
                    Case "CustomABitrate="
                        editVid.CustomABitrate = setting
                        ' The custom audio bitrate is written to the current track too; the loop
                        ' after reading later copies editVid's value to every track.
                        If editVid.separatefile = True Then
                            testtrack.custombitrate = setting
                            edittracklist(currenttrack) = testtrack
                        End If
                    Case "ABitrate=      "
                        editVid.ABitrate = setting
                        If editVid.separatefile = True Then
                            testtrack.bitrate = setting
                            edittracklist(currenttrack) = testtrack
                        End If
                    Case "VBitrate=      " : editVid.VBitrate = setting
                    Case "Downmix=       " : editVid.Downmix = setting
                    Case "EnforceProfile=" : editVid.EnforceProfile = setting
                    Case "X264Profile=   " : editVid.X264Profile = setting
                    Case "Level=         " : editVid.x264level = setting
                    Case "UseMaxRate=    " : editVid.usemaxrate = setting
                    Case "MaxRate=       " : editVid.maxbitrate = setting
                    Case "TargetSize=    " : editVid.usetargetsize = setting
                    Case "FileSize=      " : editVid.filesize = setting
                    ' Like Deinterlace, the saved FPS change is skipped when the source is flagged
                    ' as film and changefps is already True.
                    Case "ChangeFPS=     " : If editVid.film = False Or editVid.changefps = False Then editVid.changefps = setting
                    Case "FPS=           " : editVid.customfps = setting
                    Case "Bytes=         " : editVid.filesizebytes = setting
                    Case "Deblocking=    " : editVid.deblocking = setting
                    Case "Strength=      " : editVid.strength = setting
                    Case "Thresh=        " : editVid.thresh = setting
                    Case "Buffer=        " : editVid.buffer = setting
                    Case "IBuffer=       " : editVid.ibuffer = setting
                    Case "Variance=      " : editVid.variance = setting
                    Case "QC=            " : editVid.QC = setting
                    Case "Blur=          " : editVid.blur = setting
                    Case "BlurQ=         " : editVid.blurq = setting
                    Case "Chroma=        " : editVid.chroma = setting
                    Case "Range=         " : editVid.range = setting
                    Case "Scene=         " : editVid.scene = setting
                    Case "Algorithm=     " : editVid.algorithm = setting
                    Case "Subpixel=      " : editVid.subpixel = setting
                    Case "Stats=         " : editVid.stats = setting
                    Case "MinQ=          " : editVid.minQ = setting
                    Case "MaxQ=          " : editVid.maxQ = setting
                    Case "MaxQD=         " : editVid.MaxQD = setting
                    Case "IandP=         " : editVid.iandp = setting
                    Case "PandB=         " : editVid.pandb = setting
                    Case "ChromaQP=      " : editVid.chromaQP = setting
                    Case "BFrames=       " : editVid.bframes = setting
                    Case "Pyramid=       "
                        ' Accepts both boolean and numeric forms: "True" maps to 2, "False" to 0,
                        ' and anything else is read as a number through Val.
                        Select Case setting
                            Case "True" : editVid.pyramid = 2
                            Case "False" : editVid.pyramid = 0
                            Case Else : editVid.pyramid = Val(setting)
                        End Select
                    Case "RDO=           " : editVid.rdo = setting
                    Case "Weighted=      " : editVid.weighted = setting
                    Case "Bidirectional= " : editVid.bidirectional = setting
                    Case "BMode=         " : editVid.bmode = setting
                    Case "Bias=          " : editVid.bias = setting
                    Case "ADCT=          " : editVid.adct = setting
                    Case "i4x4=          " : editVid.i4x4 = setting
                    Case "p4x4=          " : editVid.p4x4 = setting
                    Case "i8x8=          " : editVid.i8x8 = setting
                    Case "p8x8=          " : editVid.p8x8 = setting
                    Case "b8x8=          " : editVid.b8x8 = setting
                    Case "PNSR=          " : editVid.pnsr = setting
                    Case "SSIM=          " : editVid.ssim = setting
                    Case "Interlaced=    " : editVid.interlaced = setting
                    Case "Keyframe=      " : editVid.keyframe = setting
                    Case "GOP=           " : editVid.gop = setting
                    Case "Noise=         " : editVid.noise = setting
                    Case "Threads=       " : editVid.threads = setting
                    Case "Trellis=       " : editVid.trellis = setting
                    Case "RefFrames=     " : editVid.refframes = setting
                    Case "Mixed=         " : editVid.mixed = setting
                    Case "CABAC=         " : editVid.cabac = setting
                    Case "DCT=           " : editVid.dct = setting
                    Case "PSkip=         " : editVid.pskip = setting
                    Case "Directshow=    " : editVid.directshow = setting
                    Case "Upscale=       " : editVid.upscale = setting
                    Case "AAC=           " : editVid.AAC = setting
                        ' The If block belongs to the AAC case, so the AAC flag is copied to the
                        ' current track only for separate audio files.
                        If editVid.separatefile = True Then
                            testtrack.AAC = setting
                            edittracklist(currenttrack) = testtrack
                        End If
                    Case "BlackBars=     " : editVid.blackbars = setting
                    Case "UseOAspect=    " : editVid.UseOAspect = setting
                    Case "OAspect=       "
                        Select Case setting
                            Case "16:9" : editVid.OAspect = 16 / 9
                            Case "16/9" : editVid.OAspect = 16 / 9
                            Case "4:3" : editVid.OAspect = 4 / 3
                            Case "4/3" : editVid.OAspect = 4 / 3
                            Case Else : editVid.OAspect = Val(setting)
                        End Select
                    Case "NoResize=      " : editVid.NoResize = setting
                    Case "NoAudio=       " : editVid.NoAudio = setting
                    Case "UseSubs=       " : editVid.usesubs = setting
                    Case "FastPass1=     " : editVid.fastpass1 = setting
                    Case "Adaptive=      "
                        ' Same boolean-or-number handling as Pyramid, except "True" maps to 1.
                        Select Case setting
                            Case "True" : editVid.adaptive = 1
                            Case "False" : editVid.adaptive = 0
                            Case Else : editVid.adaptive = Val(setting)
                        End Select
                    ' Val reads the leading number with "." as the decimal point whatever the
                    ' system culture, so "0.5" gives 0.5 and empty or non-numeric text gives 0.
                    Case "PsyRD=         " : editVid.psyrd = Val(setting)
                    Case "PsyTrellis=    " : editVid.psytrellis = Val(setting)
                    Case "Inter=         " : editVid.inter = Val(setting)
                    Case "Intra=         " : editVid.intra = Val(setting)
                    Case "AQMode=        " : editVid.aqmode = Val(setting)
                    Case "AQStrength=    " : editVid.aqstrength = Val(setting)
                    Case "RemuxVideo=    " : editVid.remuxvideo = setting
                    Case "ADirectshow=   "
                        editVid.ADirectshow = setting
                        If editVid.separatefile = True Then
                            testtrack.directshow = setting
                            edittracklist(currenttrack) = testtrack
                        End If
                    Case "Blu-ray=       " : editVid.bluray = setting
                    Case "AACMode=       " : editVid.AACMode = Val(setting)
                    Case "FullRange=     " : editVid.fullrange = setting
                    Case "ForceSample=   " : editVid.forcesample = setting
                    Case "SampleRate=    " : editVid.samplerate = Val(setting)
                    Case "Partitions=    " : editVid.partitions = setting
                    Case "Lookahead=     " : editVid.lookahead = Val(setting)
                    Case "MBTree=        " : editVid.mbtree = setting
                    Case "NoPsycho=      " : editVid.psychovisual = setting
                    Case "Preset=        " : editVid.preset = Val(setting)
                    Case "Tuning=        " : editVid.tuning = setting
                    Case "CustomCMD=     " : editVid.custom = setting
                    Case "Slices=        " : editVid.slices = Val(setting)
                    Case "MaxSlices=     " : editVid.maxslice = Val(setting)
                    Case "MaxSliceMbs=   " : editVid.maxslicembs = Val(setting)
                    Case "WeightP=       " : editVid.weightp = Val(setting)
                    Case "SceneCut=      " : editVid.scenecut = setting
                    Case "AUD=           " : editVid.aud = setting
                    ' Keys matching none of these cases are ignored, so unknown lines in a profile
                    ' do nothing.
                    Case "NAL-HRD=       " : editVid.nalhrd = setting
                End Select
            End If
            ' Any line beginning with END closes the block, so settings of profiles listed later
            ' are not applied. The check runs after the line itself has been handled.
            If Len(currcommand) >= 3 And Mid(currcommand, 1, 3) = "END" Then template = Nothing
        End While
        sr.Close()
        ' After the file is read, downmix, custom bitrate and bitrate from editVid overwrite each
        ' track's values, so every track shares them. Remux, AAC and directshow were set only on
        ' the current track.
        If editVid.separatefile = True Then
            Dim track As track = Nothing
            For i = 0 To edittracklist.Count - 1
                ' Each entry is read, changed and assigned back by index so the list holds the
                ' updated values.
                track = edittracklist(i)
                track.downmix = editVid.Downmix
                track.custombitrate = editVid.CustomABitrate
                track.bitrate = editVid.ABitrate
                edittracklist(i) = track
            Next i
        End If
        ' Load_Settings runs only after every profile value is in editVid and the track list, then
        ' the timer resumes.
        Load_Settings()
        tmrOutput.Enabled = True
    End Sub
#End Region
End Class
