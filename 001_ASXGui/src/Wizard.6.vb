' Runs one queued job from start to finish inside the Wizard form. It first clamps the output to
' the chosen x264 level, then logs the settings. Next it writes AviSynth scripts for the video and
' for each audio source and test-runs them. It then drives x264, the audio encoders and a muxer as
' child processes. All job data flows through editVid, the entry copied out of
' videoList(currentjob), plus form-wide fields for status text, progress values and the
' already-open log writer lWrite. Files are built in tempDir and tools run from toolDir. Between
' stages, a strcmdGo value of "Start Encoding" jumps to the shared cleanup at SkipAll.
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Threading

Partial Public Class Wizard
    Inherits Form

#Region "          Video Encoding          "


    ''' <summary>
    ''' Runs synchronously from top to bottom: each external tool is started and waited on in turn.
    ''' Progress is exposed only through the shared status fields set between stages and by the
    ''' output handlers attached to each process. editVid is written back into videoList twice: once
    ''' before the level recalculation and once after encoding.
    ''' </summary>
    Sub Encode_Video()

        'creates international culture variables
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.InvariantCulture
        ' Setting both cultures to invariant makes every Single or Double concatenated into
        ' scripts, command lines and the log use a period as the decimal mark. A rate of 23.976 is
        ' then never written as 23,976 under regional settings that use commas. The explicit
        ' InvariantCulture ToString calls further down give the same result for selected values.
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        'sets current directory to the working directory
        System.IO.Directory.SetCurrentDirectory(tempDir)
        ' Removes files a previous job may have left in tempDir before any new ones are written.
        ' The final True makes Shell wait for cmd to exit, so no later write can race the delete.
        ' The wildcards also catch per-track audio scripts and any file whose name contains stat.
        Shell("cmd /c del avisynth.avs video.avs vtest.avs audio*.avs atest.avs video.mp4 audio.mp4 audio.ac3 audio.wav *.bat *stat*", AppWinStyle.Hide, True)
        'sets a variable to show the encoder is encoding
        setstatus = True

        Dim avs As StreamReader
        Dim fwriter As StreamWriter
        Dim fv As String
        ' ff ends up True only when the input is opened through the ffms2 plugin. It decides the
        ' plugin load and the source line in both the video script and every audio script.
        Dim ff As Boolean = False
        ' vidlevel is a copy of the job's x264 level and selects which table of size and
        ' frame-rate limits applies below.
        Dim vidlevel As Single = editVid.x264level
        Dim outwidth2 As Integer
        Dim outheight2 As Integer
        ' The level checks work on copies of the output size and rate taken before any limit is
        ' applied. Setting MaxSize or changefps therefore does not change what the remaining
        ' comparisons in the same block see.
        Dim outputfps2 As Single = editVid.outputfps

        outwidth2 = editVid.outputWidth
        outheight2 = editVid.outputHeight

        ' A level of 0 matches no Case in the table, disables the recalculation that follows it,
        ' and keeps --level off the x264 command line. An unenforced profile therefore leaves size
        ' and rate untouched.
        If editVid.EnforceProfile = False Then vidlevel = 0

        'checks the resolution and frame rate against the limits of the selected x264 level
        Select Case vidlevel
            ' Every level follows one pattern. The If lists the width, height and frame-rate
            ' combinations allowed at that level, and only when none of them holds does the inner
            ' Select act. Above the highest listed rate, the rate is capped to it through
            ' changefps and customfps, and the size is limited to the smallest listed frame.
            ' Otherwise the size limit is the largest listed frame whose rate limit is at or above
            ' the output rate. MaxSize is set only when width or height exceeds that frame.
            Case 1
                ' Example: 176x144 at 25 fps fails both combinations, because 176 is over 128 and
                ' 25 is over 15. Case Is > 15 then applies, and since the width exceeds 128 the
                ' job gets a maximum of 128x96.
                If Not (outwidth2 <= 128 And outheight2 <= 96 And outputfps2 <= 30.9 Or outwidth2 <= 176 And outheight2 <= 144 And outputfps2 <= 15) Then
                    Select Case outputfps2
                        Case Is > 30.9
                            editVid.changefps = True
                            editVid.customfps = 30.9
                            If outwidth2 > 128 Or outheight2 > 96 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 128
                                editVid.MaxY = 96
                            End If
                        Case Is > 15
                            If outwidth2 > 128 Or outheight2 > 96 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 128
                                editVid.MaxY = 96
                            End If
                        Case Else
                            If outwidth2 > 176 Or outheight2 > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                    End Select
                End If
            ' The same pattern with three frame tiers: 176x144 up to 30.3 fps, 320x240 up to 10
            ' fps and 352x288 up to 7.5 fps. A 320x240 clip at 12 fps falls into Case Is > 10 and
            ' is limited to 176x144.
            Case 1.1
                If Not (outwidth2 <= 176 And outheight2 <= 144 And outputfps2 <= 30.3 Or outwidth2 <= 320 And outheight2 <= 240 And outputfps2 <= 10 Or outwidth2 <= 352 And outheight2 <= 288 And outputfps2 <= 7.5) Then
                    Select Case outputfps2
                        Case Is > 30.3
                            editVid.changefps = True
                            editVid.customfps = 30.3
                            If outwidth2 > 176 Or outheight2 > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                        Case Is > 10
                            If outwidth2 > 176 Or outheight2 > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                        Case Is > 7.5
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If outwidth2 > 352 Or outheight2 > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            ' Two tiers here, 320x240 up to 20 fps and 352x288 up to 15.2 fps. A 352x288 clip at
            ' 18 fps matches neither tier, lands in Case Is > 15.2, and is limited to 320x240.
            Case 1.2
                If Not (outwidth2 <= 320 And outheight2 <= 240 And outputfps2 <= 20 Or outwidth2 <= 352 And outheight2 <= 288 And outputfps2 <= 15.2) Then
                    Select Case outputfps2
                        Case Is > 20
                            editVid.changefps = True
                            editVid.customfps = 20
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 15.2
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If outwidth2 > 352 Or outheight2 > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            Case 1.3
                If Not (outwidth2 <= 320 And outheight2 <= 240 And outputfps2 <= 36 Or outwidth2 <= 352 And outheight2 <= 288 And outputfps2 <= 30) Then
                    Select Case outputfps2
                        Case Is > 36
                            editVid.changefps = True
                            editVid.customfps = 36
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 30
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If outwidth2 > 352 Or outheight2 > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            ' The limits for this level are the same as in the block above it, so both produce
            ' identical caps.
            Case 2
                If Not (outwidth2 <= 320 And outheight2 <= 240 And outputfps2 <= 36 Or outwidth2 <= 352 And outheight2 <= 288 And outputfps2 <= 30) Then
                    Select Case outputfps2
                        Case Is > 36
                            editVid.changefps = True
                            editVid.customfps = 36
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 30
                            If outwidth2 > 320 Or outheight2 > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If outwidth2 > 352 Or outheight2 > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            ' Both tiers are 352 pixels wide, so at this level any wider output is limited even at
            ' low frame rates. For example, 640x480 at 24 fps lands in Case Else and is limited to
            ' 352x576.
            Case 2.1
                If Not (outwidth2 <= 352 And outheight2 <= 480 And outputfps2 <= 30 Or outwidth2 <= 352 And outheight2 <= 576 And outputfps2 <= 25) Then
                    Select Case outputfps2
                        Case Is > 30
                            editVid.changefps = True
                            editVid.customfps = 30
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 25
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If outwidth2 > 352 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            Case 2.2
                ' Four tiers, the two larger 720-pixel frames allowed only at 15 and 12.5 fps. Any
                ' rate above 30.7 also sets customfps, so the frame-rate cap is logged and handled
                ' by the script's frame-rate step.
                If Not (outwidth2 <= 352 And outheight2 <= 480 And outputfps2 <= 30.7 Or outwidth2 <= 352 And outheight2 <= 576 And outputfps2 <= 25.6 Or outwidth2 <= 720 And outheight2 <= 480 And outputfps2 <= 15 Or outwidth2 <= 720 And outheight2 <= 576 And outputfps2 <= 12.5) Then
                    Select Case outputfps2
                        Case Is > 30.7
                            editVid.changefps = True
                            editVid.customfps = 30.7
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 25.6
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 15
                            If outwidth2 > 352 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                        Case Is > 12.5
                            If outwidth2 > 720 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If outwidth2 > 720 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            ' Example: 720x576 at 50 fps passes none of the four tests. 720x576 is allowed only up
            ' to 25 fps and 720x480 only up to 30. 352-wide frames allow 50 fps, but 720 exceeds
            ' that width. 50 is not above 61.4 or 51.1 but is above 30, so the limit becomes
            ' 352x576.
            Case 3
                If Not (outwidth2 <= 352 And outheight2 <= 480 And outputfps2 <= 61.4 Or outwidth2 <= 352 And outheight2 <= 576 And outputfps2 <= 51.1 Or outwidth2 <= 720 And outheight2 <= 480 And outputfps2 <= 30 Or outwidth2 <= 720 And outheight2 <= 576 And outputfps2 <= 25) Then
                    Select Case outputfps2
                        Case Is > 61.4
                            editVid.changefps = True
                            editVid.customfps = 61.4
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 51.1
                            If outwidth2 > 352 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 30
                            If outwidth2 > 352 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                        Case Is > 25
                            If outwidth2 > 720 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If outwidth2 > 720 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            Case 3.1
                If Not (outwidth2 <= 720 And outheight2 <= 480 And outputfps2 <= 80 Or outwidth2 <= 720 And outheight2 <= 576 And outputfps2 <= 66.7 Or outwidth2 < 1280 And outheight2 <= 720 And outputfps2 <= 30) Then
                    Select Case outputfps2
                        Case Is > 80
                            editVid.changefps = True
                            editVid.customfps = 80
                            If outwidth2 > 720 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Is > 66.7
                            If outwidth2 > 720 Or outheight2 > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Is > 30
                            If outwidth2 > 720 Or outheight2 > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                        Case Else
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                    End Select
                End If
            Case 3.2
                ' Above 60 fps the rate is capped at 60 and the frame limited to 1280x720. Up to
                ' 42.2 fps the frame may reach 1280x1024.
                If Not (outwidth2 <= 1280 And outheight2 <= 720 And outputfps2 <= 60 Or outwidth2 <= 1280 And outheight2 <= 1024 And outputfps2 <= 42.2) Then
                    Select Case outputfps2
                        Case Is > 60
                            editVid.changefps = True
                            editVid.customfps = 60
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 42.2
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Else
                            If outwidth2 > 1280 Or outheight2 > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            ' Example: 1920x1080 at 25 fps passes the second test and is left alone. The same
            ' frame at 50 fps passes none of the tests and falls into Case Is > 30.1, which limits
            ' it to 1280x720 while keeping 50 fps.
            Case 4
                If Not (outwidth2 <= 1280 And outheight2 <= 720 And outputfps2 <= 68.3 Or outwidth2 <= 1920 And outheight2 <= 1088 And outputfps2 <= 30.1 Or outwidth2 <= 2048 And outheight2 <= 1024 And outputfps2 <= 30) Then
                    Select Case outputfps2
                        Case Is > 68.3
                            editVid.changefps = True
                            editVid.customfps = 68.3
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 30.1
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case 30
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If outwidth2 > 2048 Or outheight2 > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            ' The limits for this level are the same as in the block above it.
            Case 4.1
                If Not (outwidth2 <= 1280 And outheight2 <= 720 And outputfps2 <= 68.3 Or outwidth2 <= 1920 And outheight2 <= 1088 And outputfps2 <= 30.1 Or outwidth2 <= 2048 And outheight2 <= 1024 And outputfps2 <= 30) Then
                    Select Case outputfps2
                        Case Is > 68.3
                            editVid.changefps = True
                            editVid.customfps = 68.3
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 30.1
                            If outwidth2 > 1280 Or outheight2 > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case 30
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If outwidth2 > 2048 Or outheight2 > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            Case 4.2
                ' Above 64 fps the rate is capped at 64. Between 60 and 64 the frame is limited to
                ' 1920x1088, and at 60 or below it may be 2048 wide.
                If Not (outwidth2 <= 1920 And outheight2 <= 1088 And outputfps2 <= 64 Or outwidth2 <= 2048 And outheight2 <= 1088 And outputfps2 <= 60) Then
                    Select Case outputfps2
                        Case Is > 64
                            editVid.changefps = True
                            editVid.customfps = 64
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 60
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If outwidth2 > 2048 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1088
                            End If
                    End Select
                End If
            ' Example: 3840x1600 at 24 fps fails every test. Its width exceeds 3680, and the
            ' 2560x1920 tier is narrower still. 24 is at or below 26.7, so Case Else limits the
            ' output to 3680x1536.
            Case 5
                If Not (outwidth2 <= 1920 And outheight2 <= 1088 And outputfps2 <= 72.3 Or outwidth2 <= 2048 And outheight2 <= 1024 And outputfps2 <= 72 Or outwidth2 <= 2048 And outheight2 <= 1088 And outputfps2 <= 67.8 Or outwidth2 <= 2560 And outheight2 <= 1920 And outputfps2 <= 30.7 Or outwidth2 <= 3680 And outheight2 <= 1536 And outputfps2 <= 26.7) Then
                    Select Case outputfps2
                        Case Is > 72.3
                            editVid.changefps = True
                            editVid.customfps = 72.3
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 72
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 67.8
                            If outwidth2 > 2048 Or outheight2 > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                        Case Is > 30.7
                            If outwidth2 > 2048 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1088
                            End If
                        Case Is > 26.7
                            If outwidth2 > 2560 Or outheight2 > 1920 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2560
                                editVid.MaxY = 1920
                            End If
                        Case Else
                            If outwidth2 > 3680 Or outheight2 > 1536 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 3680
                                editVid.MaxY = 1536
                            End If
                    End Select
                End If
            Case 5.1
                ' The highest level in the table, with 120.5 fps allowed up to 1920x1088 and
                ' 4096-wide frames up to 30 or 26.7 fps. Levels that match no Case here, or above,
                ' leave size and rate unchanged.
                If Not (outwidth2 <= 1920 And outheight2 <= 1088 And outputfps2 <= 120.5 Or outwidth2 <= 4096 And outheight2 <= 2048 And outputfps2 <= 30 Or outwidth2 <= 4096 And outheight2 <= 2304 And outputfps2 <= 26.7) Then
                    Select Case outputfps2
                        Case Is > 120.5
                            editVid.changefps = True
                            editVid.customfps = 120.5
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 30
                            If outwidth2 > 1920 Or outheight2 > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 26.7
                            If outwidth2 > 4096 Or outheight2 > 2048 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 4096
                                editVid.MaxY = 2048
                            End If
                        Case Else
                            If outwidth2 > 4096 Or outheight2 > 2304 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 4096
                                editVid.MaxY = 2304
                            End If
                    End Select
                End If
        End Select

        'recalculates the job if the level limits changed the output
        If vidlevel > 0 AndAlso (editVid.MaxSize And (editVid.MaxX < editVid.outputWidth Or editVid.MaxY < editVid.outputHeight) Or editVid.changefps And editVid.customfps < editVid.outputfps) Then
            editVid.calculated = False
            videoList(currentjob) = editVid
            Test_Videos()
            editVid = videoList(currentjob)
        End If

        'Reset values for displaying status
        strPass1Frame = ""
        strPass1Time = ""
        sngpass1Bar = 0
        strpass2frame = ""
        strpass2time = ""
        sngpass2bar = 0
        straudioframe = ""
        straudiotime = ""
        sngaudiobar = 0
        strmuxtime = ""
        sngmuxbar = 0
        muxbase = 0
        tmpPercent = 0
        intPass = 0

        'Start logging current job
        lWrite.WriteLine()
        lWrite.WriteLine("---")
        lWrite.WriteLine()
        ' + binds tighter than &, so currentjob is shown one-based: index 0 is logged as Job 1.
        lWrite.WriteLine("Job " & currentjob + 1 & " Started:")
        lWrite.WriteLine()

        'figure out input file format - avisynth or directshow-friendly?
        Dim ext As String = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
        If ext = "mov" Or ext = "mp4" Or ext = "mkv" Or ext = "avi" Then ff = True Else ff = False
        If editVid.directshow = True Then ff = False
        Dim dgformat As String = editVid.inputformat
        Dim dgformat2 As Boolean = False
        Dim avcformat As Boolean = False
        Dim decoder As String

        ' dgformat2 needs a video format of MPEG Video or DVD-Video at the end of inputformat and
        ' one of four containers at its start. For example, "MPEG-PS / MPEG Video" qualifies while
        ' "Matroska / MPEG Video" does not. The length guard keeps the Mid start positions at 1 or
        ' more for the ten-character suffix.
        If Len(dgformat) >= 10 Then
            If Mid(dgformat, Len(dgformat) - 9, 10) = "MPEG Video" Or Mid(dgformat, Len(dgformat) - 8, 9) = "DVD-Video" Then dgformat2 = True
            If Not (Mid(dgformat, 1, 7) = "MPEG-TS" Or Mid(dgformat, 1, 4) = "BDAV" Or Mid(dgformat, 1, 7) = "MPEG-PS" Or Mid(dgformat, 1, 10) = "MPEG Video") Then dgformat2 = False
        End If

        ' avcformat requires an exact match with one of four container / codec strings. The nested
        ' length checks only mirror the lengths of those strings and never change the result.
        If Len(dgformat) >= 9 Then
            If dgformat = "AVC / AVC" Then avcformat = True
            If Len(dgformat) >= 10 Then
                If dgformat = "BDAV / AVC" Then avcformat = True
                If Len(dgformat) >= 13 Then
                    If dgformat = "MPEG-TS / AVC" Or dgformat = "MPEG-PS / AVC" Then avcformat = True
                End If
            End If
        End If

        ' Later assignments override earlier ones. The decoder name in the log therefore follows
        ' this priority: AVISynth import, then DGAVCIndex, then DGIndex, then ffmpegsource or
        ' directshowsource.
        If ff = True Then decoder = "ffmpegsource" Else decoder = "directshowsource"
        If dgformat2 = True Then decoder = "DGIndex"
        If avcformat = True Then decoder = "DGAVCIndex"
        If editVid.avs = True Then decoder = "AVISynth"

        lWrite.WriteLine("Input File: " & editVid.Video & " - Decoding with " & decoder)
        lWrite.WriteLine("Format: " & editVid.inputformat & " / " & editVid.audioformat)
        lWrite.WriteLine("Resolution: " & editVid.inputWidth & " x " & editVid.inputHeight)
        lWrite.WriteLine("Frame Rate: " & editVid.inputfps & " fps")
        lWrite.WriteLine("Length: " & editVid.inputlength)
        Dim i As Integer
        ' Paths are listed only when audio comes from separate files. An empty track list logs "0
        ' Audio Track(s)" and no paths.
        If editVid.separatefile = True And editVid.NoAudio = False Then
            lWrite.WriteLine(editVid.tracks.Count & " Audio Track(s) being written:")
            For i = 0 To editVid.tracks.Count - 1
                lWrite.WriteLine("Audio Track #" & i + 1 & ": " & editVid.tracks(i).path)
            Next
        End If
        If editVid.usesubs = True And editVid.subtitle <> "" Then lWrite.WriteLine("Using Subtitles: " & editVid.subtitle)
        lWrite.WriteLine()
        lWrite.WriteLine()
        lWrite.WriteLine("Options Selected:")
        lWrite.WriteLine()
        ' str serves as scratch text for several log lines below. After the audio batch file is
        ' written it is cleared and rebuilt as the mux command line.
        Dim str As String

        If editVid.MKV = True Then str = "MKV" Else str = "MP4"
        lWrite.WriteLine("Output Format: " & str)
        'writes the following strings if Format for Ipod is checked/unchecked
        If editVid.MKV = False Then
            If editVid.iPod = True Then
                str = "Format for iTunes: Yes"
            Else
                str = "Format for iTunes: No"
            End If
        End If
        lWrite.WriteLine(str)
        ' checks recompress video
        If editVid.remuxvideo = False Then
            lWrite.WriteLine("Recompress Video: Yes")
            If editVid.NoResize = False Then
                If editVid.CustomSize = True Then
                    lWrite.WriteLine("Use custom resolution: " & editVid.outputWidth & " x " & editVid.outputHeight)
                Else
                    lWrite.WriteLine("Automatic Resolution: " & editVid.outputWidth & " x " & editVid.outputHeight)
                End If
            Else : lWrite.WriteLine("No Resize")
            End If
            'checks override aspect ratio is true
            If editVid.UseAspect = True Then lWrite.WriteLine("Override Aspect Ratio: " & Math.Round(editVid.AspectRatio, 2))
            'Checks maximum Resolution
            If editVid.MaxSize = True Then lWrite.WriteLine("Use maximum resolution of: " & editVid.MaxX & " x " & editVid.MaxY)
            'checks Useblackbars
            If editVid.blackbars = True Then lWrite.WriteLine("Use Black Bars")
            'checks Upscale Video
            If editVid.upscale = True Then lWrite.WriteLine("Upscaled from: " & editVid.inputWidth & " x " & editVid.inputHeight)
            'checks Autocrop is true
            If editVid.autocrop = True Then lWrite.WriteLine("Autocropped pixels: " & editVid.inputWidth - editVid.autocroppedwidth & " x " & editVid.inputHeight - editVid.autocroppedheight)
            'checks if custom crop values are applied
            If editVid.CustomCrop = True Then lWrite.WriteLine("Custom cropped pixels: Left:" & editVid.CropL & ", Right:" & editVid.CropR & ", Top:" & editVid.CropT & ", Bottom:" & editVid.CropB)
            'checks Deinterlace is true
            If editVid.Deinterlace = True Then
                ' If both DoubleFPS and changefps are set, the frame-rate text replaces the
                ' double-rate text because it is assigned second. With neither set, the log reads
                ' Regular.
                str = ""
                If editVid.DoubleFPS = True Then str = "Double Frame Rate - " & editVid.fieldorder
                If editVid.changefps = True Then str = "Change frame rate to " & editVid.customfps
                If str = "" Then str = "Regular"
                lWrite.WriteLine("Use Deinterlace: " & str)
            End If
            'Checks change frame rate is true
            If editVid.changefps = True And editVid.Deinterlace = False Then lWrite.WriteLine("Change Frame Rate to: " & editVid.customfps)
            If editVid.Downmix = True And editVid.inputChannels > 2 Then lWrite.WriteLine("Downmix Audio from " & editVid.inputChannels & " Channels to stereo")
            lWrite.WriteLine()
            lWrite.WriteLine()
            lWrite.WriteLine("Encoding Options:")
            lWrite.WriteLine()
            ' The three logged modes match the three x264 command lines built later. One-pass with
            ' CQ is constant quality, one-pass without CQ is a single bitrate pass, and anything
            ' else is a two-pass encode at OutputVBitrate.
            If editVid.onepass = True Then
                If editVid.CQ = True Then str = "1-Pass CQ: " & editVid.Quality Else str = "1-Pass Constant Bitrate: " & editVid.OutputVBitrate & " kbps"
            Else : str = "2-Pass VBR, Average Bitrate: " & editVid.OutputVBitrate & " kbps"
            End If
            lWrite.WriteLine("Encoding Mode: " & str)
            If editVid.fastpass1 = True Then lWrite.WriteLine("Fast 1st Pass")
        Else
            lWrite.WriteLine("Recompress Video: No")
        End If

        If editVid.separatefile = True And editVid.NoAudio = False Then
            For i = 0 To editVid.tracks.Count - 1
                ' Remux is assigned after the bitrate text, so a remuxed track always logs "Remux
                ' Track" whatever its bitrate settings are.
                If editVid.tracks(i).custombitrate = True Then str = "Custom Bitrate: " & editVid.tracks(i).bitrate & " kbps" Else str = "Automatic Bitrate: " & editVid.tracks(i).outputbitrate & " kbps"
                If editVid.tracks(i).remux = True Then str = "Remux Track"
                lWrite.WriteLine("Audio Track #" & i + 1 & " Encoding Mode: " & str)
            Next
        ElseIf editVid.NoAudio = False Then
            'sets bitrate for audio
            If editVid.CustomABitrate = True Then str = "Custom Bitrate: " & editVid.ABitrate & " kbps" Else str = "Automatic Bitrate: " & editVid.OutputABitrate & " kbps"
            If editVid.remuxaudio = True Then str = "Remux Audio"
            lWrite.WriteLine("Audio Encoding Mode: " & str)
        Else
            lWrite.WriteLine("Audio Encoding Mode: No Audio")
        End If
        If editVid.EnforceProfile = True Then lWrite.WriteLine("Enforce x264 profile: " & editVid.X264Profile & " @ Level " & editVid.x264level)
        If editVid.CustomSize = True Then lWrite.WriteLine("Target File Size: " & editVid.filesize & " " & editVid.filesizebytes)

        'Checks recompress video is true - if so, starts writing the avisynth script
        If editVid.remuxvideo = False Then
            lWrite.WriteLine()
            lWrite.WriteLine()
            lWrite.WriteLine("***Avisynth.avs***")
            ' FileMode.Create truncates any existing Avisynth.avs. Encoding.Default writes the
            ' script in the system ANSI code page, which has no byte order mark.
            fwriter = New StreamWriter(New FileStream(tempDir & "\Avisynth.avs", FileMode.Create), System.Text.Encoding.Default)

            'write the ffms2 load plugin line if ffms2 is used
            If ff = True Then fwriter.WriteLine("Loadplugin(""" & toolDir & "\ffms2.dll"")")
            'write the dgdecode load plugin line if dgdecode is used
            If dgformat2 = True Then fwriter.WriteLine("Loadplugin(""" & toolDir & "\dgdecode.dll"")")
            'write dgavcindex
            If avcformat = True Then fwriter.WriteLine("Loadplugin(""" & toolDir & "\dgavcdecode.dll"")")
            'write the Yadif or Decomb load plugin line if deinterlace is used
            If editVid.Deinterlace = True Then
                    ' Decomb supplies the Telecide, Decimate and FieldDeinterlace calls used when
                    ' the frame rate changes; yadif is loaded otherwise, and also for double frame rate.
                    If editVid.changefps = True Then
                        fwriter.WriteLine("Loadplugin(""" & toolDir & "\decomb.dll"")")
                    Else
                        fwriter.WriteLine("Load_Stdcall_plugin(""" & toolDir & "\yadif.dll"")")
                    End If
                    If editVid.changefps = True And editVid.DoubleFPS = True Then fwriter.WriteLine("Load_Stdcall_plugin(""" & toolDir & "\yadif.dll"")")
                End If
            'writes the autocrop plugin line if autocrop is used
            If editVid.autocrop = True Then fwriter.WriteLine("Loadplugin(""" & toolDir & "\autocrop.dll"")")
            'writes the decoding line
            If ff = True Then
                fwriter.WriteLine("ffvideosource(""" & editVid.Video & """)")
            ElseIf dgformat2 = True Then
                fwriter.WriteLine("mpeg2source(""" & editVid.mpeginfo & """)")
            ElseIf avcformat = True Then
                fwriter.WriteLine("avcsource(""" & editVid.avcinfo & """)")
            Else
                If editVid.avs = False Then
                    fwriter.WriteLine("directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ")")
                Else
                    fwriter.WriteLine("Import(""" & editVid.Video & """)")
                End If
            End If

            ' Clips from mpeg2source and avcsource are left in the colour format they arrive in.
            ' Every other source is converted to YV12 unless it already is YV12, so later filters
            ' always receive that format from those decoders.
            If dgformat2 = False And avcformat = False Then fwriter.WriteLine("IsYV12 ? Last : ConvertToYV12()")
            'Writes the yadif script code after deinterlace code
            'Writes the yadif line to the script if Double Frame Rate is true
            If editVid.Deinterlace = True And editVid.DoubleFPS = True Then
                If editVid.fieldorder = "TFF" Then
                    fwriter.WriteLine("Yadif(1,1)")
                Else
                    fwriter.WriteLine("Yadif(1,0)")
                End If
            End If

            'Writes the yadif line to the script if Double Frame Rate is false
            If editVid.Deinterlace = True And editVid.changefps = False And editVid.DoubleFPS = False Then fwriter.WriteLine("Yadif()")
            'if the change frame rate option is selected, the avisynth script needs to calculate the easiest way to convert from the input framerate to the converted framerate 
            If editVid.changefps = True Then
                'local variables are created in this part of the script
                Dim voutputfps As Single = editVid.outputfps
                ' When Yadif has doubled the rate, the rate reaching this step is twice the source
                ' rate, so the search starts from that figure. For example, 29.97 becomes 59.94.
                Dim vinputfps As Single
                If editVid.DoubleFPS = True Then vinputfps = editVid.inputfps * 2 Else vinputfps = editVid.inputfps
                Dim vnumerator As Integer
                Dim vdenominator As Integer
                Dim venumerator As Integer
                Dim vedenominator As Integer
                Dim changefps2 As Boolean

                ' The search runs only when slowing down. Rates are compared as whole numbers, and
                ' later matches overwrite earlier ones while both loops count down, so the pair
                ' kept has the smallest matching denominator. For 29.97 in and 23.976 out the test
                ' is n/d*30 = 24. The pairs 20/25, 16/20, 12/15, 8/10 and 4/5 all pass, leaving
                ' 4/5. Equal pairs such as 5/5 are excluded, so an unchanged rate is never a
                ' match.
                If voutputfps <= vinputfps Then
                    'if the loop finds a reducing match then the script will use the ChangeFPS routine later on in the script
                    'This loop tests known frame rate combinations to decide if it need to drop any frames
                    For vdenominator = 25 To 2 Step -1
                        For vnumerator = 21 To 1 Step -1
                            If vnumerator / vdenominator * Math.Round(vinputfps, 0) = Math.Round(voutputfps, 0) And vnumerator <> vdenominator Then
                                changefps2 = True
                                venumerator = vnumerator
                                vedenominator = vdenominator
                            End If
                        Next
                    Next
                End If

                'converts NTSC input fps to NTSC output fps if in/out is ntsc but different - i.e. 23.976 instead of 24 or 29.97 instead of 30
                If Math.Round(voutputfps, 2) = Math.Round(Math.Round(voutputfps, 0) * 1000 / 1001, 2) Then voutputfps = Math.Round(voutputfps, 0) * 1000 / 1001
                ' The adjusted rate is stored on the job. The test trims, the mp4box fps suffix
                ' and the final job record all read editVid.outputfps afterwards.
                editVid.outputfps = voutputfps

                'if changefps2 is not satisfied, the script will use the regular ChangeFPS(#) command
                If changefps2 = False Then
                    If editVid.Deinterlace = True Then
                        fwriter.WriteLine("FieldDeinterlace().ChangeFPS(" & voutputfps.ToString(CultureInfo.InvariantCulture) & ")")
                    Else
                        fwriter.WriteLine("ChangeFPS(" & voutputfps.ToString(CultureInfo.InvariantCulture) & ")")
                    End If
                Else
                    ' Telecide is added for deinterlaced jobs that are not doubled. For
                    ' progressive jobs Decomb is loaded here, because the plugin block at the top
                    ' loads it only when deinterlacing.
                    If editVid.Deinterlace = True And editVid.DoubleFPS = False Then fwriter.WriteLine("Telecide()")
                    If editVid.Deinterlace = False Then fwriter.WriteLine("LoadPlugin(""" & toolDir & "\Decomb.dll"")")
                    Dim dochangefps As Boolean = False
                    ' The pair was chosen from rounded rates, so n/d times the true input rate is
                    ' compared with the target at two decimals. If they differ, a ChangeFPS
                    ' finishes the job. For 29.97 in and 23.976024 out, 0.8 x 29.97 is 23.976;
                    ' both round to 23.98, so no ChangeFPS follows.
                    If Math.Round(venumerator / vedenominator * vinputfps, 2) <> Math.Round(voutputfps, 2) Then dochangefps = True
                    ' d - n Decimate calls are written. Each removes one frame in every cycle of
                    ' the given length, so the cycle shrinks by one each time. For 60 in and 24
                    ' out the pair is 2/5, giving Decimate(5), Decimate(4), Decimate(3): 60 x 4/5
                    ' = 48, then 48 x 3/4 = 36, then 36 x 2/3 = 24.
                    venumerator = vedenominator - venumerator
                    For i = 1 To venumerator
                        fwriter.WriteLine("Decimate(" & vedenominator & ")")
                        vedenominator = vedenominator - 1
                    Next
                    If dochangefps = True Then fwriter.WriteLine("ChangeFPS(" & voutputfps.ToString(CultureInfo.InvariantCulture) & ")")
                End If
            End If

            ' Cropping comes after the frame-rate steps and before the resize, so the resize
            ' target applies to the already cropped frame.
            If editVid.autocrop = True Then fwriter.WriteLine("Autocrop(0)")
            ' Each crop edge is rounded to an even number of pixels to suit YV12's half-size
            ' chroma. Math.Round rounds halves to even: CropL 5 gives 2.5, rounded to 2, written
            ' as 4, while 7 gives 3.5, rounded to 4, written as 8. Right and bottom are written
            ' negative because Crop treats negative values as offsets from those edges.
            If editVid.CustomCrop = True Then fwriter.WriteLine("Crop(" & Math.Round(editVid.CropL / 2, 0) * 2 & "," & Math.Round(editVid.CropT / 2, 0) * 2 & ",-" & Math.Round(editVid.CropR / 2, 0) * 2 & ",-" & Math.Round(editVid.CropB / 2, 0) * 2 & ")")
            ' strResize supplies the start of the resize filter name. A resize line is written
            ' only when either output dimension differs from the input's.
            If editVid.outputWidth <> editVid.inputWidth Or editVid.outputHeight <> editVid.inputHeight Then fwriter.WriteLine(strResize & "resize(" & editVid.outputWidth & "," & editVid.outputHeight & ")")
            ' Borders pad the resized frame up to the maximum frame rounded to a multiple of 16.
            ' The added 0.001 makes a half round up, so MaxX 200 gives 12.5, then 13, then 208
            ' instead of 192. For MaxX 720 and width 704, 16 pixels are split 8 left and 8 right;
            ' an odd total such as 15 puts 7 left and 8 right.
            If editVid.blackbars = True And editVid.MaxSize = True Then
                Dim intResizeX As Integer = CInt(Math.Round(editVid.MaxX / 16 + 0.001, 0) * 16 - editVid.outputWidth)
                Dim intResizeY As Integer = CInt(Math.Round(editVid.MaxY / 16 + 0.001, 0) * 16)
                ' A maximum height that rounds to 1088 is padded only to 1080. Negative
                ' differences are clamped to 0 just after, and no AddBorders line is written when
                ' nothing would be added.
                If intResizeY = 1088 Then intResizeY = 1080
                intResizeY = intResizeY - editVid.outputHeight
                If intResizeX < 0 Then intResizeX = 0
                If intResizeY < 0 Then intResizeY = 0
                If intResizeX > 0 Or intResizeY > 0 Then fwriter.WriteLine("AddBorders(" & Int(intResizeX / 2) & "," & Int(intResizeY / 2) & "," & CStr(intResizeX - Int(intResizeX / 2)) & "," & CStr(intResizeY - Int(intResizeY / 2)) & ")")
            End If

            ' The writer must be closed before the file is reopened for the log copy. The copy
            ' loop calls DoEvents between lines so the window keeps responding.
            fwriter.Close()
            'writes the avisynth script into the log file
            Dim fReader As StreamReader = File.OpenText(tempDir & "\avisynth.avs")

            Do While fReader.Peek() > -1
                Application.DoEvents()
                lWrite.WriteLine(fReader.ReadLine)
            Loop
            fReader.Close()
        End If

        lWrite.WriteLine()
        lWrite.WriteLine()

        'writes the script if the audio option is either audio or muxing or px
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            Dim afwriter As StreamWriter
            Dim numCh0 As Integer
            Dim bDownmix As Boolean
            Dim audio51 As Boolean
            Dim numChan As Integer
                Dim intChan As Integer
            ' The upper bound of a For loop is evaluated once when the loop starts, so reusing
            ' intChan as both limit and counter is sound. It gives one pass for a single-file job
            ' and one per track otherwise, each writing its own Audio.avs or AudioN.avs.
            If editVid.separatefile = False Then intChan = 0 Else intChan = editVid.tracks.Count - 1
            For intChan = 0 To intChan

                If editVid.separatefile = False Then
                    afwriter = New StreamWriter(New FileStream(tempDir & "\Audio.avs", FileMode.Create), System.Text.Encoding.Default)
                    fv = editVid.Video
                    bDownmix = editVid.Downmix
                    numCh0 = CInt(editVid.inputChannels)
                    ' audio51 marks audio that will be encoded to AC-3 for MKV output, using the
                    ' same test the audio.bat step applies. Only those scripts get the channel
                    ' reordering below, and remuxed audio never qualifies.
                    If editVid.MKV = True And editVid.remuxaudio = True Then audio51 = False Else If editVid.MKV = True And (editVid.AAC = False Or editVid.bluray = True) Then audio51 = True Else audio51 = False
                Else
                    afwriter = New StreamWriter(New FileStream(tempDir & "\Audio" & intChan & ".avs", FileMode.Create), System.Text.Encoding.Default)
                    fv = editVid.tracks(intChan).path
                    bDownmix = editVid.tracks(intChan).downmix
                    numCh0 = CInt(editVid.tracks(intChan).inputchannels)
                    If editVid.MKV = True And editVid.tracks(intChan).remux = True Then audio51 = False Else If editVid.MKV = True And (editVid.tracks(intChan).AAC = False Or editVid.bluray = True) Then audio51 = True Else audio51 = False
                End If

                ' numSrc0 picks the audio decoder: 0 for DirectShow, 1 to 3 for the NicAudio
                ' sources for AC-3, DTS and MPEG audio, 4 for BassAudio for AAC and WMA variants,
                ' and 5 for an Import of an .avs track. Unlisted formats stay 0. The DirectShow
                ' flags are applied after the format tests so they win, and for a track avsaudio
                ' is applied last and wins over both.
                Dim numSrc0 As Integer = 0
                'if any package other than dgindex is used, directshowsource is used for decoding
                If editVid.separatefile = False Then
                    If editVid.audioformat = "AC-3" Then numSrc0 = 1
                    If editVid.audioformat = "DTS" Then numSrc0 = 2
                    If editVid.audioformat = "MPEG Audio" Then numSrc0 = 3
                    If editVid.audioformat = "AAC" Or editVid.audioformat = "AAC LC" Or editVid.audioformat = "AAC HE" Or editVid.audioformat = "WMA" Or editVid.audioformat = "WMA2" Or editVid.audioformat = "WMA3" Then numSrc0 = 4
                    If editVid.ADirectshow = True Then numSrc0 = 0
                Else
                    If editVid.tracks(intChan).format = "AC-3" Then numSrc0 = 1
                    If editVid.tracks(intChan).format = "DTS" Then numSrc0 = 2
                    If editVid.tracks(intChan).format = "MPEG Audio" Then numSrc0 = 3
                    If editVid.tracks(intChan).format = "AAC" Or editVid.tracks(intChan).format = "AAC LC" Or editVid.tracks(intChan).format = "AAC HE" Or editVid.tracks(intChan).format = "WMA" Or editVid.tracks(intChan).format = "WMA2" Or editVid.tracks(intChan).format = "WMA3" Then numSrc0 = 4
                    If editVid.tracks(intChan).directshow = True Then numSrc0 = 0
                    If editVid.tracks(intChan).avsaudio = True Then numSrc0 = 5
                End If

                Dim vName As String

                If editVid.separatefile = True Then vName = editVid.tracks(intChan).path Else vName = editVid.Video

                If dgformat2 = True Or avcformat = True Then
                    ' For DG inputs in a single file, the audio is read from editVid.mpgaudio
                    ' instead of the input file, and the mux step uses the same file when
                    ' remuxing.
                    If editVid.separatefile = False Then vName = editVid.mpgaudio
                End If

                Dim din2 As Single

                If editVid.separatefile = False Then din2 = editVid.delay Else din2 = editVid.tracks(intChan).delay

                ' The path is wrapped in a source call with DelayAudio only for separate tracks
                ' and DG inputs. A single-file job opened another way keeps the plain path, and
                ' its audio line below opens the video file through DirectShow instead. The delay
                ' is given in seconds with a period decimal, such as -0.125.
                If editVid.separatefile = True Or dgformat2 = True Or avcformat = True Then
                    Select Case numSrc0
                        Case 0 : vName = "directshowsource(""" & vName & """, seekzero=true).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                        Case 1 : vName = "NicAC3Source(""" & vName & """).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                        Case 2 : vName = "NicDTSSource(""" & vName & """).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                        Case 3 : vName = "NicMPG123Source(""" & vName & """).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                        Case 4 : vName = "BassAudioSource(""" & vName & """).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                        Case 5 : vName = "Import(""" & vName & """).Delayaudio(" & din2.ToString(CultureInfo.InvariantCulture) & ")"
                    End Select
                End If

                ' Plugins are chosen from numSrc0 and the video decoder flags, so each audio
                ' script loads only what its own source lines call.
                If bDownmix = True Then afwriter.WriteLine("Import(""" & toolDir & "\Downmix.avs"")")
                If numSrc0 > 0 And numSrc0 < 4 Then afwriter.WriteLine("LoadPlugin(""" & toolDir & "\NicAudio.dll"")")
                If numSrc0 = 4 Then afwriter.WriteLine("LoadPlugin(""" & toolDir & "\BassAudio.dll"")")
                If ff = True Then afwriter.WriteLine("Loadplugin(""" & toolDir & "\ffms2.dll"")")
                If dgformat2 = True Then afwriter.WriteLine("Loadplugin(""" & toolDir & "\dgdecode.dll"")")
                If avcformat = True Then afwriter.WriteLine("Loadplugin(""" & toolDir & "\dgavcdecode.dll"")")
                ' editVid.avsaudio is overwritten for every track from its path extension, so
                ' after the loop it describes the last track. That value is stored back into
                ' videoList with the job.
                If editVid.separatefile = True Then
                    If Mid(editVid.tracks(CInt(intChan)).path, Len(editVid.tracks(CInt(intChan)).path) - 2, 3).ToLower = "avs" Then
                        editVid.avsaudio = True
                    Else
                        editVid.avsaudio = False
                    End If
                End If
                ' The video is opened again here because AudioDub below needs a video clip to
                ' attach the audio to. The source choice repeats the one made for Avisynth.avs.
                If ff = True Then
                    afwriter.WriteLine("video=ffvideosource(""" & editVid.Video & """)")
                ElseIf dgformat2 = True Or avcformat = True Then
                    If dgformat2 = True Then afwriter.WriteLine("video=mpeg2source(""" & editVid.mpeginfo & """)")
                    If avcformat = True Then afwriter.WriteLine("video=avcsource(""" & editVid.avcinfo & """)")
                ElseIf editVid.avs = False Then
                        afwriter.WriteLine("video=directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ")")
                    Else : afwriter.WriteLine("video=Import(""" & editVid.Video & """)")
                End If
                'changes FFAudio Source based on track
                If (dgformat2 = True Or avcformat = True) And editVid.separatefile = False Then
                    afwriter.WriteLine("audio=" & vName)
                ElseIf editVid.avsaudio <> 1 Then
                    If editVid.separatefile = False Then
                        afwriter.WriteLine("audio=directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ", seekzero=true)")
                    Else
                        afwriter.WriteLine("audio=" & vName)
                    End If
                Else
                    afwriter.WriteLine("audio=import(""" & editVid.tracks(intChan).path & """)")
                End If

                'writes the script for the Downmix settings
                If bDownmix = True Then
                    numChan = numCh0
                    afwriter.WriteLine("")
                    afwriter.WriteLine("audio = (audio.AudioChannels>2) ? DownMix(audio, audio.AudioChannels) : audio" & vbCrLf)
                End If

                ' writes the script for the 5.1 Channel Selections
                If audio51 = True Then
                    Select Case numCh0
                        Case 5 : afwriter.WriteLine("audio = (audio.AudioChannels == 5) ? GetChannel (audio, 1, 3, 2, 4, 5) : audio")
                        Case 6 : afwriter.WriteLine("audio = (audio.AudioChannels == 6) ? GetChannel (audio, 1, 3, 2, 5, 6, 4) : audio")
                    End Select
                End If

                'writes the script to normalize the audio
                afwriter.WriteLine("audio = audio.Normalize()")
                'writes the script for the Audio Dub
                afwriter.WriteLine("AudioDub(video,audio)")

                Dim bForce As Boolean
                Dim inputsamplerate As Integer
                Dim forceSR As Integer
                Dim irs1 As Integer
                Dim irs As Integer

                ' Sample-rate settings come from the job for single-file audio and from the
                ' current track otherwise, so each track can be resampled differently.
                If editVid.separatefile = False Then
                    bForce = editVid.forcesample
                    inputsamplerate = CInt(editVid.inputsample)
                    forceSR = CInt(editVid.samplerate)
                Else
                    bForce = editVid.tracks(intChan).forcesample
                    inputsamplerate = editVid.tracks(intChan).inputsample
                    forceSR = editVid.tracks(intChan).samplerate
                End If

                'Writes the script to change the sample rate
                If bForce = True Then
                    ' Finds the greatest common divisor of the two rates by trying every number up
                    ' to the input rate and keeping the last one that divides both. For 44100 and
                    ' 48000 this is 300. A zero input rate skips the loop, and the divisor then
                    ' falls back to 1.
                    For irs = 1 To inputsamplerate
                        If inputsamplerate / irs = Int(inputsamplerate / irs) And forceSR / irs = Int(forceSR / irs) Then irs1 = irs
                    Next
                    If irs1 = 0 Then irs1 = 1
                    ' This gives the least common multiple. Example 44100*48000/300 = 7,056,000.
                    ' The product is computed in Long, so forceSR * inputsamplerate may exceed
                    ' 2,147,483,647, as 96000*48000 does.
                    Dim inputsamplerate2 As Integer = CInt((CLng(forceSR) * inputsamplerate) / irs1)
                    Dim isString As Boolean = False
                    ' / binds tighter than Mod, so the quotient of the least common multiple over
                    ' the target rate is tested. SSRC is chosen when that quotient is 1 or a
                    ' multiple of 2 or 3, and ResampleAudio otherwise. For 44100 to 48000 the
                    ' quotient is 7,056,000 / 48000 = 147, a multiple of 3, so SSRC(48000) is
                    ' written. For 48000 to 44100 it is 160, a multiple of 2.
                    If inputsamplerate2 / forceSR = 1 Or inputsamplerate2 / forceSR Mod 2 = 0 Or inputsamplerate2 / forceSR Mod 3 = 0 Then isString = True
                    afwriter.WriteLine(IIf(isString = True, "SSRC(" & forceSR & ")", "ResampleAudio(" & forceSR & ")"))
                End If

                ' The script is closed before it is reopened and copied into the log under a
                ' heading naming the same file.
                afwriter.Close()
                If editVid.separatefile = False Then
                    avs = File.OpenText(tempDir & "\Audio.avs")
                Else
                    avs = File.OpenText(tempDir & "\Audio" & intChan & ".avs")
                End If

                    'writes the audio script into the log file
                    If editVid.separatefile = False Then
                        lWrite.WriteLine("***Audio.avs***")
                    Else
                        lWrite.WriteLine("***Audio" & intChan & ".avs***")
                    End If

                    Do While avs.Peek() > -1
                        Application.DoEvents()
                        lWrite.WriteLine(avs.ReadLine)
                    Loop
                    avs.Close()

                lWrite.WriteLine()
                lWrite.WriteLine()

            Next
        End If


        'changes status to testing scripts
        strPass1Frame = "Testing Scripts"

        ' The video test runs only when video is being recompressed, because a remuxed job writes
        ' no Avisynth.avs.
        If editVid.remuxvideo = False Then
        'creates avisynth testing script        
        Dim tWrite As New StreamWriter(New FileStream(tempDir & "\vtest.avs", FileMode.Create), System.Text.Encoding.Default)
        'writes out avs testing script

        tWrite.WriteLine("Import(""Avisynth.avs"")")
        ' The test script imports the real one and keeps frames 0 through the rounded output rate,
        ' about one second. A script that cannot open therefore fails without decoding the whole
        ' input; at 23.976 fps the trim ends at frame 24.
        tWrite.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
        tWrite.Close()
        'sets current directory to tools
        System.IO.Directory.SetCurrentDirectory(toolDir)
        ' The test tool runs from toolDir through cmd so its output can be redirected into
        ' vtest.txt. Shell waits for it to end before the file is read.
        Shell("cmd /c test """ & tempDir & "\vtest.avs""> """ & tempDir & "\vtest.txt""", AppWinStyle.Hide, True)

        ' A stop requested while the test ran skips the parsing and every later stage and goes
        ' straight to cleanup.
        If strcmdGo = "Start Encoding" Then GoTo SkipAll

        Dim fReader As StreamReader = File.OpenText(tempDir & "\vtest.txt")
        Dim fReadError As String
        Dim fBoolError As Boolean = False

        ' Every line of the test output must start with Reading. The first line that does not, or
        ' that is shorter than seven characters (an empty line included), ends the scan as an
        ' error. Output with no lines at all counts as success.
        Do While fReader.Peek() > -1 And fBoolError = False
            fReadError = fReader.ReadLine
            If Len(fReadError) >= 0 Then
                If Len(fReadError) >= 7 Then
                    If Mid(fReadError, 1, 7) <> "Reading" Then
                        fBoolError = True
                    Else : fBoolError = False
                    End If
                Else
                    fBoolError = True
                End If
            End If
        Loop

        ' The rest of the output is appended to the line that broke the scan, then logged and
        ' shown. strcmdGo is set to "Start Encoding" so the next checkpoint skips the remaining
        ' stages, and boolError stays set after the method returns.
        If fBoolError = True Then
            Do While fReader.Peek() > -1
                fReadError &= vbCrLf & fReader.ReadLine
            Loop
            lWrite.WriteLine("An error has been detected in Avisynth.avs:" & vbCrLf & fReadError)
            MsgBox("An error has been detected in Avisynth.avs:" & vbCrLf & vbCrLf & fReadError & vbCrLf & vbCrLf & "Encoding will be canceled")
            boolError = True
            strcmdGo = "Start Encoding"
            strPass1Frame = ""
        End If

        ' The reader must be closed first, because File.Delete on Windows cannot remove vtest.txt
        ' while it is still open.
        fReader.Close()
        File.Delete(tempDir & "\vtest.avs")
        File.Delete(tempDir & "\vtest.txt")

        End If

        ' This condition decides whether there is an audio stage. The same test appears at the
        ' script writer, the Blu-ray meta, x264output, audio.bat, the mux line and the audio run, and
        ' all of them must stay the same.
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then

            ' Single-file audio has one script to test. Separate tracks reuse the same atest.avs
            ' and atest.txt names, rewritten and deleted once per track in the loop further down.
            If editVid.separatefile = False Then
                Dim atWriter As New StreamWriter(New FileStream(tempDir & "\atest.avs", FileMode.Create), System.Text.Encoding.Default)
                'writes out avs testing script
                atWriter.WriteLine("Import(""" & tempDir & "\Audio.avs"")")
                atWriter.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
                atWriter.Close()

                'sets current directory to tools
                System.IO.Directory.SetCurrentDirectory(toolDir)
                Shell("cmd /c test """ & tempDir & "\atest.avs""> """ & tempDir & "\atest.txt""", AppWinStyle.Hide, True)

                If strcmdGo = "Start Encoding" Then GoTo SkipAll

                Dim fReader As StreamReader = File.OpenText(tempDir & "\atest.txt")
                Dim fReadError As String = ""
                Dim fBoolError As Boolean = False

                Do While fReader.Peek() > -1 And fBoolError = False
                    fReadError = fReader.ReadLine
                    If Len(fReadError) >= 0 Then
                        If Len(fReadError) >= 7 Then
                            If Mid(fReadError, 1, 7) <> "Reading" Then
                                fBoolError = True
                            Else : fBoolError = False
                            End If
                        Else
                            fBoolError = True
                        End If
                    End If
                Loop

                ' A failing audio script sets the same stop state as a failing video script, so
                ' the encoding stages are skipped at the next checkpoint.
                If fBoolError = True Then
                    Do While fReader.Peek() > -1
                        fReadError &= vbCrLf & fReader.ReadLine
                    Loop
                    lWrite.WriteLine("An error has been detected in Audio.avs:" & vbCrLf & fReadError)
                    lWrite.WriteLine()
                    MsgBox("An error has been detected in Audio.avs:" & vbCrLf & vbCrLf & fReadError & vbCrLf & vbCrLf & "Encoding will be canceled")
                    boolError = True
                    strcmdGo = "Start Encoding"
                    strPass1Frame = ""
                End If

                fReader.Close()
                File.Delete(tempDir & "\atest.avs")
                File.Delete(tempDir & "\atest.txt")
            Else
                Dim intchan As Integer
                ' Tracks are tested in order, and a failing track does not stop the loop. Later
                ' tracks are still written, run and scanned before the stop state takes effect.
                For intchan = 0 To editVid.tracks.Count - 1

                    Dim atWriter As New StreamWriter(New FileStream(tempDir & "\atest.avs", FileMode.Create), System.Text.Encoding.Default)
                    'writes out avs testing script
                    atWriter.WriteLine("Import(""" & tempDir & "\Audio" & intchan & ".avs"")")
                    atWriter.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
                    atWriter.Close()

                    'sets current directory to tools
                    System.IO.Directory.SetCurrentDirectory(toolDir)
                    Shell("cmd /c test """ & tempDir & "\atest.avs""> """ & tempDir & "\atest.txt""", AppWinStyle.Hide, True)

                    ' Checked after each track's test, so a stop request ends the loop before any
                    ' remaining tracks are tested and skips straight to cleanup.
                    If strcmdGo = "Start Encoding" Then GoTo SkipAll

                    Dim fReader As StreamReader = File.OpenText(tempDir & "\atest.txt")
                        Dim fReadError As String = ""
                        Dim fBoolError As Boolean = False

                    Do While fReader.Peek() > -1 And fBoolError = False
                        fReadError = fReader.ReadLine
                            If Len(fReadError) >= 0 Then
                                If Len(fReadError) >= 7 Then
                                    If Mid(fReadError, 1, 7) <> "Reading" Then
                                        fBoolError = True
                                    Else : fBoolError = False
                                    End If
                                Else
                                    fBoolError = True
                                End If
                            End If
                        Loop

                    If fBoolError = True Then
                            Do While fReader.Peek() > -1
                                fReadError &= vbCrLf & fReader.ReadLine
                            Loop
                            lWrite.WriteLine("An error has been detected in Audio" & intchan & ".avs:" & vbCrLf & fReadError)
                            lWrite.WriteLine()
                            ' The message names AudioN.avs with the zero-based track index, the
                            ' same numbering used in the file names.
                            MsgBox("An error has been detected in Audio" & intchan & ".avs:" & vbCrLf & vbCrLf & fReadError & vbCrLf & vbCrLf & "Encoding will be canceled")
                            boolError = True
                            strcmdGo = "Start Encoding"
                            strPass1Frame = ""
                        End If
                        fReader.Close()
                        File.Delete(tempDir & "\atest.avs")
                        File.Delete(tempDir & "\atest.txt")

                Next
            End If
        End If

        'writes the bluray metadata file if necessary
        If editVid.bluray = True Then
            'Creates a new line for the logging of cmd data
            Dim cmd As String = ""
            ' Bluray.meta starts with one MUXOPT options line, followed by one line per input: the
            ' video first, then each audio source. The file is later passed to TSMuxer as its
            ' first argument.
            lWrite.WriteLine("***Bluray.meta***")
            Dim bwriter As StreamWriter
            bwriter = File.CreateText(tempDir & "\Bluray.meta")
            bwriter.WriteLine("MUXOPT --no-pcr-on-video-pid --new-audio-pes --blu-ray --vbr  --auto-chapters=5 --vbv-len=500")
            ' For remuxed video the codec tag comes from the end of inputformat: AVC, VC-1 or MPEG
            ' Video. Any other format writes no video line. Matroska sources add track=1, and a
            ' VideoID of 0 or more adds a track option of its own.
            If editVid.remuxvideo = True Then
                If Len(editVid.inputformat) >= 3 Then
                    If Mid(editVid.inputformat, Len(editVid.inputformat) - 2, 3) = "AVC" Then cmd = "V_MPEG4/ISO/AVC, """ & editVid.Video & """"
                    If Len(editVid.inputformat) >= 4 Then
                        If Mid(editVid.inputformat, Len(editVid.inputformat) - 3, 4) = "VC-1" Then cmd = "V_MS/VFW/WVC1, """ & editVid.Video & """"
                        If Len(editVid.inputformat) >= 10 Then
                            If Mid(editVid.inputformat, Len(editVid.inputformat) - 9, 10) = "MPEG Video" Then cmd = "V_MPEG-2, """ & editVid.Video & """"
                        End If
                    End If

                    If Len(editVid.inputformat) >= 8 Then
                        If Mid(editVid.inputformat, 1, 8) = "Matroska" Then cmd &= ", track=1"
                    End If

                    If editVid.VideoID > -1 And cmd <> "" Then cmd &= ", track=" & editVid.VideoID
                    If cmd <> "" Then bwriter.WriteLine(cmd)
                End If
            Else
                ' Must name the same file that x264output gives x264 for Blu-ray.
                bwriter.WriteLine("V_MPEG4/ISO/AVC, """ & tempDir & "\video.264""")
            End If

            If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
                If editVid.separatefile = False Then
                    ' Encoded audio is listed as tempDir\audio.ac3. Remuxed audio is tagged from
                    ' audioformat, and a format outside the five listed leaves cmd empty so no
                    ' line is written.
                    If editVid.remuxaudio = False Then
                        bwriter.WriteLine("A_AC3, """ & tempDir & "\audio.ac3""")
                    Else
                        cmd = ""
                    Select Case editVid.audioformat
                        Case "AC-3" : cmd = "A_AC3, """ & editVid.Video & """"
                        Case "DTS" : cmd = "A_DTS, """ & editVid.Video & """"
                        Case "AAC" : cmd = "A_AAC, """ & editVid.Video & """"
                        Case "MPEG Audio" : cmd = "A_MP3, """ & editVid.Video & """"
                        Case "LPCM" : cmd = "A_LPCM, """ & editVid.Video & """"
                    End Select
                    If cmd <> "" And editVid.AudioID > -1 Then cmd &= ", track=" & editVid.AudioID

                    If Len(editVid.inputformat) >= 8 Then
                        ' Matroska inputs add track=2 after any AudioID option, in the same way
                        ' the video line adds track=1.
                        If Mid(editVid.inputformat, 1, 8) = "Matroska" Then cmd &= ", track=2"
                    End If
                        If cmd <> "" Then bwriter.WriteLine(cmd)
                    End If
                Else
                    Dim intchan As Integer
                    For intchan = 0 To editVid.tracks.Count - 1
                        ' Encoded tracks are listed as audioN.ac3 with their zero-based index.
                        ' Remuxed tracks are tagged from their format, and unlisted formats write
                        ' no line.
                        If editVid.tracks(intchan).remux = False Then
                            bwriter.WriteLine("A_AC3, """ & tempDir & "\audio" & intchan & ".ac3""")
                Else
                            cmd = ""
                            Select Case editVid.tracks(intchan).format
                                Case "AC-3" : cmd = "A_AC3, """ & editVid.tracks(intchan).path & """"
                                Case "DTS" : cmd = "A_DTS, """ & editVid.tracks(intchan).path & """"
                                Case "AAC" : cmd = "A_AAC, """ & editVid.tracks(intchan).path & """"
                                Case "MPEG Audio" : cmd = "A_MP3, """ & editVid.tracks(intchan).path & """"
                                Case "LPCM" : cmd = "A_LPCM, """ & editVid.tracks(intchan).path & """"
                            End Select

                            If cmd <> "" Then bwriter.WriteLine(cmd)
                        End If
                    Next
                End If
            End If

            ' The finished meta file is copied into the log so the exact tsMuxer input appears
            ' with the job.
            bwriter.Close()
            Dim fReader As StreamReader = File.OpenText(tempDir & "\bluray.meta")

            Do While fReader.Peek() > -1
                lWrite.WriteLine(fReader.ReadLine)
            Loop
            fReader.Close()
            lWrite.WriteLine()
            lWrite.WriteLine()
        End If

        'declares variables for first pass
        Dim levelstr As String
        Dim maxrstr As String
        Dim input As String
        Dim ipodstr As String
        Dim x264output As String
        Dim output As String
        Dim profilestr As String
        Dim sarstr As String

        strPass1Frame = "Loading Video"

        levelstr = ""
        maxrstr = ""
        ' The quoted script path keeps a trailing space because it is placed last on each x264
        ' line, before strfullrange is appended.
        input = """" & tempDir & "\Avisynth.avs"" "
        ipodstr = ""
        ' -ipod is an mp4box switch and is used only for MP4 output, in the mux line further down.
        If editVid.iPod = True And editVid.MKV = False Then ipodstr = " -ipod"
        ' --level is added only when the profile is enforced and the level is above 0, the same
        ' condition that enabled the size and rate table.
        If editVid.EnforceProfile = True And vidlevel > 0 Then levelstr = " --level " & editVid.x264level
        If editVid.usemaxrate = True Then maxrstr = " --vbv-maxrate " & editVid.maxbitrate
        ' With an audio stage, x264 writes tempDir\video.mp4 for the muxer to combine. Without one
        ' it writes the final output file directly.
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            x264output = """" & tempDir & "\video.mp4"" "
        Else
            x264output = """" & editVid.outfile & """ "
        End If

        ' Blu-ray always encodes a raw .264 stream, which Bluray.meta names above.
        If editVid.bluray = True Then x264output = """" & tempDir & "\video.264"" "

        profilestr = ""
        sarstr = ""
        If editVid.EnforceProfile = True Then profilestr = " --profile " & editVid.X264Profile.ToLower
        If editVid.blackbars = False Or editVid.MaxSize = False Then
            ' The SAR is the display width the output aspect implies at this height, over the
            ' actual width. For 720x480 at an aspect of 1.7778: 720 / 480 = 1.5, and 720 x 1.7778
            ' / 1.5 = 853.3, truncated to 853, giving "853:720". A result equal to the width is
            ' written as 1:1.
            sarstr = Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) & ":" & editVid.outputWidth
            If Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) = editVid.outputWidth Then sarstr = "1:1"
        ElseIf editVid.UseOAspect = True Then
            ' When black bars pad to the maximum frame, the SAR is taken from MaxWidth, MaxHeight
            ' and OAspect instead of the output size. Without UseOAspect it is 1:1.
            sarstr = Int(editVid.MaxWidth * editVid.OAspect / (editVid.MaxWidth / editVid.MaxHeight)) & ":" & editVid.MaxWidth
        Else
            sarstr = "1:1"
        End If

        sarstr = " --sar " & sarstr

        ' A two-pass job sends pass 1 output to NUL, since that pass only needs to produce the
        ' stats file. int1Pass records how many passes will run.
        If editVid.onepass = True Then
            output = x264output
            int1Pass = 1
        Else
            output = "NUL"
            int1Pass = 2
        End If

        BuildXArgs()
        ' Filetrick holds strAlgorithm as it stands after BuildXArgs, and the value is written
        ' back once the pass-1 lines are built, before the pass-2 line uses it.
        Dim Filetrick As String = strAlgorithm
        'builds up the command
        strpass1cli = profilestr & levelstr & strPreset & strTuning & " --pass 1 --bitrate " & editVid.OutputVBitrate & " --stats """ & editVid.stats & """" & strfirstpass & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & maxrstr & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & sarstr & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & output & " " & input & strfullrange
        ' CRF mode has no --pass, --bitrate or --stats and writes straight to x264output.
        If editVid.onepass = True And editVid.CQ = True Then strpass1cli = profilestr & levelstr & strPreset & strTuning & " --crf " & editVid.Quality & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & maxrstr & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & sarstr & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & x264output & " " & input & strfullrange
        strAlgorithm = Filetrick
        ' Pass 2 repeats the pass-1 options except strfirstpass, reads the same stats file, and
        ' writes to x264output.
        strpass2cli = profilestr & levelstr & strPreset & strTuning & " --pass 2 --bitrate " & editVid.OutputVBitrate & " --stats """ & editVid.stats & """" & strinter & strintra & strKeyframe & strGOP & strrefframes & strlookahead & strMBTree & strMixed & strPsycho & strpskip & strBFrames & strAdaptive & strPyramid & strRDO & strbidirectional & strWeighted & strbmode & strDeblocking & strFilter & strCABAC & strSubpixel & straud & strnalhrd & strchroma & strtrellis & strpsyrd & strPartitions & strMinQ & strMaxQ & strmaxqd & striandp & strpandb & strchromaqp & strBuffer & maxrstr & stribuffer & strVariance & strQC & strBlur & strBlurq & strScene & strbias & strAlgorithm & strRange & strThreads & " --thread-input" & strSlices & strMaxSlices & strMaxSlicesMbs & straqmode & straqstrength & sarstr & strdct & strpnsr & strssim & strInterlaced & strnoise & strweightp & editVid.custom & " --output " & x264output & " " & input & strfullrange
        ' A one-pass job has no second command line, which also keeps it out of the log below.
        If editVid.onepass = True Then strpass2cli = ""

        'Writes the command to the logfile

        lWrite.WriteLine("Command Line:")
        lWrite.WriteLine()
        ' Command lines are logged only when video is recompressed, because remuxed video never
        ' runs x264.
        If editVid.remuxvideo = False Then
            lWrite.WriteLine(strpass1cli)
            If strpass2cli <> "" Then lWrite.WriteLine(strpass2cli)
        End If

        'creates AC-3 encoding batch file
        Dim encoderWriter As StreamWriter
        ' audio.bat receives one encoder command per line. The audio stage later runs each line
        ' through its own cmd process instead of executing the file as a batch.
        encoderWriter = File.CreateText(tempDir & "\audio.bat")
        ' deletem has tracktotal+1 slots and is filled per line written to audio.bat, not per
        ' source track. True means that line is an AAC (neroaacenc) encode and False means AC-3
        ' (ffmpeg). The audio run below picks the progress parser by it, so the two must stay
        ' in step.
        If editVid.separatefile = False Then tracktotal = 0 Else tracktotal = editVid.tracks.Count
        Dim deletem(tracktotal) As Boolean

        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            ' intnoaudio is 1 when there is an audio stage and 2 when there is none.
            intnoaudio = 1
            If editVid.separatefile = False Then
                ' Single-file audio is encoded unless MKV output remuxes it. MKV encodes to AC-3
                ' when AAC is off or for Blu-ray; every other case, MP4 output included, encodes
                ' to AAC.
                If Not (editVid.MKV = True And editVid.remuxaudio = True) Then
                    If editVid.MKV = True And (editVid.AAC = False Or editVid.bluray = True) Then
                        If File.Exists(tempDir & "\audio.ac3") = True Then File.Delete(tempDir & "\audio.ac3")
                        ' Any old audio.ac3 is removed and a copy of toolDir\audio.ac3 is put in
                        ' its place before the encoder line is written.
                        File.Copy(toolDir & "\audio.ac3", tempDir & "\audio.ac3")
                        ' avs2wav is given - as its output and ffmpeg reads the pipe through -i -.
                        ' -ab takes kilobits with a k suffix, so 384 is written as 384k.
                        encoderWriter.WriteLine("avs2wav """ & tempDir & "\Audio.avs"" - | ffmpeg -i - -y -acodec ac3 -ab " & editVid.OutputABitrate & "k """ & tempDir & "\audio.ac3""")
                        deletem(0) = False
                    Else
                        If File.Exists(tempDir & "\audio.mp4") = True Then File.Delete(tempDir & "\audio.mp4")
                        File.Copy(toolDir & "\audio.mp4", tempDir & "\audio.mp4")
                        Dim straac As String
                        ' An AACMode outside 0 to 3 leaves straac unset, which concatenates as
                        ' nothing, so no profile switch is passed.
                        Select Case editVid.AACMode
                            Case 0 : straac = ""
                            Case 1 : straac = "-lc "
                            Case 2 : straac = "-he "
                            Case 3 : straac = "-hev2 "
                        End Select
                        ' neroaacenc takes -br in bits per second, so 128 kbps is written as
                        ' 128000. -ignorelength lets it read a piped WAV whose header length
                        ' cannot be relied on.
                        encoderWriter.WriteLine("avs2wav """ & tempDir & "\Audio.avs"" - | neroaacenc -ignorelength " & straac & "-br " & editVid.OutputABitrate * 1000 & " -if - -of """ & tempDir & "\audio.mp4""")
                        deletem(0) = True
                    End If
                End If
            Else
                Dim intchan As Integer
                Dim intrack As Integer
                For intchan = 0 To editVid.tracks.Count - 1
                    If Not (editVid.MKV = True And editVid.tracks(intchan).remux = True) Then
                        ' intrack counts only tracks that actually get a line, which keeps deletem
                        ' aligned with the lines of audio.bat. If track 0 is remuxed and track 1
                        ' is AAC, the first line encodes audio1.mp4 and sets deletem(0) to True.
                        intrack = intrack + 1
                        If editVid.MKV = True And (editVid.tracks(intchan).AAC = False Or editVid.bluray = True) Then
                            If File.Exists(tempDir & "\audio" & intchan & ".ac3") = True Then File.Delete(tempDir & "\audio" & intchan & ".ac3")
                            File.Copy(toolDir & "\audio.ac3", tempDir & "\audio" & intchan & ".ac3")
                            encoderWriter.WriteLine("avs2wav """ & tempDir & "\Audio" & intchan & ".avs"" - | ffmpeg -i - -y -acodec ac3 -ab " & editVid.tracks(intchan).outputbitrate & "k """ & tempDir & "\audio" & intchan & ".ac3""")
                            deletem(intrack - 1) = False
                        Else
                            If File.Exists(tempDir & "\audio" & intchan & ".mp4") = True Then File.Delete(tempDir & "\audio" & intchan & ".mp4")
                            File.Copy(toolDir & "\audio.mp4", tempDir & "\audio" & intchan & ".mp4")
                            Dim straac As String
                            Select Case editVid.tracks(intchan).AACMode
                                Case 0 : straac = ""
                                Case 1 : straac = "-lc "
                                Case 2 : straac = "-he "
                                Case 3 : straac = "-hev2 "
                            End Select
                            encoderWriter.WriteLine("avs2wav """ & tempDir & "\Audio" & intchan & ".avs"" - | neroaacenc -ignorelength " & straac & "-br " & editVid.tracks(intchan).outputbitrate * 1000 & " -if - -of """ & tempDir & "\audio" & intchan & ".mp4""")
                            deletem(intrack - 1) = True
                        End If
                    End If
                Next
            End If
        Else
            intnoaudio = 2
        End If


        encoderWriter.Close()
        Dim audioReader As StreamReader
        ' tracktotal is recounted as the number of lines actually in audio.bat. It sizes runaudio
        ' below, and each line is copied into the log.
        audioReader = File.OpenText(tempDir & "\audio.bat")
        tracktotal = 0
        While audioReader.Peek() > -1
            tracktotal = tracktotal + 1
            lWrite.WriteLine(audioReader.ReadLine)
        End While
        audioReader.Close()

        str = ""
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            'declares variables for second command line
            Dim vidin As String = tempDir & "\video.mp4"

            ' For MP4 output, the #1:fps= suffix has mp4box import track 1 at the job's output
            ' rate, written with a period decimal. Remuxed video replaces vidin with the source
            ' file on the next line, suffix included.
            If editVid.MKV = False Then vidin &= "#1:fps=" & editVid.outputfps.ToString(CultureInfo.InvariantCulture)
            If editVid.remuxvideo = True Then vidin = editVid.Video
            If editVid.separatefile = False Then
                If editVid.MKV = True Then
                    If editVid.remuxaudio = True Then
                        If dgformat2 = True Or avcformat = True Then
                            ' -A -S keeps only video from the first file and -D -S only audio from
                            ' the second. --sync gets the delay converted from seconds to
                            ' milliseconds, so 0.25 becomes 250.
                            str = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & vidin & """ -D -S """ & editVid.mpgaudio & """ --sync 2:" & editVid.delay * 1000
                            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -s 0 -D -A """ & editVid.subtitle & """"
                            ' --track-order lists file:track pairs: track 1 of the video file,
                            ' then track 1 of the audio file, then track 0 of the subtitle file
                            ' when one was added.
                            str &= " --track-order 0:1,1:1"
                            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= ",2:0"
                        Else
                            str = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & vidin & """ -D -S """ & editVid.Video & """"
                            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -s 0 -D -A """ & editVid.subtitle & """"
                            str &= " --track-order 0:1,1:1"
                            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= ",2:0"
                        End If
                    ElseIf editVid.AAC = False Then
                        str = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & vidin & """ -D -S """ & tempDir & "\audio.ac3"""
                        If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -s 0 -D -A """ & editVid.subtitle & """"
                        str &= " --track-order 0:1,1:1"
                        If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= ",2:0"
                    Else
                        str = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & vidin & """ -D -S """ & tempDir & "\audio.mp4" & """"
                        If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -s 0 -D -A """ & editVid.subtitle & """"
                        str &= " --track-order 0:1,1:1"
                        If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= ",2:0"
                    End If
                Else
                    str = "mp4box" & ipodstr & " -add """ & vidin & """ -add """ & tempDir & "\audio.mp4" & """"
                    If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -add """ & editVid.subtitle & """"
                    str &= " -new """ & editVid.outfile & """"
                End If
            Else
                If editVid.MKV = True Then
                    ' Each track adds one audio-only input in index order: the source path for
                    ' remuxed tracks, and otherwise audioN.ac3 or audioN.mp4 depending on the
                    ' track's AAC flag.
                    str = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & vidin & """"
                    Dim ic As Integer
                    For ic = 0 To editVid.tracks.Count - 1
                        If editVid.tracks(ic).remux = True Then
                            str &= " -D -S """ & editVid.tracks(ic).path & """"
                        ElseIf editVid.tracks(ic).AAC = False Then
                            str &= " -D -S """ & tempDir & "\audio" & ic & ".ac3"""
                        Else
                            str &= " -D -S """ & tempDir & "\audio" & ic & ".mp4"""
                        End If
                    Next
                    If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -s 0 -D -A """ & editVid.subtitle & """"
                    Dim trackorder As String
                    trackorder = " --track-order 0:1"
                    Dim ic1 As Integer
                    For ic1 = 0 To editVid.tracks.Count - 1
                        ' File numbers follow the order the inputs were added. Two tracks plus
                        ' subtitles give " --track-order 0:1,1:1,2:1,3:0".
                        trackorder = trackorder & "," & ic1 + 1 & ":1"
                    Next
                    If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then trackorder = trackorder & "," & editVid.tracks.Count + 1 & ":0"
                    str &= trackorder
                Else
                    ' MP4 output adds the video, every track's audioN.mp4 in index order, and
                    ' subtitles when the file exists, then names the output with -new.
                    str = "mp4box" & ipodstr & " -add """ & vidin & """"
                    Dim ic As Integer
                    For ic = 0 To editVid.tracks.Count - 1
                        str &= " -add """ & tempDir & "\audio" & ic & ".mp4"""
                    Next
                    If editVid.usesubs = True And File.Exists(editVid.subtitle) = True Then str &= " -add """ & editVid.subtitle & """"
                    str &= " -new """ & editVid.outfile & """"
                End If
            End If
        End If

        'writes the bluray mux process if necessary
        If editVid.bluray = True Then
            ' Blu-ray output replaces whatever mux command was built with a TSMuxer call on
            ' Bluray.meta.
            str = "TSMuxer """ & tempDir & "\Bluray.meta"" """ & editVid.outfile & """"
        End If
        lWrite.WriteLine(str)

        lWrite.WriteLine()
        lWrite.WriteLine()
        'starts the first pass
        'starts the first pass
        If strcmdGo = "Start Encoding" Then GoTo SkipAll
        ' x264 is started directly, not through cmd, so its own stderr stream can be captured
        ' without a shell in between.
        If editVid.remuxvideo = False Then
            Dim x264pass1 As New Process
            x264pass1.StartInfo.FileName = toolDir & "\x264.exe"
            x264pass1.StartInfo.Arguments = strpass1cli
            x264pass1.StartInfo.WorkingDirectory = toolDir
            x264pass1.StartInfo.UseShellExecute = False
            x264pass1.StartInfo.RedirectStandardError = True
            x264pass1.StartInfo.CreateNoWindow = True
            ' Only stderr is redirected and read asynchronously by x264_Data. intPass is set
            ' before Start so it already holds the current pass when the first output arrives.
            AddHandler x264pass1.ErrorDataReceived, AddressOf x264_Data
            lWrite.WriteLine("Starting encode - Pass 1...")
            intPass = 1
            x264pass1.Start()
            ' PriorityClass can only be set once the process exists, so it follows Start. Any
            ' output produced before BeginErrorReadLine stays buffered in the pipe and is read
            ' afterwards.
            x264pass1.PriorityClass = ProcessPriorityClass.Idle
            x264pass1.BeginErrorReadLine()
            ' The parameterless WaitForExit also waits for the redirected stream to reach its end,
            ' so x264_Data has received every line before the pass is logged as finished.
            x264pass1.WaitForExit()

            lWrite.WriteLine("Pass 1 Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()
        End If

        ' The pass-1 display is set to finished even for remuxed video, so its bar always reads
        ' full at 1000 once this point is reached.
        strPass1Frame = ""
        strPass1Time = "FINISHED"
        sngpass1Bar = 1000

        'if required, starts the second pass and updates the progress status accordingly
        'starts the second pass
        If strcmdGo = "Start Encoding" Then GoTo SkipAll
        ' The second pass runs only for recompressed two-pass jobs and reuses the same stderr
        ' handler, with intPass now set to 2.
        If editVid.remuxvideo = False And editVid.onepass = False Then
            strpass2frame = "Loading Video"
            Dim x264pass2 As New Process
            x264pass2.StartInfo.FileName = toolDir & "\x264.exe"
            x264pass2.StartInfo.Arguments = strpass2cli
            x264pass2.StartInfo.WorkingDirectory = toolDir
            x264pass2.StartInfo.UseShellExecute = False
            x264pass2.StartInfo.RedirectStandardError = True
            x264pass2.StartInfo.CreateNoWindow = True
            AddHandler x264pass2.ErrorDataReceived, AddressOf x264_Data
            lWrite.WriteLine("Starting encode - Pass 2...")
            intPass = 2
            x264pass2.Start()
            x264pass2.PriorityClass = ProcessPriorityClass.Idle
            x264pass2.BeginErrorReadLine()
            x264pass2.WaitForExit()
            lWrite.WriteLine("Pass 2 Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()
        End If
        strpass2frame = ""
        strpass2time = "FINISHED"
        sngpass2bar = 1000


        If strcmdGo = "Start Encoding" Then GoTo SkipAll
        ' audio.bat is opened even when there is no audio stage, and it is closed after the audio
        ' and mux block. A stop request inside that block closes it before jumping.
        audioReader = File.OpenText(tempDir & "\audio.bat")
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            straudioframe = "Loading Audio"

            ' runaudio is filled from index 1 up to tracktotal, one process per line of audio.bat,
            ' and index 0 stays unused. Each line runs and is waited on before the next starts.
            Dim runaudio(tracktotal) As Process
            trackcount = 0
            While audioReader.Peek() > -1
                trackcount = trackcount + 1

                runaudio(trackcount) = New Process

                runaudio(trackcount).StartInfo.FileName = "cmd.exe"
                runaudio(trackcount).StartInfo.Arguments = " /c " & audioReader.ReadLine
                runaudio(trackcount).StartInfo.WorkingDirectory = toolDir
                runaudio(trackcount).StartInfo.UseShellExecute = False
                runaudio(trackcount).StartInfo.RedirectStandardError = True
                runaudio(trackcount).StartInfo.CreateNoWindow = True

                ' Line k of audio.bat uses deletem(k - 1). For MKV output, False selects the AC-3
                ' parser; every other case uses the AAC parser.
                If editVid.MKV = True And deletem(trackcount - 1) = False Then
                    AddHandler runaudio(trackcount).ErrorDataReceived, AddressOf AC3_Data
                Else
                    AddHandler runaudio(trackcount).ErrorDataReceived, AddressOf AAC_Data
                End If

                lWrite.WriteLine("Starting encode - Audio Track #" & trackcount & "...")

                runaudio(trackcount).Start()
                runaudio(trackcount).PriorityClass = ProcessPriorityClass.Idle
                runaudio(trackcount).BeginErrorReadLine()
                runaudio(trackcount).WaitForExit()

                lWrite.WriteLine("Audio Pass Finished")
                lWrite.WriteLine()
                lWrite.WriteLine()
            End While
            ' The audio bar's finished value is 100, unlike the 1000 used for the x264 passes.
            straudioframe = ""
            straudiotime = "FINISHED"
            sngaudiobar = 100
            If strcmdGo = "Start Encoding" Then
                audioReader.Close()
                GoTo SkipAll
            End If
            Dim runmuxing As New Process

            runmuxing.StartInfo.FileName = "cmd.exe"
            ' The whole mux command runs through cmd /c from toolDir, so the muxer names in str
            ' are found relative to that directory.
            runmuxing.StartInfo.Arguments = " /c " & str
                runmuxing.StartInfo.WorkingDirectory = toolDir
            runmuxing.StartInfo.UseShellExecute = False
            ' The mux step reads standard output, not standard error as the encoders do.
            runmuxing.StartInfo.RedirectStandardOutput = True
            runmuxing.StartInfo.CreateNoWindow = True

            ' MKV output uses the mkvmerge parser unless Blu-ray is set, in which case the tsMuxer
            ' parser is used. Every other output uses the mp4box parser.
            If editVid.MKV = True Then
                    If editVid.bluray = False Then AddHandler runmuxing.OutputDataReceived, AddressOf MKV_Data Else AddHandler runmuxing.OutputDataReceived, AddressOf tsMuxer_Data
                Else
                AddHandler runmuxing.OutputDataReceived, AddressOf MP4_Data
            End If

                lWrite.WriteLine("Starting Muxing...")
            ' muxmax sets the mux bar's full scale. An MP4 job with two separate tracks gives (2 +
            ' 2) x 100 = 400, plus 100 with subtitles, for 500. Blu-ray always uses 100.
            If editVid.separatefile = True And editVid.MKV = False Then
                muxmax = (2 + editVid.tracks.Count) * 100
            Else
                muxmax = 300
            End If
            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True And editVid.MKV = False Then muxmax = muxmax + 100
            If editVid.bluray = True Then muxmax = 100
            runmuxing.Start()
            runmuxing.PriorityClass = ProcessPriorityClass.Idle
            runmuxing.BeginOutputReadLine()
            runmuxing.WaitForExit()

            lWrite.WriteLine("Muxing Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()
            sngmuxbar = muxmax
            strmuxtime = "FINISHED"

        End If
        audioReader.Close()

        If strcmdGo = "Start Encoding" Then GoTo SkipAll
        ' A Blu-ray job without an audio stage still needs TSMuxer to build its output from
        ' video.264. The mux block above runs only when there is audio, so this block covers the
        ' other case.
        If Not ((editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False) And editVid.bluray = True Then
            Dim runmuxing As New Process

            runmuxing.StartInfo.FileName = "cmd.exe"
            runmuxing.StartInfo.Arguments = " /c " & str
                runmuxing.StartInfo.WorkingDirectory = toolDir
                runmuxing.StartInfo.UseShellExecute = False
                runmuxing.StartInfo.RedirectStandardOutput = True
                runmuxing.StartInfo.CreateNoWindow = True

            If editVid.MKV = True Then
                If editVid.bluray = False Then AddHandler runmuxing.OutputDataReceived, AddressOf MKV_Data Else AddHandler runmuxing.OutputDataReceived, AddressOf tsMuxer_Data
            Else
                AddHandler runmuxing.OutputDataReceived, AddressOf MP4_Data
            End If

            lWrite.WriteLine("Starting Muxing...")
            If editVid.separatefile = True And editVid.MKV = False Then
                muxmax = (2 + editVid.tracks.Count) * 100
            Else
                muxmax = 300
            End If
            If editVid.usesubs = True And File.Exists(editVid.subtitle) = True And editVid.MKV = False Then muxmax = muxmax + 100
            If editVid.bluray = True Then muxmax = 100
            runmuxing.Start()
            runmuxing.PriorityClass = ProcessPriorityClass.Idle
            runmuxing.BeginOutputReadLine()
            runmuxing.WaitForExit()

            lWrite.WriteLine("Muxing Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()
            sngmuxbar = muxmax
            strmuxtime = "FINISHED"
        End If
        ' The job is marked encoded after the last external stage. A jump to SkipAll never reaches
        ' this line, so a stopped job keeps its previous flag.
        editVid.encoded = True
            'imports to iTunes if the option is selected
        If useiTunes = True And editVid.iPod = True And editVid.MKV = False Then ImportItunes()

        ' The finished job is stored back into the list. The method then pumps UI messages until
        ' setencode reads False again, so it does not return to its caller before that.
        videoList(currentjob) = editVid
            setencode = True
        While setencode = True
            Application.DoEvents()
        End While

        'Resets the current directory
SkipAll:
        ' Every GoTo SkipAll lands here. Returning to tempDir lets the relative names in the
        ' cleanup command match the working files, after which they are deleted.
        System.IO.Directory.SetCurrentDirectory(tempDir)

        'cleans up the working directory
        Shell("cmd /c del audio*.avs avisynth.avs audio*.mp4 audio*.ac3 audio.bat bluray.meta video.264", AppWinStyle.Hide, True)

    End Sub
    
#End Region

End Class
