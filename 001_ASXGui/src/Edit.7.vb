' Builds an AviSynth script that renders one frame of the current video as a JPEG thumbnail, runs
' it through the `test` command in toolDir, and returns the expected image path. The source filter
' is chosen from the file extension and the editVid.inputformat string. When optOutput is checked,
' the same deinterlace, frame-rate, crop, resize and border steps as the output are applied. It
' relies on the shared tempDir, toolDir, strResize and editVid state, and also refills cboSettings
' from profilelist.
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Globalization

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    Public Function Screenshot(ByVal time As Integer) As String
        Dim Script As New System.IO.StreamWriter(New System.IO.FileStream(tempDir + "\thumb.avs", System.IO.FileMode.Create), System.Text.Encoding.Default)
        Dim tmp, VideoExtension As String
        Dim VideoFFmpeg, VideoMPEG2, VideoAVC As Boolean
        ' Takes the last three characters of the path as the extension, so "clip.MKV" gives "mkv".
        VideoExtension = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
        If VideoExtension = "mov" Or VideoExtension = "mp4" Or VideoExtension = "mkv" Or VideoExtension = "avi" Then
            VideoFFmpeg = True
        Else : VideoFFmpeg = False
        End If
        ' A DirectShow request overrides the extension-based FFmpeg choice.
        If editVid.directshow = True Then
            VideoFFmpeg = False
        End If
        tmp = editVid.inputformat
        If Len(tmp) > 10 Then
            ' Ending in "MPEG Video" or "DVD-Video" sets the flag, but the next check clears it
            ' unless the string also starts with one of the listed container names.
            If Mid(tmp, Len(tmp) - 9, 10) = "MPEG Video" Or Mid(tmp, Len(tmp) - 8, 9) = "DVD-Video" Then
                VideoMPEG2 = True
            End If
            If Mid(tmp, 1, 7) = "MPEG-TS" Or Mid(tmp, 1, 4) = "BDAV" Or Mid(tmp, 1, 7) = "MPEG-PS" Or Mid(tmp, 1, 10) = "MPEG Video" Then
            Else : VideoMPEG2 = False
            End If
        End If
        If Len(tmp) > 9 Then
            If tmp = "AVC / AVC" Then
                VideoAVC = True
            End If
            If Len(tmp) > 10 Then
                If tmp = "BDAV / AVC" Then
                    VideoAVC = True
                End If
                If Len(tmp) > 13 Then
                    If tmp = "MPEG-TS / AVC" Or tmp = "MPEG-PS / AVC" Then
                        VideoAVC = True
                    End If
                End If
            End If
        End If
        ' Each flag that is set loads its plugin. The source call below takes only the first
        ' match, in the order FFmpeg, MPEG-2, AVC, DirectShow, Import.
        If VideoFFmpeg = True Then Script.WriteLine("Loadplugin(""" + toolDir + "\ffms2.dll"")")
        If VideoMPEG2 = True Then Script.WriteLine("Loadplugin(""" + toolDir + "\dgdecode.dll"")")
        If VideoAVC = True Then Script.WriteLine("Loadplugin(""" + toolDir + "\dgavcdecode.dll"")")
        If VideoFFmpeg = True Then
            Script.WriteLine("ffvideosource(""" + editVid.Video + """)")
        ElseIf VideoMPEG2 = True Then
            Script.WriteLine("mpeg2source(""" + editVid.mpeginfo + """)")
        ElseIf VideoAVC = True Then
            Script.WriteLine("avcsource(""" + editVid.avcinfo + """)")
        ElseIf editVid.avs = False Then
            Script.WriteLine("directshowsource(""" + editVid.Video + """, fps=" + editVid.inputfps.ToString(CultureInfo.InvariantCulture) + ")")
        Else : Script.WriteLine("Import(""" + editVid.Video + """)")
        End If
        ' When checked, the frame previews the encoded output; otherwise only a scaled view of the
        ' source is rendered.
        If optOutput.Checked = True Then
            If editVid.Deinterlace = True And editVid.DoubleFPS = False Then Script.WriteLine("Loadplugin(""" + toolDir + "\decomb.dll"")")
            If editVid.DoubleFPS = True Then Script.WriteLine("Loadplugin(""" + toolDir + "\dgbob.dll"")")
            If editVid.autocrop = True Then Script.WriteLine("Loadplugin(""" + toolDir + "\autocrop.dll"")")
            ' MPEG-2 and AVC sources skip the YV12 conversion.
            If VideoMPEG2 = False And VideoAVC = False Then Script.WriteLine("IsYV12 ? Last : ConvertToYV12()")
            If editVid.Deinterlace = True And editVid.DoubleFPS = True Then
                If editVid.fieldorder = "TFF" Then
                    Script.WriteLine("DGbob(1)")
                Else : Script.WriteLine("DGbob(0)")
                End If
            End If
            If editVid.Deinterlace = True And editVid.changefps = False And editVid.DoubleFPS = False Then Script.WriteLine("FieldDeinterlace()")
            Dim foundFPS, newFPS As Boolean
            Dim counter1, counter2, counter3, inputfps2, outputfps2 As Integer
            Dim outputfps, inputfps As Single
            If editVid.changefps = True Then
                outputfps = editVid.outputfps
                If editVid.DoubleFPS = True Then
                    inputfps = editVid.inputfps * 2
                Else : inputfps = editVid.inputfps
                End If
                If outputfps > inputfps Then
                    'do nothing
                Else
                    ' The loops run to the end, so the last matching ratio wins. For 29.97 in and
                    ' 23.976 out (rounded 30 and 24), the last match is 4/5, giving inputfps2=4
                    ' and outputfps2=5.
                    For counter2 = 25 To 2 Step -1
                        For counter3 = 21 To 1 Step -1
                            If (counter3 / counter2) * System.Math.Round(inputfps, 0) = System.Math.Round(outputfps, 0) And counter3 <> counter2 Then
                                foundFPS = True
                                inputfps2 = counter3
                                outputfps2 = counter2
                            End If
                        Next
                    Next
                End If
                ' Snaps rates like 23.98 to 24*1000/1001 so later steps use the exact NTSC value.
                If Math.Round(outputfps, 2) = Math.Round(System.Math.Round(outputfps, 0) * 1000 / 1001, 2) Then
                    outputfps = System.Math.Round(outputfps, 0) * 1000 / 1001
                End If
                editVid.outputfps = outputfps
                If foundFPS = False Then                        'this is only executed if we haven't found a fancy fps-changing method
                    If editVid.Deinterlace = True Then
                        Script.WriteLine("FieldDeinterlace().ChangeFPS(" + outputfps.ToString(CultureInfo.InvariantCulture) + ")")
                    Else : Script.WriteLine("ChangeFPS(" + outputfps.ToString(CultureInfo.InvariantCulture) + ")")
                    End If
                Else
                    If editVid.Deinterlace = True And editVid.DoubleFPS = False Then Script.WriteLine("Telecide()")
                    ' With 4/5 and 29.97, 0.8*29.97 rounds to 23.98, matching the target, so no
                    ' extra ChangeFPS is written.
                    If Math.Round(inputfps2 / outputfps2 * inputfps, 2) <> Math.Round(outputfps, 2) Then 'we overshoot the outputfps and need to do another Changefps() to get it to the desired rate
                        newFPS = True
                    End If
                    ' The number of Decimate passes is the gap between the two ratio terms. Each
                    ' pass shrinks the cycle by one, so 4/5 writes a single Decimate(5).
                    inputfps2 = outputfps2 - inputfps2
                    For counter1 = 1 To inputfps2
                        Script.WriteLine("Decimate(" & outputfps2 & ")")
                        outputfps2 = outputfps2 - 1
                    Next
                    If newFPS = True Then
                        Script.WriteLine("ChangeFPS(" + outputfps.ToString(CultureInfo.InvariantCulture) + ")")
                    End If
                End If
            End If
            If editVid.autocrop = True Then Script.WriteLine("Autocrop(0)")
            ' Crop values are rounded to even numbers, so CropL 7 gives Round(3.5)*2 = 8. Right
            ' and bottom are passed as negative offsets from the far edges.
            If editVid.CustomCrop = True Then Script.WriteLine("Crop(" & System.Math.Round(editVid.CropL / 2, 0) * 2 & "," & System.Math.Round(editVid.CropT / 2, 0) * 2 & ",-" & System.Math.Round(editVid.CropR / 2, 0) * 2 & ",-" & System.Math.Round(editVid.CropB / 2, 0) * 2 & ")")
            If editVid.outputWidth <> editVid.inputWidth Or editVid.outputHeight <> editVid.inputHeight Then Script.WriteLine(strResize + "resize(" & editVid.outputWidth & "," & editVid.outputHeight & ")")
            If editVid.blackbars = True And editVid.MaxSize = True Then
                Dim Addx, Addy As Integer
                Addx = System.Math.Round(editVid.MaxX / 16 + 0.001, 0) * 16 - editVid.outputWidth
                Addy = System.Math.Round(editVid.MaxY / 16 + 0.001, 0) * 16
                If Addy = 1088 Then Addy = 1080
                Addy = Addy - editVid.outputHeight
                ' Frames already larger than the target get no border instead of a negative one.
                If Addx < 0 Then Addx = 0
                If Addy < 0 Then Addy = 0
                If Addx > 0 Or Addy > 0 Then
                    ' Left and top get the floor half and right and bottom the remainder, so Addx
                    ' 5 splits into 2 and 3.
                    Script.WriteLine("AddBorders(" & Int(Addx / 2) & "," & Int(Addy / 2) & "," & Addx - Int(Addx / 2) & "," & Addy - Int(Addy / 2) & ")")
                End If
            End If
            ' Seconds become a frame index at the output rate. Assigning the product to the
            ' Integer rounds it.
            time = time * editVid.outputfps
        Else
            ' The preview size is rounded to a multiple of 16, using the same +0.001 half-up
            ' rounding.
            Script.WriteLine(strResize + "Resize(" & System.Math.Round(editVid.scaledWidth / 16 + 0.001, 0) * 16 & ", " & System.Math.Round(editVid.scaledHeight / 16 + 0.001, 0) * 16 & ")")
            time = time * editVid.inputfps
        End If
        ' Keeps only the one frame starting at the computed index.
        Script.WriteLine("Trim(" & time & ", -1)")
        Script.WriteLine("ConverttoRGB32()")
        Script.WriteLine("ImageWriter(""" + tempDir + "\" + editVid.key + "_"", 0, 0, ""jpg"")")
        Script.Close()
        ' The working directory is set to toolDir so the shell command runs from there.
        Directory.SetCurrentDirectory(toolDir)
        ' Waits for the command to finish, so the JPEG exists, if it was written, before the path
        ' is returned.
        Shell("cmd /c test """ + tempDir + "\thumb.avs""", AppWinStyle.Hide, True)
        ' The single written frame is expected to carry the number 000000. The file is not checked
        ' for existence.
        Return tempDir + "\" + editVid.key + "_000000.jpg"
    End Function


    ''' <summary>
    ''' Rebuilds the combo list in profilelist order, discarding any earlier items.
    ''' </summary>
    Public Sub LoadProfiles()
        cboSettings.Items.Clear()
        For i As Integer = 0 To profilelist.Count - 1
            cboSettings.Items.Add(profilelist(i))
        Next i
    End Sub


End Class
