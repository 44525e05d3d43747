' Restores the main form's saved state at start-up and stores it again on closing. Load runs in a
' fixed order: defaults, then Options.ini and Append.ini, then the folders those files name,
' version.txt and GUI.ini's panel states. It then reads the default profile's block from
' Profiles.ini into editVid and brings back a saved job queue from jobs.bin and append.bin. Most
' settings files share one line layout: a key padded with spaces to 15 characters, with the value
' from character 16 on. On closing, the queue is written back and GUI.ini is rewritten, so the
' next start reads the same panel states and warning flag.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports TaskbarLib
Imports iTunesLib
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters: later reads overwrite earlier values, the folders are created
    ''' only after Options.ini has set their paths, and the profile parse needs strDefaultProfile
    ''' from Options.ini. A missing version.txt makes OpenText throw out of this handler.
    ''' </summary>
    Public Sub MainFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim OV As OperatingSystem = Environment.OSVersion
        Select Case OV.Platform
            Case PlatformID.Win32Windows
                win7 = False
            Case PlatformID.Win32NT
                ' Both parts must hold. For version 6.1, Major 6 >= 6 and Minor 1 >= 1 give True.
                ' For 6.0 the Minor test fails and win7 is False. Platforms other than the two
                ' listed leave win7 unchanged.
                If OV.Version.Major >= 6 And OV.Version.Minor >= 1 Then
                    win7 = True
                Else
                    win7 = False
                End If
        End Select
        OV = Nothing
        ' The invariant culture applies to the whole program from here on. The many implicit
        ' string-to-number and string-to-Boolean conversions below then read values such as "1.5"
        ' the same way whatever the user's regional settings are.
        Application.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.InvariantCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
        Dim version1 As StreamReader
        Dim kill As System.Diagnostics.Process
        Dim backslash As Integer
        Dim v As Integer
        Dim reg As Integer
        Dim track As Module1.track
        ' Runs before any settings file is read, so every value found in those files replaces what
        ' this call set. A key that is absent keeps the value set here.
        Set_defaults()
        ' The audio list starts with one empty entry.
        txtAudio.Items.Clear()
        txtAudio.Items.Add("")
        ' Each line is matched on its first 15 characters. For example, "Film=          True"
        ' matches "Film=          ", and Mid$(Line, 16, Len(Line) - 15) yields "True". A line
        ' shorter than 15 characters can't equal any padded key, so it is ignored. The length is
        ' only computed after a match, so it is never negative.
        If File.Exists(appdir & "\Options.ini") Then
            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(appdir & "\Options.ini")
            Dim Line As String
            While reader.Peek() > -1
                ' Pumping messages during the read keeps the window responsive, but it also lets
                ' timer and other event handlers run in the middle of loading.
                Application.DoEvents()
                Line = reader.ReadLine()
                Select Case Mid$(Line, 1, 15)
                    Case Is = "TempDir=       "
                        tempDir = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "AutoUpdate=    "
                        boolUpdate = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Resize=        "
                        strResize = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Shutdown=      "
                        strShutdown = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Wizard=        "
                        boolWizard = Mid$(Line, 16, Len(Line) - 15)
                        ' visibility is the opposite of the wizard flag. Near the end of load it
                        ' decides whether the main form is made fully transparent and the wizard
                        ' form is shown instead.
                        visibility = Not (boolWizard)
                    Case Is = "AVSAudio=      "
                        strAVSAudio = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Deinterlace=   "
                        strDeinterlace = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Film=          "
                        strFilm = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "iTunes=        "
                        useiTunes = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "CustomOutput=  "
                        customoutput = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "OutputDir=     "
                        outputdir = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "LogDir=        "
                        logdir = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "EVO=           "
                        strEVO = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "Profile=       "
                        strDefaultProfile = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "SampleRate=    "
                        strSample = Mid$(Line, 16, Len(Line) - 15)
                    Case Is = "ProfileUpdate= "
                        strUpdateProfile = Mid$(Line, 16, Len(Line) - 15)
                End Select
            End While
            reader.Close()
        End If
        ' Append.ini uses the same 15-character key layout. Every field except Apply goes through
        ' Val, which reads leading digits only: "3x" becomes 3 and text with no leading number
        ' becomes 0.
        If System.IO.File.Exists(appdir & "\Append.ini") Then
            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(appdir & "\Append.ini")
            Dim Line As String = ""
            While reader.Peek() > -1
                Application.DoEvents()
                Line = reader.ReadLine()
                Select Case Mid$(Line, 1, 15)
                    Case Is = "SizeMode=      "
                        appendsettings.sizemode = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "AspectMode=    "
                        appendsettings.aspectmode = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "Format=        "
                        appendsettings.format = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "AudioFormat=   "
                        appendsettings.audioformat = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "FPSMode=       "
                        appendsettings.fpsmode = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "BitrateMode=   "
                        appendsettings.bitratemode = Val(Mid$(Line, 16, Len(Line) - 15))
                    Case Is = "Apply=         "
                        appendsettings.apply = Mid$(Line, 16, Len(Line) - 15)
                End Select
            End While
            reader.Close()
        End If
        ' These checks come after Options.ini so that the configured paths, not the defaults, are
        ' the ones created.
        If Not Directory.Exists(tempDir) Then
            Directory.CreateDirectory(tempDir)
        End If
        If Not Directory.Exists(outputdir) Then
            Directory.CreateDirectory(outputdir)
        End If
        If Not Directory.Exists(logdir) Then
            Directory.CreateDirectory(logdir)
        End If
        ' version.txt holds the numeric version on its first line and the display text for the
        ' title bar on its second. tmpVersion starts at the numeric version and may later be
        ' lowered by the Version= lines in Profiles.ini.
        version1 = File.OpenText(appdir & "\version.txt")
        version = Val(version1.ReadLine())
        tmpVersion = version
        strVersion = version1.ReadLine()
        Me.Text = "ASXGui " & strVersion
        version1.Close()

        tmrUpdate.Enabled = True
        ' GUI.ini is read from the startup folder, the same place FormClosing writes it. Its lines
        ' are, in order, the video, codec, audio and other panel states, then the warning flag. A
        ' missing line leaves that variable Nothing, which compares unequal to "Open", so its
        ' click handler still runs.
        If System.IO.File.Exists(Application.StartupPath & "\" & "GUI.ini") Then
            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(Application.StartupPath & "\" & "GUI.ini")
            Dim audio As String
            Dim video As String
            Dim codec As String
            Dim other As String
            strWarn = "False"
            If reader.Peek() > -1 Then
                video = reader.ReadLine()
            End If
            If reader.Peek() > -1 Then
                codec = reader.ReadLine()
            End If
            If reader.Peek() > -1 Then
                audio = reader.ReadLine()
            End If
            If reader.Peek() > -1 Then
                other = reader.ReadLine()
            End If
            If reader.Peek() > -1 Then
                strWarn = reader.ReadLine()
            End If
            reader.Close()
            ' The click handler runs for each panel not saved as "Open", in the same order as the
            ' lines in GUI.ini.
            If video <> "Open" Then
                LblVideoClick(sender, e)
            End If
            If codec <> "Open" Then
                LblCodecClick(sender, e)
            End If
            If audio <> "Open" Then
                lblAudio_Click(sender, e)
            End If
            If other <> "Open" Then
                lblOther_Click(sender, e)
            End If
            ' The warning appears only while the classic form is in use and the flag is still
            ' "False". Setting the flag to "True" here means FormClosing saves it, so on a later
            ' start with GUI.ini present the message is skipped.
            If strWarn = "False" And boolWizard = False Then
                MessageBox.Show("Warning! Classic GUI will be discontinued as of ASXGui 3.0. Please learn to use the Wizard GUI (File -> Use Wizard GUI) as it will be the default GUI from 3.0 onward. It's a much nicer GUI than classic GUI and tends to be more stable.")
                strWarn = "True"
            End If
        Else
            ' With no GUI.ini, all four panel handlers run and the flag starts as "False". So the
            ' warning is shown on this start whenever the wizard option is off.
            strWarn = "False"
            LblVideoClick(sender, e)
            LblCodecClick(sender, e)
            lblAudio_Click(sender, e)
            lblOther_Click(sender, e)
            If strWarn = "False" And boolWizard = False Then
                MessageBox.Show("Warning! Classic GUI will be discontinued as of ASXGui 3.0. Please learn to use the Wizard GUI (File -> Use Wizard GUI) as it will be the default GUI from 3.0 onward. It's a much nicer GUI than classic GUI and tends to be more stable.")
                strWarn = "True"
            End If
        End If
        ' One blank track, with an empty path and zero delay, is put in edittracklist before
        ' profiles are parsed. The audio keys below then have an entry to write to at
        ' currenttrack. editVid.tracks is given this list.
        track.path = ""
        track.delay = 0
        edittracklist.Add(track)
        editVid.tracks = edittracklist
        toolTip1.SetToolTip(cmdDel, "Deletes Profile")
        toolTip1.SetToolTip(cmdSave, "Saves Profile")
        toolTip1.SetToolTip(cboProfile, "List of user profiles")
        ' Selects the tab at index 1 and the first audio-track entry. This needs cboATrack to
        ' already hold at least one item.
        tabMedia.SelectTab(1)
        cboATrack.SelectedIndex = 0

        ' Sets the working folder so that the relative "encode.log" below is created in the
        ' startup folder.
        Directory.SetCurrentDirectory(Application.StartupPath)
        kill = New System.Diagnostics.Process
        ' Ends every running process named "updater" before the program carries on.
        For Each kill In System.Diagnostics.Process.GetProcessesByName("updater")
            kill.Kill()
        Next
        ' Selecting index 2 requires cboProfile to already contain at least three items.
        cboProfile.SelectedIndex = 2
        ' CreateText empties any existing encode.log. The writer stays open for the life of the
        ' form and is closed in FormClosing.
        lWrite = File.CreateText("encode.log")
        ' With no Profiles.ini, the Profiles form is shown and this form is disabled. Events are
        ' then pumped until that form hides, so load waits for it much like a modal dialog. This
        ' check uses the startup folder, while the read below uses appdir.
        If Not File.Exists(Application.StartupPath & "\Profiles.ini") Then
            Dim form As Profiles = New Profiles
            form.Show()
            Me.Enabled = False
            While form.Visible = True
                Application.DoEvents()
            End While
            Me.Enabled = True
        End If
        ' reg acts as a flag. It is 1 while the lines being read belong to the profile named by
        ' strDefaultProfile, and 0 otherwise.
        reg = 0
        backslash = 0
        v = 0

        If File.Exists(appdir & "\Profiles.ini") Then
            ' A Profiles.bak next to Profiles.ini makes the ProfileUpdater dialog run modally
            ' before the profiles are read.
            If File.Exists(appdir & "\Profiles.bak") = True Then
                Dim updater As New ProfileUpdater
                updater.ShowDialog()
            End If

            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(appdir & "\Profiles.ini")
            Dim Line As String
            Dim Token As String
            Dim TempProfile As String
            ' Called again after the option files were read, so the profile values below are
            ' applied on top of whatever this call sets.
            Set_defaults()
            'profiles


            appendadvanced = editVid

            ' Profiles.ini holds blocks that each open with "Profile=Name" and end with a line
            ' starting "END". Every name is added to cboSettings, but only key lines seen while
            ' reg is 1 fill editVid. For example, with strDefaultProfile "HQ", the line
            ' "Profile=HQ" sets reg to 1 and the next "END" sets it back to 0. If a block has no
            ' END, the following blocks also feed editVid. Two blocks with the default's name both
            ' apply, and the later one wins.
            While reader.Peek() > -1
                Application.DoEvents()
                Line = reader.ReadLine()
                If Len(Line) >= 8 And Mid$(Line, 1, 8) = "Profile=" Then
                    TempProfile = Mid$(Line, 9, Len(Line) - 8)
                    cboSettings.Items.Add(TempProfile)
                    If TempProfile = strDefaultProfile Then
                        reg = 1
                    End If
                    If reg = 1 Then
                        cboSettings.Text = strDefaultProfile
                    End If
                End If
                ' Version= lines count in every block, not just the default's, and keep the
                ' smallest value. With the program at 9 and profiles at 7 and 5, tmpVersion ends
                ' at 5. A line with nothing after the padded key is not counted.
                If Len(Line) > 15 And Mid$(Line, 1, 15) = "Version=       " Then
                    If Val(Mid$(Line, 16, Len(Line) - 15)) < tmpVersion Then
                        tmpVersion = Val(Mid$(Line, 16, Len(Line) - 15))
                    End If
                End If
                ' Only lines longer than the 15-character key are parsed, and Token is everything
                ' after the key. Most assignments below rely on implicit conversion from the text.
                If reg = 1 And Len(Line) > 15 Then
                    Token = Mid$(Line, 16, Len(Line) - 15)
                    Select Case Mid$(Line, 1, 15)
                        ' The key is stored inverted. "True" clears MKV, and any other text,
                        ' including "False" or a misspelling, sets MKV.
                        Case Is = "MP4=           "
                            If Token = "True" Then
                                editVid.MKV = False
                            Else
                                editVid.MKV = True
                            End If
                        Case Is = "iPod=          "
                            editVid.iPod = Token
                        Case Is = "Recompressed=  "
                            editVid.remuxaudio = Token
                            ' No key here sets separatefile, so it keeps the value it had before
                            ' parsing. When it is set, the audio value is also copied into track
                            ' and stored back at currenttrack in edittracklist. RemuxAudio,
                            ' CustomABitrate, ABitrate, AAC and ADirectshow all follow this
                            ' pattern.
                            If editVid.separatefile Then
                                track.remux = Token
                                edittracklist(currenttrack) = track
                            End If
                        Case Is = "1Pass=         "
                            editVid.onepass = Token
                        Case Is = "CQ=            "
                            editVid.CQ = Token
                        Case Is = "Quant=         "
                            ' Quant and Quality both write editVid.Quality, so whichever line
                            ' comes later in the block decides the value.
                            editVid.Quality = Val(Token)
                        Case Is = "Quality=       "
                            editVid.Quality = Val(Token)
                        Case Is = "AutoSize=      "
                            ' Stored inverted: "True" turns CustomSize off, and any other text
                            ' turns it on.
                            If Token = "True" Then
                                editVid.CustomSize = False
                            Else
                                editVid.CustomSize = True
                            End If
                        Case Is = "Aspect=        "
                            editVid.UseAspect = Token
                        Case Is = "Ratio=         "
                            ' Both the colon and slash forms of the two common ratios become
                            ' fractions: "16:9" gives 1.777… and "4/3" gives 1.333…. Anything else
                            ' goes through Val, so "2.35" gives 2.35, but "21:9" stops at the
                            ' colon and gives 21.
                            Select Case Token
                                Case "16:9"
                                    editVid.AspectRatio = 16 / 9
                                Case "16/9"
                                    editVid.AspectRatio = 16 / 9
                                Case "4:3"
                                    editVid.AspectRatio = 4 / 3
                                Case "4/3"
                                    editVid.AspectRatio = 4 / 3
                                Case Else
                                    editVid.AspectRatio = Val(Token)
                            End Select
                        Case Is = "CustomX=       "
                            editVid.CustomX = Token
                        Case Is = "CustomY=       "
                            editVid.CustomY = Token
                        Case Is = "MaxSize=       "
                            editVid.MaxSize = Token
                        Case Is = "MaxX=          "
                            editVid.MaxX = Token
                        Case Is = "MaxY=          "
                            editVid.MaxY = Token
                        Case Is = "AutoCrop=      "
                            editVid.autocrop = Token
                        Case Is = "CustomCrop=    "
                            editVid.CustomCrop = Token
                        Case Is = "CropL=         "
                            editVid.CropL = Token
                        Case Is = "CropT=         "
                            editVid.CropT = Token
                        Case Is = "CropR=         "
                            editVid.CropR = Token
                        Case Is = "CropB=         "
                            editVid.CropB = Token
                        Case Is = "Deinterlace=   "

                            ' If interlaced and Deinterlace are both already True, the line is
                            ' ignored; otherwise Token is taken. interlaced is whatever an earlier
                            ' Interlaced= line or the defaults left, so key order within the block
                            ' matters.
                            If editVid.interlaced = True And editVid.Deinterlace = True Then
                            Else
                                editVid.Deinterlace = Token
                            End If
                        Case Is = "Double=        "
                            editVid.DoubleFPS = Token
                        Case Is = "FieldOrder=    "
                            editVid.fieldorder = Token
                        Case Is = "AutoBitrate=   "
                            ' Stored inverted: "True" turns CustomBitrate off, and any other text
                            ' turns it on.
                            If Token = "True" Then
                                editVid.CustomBitrate = False
                            Else
                                editVid.CustomBitrate = True
                            End If
                        Case Is = "CustomABitrate="
                            editVid.CustomABitrate = Token
                            If editVid.separatefile Then
                                track.custombitrate = Token
                                edittracklist(currenttrack) = track
                            End If
                        Case Is = "ABitrate=      "
                            editVid.ABitrate = Token
                            If editVid.separatefile Then
                                track.bitrate = Token
                                edittracklist(currenttrack) = track
                            End If
                        Case Is = "VBitrate=      "
                            editVid.VBitrate = Token
                        Case Is = "Downmix=       "
                            editVid.Downmix = Token
                        Case Is = "EnforceProfile="
                            editVid.EnforceProfile = Token
                        Case Is = "X264Profile=   "
                            editVid.X264Profile = Token
                        Case Is = "Level=         "
                            editVid.x264level = Token
                        Case Is = "UseMaxRate=    "
                            editVid.usemaxrate = Token
                        Case Is = "MaxRate=       "
                            editVid.maxbitrate = Token
                        Case Is = "TargetSize=    "
                            editVid.usetargetsize = Token
                        Case Is = "FileSize=      "
                            editVid.filesize = Token
                        Case Is = "ChangeFPS=     "
                            ' Same guard as Deinterlace: when film and changefps are both already
                            ' True, the profile's value is not applied.
                            If editVid.film = True And editVid.changefps = True Then
                            Else
                                editVid.changefps = Token
                            End If
                        Case Is = "FPS=           "
                            editVid.customfps = Token
                        Case Is = "Bytes=         "
                            editVid.filesizebytes = Token
                        Case Is = "Deblocking=    "
                            editVid.deblocking = Token
                        Case Is = "Strength=      "
                            editVid.strength = Token
                        Case Is = "Thresh=        "
                            editVid.thresh = Token
                        Case Is = "Buffer=        "
                            editVid.buffer = Token
                        Case Is = "IBuffer=       "
                            editVid.ibuffer = Token
                        Case Is = "Variance=      "
                            editVid.variance = Token
                        Case Is = "QC=            "
                            editVid.QC = Token
                        Case Is = "Blur=          "
                            editVid.blur = Token
                        Case Is = "BlurQ=         "
                            editVid.blurq = Token
                        Case Is = "Chroma=        "
                            editVid.chroma = Token
                        Case Is = "Range=         "
                            editVid.range = Token
                        Case Is = "Scene=         "
                            editVid.scene = Token
                        Case Is = "Algorithm=     "
                            editVid.algorithm = Token
                        Case Is = "Subpixel=      "
                            editVid.subpixel = Token
                        Case Is = "Stats=         "
                            editVid.stats = Token
                        Case Is = "MinQ=          "
                            editVid.minQ = Token
                        Case Is = "MaxQ=          "
                            editVid.maxQ = Token
                        Case Is = "MaxQD=         "
                            editVid.MaxQD = Token
                        Case Is = "IandP=         "
                            editVid.iandp = Token
                        Case Is = "PandB=         "
                            editVid.pandb = Token
                        Case Is = "ChromaQP=      "
                            editVid.chromaQP = Token
                        Case Is = "BFrames=       "
                            editVid.bframes = Token
                        Case Is = "Pyramid=       "
                            ' Both the Boolean and numeric forms are accepted. "True" becomes 2,
                            ' "False" becomes 0, and any other text goes through Val, so "1" gives
                            ' 1.
                            Select Case Token
                                Case "True"
                                    editVid.pyramid = 2
                                Case "False"
                                    editVid.pyramid = 0
                                Case Else
                                    editVid.pyramid = Val(Token)
                            End Select

                        Case Is = "RDO=           "
                            editVid.rdo = Token
                        Case Is = "Weighted=      "
                            editVid.weighted = Token
                        Case Is = "Bidirectional= "
                            editVid.bidirectional = Token
                        Case Is = "BMode=         "
                            editVid.bmode = Token
                        Case Is = "Bias=          "
                            editVid.bias = Token
                        Case Is = "ADCT=          "
                            editVid.adct = Token
                        Case Is = "i4x4=          "
                            editVid.i4x4 = Token
                        Case Is = "p4x4=          "
                            editVid.p4x4 = Token
                        Case Is = "i8x8=          "
                            editVid.i8x8 = Token
                        Case Is = "p8x8=          "
                            editVid.p8x8 = Token
                        Case Is = "b8x8=          "
                            editVid.b8x8 = Token
                        Case Is = "PNSR=          "
                            editVid.pnsr = Token
                        Case Is = "SSIM=          "
                            editVid.ssim = Token
                        Case Is = "Interlaced=    "
                            editVid.interlaced = Token
                        Case Is = "Keyframe=      "
                            editVid.keyframe = Token
                        Case Is = "GOP=           "
                            editVid.gop = Token
                        Case Is = "Noise=         "
                            editVid.noise = Token
                        Case Is = "Threads=       "
                            editVid.threads = Token
                        Case Is = "Trellis=       "
                            editVid.trellis = Token
                        Case Is = "RefFrames=     "
                            editVid.refframes = Token
                        Case Is = "Mixed=         "
                            editVid.mixed = Token
                        Case Is = "CABAC=         "
                            editVid.cabac = Token
                        Case Is = "DCT=           "
                            editVid.dct = Token
                        Case Is = "PSkip=         "
                            editVid.pskip = Token
                        Case Is = "Directshow=    "
                            editVid.directshow = Token
                        Case Is = "Upscale=       "
                            editVid.upscale = Token
                        Case Is = "AAC=           "
                            editVid.AAC = Token
                            If editVid.separatefile Then
                                track.AAC = Token
                                edittracklist(currenttrack) = track
                            End If
                        Case Is = "BlackBars=     "
                            editVid.blackbars = Token
                        Case Is = "UseOAspect=    "
                            editVid.UseOAspect = Token
                        Case Is = "OAspect=       "
                            ' Parsed like Ratio: the colon and slash forms of the two common
                            ' ratios become fractions, and other text goes through Val.
                            Select Case Token
                                Case "16:9"
                                    editVid.OAspect = 16 / 9
                                Case "16/9"
                                    editVid.OAspect = 16 / 9
                                Case "4:3"
                                    editVid.OAspect = 4 / 3
                                Case "4/3"
                                    editVid.OAspect = 4 / 3
                                Case Else
                                    editVid.OAspect = Val(Token)
                            End Select
                        Case Is = "NoResize=      "
                            editVid.NoResize = Token
                        Case Is = "NoAudio=       "
                            editVid.NoAudio = Token
                        Case Is = "UseSubs=       "
                            editVid.usesubs = Token
                        Case Is = "FastPass1=     "
                            editVid.fastpass1 = Token
                        Case Is = "Adaptive=      "
                            ' "True" maps to 1 and "False" to 0. Other text goes through Val, so a
                            ' numeric mode such as "2" is kept as 2.
                            Select Case Token
                                Case "True"
                                    editVid.adaptive = 1
                                Case "False"
                                    editVid.adaptive = 0
                                Case Else
                                    editVid.adaptive = Val(Token)
                            End Select
                        Case Is = "PsyRD=         "
                            editVid.psyrd = Val(Token)
                        Case Is = "PsyTrellis=    "
                            editVid.psytrellis = Val(Token)
                        Case Is = "Inter=         "
                            editVid.inter = Val(Token)
                        Case Is = "Intra=         "
                            editVid.intra = Val(Token)
                        Case Is = "AQMode=        "
                            editVid.aqmode = Val(Token)
                        Case Is = "AQStrength=    "
                            editVid.aqstrength = Val(Token)
                        Case Is = "RemuxVideo=    "
                            editVid.remuxvideo = Token
                        Case Is = "ADirectshow=   "
                            editVid.ADirectshow = Token
                            If editVid.separatefile Then
                                track.directshow = Token
                                edittracklist(currenttrack) = track
                            End If
                        Case Is = "Blu-ray=       "
                            editVid.bluray = Token
                        Case Is = "AACMode=       "
                            editVid.AACMode = Val(Token)
                        Case Is = "FullRange=     "
                            editVid.fullrange = Token
                        Case Is = "ForceSample=   "
                            editVid.forcesample = Token
                        Case Is = "SampleRate=    "
                            editVid.samplerate = Val(Token)
                        Case Is = "Partitions=    "
                            editVid.partitions = Token
                        Case Is = "Lookahead=     "
                            editVid.lookahead = Val(Token)
                        Case Is = "MBTree=        "
                            editVid.mbtree = Token
                        Case Is = "NoPsycho=      "
                            editVid.psychovisual = Token
                        Case Is = "Preset=        "
                            editVid.preset = Val(Token)
                        Case Is = "Tuning=        "
                            editVid.tuning = Token
                        Case Is = "CustomCMD=     "
                            editVid.custom = Token
                        Case Is = "Slices=        "
                            editVid.slices = Val(Token)
                        Case Is = "MaxSlices=     "
                            editVid.maxslice = Val(Token)
                        Case Is = "MaxSliceMbs=   "
                            editVid.maxslicembs = Val(Token)
                        Case Is = "WeightP=       "
                            editVid.weightp = Val(Token)
                        Case Is = "SceneCut=      "
                            editVid.scenecut = Token
                        Case Is = "AUD=           "
                            editVid.aud = Token
                        Case Is = "NAL-HRD=       "
                            editVid.nalhrd = Token
                    End Select
                End If
                ' This check comes after the key match, so the END line itself is first tried as a
                ' key before reg drops to 0. A later Profile= line only turns reg back on if it
                ' names the default profile.
                If Len(Line) >= 3 And Mid$(Line, 1, 3) = "END" Then
                    reg = 0
                End If
            End While
            reader.Close()
        End If


        ' Sorting is switched on after all names were added, so the list ends alphabetical. The
        ' text chosen above is kept.
        cboSettings.Sorted = True
        ' With the wizard option on, the main form stays loaded but fully transparent.
        If visibility = False Then
            Me.Opacity = 0
        End If

        ' A saved queue is restored into videoList and the job list is refreshed. If the file
        ' can't be read as a queue, the user is told. Either way the file is deleted, so it is
        ' only ever loaded once per save.
        If File.Exists(appdir & "\jobs.bin") Then
            Dim deserializer As New BinaryFormatter
            Dim fileToLoad() As Byte = My.Computer.FileSystem.ReadAllBytes(appdir & "\jobs.bin")
            Try
                videoList = deserializer.Deserialize(New MemoryStream(fileToLoad))
                UpdateJobs()
            Catch ex As Exception
                MessageBox.Show("An incompatible job queue was detected. Jobs.bin deleted")
            End Try
            File.Delete(appdir & "\jobs.bin")
        End If
        ' Unlike jobs.bin, append.bin is left in place after reading.
        If File.Exists(appdir & "\append.bin") Then
            Dim deserializer As New BinaryFormatter
            Dim fileToLoad() As Byte = My.Computer.FileSystem.ReadAllBytes(appdir & "\append.bin")
            Try
                appendadvanced = deserializer.Deserialize(New MemoryStream(fileToLoad))
            Catch ex As Exception
                ' An unreadable append.bin leaves the value taken from editVid.
            End Try
        End If

        ' These run only after editVid has been filled from the default profile.
        profilelist = UpdateProfiles()
        Load_Settings()
        ' The wizard form is shown in place of the now transparent main form.
        If visibility = False Then
            frmWizard.Show()
        End If
        ' Load pumps events, so tmrVisibility may have ticked and stopped before the profile versions were read.
        tmrVisibility.Enabled = True
    End Sub

    ''' <summary>
    ''' Stores what the start reads back: the waiting jobs (jobs.bin) and GUI.ini's four panel
    ''' states ("Open" for an open panel) and the warning flag, and closes encode.log.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The queue list is rebuilt first, as the Wizard fills videoList alone.
        UpdateJobs()
        ' Writes the current queue, so the next start can restore it from jobs.bin.
        JobWrite()
        ' Rewrites GUI.ini in the startup folder in the same line order that load reads.
        Dim writer As StreamWriter = File.CreateText(Application.StartupPath & "\" & "GUI.ini")
        ' A frame taller than 14 pixels is saved as "Open", which makes the next load skip that
        ' panel's click handler. Any other height is saved as "Closed".
        writer.WriteLine(IIf(VideoFrame.Height > 14, "Open", "Closed"))
        writer.WriteLine(IIf(codecFrame.Height > 14, "Open", "Closed"))
        writer.WriteLine(IIf(audioFrame.Height > 14, "Open", "Closed"))
        writer.WriteLine(IIf(otherFrame.Height > 14, "Open", "Closed"))
        ' Saving the flag keeps the classic-GUI warning from being shown again on the next start.
        writer.WriteLine(strWarn)
        writer.Close()
        ' Closes the encode.log writer that load opened.
        lWrite.Close()
    End Sub

End Class
