' Runs one queued encode job from start to finish on the calling thread. It first caps the output
' size and frame rate to the chosen H.264 level. It then writes the Avisynth video and audio
' scripts into tempDir, test-runs them, and builds the x264, audio and mux command lines, which it
' runs one after another. Job settings pass through the shared editVid record, which is copied
' into videoList(currentjob) around Test_Videos and again at the end; the strpass*, sng*bar,
' straudio*, strmux*, muxmax and intpass fields carry progress for the output handlers. Each stage
' writes what it generated to lWrite before running it. A strcmdGo value of "Start Encoding"
' signals cancellation, and each check on it jumps to cancelencode, which deletes the temporary
' scripts, batch file and meta file.
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Threading
Imports System.Diagnostics

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Cancellation, a failed script test and a finished job all end at the cancelencode label, so
    ''' the temp-file cleanup at the bottom runs on each of those paths.
    ''' </summary>
    Sub Encode_Video()

        ' Numbers are joined to strings with & throughout this method, and those conversions use
        ' the current culture. Switching this thread to the invariant culture makes fps, aspect
        ' and delay values come out with a period, such as 23.976, in the scripts and command
        ' lines. Under a comma-decimal locale they would come out as 23,976, which the scripts and
        ' tools cannot parse.
        Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        'Set directory
        Directory.SetCurrentDirectory(tempDir)

        'Delete All old files
        Shell("cmd /c del avisynth.avs video.avs vtest.avs audio*.avs atest.avs video.mp4 audio.mp4 audio.ac3 audio.wav *.bat *stat*", AppWinStyle.Hide, True)

        'Stop threads from updating
        setstatus = True

        ' audioairead reads audio.bat twice: once to copy it into the log and count its lines, and
        ' later to run each line as a separate audio encode. plugbgwAudio is opened again for
        ' every audio script the track loop writes. intTrack is the shared counter for all of the
        ' track loops below.
        Dim audioairead As StreamReader
        Dim plugbgwAudio As StreamWriter
        Dim intTrack As Integer

        'forced profile level may change due to fps and resolution limits. Store original choice
        Dim OLevel As Single = editVid.x264level
        ' With EnforceProfile off, OLevel becomes 0. No Case below then matches, the retest after
        ' the level block is skipped, and no --level argument is built for x264.
        If editVid.EnforceProfile = False Then OLevel = 0

        ' Each level case first tests whether the current output fits any of that level's (width,
        ' height, fps) pairs. If none fits, the rate chooses a tier. Above the level's highest
        ' listed rate, the rate is clamped through changefps/customfps and the frame is capped to
        ' the size paired with that rate. Otherwise the frame is capped to the largest size whose
        ' rate limit the current rate still meets. A cap is set only when the frame is larger than
        ' it, and only MaxSize/MaxX/MaxY and changefps/customfps change here.
        Select Case OLevel
            Case Is = 1
                ' And binds tighter than Or, so the condition reads as a list of width-height-fps
                ' alternatives. Example: 320x240 at 25 fps fits neither pair. 25 is not above 30.9
                ' but is above 15, so the frame is capped to 128x96, the size allowed up to 30.9
                ' fps, and the rate is left alone.
                If Not (editVid.outputWidth <= 128 And editVid.outputHeight <= 96 And editVid.outputfps <= 30.9 Or editVid.outputWidth <= 176 And editVid.outputHeight <= 144 And editVid.outputfps <= 15) Then
                    Select Case editVid.outputfps
                        Case Is > 30.9
                            ' The rate is clamped to the level's highest listed rate, and the size
                            ' check that follows applies the frame limit paired with that rate.
                            editVid.changefps = True
                            editVid.customfps = 30.9
                            If editVid.outputWidth > 128 Or editVid.outputHeight > 96 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 128
                                editVid.MaxY = 96
                            End If
                        Case Is > 15
                            If editVid.outputWidth > 128 Or editVid.outputHeight > 96 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 128
                                editVid.MaxY = 96
                            End If
                        Case Else
                            If editVid.outputWidth > 176 Or editVid.outputHeight > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                    End Select
                End If
            Case Is = 1.1
                ' Example for this level: 352x288 at 25 fps fails all three pairs. 25 is not above
                ' 30.3 but is above 10, so the frame is capped to 176x144.
                If Not (editVid.outputWidth <= 176 And editVid.outputHeight <= 144 And editVid.outputfps <= 30.3 Or editVid.outputWidth <= 320 And editVid.outputHeight <= 240 And editVid.outputfps <= 10 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 288 And editVid.outputfps <= 7.5) Then
                    Select Case editVid.outputfps
                        Case Is > 30.3
                            editVid.changefps = True
                            editVid.customfps = 30.3
                            If editVid.outputWidth > 176 Or editVid.outputHeight > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                        Case Is > 10
                            If editVid.outputWidth > 176 Or editVid.outputHeight > 144 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 176
                                editVid.MaxY = 144
                            End If
                        Case Is > 7.5
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            ' Only rates of 7.5 fps or less reach this branch, which allows the
                            ' largest frame of the level.
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            Case Is = 1.2
                ' Example: 352x288 at 18 fps fails the first pair on width and the second on rate.
                ' 18 is above 15.2, so the frame is capped to 320x240.
                If Not (editVid.outputWidth <= 320 And editVid.outputHeight <= 240 And editVid.outputfps <= 20 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 288 And editVid.outputfps <= 15.2) Then
                    Select Case editVid.outputfps
                        Case Is > 20
                            editVid.changefps = True
                            editVid.customfps = 20
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 15.2
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            Case Is = 1.3
                ' Example: 720x480 at 29.97 fps fails both pairs on width. 29.97 is not above 30,
                ' so Case Else caps the frame to 352x288.
                If Not (editVid.outputWidth <= 320 And editVid.outputHeight <= 240 And editVid.outputfps <= 36 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 288 And editVid.outputfps <= 30) Then
                    Select Case editVid.outputfps
                        Case Is > 36
                            editVid.changefps = True
                            editVid.customfps = 36
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 30
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            Case Is = 2
                ' This level uses the same pairs, rate clamp and frame caps as the 1.3 case above.
                If Not (editVid.outputWidth <= 320 And editVid.outputHeight <= 240 And editVid.outputfps <= 36 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 288 And editVid.outputfps <= 30) Then
                    Select Case editVid.outputfps
                        Case Is > 36
                            editVid.changefps = True
                            editVid.customfps = 36
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Is > 30
                            If editVid.outputWidth > 320 Or editVid.outputHeight > 240 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 320
                                editVid.MaxY = 240
                            End If
                        Case Else
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 288 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 288
                            End If
                    End Select
                End If
            Case Is = 2.1
                ' Example: 720x576 at 25 fps fails both pairs on width. 25 is not above 25, so
                ' Case Else caps the frame to 352x576.
                If Not (editVid.outputWidth <= 352 And editVid.outputHeight <= 480 And editVid.outputfps <= 30 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 576 And editVid.outputfps <= 25) Then
                    Select Case editVid.outputfps
                        Case Is > 30
                            editVid.changefps = True
                            editVid.customfps = 30
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 25
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            Case Is = 2.2
                ' Example: 720x480 at 29.97 fps fits none of the four pairs. 29.97 is not above
                ' 30.7 but is above 25.6, so the frame is capped to 352x480.
                If Not (editVid.outputWidth <= 352 And editVid.outputHeight <= 480 And editVid.outputfps <= 30.7 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 576 And editVid.outputfps <= 25.6 Or editVid.outputWidth <= 720 And editVid.outputHeight <= 480 And editVid.outputfps <= 15 Or editVid.outputWidth <= 720 And editVid.outputHeight <= 576 And editVid.outputfps <= 12.5) Then
                    Select Case editVid.outputfps
                        Case Is > 30.7
                            editVid.changefps = True
                            editVid.customfps = 30.7
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 25.6
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 15
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                        Case Is > 12.5
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            Case Is = 3
                ' Example: 720x576 at 50 fps fits no pair. 50 is not above 61.4 or 51.1 but is
                ' above 30, so the frame is capped to 352x576, the size allowed up to 51.1 fps.
                If Not (editVid.outputWidth <= 352 And editVid.outputHeight <= 480 And editVid.outputfps <= 61.4 Or editVid.outputWidth <= 352 And editVid.outputHeight <= 576 And editVid.outputfps <= 51.1 Or editVid.outputWidth <= 720 And editVid.outputHeight <= 480 And editVid.outputfps <= 30 Or editVid.outputWidth <= 720 And editVid.outputHeight <= 576 And editVid.outputfps <= 25) Then
                    Select Case editVid.outputfps
                        Case Is > 61.4
                            editVid.changefps = True
                            editVid.customfps = 61.4
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 51.1
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 480
                            End If
                        Case Is > 30
                            If editVid.outputWidth > 352 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 352
                                editVid.MaxY = 576
                            End If
                        Case Is > 25
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Else
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                    End Select
                End If
            Case Is = 3.1
                ' Example: 1280x720 at 60 fps fits no pair. 60 is not above 80 or 66.7 but is
                ' above 30, so the frame is capped to 720x576.
                If Not (editVid.outputWidth <= 720 And editVid.outputHeight <= 480 And editVid.outputfps <= 80 Or editVid.outputWidth <= 720 And editVid.outputHeight <= 576 And editVid.outputfps <= 66.7 Or editVid.outputWidth < 1280 And editVid.outputHeight <= 720 And editVid.outputfps <= 30) Then
                    Select Case editVid.outputfps
                        Case Is > 80
                            editVid.changefps = True
                            editVid.customfps = 80
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Is > 66.7
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 480 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 480
                            End If
                        Case Is > 30
                            If editVid.outputWidth > 720 Or editVid.outputHeight > 576 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 720
                                editVid.MaxY = 576
                            End If
                        Case Else
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                    End Select
                End If
            Case Is = 3.2
                ' Example: 1920x1080 at 30 fps fails both pairs on width. 30 is below 42.2, so
                ' Case Else caps the frame to 1280x1024.
                If Not (editVid.outputWidth <= 1280 And editVid.outputHeight <= 720 And editVid.outputfps <= 60 Or editVid.outputWidth <= 1280 And editVid.outputHeight <= 1024 And editVid.outputfps <= 42.2) Then
                    Select Case editVid.outputfps
                        Case Is > 60
                            editVid.changefps = True
                            editVid.customfps = 60
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 42.2
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Else
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            Case Is = 4
                ' Example: 1920x1080 at 50 fps fits no pair. 50 is not above 68.3 but is above
                ' 30.1, so the frame is capped to 1280x720.
                If Not (editVid.outputWidth <= 1280 And editVid.outputHeight <= 720 And editVid.outputfps <= 68.3 Or editVid.outputWidth <= 1920 And editVid.outputHeight <= 1088 And editVid.outputfps <= 30.1 Or editVid.outputWidth <= 2048 And editVid.outputHeight <= 1024 And editVid.outputfps <= 30) Then
                    Select Case editVid.outputfps
                        Case Is > 68.3
                            editVid.changefps = True
                            editVid.customfps = 68.3
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 30.1
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case 30
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If editVid.outputWidth > 2048 Or editVid.outputHeight > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            Case Is = 4.1
                ' This level uses the same pairs and caps as the level 4 case above.
                If Not (editVid.outputWidth <= 1280 And editVid.outputHeight <= 720 And editVid.outputfps <= 68.3 Or editVid.outputWidth <= 1920 And editVid.outputHeight <= 1088 And editVid.outputfps <= 30.1 Or editVid.outputWidth <= 2048 And editVid.outputHeight <= 1024 And editVid.outputfps <= 30) Then
                    Select Case editVid.outputfps
                        Case Is > 68.3
                            editVid.changefps = True
                            editVid.customfps = 68.3
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case Is > 30.1
                            If editVid.outputWidth > 1280 Or editVid.outputHeight > 720 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1280
                                editVid.MaxY = 720
                            End If
                        Case 30
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If editVid.outputWidth > 2048 Or editVid.outputHeight > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                    End Select
                End If
            Case Is = 4.2
                ' Example: 2560x1440 at 30 fps fails both pairs on width. 30 is not above 60, so
                ' Case Else caps the frame to 2048x1088.
                If Not (editVid.outputWidth <= 1920 And editVid.outputHeight <= 1088 And editVid.outputfps <= 64 Or editVid.outputWidth <= 2048 And editVid.outputHeight <= 1088 And editVid.outputfps <= 60) Then
                    Select Case editVid.outputfps
                        Case Is > 64
                            editVid.changefps = True
                            editVid.customfps = 64
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 60
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Else
                            If editVid.outputWidth > 2048 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1088
                            End If
                    End Select
                End If
            Case Is = 5
                ' Example: 3840x1600 at 24 fps fails the last pair because 3840 is wider than
                ' 3680. 24 is not above 26.7, so Case Else caps the frame to 3680x1536.
                If Not (editVid.outputWidth <= 1920 And editVid.outputHeight <= 1088 And editVid.outputfps <= 72.3 Or editVid.outputWidth <= 2048 And editVid.outputHeight <= 1024 And editVid.outputfps <= 72 Or editVid.outputWidth <= 2048 And editVid.outputHeight <= 1088 And editVid.outputfps <= 67.8 Or editVid.outputWidth <= 2560 And editVid.outputHeight <= 1920 And editVid.outputfps <= 30.7 Or editVid.outputWidth <= 3680 And editVid.outputHeight <= 1536 And editVid.outputfps <= 26.7) Then
                    Select Case editVid.outputfps
                        Case Is > 72.3
                            editVid.changefps = True
                            editVid.customfps = 72.3
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 72
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 67.8
                            If editVid.outputWidth > 2048 Or editVid.outputHeight > 1024 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1024
                            End If
                        Case Is > 30.7
                            If editVid.outputWidth > 2048 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2048
                                editVid.MaxY = 1088
                            End If
                        Case Is > 26.7
                            If editVid.outputWidth > 2560 Or editVid.outputHeight > 1920 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 2560
                                editVid.MaxY = 1920
                            End If
                        Case Else
                            If editVid.outputWidth > 3680 Or editVid.outputHeight > 1536 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 3680
                                editVid.MaxY = 1536
                            End If
                    End Select
                End If
            Case Is = 5.1
                ' Example: 1920x1080 at 144 fps fails the first pair on rate. The rate is clamped
                ' to 120.5, and because the frame already fits 1920x1088, no size cap is set.
                If Not (editVid.outputWidth <= 1920 And editVid.outputHeight <= 1088 And editVid.outputfps <= 120.5 Or editVid.outputWidth <= 4096 And editVid.outputHeight <= 2048 And editVid.outputfps <= 30 Or editVid.outputWidth <= 4096 And editVid.outputHeight <= 2304 And editVid.outputfps <= 26.7) Then
                    Select Case editVid.outputfps
                        Case Is > 120.5
                            editVid.changefps = True
                            editVid.customfps = 120.5
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 30
                            If editVid.outputWidth > 1920 Or editVid.outputHeight > 1088 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 1920
                                editVid.MaxY = 1088
                            End If
                        Case Is > 26.7
                            If editVid.outputWidth > 4096 Or editVid.outputHeight > 2048 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 4096
                                editVid.MaxY = 2048
                            End If
                        Case Else
                            If editVid.outputWidth > 4096 Or editVid.outputHeight > 2304 Then
                                editVid.MaxSize = True
                                editVid.MaxX = 4096
                                editVid.MaxY = 2304
                            End If
                    End Select
                End If
        End Select

        'retest in case we have changed the resolution or framerate
        If OLevel > 0 AndAlso ((editVid.MaxSize And (editVid.MaxX < editVid.outputWidth Or editVid.MaxY < editVid.outputHeight)) Or (editVid.changefps And editVid.customfps < editVid.outputfps)) Then
            ' The condition holds only when a new cap is below the current output, for example
            ' MaxX 352 against an output width of 720, or a customfps below the output rate.
            ' Test_Videos takes no arguments, so the record is written to videoList first and read
            ' back afterwards. Later steps then see whatever it recalculated for this job.
            editVid.calculated = False
            videoList(currentjob) = editVid
            Test_Videos()
            editVid = videoList(currentjob)
        End If

#Region "Prepare SetString Reset Variables"

        'Reset Variables
        strpass1frame = ""
        ' Every progress string, bar, base and pass counter is cleared before the job starts. This
        ' keeps values left over from the previous job out of the display while this one loads.
        strpass1time = ""
        sngPass1bar = 0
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
        intpass = 0

#End Region

        lWrite.WriteLine()
        lWrite.WriteLine("---")
        lWrite.WriteLine()
        ' currentjob is zero-based, so the log numbers jobs from 1: currentjob 0 is written as Job
        ' 1.
        lWrite.WriteLine("Job " & currentjob + 1 & " Started:")
        lWrite.WriteLine()

        Dim fftest As String
        Dim useFF As Boolean
        Dim dgtest As String
        Dim useDG As Boolean
        Dim dgavctest As String
        Dim useDGAVC As Boolean

#Region "Determine Avisynth Source Filter"

        'Determine Avisynth Source Filter
        fftest = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
        ' The extension is the last three characters of the input path, lowercased. C:\clip.MKV
        ' gives mkv and turns the ffms2 loader on, while any other extension leaves it off. The
        ' DirectShow flag just below also turns it off.
        If fftest = "mov" Or fftest = "mp4" Or fftest = "mkv" Or fftest = "avi" Then
            useFF = True
        Else
            useFF = False
        End If

        If editVid.directshow = True Then
            useFF = False
        End If

        ' useDG ends up True only when the format string both ends in MPEG Video or DVD-Video and
        ' begins with MPEG-TS, BDAV, MPEG-PS or MPEG Video. MPEG-PS / MPEG Video qualifies.
        ' Matroska / MPEG Video is set by the first test and cleared by the second. Strings
        ' shorter than ten characters skip both tests.
        dgtest = editVid.inputformat
        If Len(dgtest) >= 10 Then
            If Mid(dgtest, Len(dgtest) - 9, 10) = "MPEG Video" Or Mid(dgtest, Len(dgtest) - 8, 9) = "DVD-Video" Then
                useDG = True
            End If
            If Not (Mid(dgtest, 1, 7) = "MPEG-TS" Or Mid(dgtest, 1, 4) = "BDAV" Or Mid(dgtest, 1, 7) = "MPEG-PS" Or Mid(dgtest, 1, 10) = "MPEG Video") Then
                useDG = False
            End If
        End If

        ' useDGAVC needs an exact match with one of four container/AVC strings. The nested length
        ' checks only guard the comparisons and do not allow partial matches.
        dgavctest = editVid.inputformat
        If Len(dgavctest) >= 9 Then
            If dgavctest = "AVC / AVC" Then
                useDGAVC = True
            End If
            If Len(dgavctest) >= 10 Then
                If dgavctest = "BDAV / AVC" Then
                    useDGAVC = True
                End If
                If Len(dgavctest) >= 13 Then
                    If dgavctest = "MPEG-TS / AVC" Or dgavctest = "MPEG-PS / AVC" Then
                        useDGAVC = True
                    End If
                End If
            End If
        End If

        ' src only labels the decoder in the log. The tests run in rising priority, so a later
        ' True flag replaces an earlier choice: DGAVCIndex outranks DGIndex, and an .avs input
        ' reports AVISynth whatever the other flags hold.
        Dim src As String
        If useFF = True Then
            src = "ffmpegsource"
        Else
            src = "directshowsource"
        End If
        If useDG = True Then
            src = "DGIndex"
        End If
        If useDGAVC = True Then
            src = "DGAVCIndex"
        End If
        If editVid.avs = True Then
            src = "AVISynth"
        End If

#End Region

        lWrite.WriteLine("Input File: " & editVid.Video & " - Decoding with " & src)
        lWrite.WriteLine("Format: " & editVid.inputformat & " / " & editVid.audioformat)
        lWrite.WriteLine("Resolution: " & editVid.inputWidth & " x " & editVid.inputHeight)
        lWrite.WriteLine("Frame Rate: " & editVid.inputfps & " fps")
        lWrite.WriteLine("Length: " & editVid.inputlength)
        ' Track paths are listed only for separate-file jobs. A job that takes its audio from the
        ' video file itself shows only the audio format on the line above.
        If editVid.separatefile = True And editVid.NoAudio = False Then
            lWrite.WriteLine(editVid.tracks.Count & " Audio Track(s) being written:")
            For intTrack = 0 To editVid.tracks.Count - 1
                lWrite.WriteLine("Audio Track #" & intTrack + 1 & ": " & editVid.tracks(intTrack).path)
            Next
        End If
        If editVid.usesubs = True And editVid.subtitle <> "" Then
            lWrite.WriteLine("Using Subtitles: " & editVid.subtitle)
        End If
        lWrite.WriteLine()
        lWrite.WriteLine()
        lWrite.WriteLine("Options Selected:")
        lWrite.WriteLine()

        Dim strtemp As String

        ' strtemp is a scratch string reused for each of the log lines that follow.
        If editVid.MKV = True Then
            strtemp = "MKV"
        Else
            strtemp = "MP4"
        End If
        lWrite.WriteLine("Output Format: " & strtemp)
        ' The iPod choice is logged only for MP4 output, because the -ipod muxer switch built
        ' later is added only when MKV is off.
        If editVid.MKV = True Then
        Else
            If editVid.iPod = True Then
                strtemp = "Format for iPod: Yes"
            Else
                strtemp = "Format for iPod: No"
            End If
            lWrite.WriteLine(strtemp)
        End If
        ' remuxvideo True means the video stream is copied as it is. None of the resize, crop,
        ' deinterlace or rate settings are then logged, and no Avisynth.avs is written below.
        If editVid.remuxvideo = False Then
            lWrite.WriteLine("Recompress Video: Yes")
            If editVid.NoResize = False Then
                If editVid.CustomSize = True Then
                    lWrite.WriteLine("Use custom resolution: " & editVid.outputWidth & " x " & editVid.outputHeight)
                Else
                    lWrite.WriteLine("Automatic Resolution: " & editVid.outputWidth & " x " & editVid.outputHeight)
                End If
            Else
                lWrite.WriteLine("No Resize")
            End If
            If editVid.UseAspect = True Then lWrite.WriteLine("Override Aspect Ratio: " & Math.Round(editVid.AspectRatio, 2))
            If editVid.MaxSize = True Then lWrite.WriteLine("Use maximum resolution of: " & editVid.MaxX & " x " & editVid.MaxY)
            If editVid.blackbars = True Then lWrite.WriteLine("Use Black Bars")
            If editVid.upscale = True Then lWrite.WriteLine("Upscaled from: " & editVid.inputWidth & " x " & editVid.inputHeight)
            ' The autocrop amounts are the difference between the input and cropped dimensions. A
            ' 1920x1080 input cropped to 1920x800 logs 0 x 280.
            If editVid.autocrop = True Then lWrite.WriteLine("Autocropped pixels: " & editVid.inputWidth - editVid.autocroppedwidth & " x " & editVid.inputHeight - editVid.autocroppedheight)
            If editVid.CustomCrop = True Then lWrite.WriteLine("Custom cropped pixels: " & "Left:" & editVid.CropL & ", Right:" & editVid.CropR & ", Top:" & editVid.CropT & ", Bottom:" & editVid.CropB)
            ' When DoubleFPS and changefps are both on, the rate-change text replaces the
            ' double-rate text because it is assigned second. With neither flag set, the mode is
            ' logged as Regular.
            If editVid.Deinterlace = True Then
                strtemp = ""
                If editVid.DoubleFPS = True Then
                    strtemp = "Double Frame Rate - " & editVid.fieldorder
                End If
                If editVid.changefps = True Then
                    strtemp = "Change frame rate to " & editVid.customfps
                End If
                If strtemp = "" Then strtemp = "Regular"
                lWrite.WriteLine("Use Deinterlace: " & strtemp)
            End If
            If editVid.changefps = True And editVid.Deinterlace = False Then
                lWrite.WriteLine("Change Frame Rate to: " & editVid.customfps)
            End If
            ' The downmix is logged only when the input has more than two channels, since a stereo
            ' or mono source has nothing to fold down.
            If editVid.Downmix = True And editVid.inputChannels > 2 Then lWrite.WriteLine("Downmix Audio from " & editVid.inputChannels & " Channels to stereo")
            lWrite.WriteLine()
            lWrite.WriteLine()
            lWrite.WriteLine("Encoding Options:")
            lWrite.WriteLine()
            ' Three modes are possible: one pass at constant quality, one pass at the target
            ' bitrate, or two passes at the target average bitrate. The same onepass/CQ pair
            ' chooses the x264 arguments further down.
            If editVid.onepass = True Then
                If editVid.CQ = True Then
                    strtemp = "1-Pass CQ: " & editVid.Quality
                Else
                    strtemp = "1-Pass Constant Bitrate: " & editVid.OutputVBitrate & " kbps"
                End If
            Else
                strtemp = "2-Pass VBR, Average Bitrate: " & editVid.OutputVBitrate & " kbps"
            End If
            lWrite.WriteLine("Encoding Mode: " & strtemp)
            If editVid.fastpass1 = True Then lWrite.WriteLine("Fast 1st Pass")
        Else
            lWrite.WriteLine("Recompress Video: No")
        End If

        ' A track set to remux is logged as Remux Track even if a custom bitrate is also set,
        ' because that assignment comes last.
        If editVid.separatefile = True And editVid.NoAudio = False Then
            For intTrack = 0 To editVid.tracks.Count - 1
                If editVid.tracks(intTrack).custombitrate = True Then
                    strtemp = "Custom Bitrate: " & editVid.tracks(intTrack).bitrate & " kbps"
                Else
                    strtemp = "Automatic Bitrate: " & editVid.tracks(intTrack).outputbitrate & " kbps"
                End If
                If editVid.tracks(intTrack).remux = True Then strtemp = "Remux Track"
                lWrite.WriteLine("Audio Track #" & intTrack + 1 & " Encoding Mode: " & strtemp)
            Next
        ElseIf editVid.NoAudio = False Then
            If editVid.CustomABitrate = True Then
                strtemp = "Custom Bitrate: " & editVid.ABitrate & " kbps"
            Else
                strtemp = "Automatic Bitrate: " & editVid.OutputABitrate & " kbps"
            End If
            If editVid.remuxaudio = True Then strtemp = "Remux Audio"
            lWrite.WriteLine("Audio Encoding Mode: " & strtemp)
        Else
            lWrite.WriteLine("Audio Encoding Mode: No Audio")
        End If

        If editVid.EnforceProfile Then
            lWrite.WriteLine("Enforce x264 profile: " & editVid.X264Profile & " @ Level " & editVid.x264level)
        End If

        If editVid.CustomSize = True Then lWrite.WriteLine("Target File Size: " & editVid.filesize & " " & editVid.filesizebytes)

        ' Everything from here to the log copy writes the video script. It is skipped entirely
        ' when the video is remuxed.
        If editVid.remuxvideo = False Then

            lWrite.WriteLine()
            lWrite.WriteLine()
            lWrite.WriteLine("***Avisynth.avs***")
            ' Encoding.Default writes the script in the system's ANSI code page rather than UTF-8,
            ' so on .NET Framework no byte-order mark comes before the first Loadplugin line.
            Dim avswrite As New StreamWriter(New FileStream(tempDir & "\Avisynth.avs", FileMode.Create), System.Text.Encoding.Default)
            ' Each decoder plugin is loaded only for its own flag. The source line below tests the
            ' flags in the same order: ffms2 first, then the MPEG-2 index, then the AVC index,
            ' then DirectShow, with Import used only for an .avs input.
            If useFF = True Then avswrite.WriteLine("Loadplugin(""" & toolDir & "\ffms2.dll"")")
            If useDG = True Then avswrite.WriteLine("Loadplugin(""" & toolDir & "\dgdecode.dll"")")
            If useDGAVC = True Then avswrite.WriteLine("Loadplugin(""" & toolDir & "\dgavcdecode.dll"")")
            ' decomb.dll supplies FieldDeinterlace, Telecide and Decimate used by the frame rate
            ' change. yadif.dll is loaded for plain and double-rate deinterlacing.
            If editVid.Deinterlace = True Then
                If editVid.changefps = True Then
                    avswrite.WriteLine("Loadplugin(""" & toolDir & "\decomb.dll"")")
                End If
                If editVid.changefps = False Or editVid.DoubleFPS = True Then
                    avswrite.WriteLine("Load_Stdcall_plugin(""" & toolDir & "\yadif.dll"")")
                End If
            End If
            ' The autocrop plugin is loaded here so the Autocrop(0) call written after the rate
            ' change can resolve.
            If editVid.autocrop Then
                avswrite.WriteLine("Loadplugin(""" & toolDir & "\autocrop.dll"")")
            End If
            ' The two index-based loaders open editVid.mpeginfo and editVid.avcinfo rather than
            ' the video path. DirectShow is given the input rate as fps=, formatted with the
            ' invariant culture.
            If useFF = True Then
                avswrite.WriteLine("ffvideosource(""" & editVid.Video & """)")
            ElseIf useDG = True Then
                avswrite.WriteLine("mpeg2source(""" & editVid.mpeginfo & """)")
            ElseIf useDGAVC = True Then
                avswrite.WriteLine("avcsource(""" & editVid.avcinfo & """)")
            ElseIf editVid.avs = False Then
                avswrite.WriteLine("directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ")")
            Else
                avswrite.WriteLine("Import(""" & editVid.Video & """)")
            End If
            ' The IsYV12 ternary returns Last unchanged when the clip is already YV12, so only
            ' other color formats are converted. The line is not written at all for the two
            ' index-based loaders.
            If useDG = False And useDGAVC = False Then
                avswrite.WriteLine("IsYV12 ? Last : ConvertToYV12()")
            End If
            ' Yadif with a first argument of 1 outputs one frame per field, which doubles the
            ' frame count. The second argument chooses the field order: 1 for top field first and
            ' 0 otherwise, so any fieldorder value other than TFF is treated as bottom field
            ' first.
            If editVid.Deinterlace = True And editVid.DoubleFPS = True Then
                If editVid.fieldorder = "TFF" Then
                    avswrite.WriteLine("Yadif(1,1)") ' TFF
                Else
                    avswrite.WriteLine("Yadif(1,0)") ' BFF
                End If
            End If
            ' Single-rate Yadif is written only when there is neither a rate change nor double
            ' rate. With a rate change, FieldDeinterlace or Telecide further down deal with the
            ' interlacing instead.
            If editVid.Deinterlace = True Then
                If editVid.changefps = True Or editVid.DoubleFPS = True Then
                Else
                    avswrite.WriteLine("Yadif()")
                End If
            End If

            ' The rate is changed with a chain of Decimate calls when the two rates, rounded to
            ' whole frames, form a ratio of small integers. Otherwise, or when the rate goes up, a
            ' single ChangeFPS is used.
            If editVid.changefps = True Then
                Dim fpsnumber As Single
                Dim fpsnumberin As Single
                Dim chcount1 As Integer
                Dim chcounthigh As Integer
                Dim chcount2 As Integer
                Dim chfound As Boolean
                Dim chcurrenthigh As Integer
                Dim chcurrent As Integer
                Dim numbeforecorrection As Boolean

                ' The target is editVid.outputfps. With DoubleFPS the source rate is doubled,
                ' because the Yadif field-rate line above has already doubled the frame count
                ' before this step.
                fpsnumber = editVid.outputfps
                If editVid.DoubleFPS = True Then
                    fpsnumberin = editVid.inputfps * 2
                Else
                    fpsnumberin = editVid.inputfps
                End If
                ' When the target is higher than the source, the ratio search is skipped and
                ' chfound stays False, so a plain ChangeFPS duplicates frames.
                If fpsnumber > fpsnumberin Then
                Else
                    ' Both loops count down and every match overwrites the last, so the pair kept
                    ' is the one with the smallest denominator. Example: 29.97 to 23.976 rounds to
                    ' 30 and 24. The pairs 20/25, 16/20, 12/15, 8/10 and 4/5 all give 0.8 times 30
                    ' = 24, and 4/5 is found last. Numerators stop at 21 and denominators at 25,
                    ' and a ratio of 1 is excluded.
                    For chcounthigh = 25 To 2 Step -1
                        For chcount1 = 21 To 1 Step -1
                            If Not chcount1 = chcounthigh Then
                                If chcount1 / chcounthigh * Math.Round(fpsnumberin, 0) = Math.Round(fpsnumber, 0) Then
                                    chfound = True
                                    chcurrenthigh = chcounthigh
                                    chcurrent = chcount1
                                End If
                            End If
                        Next
                    Next
                End If
                ' Rates within a hundredth of an n*1000/1001 rate are replaced by the exact value.
                ' 23.976 rounds to 24, and 24000/1001 = 23.97602 also shows as 23.98, so fpsnumber
                ' becomes 23.97602. The value is written back into outputfps, which the test trims
                ' and the MP4 fps option read later.
                If Math.Round(fpsnumber, 2) = Math.Round(Math.Round(fpsnumber, 0) * 1000 / 1001, 2) Then fpsnumber = Math.Round(fpsnumber, 0) * 1000 / 1001
                editVid.outputfps = fpsnumber
                ' Without a usable ratio, ChangeFPS drops or repeats frames to reach the target.
                ' When deinterlacing, FieldDeinterlace is placed before it because no single-rate
                ' Yadif was written.
                If chfound = False Then
                    If editVid.Deinterlace = True Then
                        avswrite.WriteLine("FieldDeinterlace().ChangeFPS(" & fpsnumber.ToString(CultureInfo.InvariantCulture) & ")")
                    Else
                        avswrite.WriteLine("ChangeFPS(" & fpsnumber.ToString(CultureInfo.InvariantCulture) & ")")
                    End If
                Else
                    ' Telecide comes before decimation only for single-rate deinterlacing. When
                    ' not deinterlacing, the plugin has not been loaded above, so it is loaded
                    ' here before the first Decimate.
                    If editVid.Deinterlace = True AndAlso editVid.DoubleFPS = False Then avswrite.WriteLine("Telecide()")
                    If editVid.Deinterlace = False Then avswrite.WriteLine("LoadPlugin(""" & toolDir & "\Decomb.dll"")")
                    ' The ratio was found using rounded rates, so this test compares it with the
                    ' exact ones. 4/5 of 29.97 is 23.976, which equals the target to two places,
                    ' so no correction is needed. 4/5 of an exact 30 gives 24, which differs from
                    ' 23.98, so a final ChangeFPS is added to reach the exact target.
                    If Math.Round(chcurrent / chcurrenthigh * fpsnumberin, 2) <> Math.Round(fpsnumber, 2) Then
                        numbeforecorrection = True
                    End If
                    ' Each Decimate(n) removes one frame in every n, and the cycle shrinks by one
                    ' after each call. For 2/5, as in 60 to 24 fps, three calls are written:
                    ' Decimate(5), Decimate(4) and Decimate(3). This gives 4/5 then 3/4 then 2/3,
                    ' for 2/5 overall.
                    chcurrent = chcurrenthigh - chcurrent
                    For chcount2 = 1 To chcurrent
                        avswrite.WriteLine("Decimate(" & chcurrenthigh & ")")
                        chcurrenthigh = chcurrenthigh - 1
                    Next
                    If numbeforecorrection = True Then avswrite.WriteLine("ChangeFPS(" & fpsnumber.ToString(CultureInfo.InvariantCulture) & ")")
                End If
            End If
            ' Autocrop runs after deinterlacing and the rate change but before the custom crop and
            ' the resize, so the resize scales the already-cropped frame.
            If editVid.autocrop Then
                avswrite.WriteLine("Autocrop(0)")
            End If
            ' Each crop value is rounded to an even number using banker's rounding: CropL 3 gives
            ' 1.5, rounded to 2, times 2 = 4, and CropL 5 gives 2.5, also rounded to 2, so 4
            ' again. Right and bottom are written as negative values so Crop counts them in from
            ' the far edges.
            If editVid.CustomCrop = True Then avswrite.WriteLine("Crop(" & Math.Round(editVid.CropL / 2, 0) * 2 & "," & Math.Round(editVid.CropT / 2, 0) * 2 & ",-" & Math.Round(editVid.CropR / 2, 0) * 2 & ",-" & Math.Round(editVid.CropB / 2, 0) * 2 & ")")
            ' strResize supplies the filter-name prefix in front of resize. The call is written
            ' only when the output size differs from the input size in either dimension.
            If editVid.outputWidth <> editVid.inputWidth Or editVid.outputHeight <> editVid.inputHeight Then avswrite.WriteLine(strResize & "resize(" & editVid.outputWidth & "," & editVid.outputHeight & ")")
            ' The padded frame is MaxX and MaxY rounded to multiples of 16. Adding 0.001 makes
            ' halves round up instead of to even. Example: MaxX 352 and MaxY 288 with a 352x264
            ' output give widthcorrect 0 and heightcorrect 288 - 264 = 24. That writes
            ' AddBorders(0,12,0,12).
            If editVid.blackbars = True And editVid.MaxSize = True Then
                Dim widthcorrect As Integer
                Dim heightcorrect As Integer
                widthcorrect = Math.Round(Math.Round(editVid.MaxX / 16 + 0.001, 0) * 16 - editVid.outputWidth)
                heightcorrect = Math.Round(Math.Round(editVid.MaxY / 16 + 0.001, 0) * 16)
                ' A height of 1080 rounds up to 1088 (67.5 becomes 68), so the padded height is
                ' brought back to 1080 before the output height is subtracted.
                If heightcorrect = 1088 Then heightcorrect = 1080
                heightcorrect = heightcorrect - editVid.outputHeight
                If widthcorrect < 0 Then widthcorrect = 0
                If heightcorrect < 0 Then heightcorrect = 0
                If widthcorrect > 0 Or heightcorrect > 0 Then
                    ' An odd amount of padding puts the smaller half on the left or top. For
                    ' example, 15 pixels becomes 7 on one side and 8 on the other.
                    avswrite.WriteLine("AddBorders(" & Int(widthcorrect / 2) & "," & Int(heightcorrect / 2) & "," & widthcorrect - Int(widthcorrect / 2) & "," & heightcorrect - Int(heightcorrect / 2) & ")")
                End If
            End If
            ' The writer is closed before the file is reopened so all buffered lines are on disk.
            ' DoEvents lets pending window messages run between lines while the script is copied
            ' into the log.
            avswrite.Close()
            Dim avsread As StreamReader = File.OpenText(tempDir & "\avisynth.avs")
            While avsread.Peek() > -1
                Application.DoEvents()
                lWrite.WriteLine(avsread.ReadLine())
            End While
            avsread.Close()
        End If

        lWrite.WriteLine()
        lWrite.WriteLine()

#Region "Audio.avs"

        'Audio.avs
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            ' A job with audio inside the video file writes one script, Audio.avs. A separate-file
            ' job writes one script per track, named Audio0.avs, Audio1.avs and so on, using the
            ' track index.
            Dim intMax As Integer
            If editVid.separatefile = False Then
                intMax = 0
            Else
                intMax = editVid.tracks.Count - 1
            End If
            Dim inputaudioinfo As String
            Dim Downmix As Boolean
            Dim inputchans As Integer
            Dim rewrite As Boolean

            For intTrack = 0 To intMax
                If editVid.separatefile = False Then
                    plugbgwAudio = New StreamWriter(New FileStream(tempDir & "\Audio.avs", FileMode.Create), System.Text.Encoding.Default)
                    inputaudioinfo = editVid.Video
                    Downmix = editVid.Downmix
                    inputchans = editVid.inputChannels
                    ' rewrite is True exactly when the track will be encoded to AC-3: MKV output,
                    ' not remuxed, and either not AAC or a Blu-ray job. This is the same test that
                    ' picks the AC-3 command when audio.bat is written.
                    If Not (editVid.MKV And editVid.remuxaudio) And (editVid.MKV And Not (editVid.AAC And Not editVid.bluray)) Then
                        rewrite = True
                    Else
                        rewrite = False
                    End If
                Else
                    plugbgwAudio = New StreamWriter(New FileStream(tempDir & "\Audio" & intTrack & ".avs", FileMode.Create), System.Text.Encoding.Default)
                    inputaudioinfo = editVid.tracks(intTrack).path
                    Downmix = editVid.tracks(intTrack).downmix
                    inputchans = editVid.tracks(intTrack).inputchannels
                    If Not (editVid.MKV And editVid.tracks(intTrack).remux) And (editVid.MKV And Not (editVid.tracks(intTrack).AAC And Not editVid.bluray)) Then
                        rewrite = True
                    Else
                        rewrite = False
                    End If
                End If

                'Determine audio input format for source filter
                Dim intformat As Integer = 0
                ' intformat selects the audio source filter: 1 AC-3, 2 DTS, 3 MPEG audio, 4 AAC or
                ' WMA variants, and 5 an imported .avs (tracks only). Any other format stays 0,
                ' which is DirectShow.
                If editVid.separatefile = False Then
                    If editVid.audioformat = "AC-3" Then intformat = 1
                    If editVid.audioformat = "DTS" Then intformat = 2
                    If editVid.audioformat = "MPEG Audio" Then intformat = 3
                    If editVid.audioformat = "AAC" Or editVid.audioformat = "AAC LC" Or editVid.audioformat = "AAC HE" Or editVid.audioformat = "WMA" Or editVid.audioformat = "WMA2" _
                    Or editVid.audioformat = "WMA3" Then intformat = 4
                    ' The DirectShow flag is applied after the format tests so it overrides them.
                    ' For tracks, the .avs flag comes last and overrides both.
                    If editVid.ADirectshow Then intformat = 0
                Else
                    If editVid.tracks(intTrack).format = "AC-3" Then intformat = 1
                    If editVid.tracks(intTrack).format = "DTS" Then intformat = 2
                    If editVid.tracks(intTrack).format = "MPEG Audio" Then intformat = 3
                    If editVid.tracks(intTrack).format = "AAC" Or editVid.tracks(intTrack).format = "AAC LC" Or editVid.tracks(intTrack).format = "AAC HE" _
                        Or editVid.tracks(intTrack).format = "WMA" Or editVid.tracks(intTrack).format = "WMA2" _
                    Or editVid.tracks(intTrack).format = "WMA3" Then intformat = 4
                    If editVid.tracks(intTrack).directshow = True Then intformat = 0
                    If editVid.tracks(intTrack).avsaudio = True Then intformat = 5
                End If

                Dim var As String
                If editVid.separatefile = True Then
                    var = editVid.tracks(intTrack).path
                Else
                    var = editVid.Video
                End If
                ' With an index-based video loader in single-file mode, audio is read from
                ' editVid.mpgaudio instead of the video path.
                If (useDG = True Or useDGAVC = True) And editVid.separatefile = False Then var = editVid.mpgaudio
                Dim audiodelay As Single
                If editVid.separatefile = False Then
                    audiodelay = editVid.delay
                Else
                    audiodelay = editVid.tracks(intTrack).delay
                End If

                ' var becomes a full source-filter call with DelayAudio only for separate files or
                ' index-based loaders. In the remaining single-file case it is not used, and audio
                ' is read by DirectShow straight from the video further down.
                If editVid.separatefile = True Or useDG = True Or useDGAVC = True Then
                    Select Case intformat
                        Case Is = 0
                            ' seekzero=true is passed to DirectShow for audio. The delay is
                            ' written in the invariant culture, as DelayAudio takes seconds with a
                            ' period decimal.
                            var = "directshowsource(""" & var & """, seekzero=true).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                        Case Is = 1
                            var = "NicAC3Source(""" & var & """).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                        Case Is = 2
                            var = "NicDTSSource(""" & var & """).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                        Case Is = 3
                            var = "NicMPG123Source(""" & var & """).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                        Case Is = 4
                            var = "BassAudioSource(""" & var & """).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                        Case Is = 5
                            var = "Import(""" & var & """).Delayaudio(" & audiodelay.ToString(CultureInfo.InvariantCulture) & ")"

                    End Select
                End If

                ' The Downmix helper script is imported at the top so that its DownMix function
                ' exists when the conditional line later in this script calls it.
                If Downmix = True Then
                    plugbgwAudio.WriteLine("Import(""" & toolDir & "\Downmix.avs"")")
                End If
                ' NicAudio covers codes 1 to 3 and BassAudio covers code 4. Codes 0 and 5 need no
                ' audio plugin.
                If intformat > 0 And intformat < 4 Then
                    plugbgwAudio.WriteLine("LoadPlugin(""" & toolDir & "\NicAudio.dll"")")
                End If
                If intformat = 4 Then
                    plugbgwAudio.WriteLine("LoadPlugin(""" & toolDir & "\BassAudio.dll"")")
                End If

                ' The audio script loads the video with the same loader as Avisynth.avs, so the
                ' video plugins are loaded here too.
                If useFF = True Then
                    plugbgwAudio.WriteLine("Loadplugin(""" & toolDir & "\ffms2.dll"")")
                End If
                If useDG = True Then
                    plugbgwAudio.WriteLine("Loadplugin(""" & toolDir & "\dgdecode.dll"")")
                End If
                If useDGAVC = True Then
                    plugbgwAudio.WriteLine("Loadplugin(""" & toolDir & "\dgavcdecode.dll"")")
                End If

                ' editVid.avsaudio is a single job-wide flag that is set again from each track's
                ' extension in turn. The audio line chosen just below reads the value for the
                ' current track.
                If editVid.separatefile = True Then
                    If (Mid(editVid.tracks(intTrack).path, Len(editVid.tracks(intTrack).path) - 2, 3).ToLower = "avs") Then
                        editVid.avsaudio = True
                    Else
                        editVid.avsaudio = False
                    End If
                End If
                ' A video clip is loaded so AudioDub has a video track to attach the audio to.
                If useFF = True Then
                    plugbgwAudio.WriteLine("video=ffvideosource(""" & editVid.Video & """)")
                ElseIf useDG = True Or useDGAVC = True Then
                    If useDG = True Then plugbgwAudio.WriteLine("video=mpeg2source(""" & editVid.mpeginfo & """)")
                    If useDGAVC = True Then plugbgwAudio.WriteLine("video=avcsource(""" & editVid.avcinfo & """)")
                ElseIf editVid.avs = False Then
                    plugbgwAudio.WriteLine("video=directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ")")
                Else
                    plugbgwAudio.WriteLine("video=Import(""" & editVid.Video & """)")
                End If

                ' Index-based single-file jobs use the wrapped mpgaudio call. Other single-file
                ' jobs read audio by DirectShow from the video itself, and separate tracks use
                ' their own source expression or an import of their .avs file.
                If (useDG = True Or useDGAVC = True) And editVid.separatefile = False Then
                    plugbgwAudio.WriteLine("audio=" & var)
                ElseIf editVid.avsaudio <> 1 Then
                    If editVid.separatefile = False Then
                        plugbgwAudio.WriteLine("audio=directshowsource(""" & editVid.Video & """, fps=" & editVid.inputfps.ToString(CultureInfo.InvariantCulture) & ", seekzero=true)")
                    Else
                        plugbgwAudio.WriteLine("audio=" & var)
                    End If
                Else
                    plugbgwAudio.WriteLine("audio=import(""" & editVid.tracks(intTrack).path & """)")
                End If
                ' This first AudioDub is followed by further assignments to audio, so the clip the
                ' script returns comes from the second AudioDub below.
                plugbgwAudio.WriteLine("AudioDub(video,audio)")
                If Downmix = True Then
                    plugbgwAudio.WriteLine("")
                    ' The ternary checks the channel count when the script runs, so a track with
                    ' two or fewer channels passes through unchanged even when downmix is on.
                    plugbgwAudio.WriteLine("audio = (audio.AudioChannels>2) ? DownMix(audio, audio.AudioChannels) : audio" & vbCrLf)
                End If
                ' The GetChannel lines also test AudioChannels when the script runs, so a track
                ' whose real channel count differs from inputchans is left in its original order.
                If rewrite = True Then
                    'Renames and resorts the channels to AC3 order
                    Select Case inputchans
                        Case Is = 5
                            'AC-3 spec order: L, R, C, LS, RS
                            'New WAV conform order: L, C, R, LS, RS
                            plugbgwAudio.WriteLine("audio = (audio.AudioChannels == 5) ? GetChannel (audio, 1, 3, 2, 4, 5) : audio")
                        Case Is = 6
                            'AC-3 spec order: L, R, C, LS, RS, LFE
                            'New WAV conform order: L, C, R, LS, RS, LFE
                            plugbgwAudio.WriteLine("audio = (audio.AudioChannels == 6) ? GetChannel (audio, 1, 3, 2, 5, 6, 4) : audio")
                    End Select
                End If
                ' Normalize runs after the downmix and channel reorder, so it scales the final
                ' channel mix.
                plugbgwAudio.WriteLine("audio = audio.Normalize()")

                ' This second AudioDub rebuilds the clip from the modified audio variable. It is
                ' the script's final result, the one the audio encoder reads.
                plugbgwAudio.WriteLine("AudioDub(video,audio)")
                Dim audiosamplerate As Integer
                Dim audiosamplerateog As Integer
                Dim audiosampleforce As Boolean
                ' A separate-file job takes its sample-rate settings from the track, and a
                ' single-file job from the job record.
                If editVid.separatefile = True Then
                    audiosampleforce = editVid.tracks(intTrack).forcesample
                    audiosamplerateog = editVid.tracks(intTrack).inputsample
                    audiosamplerate = editVid.tracks(intTrack).samplerate
                Else
                    audiosampleforce = editVid.forcesample
                    audiosamplerateog = editVid.inputsample
                    audiosamplerate = editVid.samplerate
                End If
                If audiosampleforce = True Then

                    'Normal beginning of calculation
                    Dim count1 As Integer
                    Dim count2 As Integer
                    Dim newsampleadj As Integer

                    'Determine largest possible sample rate for both old and new
                    For count1 = 1 To audiosamplerateog
                        ' count2 ends as the greatest common divisor of the source and target
                        ' rates. For 48000 and 44100 that is 300. With a source rate of 0 the loop
                        ' does not run, and count2 is set to 1 below.
                        If audiosamplerateog / count1 = Int(audiosamplerateog / count1) And audiosamplerate / count1 = Int(audiosamplerate / count1) Then count2 = count1
                    Next

                    'If completely different sample rates, use largest possible divisor as the new sample rate
                    If count2 = 0 Then count2 = 1
                    ' Rate times source rate divided by their common divisor gives their least
                    ' common multiple: 44100 x 48000 / 300 = 7056000.
                    newsampleadj = CLng(audiosamplerate) * audiosamplerateog / count2

                    'The forced sample rate is usually not the same as the final sample rate, if large difference.
                    'This will correct it.
                    Dim forcedsamplerate As Double
                    ' Dividing the common multiple by the target leaves source/divisor. 48000 to
                    ' 44100 gives 160 and 44100 to 48000 gives 147. Ratios of 1 or divisible by 2
                    ' or 3 select SSRC, and others, such as 5, select ResampleAudio.
                    forcedsamplerate = newsampleadj / audiosamplerate
                    Dim SSRCTrust As Boolean
                    If forcedsamplerate = 1 Or forcedsamplerate Mod 2 = 0 Or forcedsamplerate Mod 3 = 0 Then
                        SSRCTrust = True
                    Else
                        SSRCTrust = False
                    End If
                    ' IIf builds both strings before choosing one. Only the chosen filter call is
                    ' written as the last line of the script.
                    plugbgwAudio.WriteLine(IIf(SSRCTrust = True, "SSRC(" & audiosamplerate & ")", "ResampleAudio(" & audiosamplerate & ")"))
                End If
                ' The script is closed before being reopened for the log, so everything written
                ' has reached the file.
                plugbgwAudio.Close()

                'Write Audio.avs to log
                Dim audioavsread As StreamReader
                If editVid.separatefile = False Then
                    audioavsread = File.OpenText(tempDir & "\Audio.avs")
                Else
                    audioavsread = File.OpenText(tempDir & "\Audio" & intTrack & ".avs")
                End If


                ' The log header uses the same file name as the script just written, so each
                ' track's script can be matched to its section.
                If editVid.separatefile = False Then
                    lWrite.WriteLine("***Audio.avs***")
                Else
                    lWrite.WriteLine("***Audio" & intTrack & ".avs***")
                End If
                While audioavsread.Peek() > -1
                    Application.DoEvents()
                    lWrite.WriteLine(audioavsread.ReadLine())
                End While
                audioavsread.Close()
                lWrite.WriteLine()
                lWrite.WriteLine()
            Next intTrack
        End If

#End Region

        'Test scripts with Gordian Knot
        strpass1frame = "Testing Scripts"

        ' tempvar and boolblnError are shared by the video test and all of the audio tests. The
        ' audio tests reset them, while the video test relies on boolblnError starting as False.
        Dim tempvar As String = ""
        Dim boolblnError As Boolean

        If editVid.remuxvideo = False Then

            ' The test script imports Avisynth.avs and trims it to frames 0 through the output
            ' rate rounded, which is about one second of video. This keeps the test run short
            ' while still loading every filter.
            Dim vtestwrite As New StreamWriter(New FileStream(tempDir & "\vtest.avs", FileMode.Create), System.Text.Encoding.Default)
            vtestwrite.WriteLine("Import(""Avisynth.avs"")")
            vtestwrite.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
            vtestwrite.Close()

            ' The working directory is switched to toolDir so cmd finds the test program there.
            ' Shell with True waits for it to finish, so vtest.txt is complete before it is read.
            Directory.SetCurrentDirectory(toolDir)
            Shell("cmd /c test """ & tempDir & "\vtest.avs""> " & """" & tempDir & "\vtest.txt""", AppWinStyle.Hide, True)

            ' A cancel made while the test ran is acted on here, before the result is read.
            If strcmdGo = "Start Encoding" Then
                GoTo cancelencode
            End If

            Dim vtestread As StreamReader = File.OpenText(tempDir & "\vtest.txt")
            ' The loop stops at the first line that does not start with Reading, which includes
            ' any line shorter than seven characters and any blank line. That line begins the
            ' error text. Output made up only of Reading lines, or an empty file, counts as
            ' success.
            While vtestread.Peek() > -1 And boolblnError = False
                tempvar = vtestread.ReadLine()
                If Len(tempvar) >= 0 Then
                    If Len(tempvar) >= 7 Then
                        If Not Mid(tempvar, 1, 7) = "Reading" Then
                            boolblnError = True
                        Else
                            boolblnError = False
                        End If
                    Else
                        boolblnError = True
                    End If
                End If
            End While
            ' On error, the remaining output is appended to the message, which goes to both the
            ' log and a message box. Setting strcmdGo to Start Encoding is the cancel signal that
            ' the later status checks follow.
            If boolblnError = True Then
                While vtestread.Peek() > -1
                    tempvar = tempvar & vbNewLine & vtestread.ReadLine()
                End While
                lWrite.WriteLine("An error has been detected in Avisynth.avs:" & vbNewLine & tempvar)
                MsgBox("An error has been detected in Avisynth.avs:" & vbNewLine & vbNewLine & tempvar & vbNewLine & vbNewLine & "Encoding will be canceled")
                boolError = True
                strcmdGo = "Start Encoding"
                strpass1frame = ""
            End If
            vtestread.Close()
            ' The test files are deleted so the next test, or the next job, starts with no
            ' leftover output.
            File.Delete(tempDir & "\vtest.avs")
            File.Delete(tempDir & "\vtest.txt")
        End If

        ' The audio scripts are tested in the same way as the video script, by trimming to about
        ' one second and checking that every output line starts with Reading.
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            If editVid.separatefile = False Then

                Dim atestwrite As New StreamWriter(New FileStream(tempDir & "\atest.avs", FileMode.Create), System.Text.Encoding.Default)
                atestwrite.WriteLine("Import(""" & tempDir & "\Audio.avs"")")
                atestwrite.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
                atestwrite.Close()

                Directory.SetCurrentDirectory(toolDir)
                Shell("cmd /c test """ & tempDir & "\atest.avs""> " & """" & tempDir & "\atest.txt""", AppWinStyle.Hide, True)

                If strcmdGo = "Start Encoding" Then
                    GoTo cancelencode
                End If

                Dim atestread As StreamReader = File.OpenText(tempDir & "\atest.txt")
                tempvar = ""
                boolblnError = False
                While atestread.Peek() > -1 And boolblnError = False
                    tempvar = atestread.ReadLine()
                    If Len(tempvar) >= 0 Then
                        If Len(tempvar) >= 7 Then
                            If Not Mid(tempvar, 1, 7) = "Reading" Then
                                boolblnError = True
                            Else
                                boolblnError = False
                            End If
                        Else
                            boolblnError = True
                        End If
                    End If
                End While
                If boolblnError = True Then
                    While atestread.Peek() > -1
                        tempvar = tempvar & vbNewLine & atestread.ReadLine()
                    End While
                    lWrite.WriteLine("An error has been detected in Audio.avs:" & vbNewLine & tempvar)
                    lWrite.WriteLine()
                    MsgBox("An error has been detected in Audio.avs:" & vbNewLine & vbNewLine & tempvar & vbNewLine & vbNewLine & "Encoding will be canceled")
                    boolError = True
                    strcmdGo = "Start Encoding"
                    strpass1frame = ""
                End If
                atestread.Close()
                File.Delete(tempDir & "\atest.avs")
                File.Delete(tempDir & "\atest.txt")
            Else
                ' Each track reuses the names atest.avs and atest.txt, which works because both
                ' are deleted at the end of each pass. No cancel check is made between tracks.
                For intTrack = 0 To editVid.tracks.Count - 1

                    Dim atestwrite As New StreamWriter(New FileStream(tempDir & "\atest.avs", FileMode.Create), System.Text.Encoding.Default)
                    atestwrite.WriteLine("Import(""" & tempDir & "\Audio" & intTrack & ".avs"")")
                    atestwrite.WriteLine("Trim(0," & Math.Round(editVid.outputfps, 0) & ")")
                    atestwrite.Close()

                    Directory.SetCurrentDirectory(toolDir)
                    Shell("cmd /c test """ & tempDir & "\atest.avs""> " & """" & tempDir & "\atest.txt""", AppWinStyle.Hide, True)

                    Dim atestread As StreamReader = File.OpenText(tempDir & "\atest.txt")
                    tempvar = ""
                    boolblnError = False
                    While atestread.Peek() > -1 And boolblnError = False
                        tempvar = atestread.ReadLine()
                        If Len(tempvar) >= 0 Then
                            If Len(tempvar) >= 7 Then
                                If Not Mid(tempvar, 1, 7) = "Reading" Then
                                    boolblnError = True
                                Else
                                    boolblnError = False
                                End If
                            Else
                                boolblnError = True
                            End If
                        End If
                    End While

                    If boolblnError = True Then
                        While atestread.Peek() > -1
                            tempvar = tempvar & vbNewLine & atestread.ReadLine()
                        End While
                        lWrite.WriteLine("An error has been detected in Audio" & intTrack & ".avs:" & vbNewLine & tempvar)
                        lWrite.WriteLine()
                        MsgBox("An error has been detected in Audio" & intTrack & ".avs:" & vbNewLine & vbNewLine & tempvar & vbNewLine & vbNewLine & "Encoding will be canceled")
                        boolError = True
                        strcmdGo = "Start Encoding"
                        strpass1frame = ""
                    End If
                    atestread.Close()
                    File.Delete(tempDir & "\atest.avs")
                    File.Delete(tempDir & "\atest.txt")
                Next intTrack
            End If
        End If


        'Create Bluray.meta file
        If editVid.bluray = True Then
            ' The Blu-ray meta file lists the video and audio streams for the transport-stream
            ' muxer. It is also copied into the log.
            Dim bluraydefine As String
            bluraydefine = ""
            lWrite.WriteLine("***Bluray.meta***")
            Dim bluraywrite As StreamWriter
            bluraywrite = File.CreateText(tempDir & "\Bluray.meta")
            ' The mux options line is fixed and does not depend on the job.
            bluraywrite.WriteLine("MUXOPT --no-pcr-on-video-pid --new-audio-pes --blu-ray --vbr  --auto-chapters=5 --vbv-len=500")
            If editVid.remuxvideo = True Then
                ' For a remuxed video the codec tag comes from the end of the format string: AVC,
                ' VC-1 or MPEG Video. A Matroska source then gets track=1, and a VideoID of 0 or
                ' more adds its own track= as well. An unrecognised codec writes no video line.
                If Len(editVid.inputformat) >= 3 Then
                    If Mid(editVid.inputformat, Len(editVid.inputformat) - 2, 3) = "AVC" Then bluraydefine = "V_MPEG4/ISO/AVC, """ & editVid.Video & """"
                    If Len(editVid.inputformat) >= 4 Then
                        If Mid(editVid.inputformat, Len(editVid.inputformat) - 3, 4) = "VC-1" Then bluraydefine = "V_MS/VFW/WVC1, """ & editVid.Video & """"
                        If Len(editVid.inputformat) >= 10 Then
                            If Mid(editVid.inputformat, Len(editVid.inputformat) - 9, 10) = "MPEG Video" Then bluraydefine = "V_MPEG-2, """ & editVid.Video & """"
                        End If
                        If Len(editVid.inputformat) >= 8 Then
                            If Mid(editVid.inputformat, 1, 8) = "Matroska" Then bluraydefine = bluraydefine & ", track=1"
                        End If
                    End If
                    If editVid.VideoID > -1 And Not bluraydefine = "" Then bluraydefine = bluraydefine & ", track=" & editVid.VideoID
                    If bluraydefine <> "" Then bluraywrite.WriteLine(bluraydefine)
                End If
            Else
                ' An encoded video is listed as video.264, the same raw stream that muxoutput
                ' sends x264 to for Blu-ray jobs.
                bluraywrite.WriteLine("V_MPEG4/ISO/AVC, """ & tempDir & "\video.264""")
            End If
            If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
                If editVid.separatefile = False Then
                    ' Encoded single-file audio is listed as audio.ac3, matching the AC-3 command
                    ' that audio.bat writes for Blu-ray jobs. A remuxed stream is tagged by its
                    ' format, and an unlisted format writes no line.
                    If editVid.remuxaudio = False Then
                        bluraywrite.WriteLine("A_AC3, """ & tempDir & "\audio.ac3""")
                    Else
                        bluraydefine = ""
                        Select Case editVid.audioformat
                            Case Is = "AC-3"
                                bluraydefine = "A_AC3, """ & editVid.Video & """"
                            Case Is = "DTS"
                                bluraydefine = "A_DTS, """ & editVid.Video & """"
                            Case Is = "AAC"
                                bluraydefine = "A_AAC, """ & editVid.Video & """"
                            Case Is = "MPEG Audio"
                                bluraydefine = "A_MP3, """ & editVid.Video & """"
                            Case Is = "LPCM"
                                bluraydefine = "A_LPCM, """ & editVid.Video & """"
                        End Select
                        ' An AudioID of 0 or more adds track=. A Matroska source also gets
                        ' track=2, so a Matroska input with a known AudioID ends up with two
                        ' track= options.
                        If bluraydefine <> "" And editVid.AudioID > -1 Then bluraydefine = bluraydefine & ", track=" & editVid.AudioID
                        If Len(editVid.inputformat) >= 8 Then
                            If Mid(editVid.inputformat, 1, 8) = "Matroska" Then bluraydefine = bluraydefine & ", track=2"
                        End If
                        If bluraydefine <> "" Then bluraywrite.WriteLine(bluraydefine)
                    End If
                Else
                    ' Per-track lines follow the same rule: encoded tracks point to
                    ' tempDir\audio<index>.ac3, and remuxed tracks point to their own path with a
                    ' format tag.
                    For intTrack = 0 To editVid.tracks.Count - 1
                        If editVid.tracks(intTrack).remux = False Then
                            bluraywrite.WriteLine("A_AC3, """ & tempDir & "\audio" & intTrack & ".ac3""")
                        Else
                            bluraydefine = ""
                            Select Case editVid.tracks(intTrack).format
                                Case Is = "AC-3"
                                    bluraydefine = "A_AC3, """ & editVid.tracks(intTrack).path & """"
                                Case Is = "DTS"
                                    bluraydefine = "A_DTS, """ & editVid.tracks(intTrack).path & """"
                                Case Is = "AAC"
                                    bluraydefine = "A_AAC, """ & editVid.tracks(intTrack).path & """"
                                Case Is = "MPEG Audio"
                                    bluraydefine = "A_MP3, """ & editVid.tracks(intTrack).path & """"
                                Case Is = "LPCM"
                                    bluraydefine = "A_LPCM, """ & editVid.tracks(intTrack).path & """"
                            End Select
                            If bluraydefine <> "" Then bluraywrite.WriteLine(bluraydefine)
                        End If
                    Next
                End If
            End If
            bluraywrite.Close()
            ' Windows paths are case-insensitive, so bluray.meta opens the Bluray.meta file
            ' created above.
            Dim bluarayread As StreamReader = File.OpenText(tempDir & "\bluray.meta")
            While bluarayread.Peek() > -1
                lWrite.WriteLine(bluarayread.ReadLine())
            End While
            bluarayread.Close()
            lWrite.WriteLine()
            lWrite.WriteLine()
        End If

        strpass1frame = "Loading Video"

        'Strings
        Dim levelstr As String = ""
        Dim maxrstr As String = ""
        ' inputstr has a closing space so it can be joined directly before strfullrange at the end
        ' of each x264 argument string.
        Dim inputstr As String = """" & tempDir & "\Avisynth.avs"" "
        Dim ipodcommand As String = ""
        Dim muxoutput As String
        Dim profilestr As String

        ' The -ipod switch is added only for MP4 output, since it is passed only to the MP4 muxer.
        If editVid.iPod = True And editVid.MKV = False Then
            ipodcommand = " -ipod"
        End If
        ' --level is passed only when the profile is enforced and the level block above was
        ' active, the same condition that applied the size and rate caps.
        If editVid.EnforceProfile = True And OLevel > 0 Then
            levelstr = " --level " & editVid.x264level
        End If
        If editVid.usemaxrate = True Then
            maxrstr = " --vbv-maxrate " & editVid.maxbitrate
        End If

        'Determine output file for x264
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            ' With audio, x264 writes tempDir\video.mp4 for the muxer to combine later. Without
            ' audio, it writes straight to the final output file, and no mux step runs unless the
            ' job is for Blu-ray.
            muxoutput = """" & tempDir & "\video.mp4"" "
        Else
            muxoutput = """" & editVid.outfile & """ "
        End If
        ' Blu-ray jobs always get a raw video.264 stream, which is the file Bluray.meta names.
        If editVid.bluray = True Then muxoutput = """" & tempDir & "\video.264"" "

        Dim pass1qualstr As String
        Dim pass2qualstr As String
        Dim sarstr As String
        profilestr = ""
        pass1qualstr = ""
        pass2qualstr = ""
        If editVid.EnforceProfile = True Then
            profilestr = " --profile " & editVid.X264Profile.ToLower
        End If
        ' The sample aspect is the display aspect divided by the frame's shape, written over the
        ' width. Example: 720x480 with outputAspect 16/9 gives Int(720 x 1.7778 / 1.5) = 853, so
        ' --sar 853:720. When the numerator equals the width, the pixels are square and 1:1 is
        ' used.
        If editVid.blackbars = False Or editVid.MaxSize = False Then
            sarstr = Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) & ":" & editVid.outputWidth
            If Int(editVid.outputWidth * editVid.outputAspect / (editVid.outputWidth / editVid.outputHeight)) = editVid.outputWidth Then
                sarstr = 1 & ":" & 1
            End If
        Else
            ' With black bars padded to the maximum frame, the sample aspect comes from
            ' MaxWidth/MaxHeight and OAspect if UseOAspect is set, and is 1:1 otherwise.
            If editVid.UseOAspect = True Then
                sarstr = Int(editVid.MaxWidth * editVid.OAspect / (editVid.MaxWidth / editVid.MaxHeight)) & ":" & editVid.MaxWidth
            Else
                sarstr = 1 & ":" & 1
            End If
        End If
        sarstr = " --sar " & sarstr

        ' pass1qualstr first holds only the pass 1 output target. For a single pass it is the real
        ' output. For two passes it is NUL, so the first pass only writes its stats. The long
        ' assignment below reads this value before replacing it with the full argument string.
        If editVid.onepass = True Then
            pass1qualstr = muxoutput
            int1Pass = 1
        Else
            pass1qualstr = "NUL"
            int1Pass = 2
        End If

        Dim strtemp2 As String

        ' BuildXArgs fills the str* option fragments that all three x264 command lines are built
        ' from.
        BuildXArgs()
        strtemp2 = strAlgorithm

        ' -- strfirstpass is an additional argument provided by Pass 2 onepass
        pass1qualstr = profilestr & levelstr & strPreset & strTuning _
             & " --pass 1" & " --bitrate " & editVid.OutputVBitrate & " --stats " _
             & """" & editVid.stats & """" & strfirstpass & strinter & strintra & strKeyframe & strGOP _
             & strrefframes & strlookahead & strMBTree & strMixed & strPsycho _
             & strpskip & strBFrames & strAdaptive & strPyramid _
             & strRDO & strbidirectional & strWeighted & strbmode _
             & strDeblocking & strFilter & strCABAC & strSubpixel & straud _
             & strnalhrd & strchroma _
             & strtrellis & strpsyrd & strPartitions _
             & strMinQ & strMaxQ & strmaxqd _
             & striandp & strpandb & strchromaqp _
             & strBuffer & maxrstr & stribuffer _
             & strVariance & strQC & strBlur & strBlurq _
             & strScene & strbias & strAlgorithm & strRange _
             & strThreads & " --thread-input" & strSlices & strMaxSlices _
             & strMaxSlicesMbs & straqmode & straqstrength & sarstr _
             & strdct & strpnsr & strssim _
             & strInterlaced & strnoise & strweightp _
             & editVid.custom & " --output " & pass1qualstr & " " & inputstr & strfullrange

#Region "Quality 1-Pass CQ"

        ' Constant quality replaces the --pass, --bitrate and --stats options with --crf and
        ' writes straight to muxoutput. A one-pass job that is not CQ keeps the pass 1 string as
        ' built above, running one bitrate-targeted pass to the real output.
        If editVid.onepass = True And editVid.CQ = True Then
            pass1qualstr = profilestr & levelstr & strPreset & strTuning _
             & " --crf " & editVid.Quality & strinter & strintra & strKeyframe & strGOP _
             & strrefframes & strlookahead & strMBTree & strMixed & strPsycho _
             & strpskip & strBFrames & strAdaptive & strPyramid _
             & strRDO & strbidirectional & strWeighted & strbmode _
             & strDeblocking & strFilter & strCABAC & strSubpixel & straud _
             & strnalhrd & strchroma _
             & strtrellis & strpsyrd & strPartitions _
             & strMinQ & strMaxQ & strmaxqd _
             & striandp & strpandb & strchromaqp _
             & strBuffer & maxrstr & stribuffer _
             & strVariance & strQC & strBlur & strBlurq _
             & strScene & strbias & strAlgorithm & strRange _
             & strThreads & " --thread-input" & strSlices & strMaxSlices _
             & strMaxSlicesMbs & straqmode & straqstrength & sarstr _
             & strdct & strpnsr & strssim _
             & strInterlaced & strnoise & strweightp _
             & editVid.custom & " --output " & muxoutput & " " & inputstr & strfullrange
        End If
#End Region

#Region "Quality Pass 2"

        strAlgorithm = strtemp2
        ' Pass 2 reads the stats file written by pass 1 and writes the real output. It does not
        ' include strfirstpass.
        pass2qualstr = profilestr & levelstr & strPreset & strTuning _
             & " --pass 2 --bitrate " & editVid.OutputVBitrate & " --stats " _
             & """" & editVid.stats & """" & strinter & strintra & strKeyframe & strGOP _
             & strrefframes & strlookahead & strMBTree & strMixed & strPsycho _
             & strpskip & strBFrames & strAdaptive & strPyramid _
             & strRDO & strbidirectional & strWeighted & strbmode _
             & strDeblocking & strFilter & strCABAC & strSubpixel & straud _
             & strnalhrd & strchroma _
             & strtrellis & strpsyrd & strPartitions _
             & strMinQ & strMaxQ & strmaxqd _
             & striandp & strpandb & strchromaqp _
             & strBuffer & maxrstr & stribuffer _
             & strVariance & strQC & strBlur & strBlurq _
             & strScene & strbias & strAlgorithm & strRange _
             & strThreads & " --thread-input" & strSlices & strMaxSlices _
             & strMaxSlicesMbs & straqmode & straqstrength & sarstr _
             & strdct & strpnsr & strssim _
             & strInterlaced & strnoise & strweightp _
             & editVid.custom & " --output " & muxoutput & " " & inputstr & strfullrange
#End Region

        ' An empty pass2qualstr marks a one-pass job when the command lines are logged.
        If editVid.onepass = True Then
            pass2qualstr = ""
        End If

        lWrite.WriteLine("Command Line:")
        lWrite.WriteLine()
        ' The x264 command lines are logged only when video is re-encoded, matching the encode
        ' steps that run them below.
        If editVid.remuxvideo = False Then
            lWrite.WriteLine(pass1qualstr)
            If pass2qualstr <> "" Then lWrite.WriteLine(pass2qualstr)
        End If

        'Audio.bat
        Dim audiorwrite As StreamWriter = File.CreateText(tempDir & "\audio.bat")
        ' tracktotal is at first the number of tracks, and is used only to size the array on the
        ' next line. Further down it is reset to the number of lines in audio.bat.
        If editVid.separatefile = False Then
            tracktotal = 0
        Else
            tracktotal = editVid.tracks.Count
        End If
        ' boolaudiorewrite has one entry per line of audio.bat, in the same order: False for an
        ' AC-3 encode and True for an AAC encode. The audio encode loop uses it to choose the
        ' progress handler for each line.
        Dim boolaudiorewrite(tracktotal) As Boolean
        Dim inttrackaudio As Integer

        'Use remuxing or new audio file if transcoding
        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then
            ' intnoaudio is 1 when this job has audio to encode or remux and 2 when it has none.
            intnoaudio = 1
            If editVid.separatefile = False Then
                If editVid.MKV = True And editVid.remuxaudio = True Then
                    'No command line, remuxing
                ElseIf editVid.MKV = True And (editVid.AAC = False Or editVid.bluray = True) Then
                    If File.Exists(tempDir & "\audio.ac3") Then File.Delete(tempDir & "\audio.ac3")
                    ' A template output file is copied from toolDir into place before encoding.
                    ' Any existing copy is deleted first, because File.Copy without overwrite
                    ' throws if the target exists.
                    File.Copy(toolDir & "\audio.ac3", tempDir & "\audio.ac3")
                    ' The AC-3 command takes its bitrate in kbps with a k suffix. The wav stream
                    ' is piped into it from the audio script.
                    audiorwrite.WriteLine("avs2wav """ & tempDir & "\Audio.avs"" - | ffmpeg -i - -y -acodec ac3 -ab " & editVid.OutputABitrate & "k """ & tempDir & "\audio.ac3""")
                    boolaudiorewrite(0) = False
                Else
                    If File.Exists(tempDir & "\audio.mp4") Then File.Delete(tempDir & "\audio.mp4")
                    File.Copy(toolDir & "\audio.mp4", tempDir & "\audio.mp4")
                    ' The AAC command takes bits per second, so OutputABitrate 128 becomes 128000.
                    audiorwrite.WriteLine("avs2wav """ & tempDir & "\Audio.avs"" - | neroaacenc -ignorelength -lc -br " & editVid.OutputABitrate * 1000 & " -if - -of """ & tempDir & "\audio.mp4""")
                    boolaudiorewrite(0) = True
                End If
            Else
                For intTrack = 0 To editVid.tracks.Count - 1
                    If editVid.MKV = True And editVid.tracks(intTrack).remux = True Then
                    Else
                        ' inttrackaudio counts only the tracks that get a command line. This keeps
                        ' boolaudiorewrite indexed by line position in audio.bat even when remuxed
                        ' tracks in between are skipped.
                        inttrackaudio = inttrackaudio + 1
                        If editVid.MKV = True And (editVid.tracks(intTrack).AAC = False Or editVid.bluray = True) Then
                            If File.Exists(tempDir & "\audio" & intTrack & ".ac3") Then File.Delete(tempDir & "\audio" & intTrack & ".ac3")
                            File.Copy(toolDir & "\audio.ac3", tempDir & "\audio" & intTrack & ".ac3")
                            audiorwrite.WriteLine("avs2wav """ & tempDir & "\Audio" & intTrack & ".avs"" - | ffmpeg -i - -y -acodec ac3 -ab " & editVid.tracks(intTrack).outputbitrate & "k """ & tempDir & "\audio" & intTrack & ".ac3""")
                            boolaudiorewrite(inttrackaudio - 1) = False
                        Else
                            If File.Exists(tempDir & "\audio" & intTrack & ".mp4") Then File.Delete(tempDir & "\audio" & intTrack & ".mp4")
                            File.Copy(toolDir & "\audio.mp4", tempDir & "\audio" & intTrack & ".mp4")
                            audiorwrite.WriteLine("avs2wav """ & tempDir & "\Audio" & intTrack & ".avs"" - | neroaacenc -ignorelength -lc -br " & editVid.tracks(intTrack).outputbitrate * 1000 & " -if - -of """ & tempDir & "\audio" & intTrack & ".mp4""")
                            boolaudiorewrite(inttrackaudio - 1) = True
                        End If
                    End If
                Next intTrack
            End If
        Else
            intnoaudio = 2
        End If
        audiorwrite.Close()

        'Write audio.bat to log
        audioairead = File.OpenText(tempDir & "\audio.bat")
        ' tracktotal now counts the lines in audio.bat, which is the number of audio encodes to
        ' run. It sizes the process array below.
        tracktotal = 0
        While audioairead.Peek() > -1
            tracktotal = tracktotal + 1
            lWrite.WriteLine(audioairead.ReadLine())
        End While
        audioairead.Close()

        'Mux command
        Dim muxcommand As String = ""

        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then

            Dim videodeftwo As String

            videodeftwo = tempDir & "\video.mp4"
            ' For MP4 output, #1:fps= picks the first track of the encoded file and sets its frame
            ' rate for the MP4 muxer. When the video is remuxed, the source file replaces this
            ' entry, so the suffix is dropped.
            If editVid.MKV = False Then videodeftwo = videodeftwo & "#1:fps=" & editVid.outputfps.ToString(CultureInfo.InvariantCulture)

            'MP4Box
            If editVid.remuxvideo = True Then videodeftwo = editVid.Video

            ' In each mkvmerge command below, -A -S keeps only the video from the first file, and
            ' -D -S keeps only the audio from each audio file.
            If editVid.separatefile = False Then
                If editVid.MKV = True Then
                    If editVid.remuxaudio = True Then
                        If useDG = True Or useDGAVC = True Then
                            'mkv showtrack=2 videosource, audiosource
                            muxcommand = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & videodeftwo & """ -D -S """ & editVid.mpgaudio & """ --sync 2:" & editVid.delay * 1000
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -s 0 -D -A """ & editVid.subtitle & """"
                            ' --track-order puts track 1 of file 0 (the video) first and track 1
                            ' of file 1 (the audio) second. Subtitles, when added, are file 2,
                            ' track 0.
                            muxcommand = muxcommand & " --track-order " & "0:1,1:1"
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & ",2:0"
                        Else
                            muxcommand = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & videodeftwo & """ -D -S """ & editVid.Video & """"
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -s 0 -D -A """ & editVid.subtitle & """"
                            muxcommand = muxcommand & " --track-order " & "0:1,1:1"
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & ",2:0"
                        End If
                    Else
                        ' The audio file chosen must match what audio.bat produced: audio.ac3 for
                        ' a non-AAC job and audio.mp4 for AAC.
                        If editVid.AAC = False Then
                            muxcommand = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & videodeftwo & """ -D -S """ & tempDir & "\audio.ac3"""
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -s 0 -D -A """ & editVid.subtitle & """"
                            muxcommand = muxcommand & " --track-order " & "0:1,1:1"
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & ",2:0"
                        Else
                            muxcommand = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & videodeftwo & """ -D -S """ & tempDir & "\audio.mp4"""
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -s 0 -D -A """ & editVid.subtitle & """"
                            muxcommand = muxcommand & " --track-order " & "0:1,1:1"
                            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & ",2:0"
                        End If
                    End If
                Else
                    ' The MP4 muxer adds the video, the AAC audio and the optional subtitles, then
                    ' writes everything to a new output file.
                    muxcommand = "mp4box" & ipodcommand & " -add """ & videodeftwo & """ -add """ & tempDir & "\audio.mp4"""
                    If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -add """ & editVid.subtitle & """"
                    muxcommand = muxcommand & " -new """ & editVid.outfile & """"
                End If
            Else
                If editVid.MKV = True Then
                    ' Each track adds one input to mkvmerge. Remuxed tracks use their own path,
                    ' and encoded tracks use the AC-3 or AAC file named by their index.
                    muxcommand = "mkvmerge -o """ & editVid.outfile & """ -A -S """ & videodeftwo & """"
                    For intTrack = 0 To editVid.tracks.Count - 1
                        If editVid.tracks(intTrack).remux = True Then
                            muxcommand = muxcommand & " -D -S """ & editVid.tracks(intTrack).path & """"
                        Else
                            If editVid.tracks(intTrack).AAC = False Then
                                muxcommand = muxcommand & " -D -S """ & tempDir & "\audio" & intTrack & ".ac3"""
                            Else
                                muxcommand = muxcommand & " -D -S """ & tempDir & "\audio" & intTrack & ".mp4"""
                            End If
                        End If
                    Next
                    If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -s 0 -D -A """ & editVid.subtitle & """"
                    ' Example: two tracks with subtitles give --track-order 0:1,1:1,2:1,3:0. The
                    ' video comes first, then each audio file's track 1, and finally the subtitle
                    ' file's track 0.
                    muxcommand = muxcommand & " --track-order " & "0:1"
                    For intTrack = 0 To editVid.tracks.Count - 1
                        muxcommand = muxcommand & "," & intTrack + 1 & ":1"
                    Next
                    If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & "," & editVid.tracks.Count + 1 & ":0"
                Else
                    muxcommand = "mp4box" & ipodcommand & " -add """ & videodeftwo & """"
                    For intTrack = 0 To editVid.tracks.Count - 1
                        muxcommand = muxcommand & " -add """ & tempDir & "\audio" & intTrack & ".mp4"""
                    Next
                    If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) Then muxcommand = muxcommand & " -add """ & editVid.subtitle & """"
                    muxcommand = muxcommand & " -new """ & editVid.outfile & """"
                End If
            End If
        End If
        If editVid.bluray = True Then
            ' Blu-ray jobs replace any command built above with the transport-stream muxer, which
            ' reads the stream list from Bluray.meta.
            muxcommand = "TSMuxer """ & tempDir & "\Bluray.meta"" """ & editVid.outfile & """"
        End If
        lWrite.WriteLine(muxcommand)
        lWrite.WriteLine()
        lWrite.WriteLine()

        '--------------------------------------------------------------------------------------------------------------------------------------
        'Video Encoding - Pass 1
        '--------------------------------------------------------------------------------------------------------------------------------------
        If strcmdGo = "Start Encoding" Then
            GoTo cancelencode
        End If
        ' Pass 1 runs only when video is re-encoded. The cancel check just before it catches a
        ' failed script test or a cancel made while the commands were being built.
        If editVid.remuxvideo = False Then

            'Do Video Encoding 
            Dim p1Video As New Process
            ' x264 is started directly rather than through cmd. Its standard error is redirected
            ' because its progress output is read from there by x264_Data.
            p1Video.StartInfo.FileName = toolDir & "\x264.exe"
            p1Video.StartInfo.Arguments = pass1qualstr
            p1Video.StartInfo.WorkingDirectory = toolDir
            p1Video.StartInfo.UseShellExecute = False
            p1Video.StartInfo.RedirectStandardError = True
            p1Video.StartInfo.CreateNoWindow = True
            AddHandler p1Video.ErrorDataReceived, AddressOf x264_Data


            lWrite.WriteLine("Starting encode - Pass 1...")
            ' intpass is set before the process starts, so it already holds the current pass
            ' number when output lines begin to arrive.
            intpass = 1
            p1Video.Start()
            ' PriorityClass can only be set once the process exists, so it is lowered to Idle just
            ' after Start. BeginErrorReadLine must also come after Start, or the asynchronous read
            ' cannot begin.
            p1Video.PriorityClass = ProcessPriorityClass.Idle
            p1Video.BeginErrorReadLine()

            'Wait for process x264 to finish before turning on the mp4Creation
            p1Video.WaitForExit()

            'Write Video Encoding to log
            lWrite.WriteLine("Pass 1 Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()

        End If


        'Set Pass 1 Variables
        strpass1frame = ""
        ' The pass 1 markers are set to finished even when the video is remuxed and no pass ran,
        ' so the progress display completes the stage.
        strpass1time = "FINISHED"
        sngPass1bar = 1000

        'Status check
        If strcmdGo = "Start Encoding" Then
            GoTo cancelencode
        End If

        '--------------------------------------------------------------------------------------------------------------------------------------
        'Video Encoding - Pass 2
        '--------------------------------------------------------------------------------------------------------------------------------------
        If editVid.remuxvideo = False Then
            ' Pass 2 runs only for two-pass jobs. It reuses the stats file and writes the real
            ' video output.
            If editVid.onepass = False Then

                'Start Pass 2
                strpass2frame = "Loading Video"

                Dim p2Video As New Process
                p2Video.StartInfo.FileName = toolDir & "\x264.exe"
                p2Video.StartInfo.Arguments = pass2qualstr
                p2Video.StartInfo.WorkingDirectory = toolDir
                p2Video.StartInfo.UseShellExecute = False
                p2Video.StartInfo.RedirectStandardError = True
                p2Video.StartInfo.CreateNoWindow = True
                AddHandler p2Video.ErrorDataReceived, AddressOf x264_Data


                lWrite.WriteLine("Starting encode - Pass 2...")
                intpass = 2
                p2Video.Start()
                p2Video.PriorityClass = ProcessPriorityClass.Idle
                p2Video.BeginErrorReadLine()

                'Wait for process x264 to finish before turning on the mp4Creation
                p2Video.WaitForExit()

                'Write Video Encoding to log
                lWrite.WriteLine("Pass 2 Finished")
                lWrite.WriteLine()
                lWrite.WriteLine()
            End If
        End If

        ' The pass 2 markers are set to finished for one-pass and remux jobs too, as with pass 1
        ' above.
        strpass2frame = ""
        strpass2time = "FINISHED"
        sngpass2bar = 1000


        'Status check
        If strcmdGo = "Start Encoding" Then
            GoTo cancelencode
        End If


        '--------------------------------------------------------------------------------------------------------------------------------------
        'Audio Encoding
        '--------------------------------------------------------------------------------------------------------------------------------------
        audioairead = File.OpenText(tempDir & "\audio.bat")

        If (editVid.audioformat <> "" Or editVid.separatefile = True) And editVid.NoAudio = False Then

            straudioframe = "Loading Audio"
            ' aProc is indexed from 1 to the number of lines in audio.bat, and element 0 is left
            ' unused.
            Dim aProc(tracktotal) As Process

            trackcount = 0
            'Encode each audio one at a time
            Do While audioairead.Peek() > -1
                ' Each line of audio.bat is one encode, run in file order. trackcount - 1 is
                ' therefore the index of the same line in boolaudiorewrite.
                trackcount = trackcount + 1
                aProc(trackcount) = New Process
                'Use cmd.exe
                aProc(trackcount).StartInfo.FileName = "cmd.exe"
                ' Each line is run through cmd /c because it pipes the wav decoder into the
                ' encoder, and only a shell can set up that pipe.
                aProc(trackcount).StartInfo.Arguments = " /c " & audioairead.ReadLine
                aProc(trackcount).StartInfo.WorkingDirectory = toolDir
                aProc(trackcount).StartInfo.UseShellExecute = False
                aProc(trackcount).StartInfo.RedirectStandardError = True
                aProc(trackcount).StartInfo.CreateNoWindow = True
                ' AC-3 encodes under MKV get the AC3_Data progress handler, and all others get
                ' AAC_Data, matching the encoder chosen when the line was written.
                If editVid.MKV = True And boolaudiorewrite(trackcount - 1) = False Then
                    AddHandler aProc(trackcount).ErrorDataReceived, AddressOf AC3_Data
                Else
                    AddHandler aProc(trackcount).ErrorDataReceived, AddressOf AAC_Data
                End If

                lWrite.WriteLine("Starting encode - Audio Track #" & trackcount & "...")

                aProc(trackcount).Start()
                aProc(trackcount).PriorityClass = ProcessPriorityClass.Idle
                aProc(trackcount).BeginErrorReadLine()

                aProc(trackcount).WaitForExit()

                lWrite.WriteLine("Audio Pass Finished")
                lWrite.WriteLine()
                lWrite.WriteLine()
            Loop

            'Set audio encoding variables
            straudioframe = ""
            straudiotime = "FINISHED"
            ' The audio bar is set to 100 here, while the video pass bars use 1000.
            sngaudiobar = 100

            'Status check
            If strcmdGo = "Start Encoding" Then
                ' The reader is closed here because the jump skips the Close after this block.
                audioairead.Close()
                GoTo cancelencode
            End If


            '--------------------------------------------------------------------------------------------------------------------------------------
            'Muxing - Video with Audio
            '--------------------------------------------------------------------------------------------------------------------------------------
            Dim muxProc As New Process
            ' The mux command runs through cmd like the audio lines. Its progress is read from
            ' standard output rather than standard error.
            muxProc.StartInfo.FileName = "cmd.exe"
            muxProc.StartInfo.Arguments = " /c " & muxcommand
            muxProc.StartInfo.WorkingDirectory = toolDir
            muxProc.StartInfo.UseShellExecute = False
            muxProc.StartInfo.RedirectStandardOutput = True
            muxProc.StartInfo.CreateNoWindow = True
            If editVid.MKV = True Then
                If editVid.bluray = False Then
                    AddHandler muxProc.OutputDataReceived, AddressOf MKV_Data
                Else
                    AddHandler muxProc.OutputDataReceived, AddressOf tsMuxer_Data
                End If
            Else
                AddHandler muxProc.OutputDataReceived, AddressOf MP4_Data
            End If

            lWrite.WriteLine("Starting Muxing...")

            ' muxmax is the ceiling of the mux progress bar in hundreds. Multi-track MP4 allows
            ' 100 per input (video plus tracks plus one more), other jobs 300, and MP4 with
            ' subtitles 100 extra. Blu-ray resets it to 100.
            If editVid.separatefile = True And editVid.MKV = False Then
                muxmax = (2 + editVid.tracks.Count) * 100
            Else
                muxmax = 300
            End If
            If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) And editVid.MKV = False Then muxmax = muxmax + 100
            If editVid.bluray = True Then muxmax = 100
            muxProc.Start()
            muxProc.PriorityClass = ProcessPriorityClass.Idle
            muxProc.BeginOutputReadLine()
            'the WaitforExit is the cause of the NoResponding users are experiencing on close
            muxProc.WaitForExit()

            'Write Mux to log
            lWrite.WriteLine("Muxing Finished")
            lWrite.WriteLine()
            lWrite.WriteLine()

            'Mark muxing finished
            sngmuxbar = muxmax
            strmuxtime = "FINISHED"

        End If
        'Finish audio encoding
        audioairead.Close()

        'Status check
        If strcmdGo = "Start Encoding" Then
            GoTo cancelencode
        End If

        '--------------------------------------------------------------------------------------------------------------------------------------
        'Muxing - Video with Audio - Bluray
        '--------------------------------------------------------------------------------------------------------------------------------------
        If (editVid.audioformat = "" And editVid.separatefile = False) Or editVid.NoAudio = True Then
            ' Without audio, x264 has already written straight to the output file, so only Blu-ray
            ' jobs still need a mux step to turn video.264 into the final file.
            If editVid.bluray = True Then
                Dim muxProc As New Process
                muxProc.StartInfo.FileName = "cmd.exe"
                muxProc.StartInfo.Arguments = " /c " & muxcommand
                muxProc.StartInfo.WorkingDirectory = toolDir
                muxProc.StartInfo.UseShellExecute = False
                muxProc.StartInfo.RedirectStandardOutput = True
                muxProc.StartInfo.CreateNoWindow = True
                If editVid.MKV = True Then
                    If editVid.bluray = False Then
                        AddHandler muxProc.OutputDataReceived, AddressOf MKV_Data
                    Else
                        AddHandler muxProc.OutputDataReceived, AddressOf tsMuxer_Data
                    End If
                Else
                    AddHandler muxProc.OutputDataReceived, AddressOf MP4_Data
                End If

                lWrite.WriteLine("Starting Muxing...")

                If editVid.separatefile = True And editVid.MKV = False Then
                    muxmax = (2 + editVid.tracks.Count) * 100
                Else
                    muxmax = 300
                End If
                If editVid.usesubs = True AndAlso System.IO.File.Exists(editVid.subtitle) And editVid.MKV = False Then muxmax = muxmax + 100
                If editVid.bluray = True Then muxmax = 100
                muxProc.Start()
                muxProc.PriorityClass = ProcessPriorityClass.Idle
                muxProc.BeginOutputReadLine()
                muxProc.WaitForExit()

                'Write Mux to log
                lWrite.WriteLine("Muxing Finished")
                lWrite.WriteLine()
                lWrite.WriteLine()

                'Mark muxing finished
                sngmuxbar = muxmax
                strmuxtime = "FINISHED"
            End If
        End If

        'Mark as encoded in Joblist and Save to temp file
        editVid.encoded = True

        ' The finished file is passed to ImportItunes only when that option is on and the job is
        ' MP4 output formatted for the iPod.
        If useiTunes AndAlso editVid.iPod AndAlso editVid.MKV = False Then
            ImportItunes()
        End If

        ' The record is stored back with encoded set to True, so the job list shows the job as
        ' done.
        videoList(currentjob) = editVid

        'encode job has been successfully finished so tell RunCommandline thread to get back to processing the encode queue
        setencode = True
        ' This blocks until setencode is cleared outside this method. DoEvents keeps window
        ' messages running while it waits.
        While setencode
            Application.DoEvents()
        End While

        'Delete All temp Avisynth files
cancelencode:
        ' The cleanup runs in tempDir because the delete patterns are relative names. Pass 1
        ' statistics files are not in this list; they are removed by the delete at the start of
        ' the next job.
        Directory.SetCurrentDirectory(tempDir)
        Shell("cmd /c del audio*.avs avisynth.avs audio*.mp4 audio*.ac3 audio.bat bluray.meta video.264", AppWinStyle.Hide, True)
    End Sub
End Class
