' Saves the profile being edited into Profiles.ini in the application directory and refreshes the
' profile names shown in cboSettings. The save handler first turns editVid into a text block of
' Key=Value lines ending in END and shows it in txtOutput. It then moves the existing file aside
' to Profiles.tmp and copies every other profile block into a new Profiles.ini. Next it appends
' the new block and rereads the file to refill the combo box. The savingProfile flag and the
' disabled combo box stop a second save from starting while the file loops pump window messages,
' and on failure the moved file is put back.
Imports System.Environment
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class MainForm

    ''' <summary>
    ''' Set for the length of a save so that a click dispatched by Application.DoEvents inside the
    ''' file loops returns at once instead of working on the same files.
    ''' </summary>
    Private savingProfile As Boolean

    ''' <summary>
    ''' Writes the profile named in cboSettings.Text, replacing any block with the same name, then
    ''' reloads the names. An exception is passed on to the caller after the original file has been
    ''' restored.
    ''' </summary>
    Sub CmdSaveClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click

        Dim intFound As Boolean
        Dim int1 As Integer
        Dim int2 As Integer
        Dim int3 As Integer
        Dim myReader5 As StreamReader = Nothing
        Dim myWriter5 As StreamWriter = Nothing
        Dim Line As String
        Dim displayline As String
        Dim intFound2 As Integer
        Dim tmpMoved As Boolean

        ' Re-entry guard. The flag is cleared only in the Finally block below, so it is reset even
        ' when the save throws.
        If savingProfile Then Exit Sub


        ' An exact string comparison with =, so saving the same profile again does not add its
        ' name to profilelist a second time.
        For int1 = 0 To profilelist.Count - 1
            If profilelist(int1) = cboSettings.Text Then
                intFound = True
            End If
        Next
        If intFound = False Then
            profilelist.Add(cboSettings.Text)
        End If
        ' These hold the parse state used by both file loops below. intFound2 starts at 0, so
        ' copying begins with lines being kept.
        displayline = ""
        intFound2 = 0
        Line = ""
        txtOutput.Text = ""
        ' Each IIf adds a line only when the flag is on or the value differs from the default
        ' being compared, so a profile stores only deviations. For example, bframes of 3 writes
        ' nothing while 5 writes "BFrames=       5". Booleans concatenate as True or False. Some
        ' keys store the inverse: MKV True gives MP4=False, and CustomSize True gives
        ' AutoSize=False. Rounded checks treat values such as ibuffer 0.94 as the default. The
        ' block always starts with Profile= and ends with END, and the file loops below rely on
        ' this.
        txtOutput.Text = "Profile=" & cboSettings.Text & vbCrLf &
        "Version=       " & version & vbCrLf & _
        IIf(editVid.MKV = True, "MP4=           " & (Not editVid.MKV) & vbCrLf, "") & _
        IIf(editVid.iPod = True And editVid.MKV = False, "iPod=          " & editVid.iPod & vbCrLf, "") & _
        IIf(editVid.remuxaudio = True, "Recompressed=  " & editVid.remuxaudio & vbCrLf, "") & _
        IIf(editVid.onepass = True, "1Pass=         " & editVid.onepass & vbCrLf, "") & _
        IIf(editVid.CQ = True And editVid.onepass = True, "CQ=            " & editVid.CQ & vbCrLf, "") & _
        IIf(editVid.Quality > 0 And editVid.CQ = True And editVid.onepass = True, "Quality=         " & editVid.Quality.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.CustomSize = True, "AutoSize=      " & (Not editVid.CustomSize) & vbCrLf, "") & _
        IIf(editVid.UseAspect = True, "Aspect=        " & editVid.UseAspect & vbCrLf, "") & _
        IIf(editVid.AspectRatio <> 16 / 9 And editVid.UseAspect = True, "Ratio=         " & editVid.AspectRatio.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.CustomX > 0 And editVid.CustomSize = True, "CustomX=       " & editVid.CustomX & vbCrLf, "") & _
        IIf(editVid.CustomY > 0 And editVid.CustomSize = True, "CustomY=       " & editVid.CustomY & vbCrLf, "") & _
        IIf(editVid.MaxSize = True, "MaxSize=       " & editVid.MaxSize & vbCrLf, "") & _
        IIf(editVid.MaxX > 0 And editVid.MaxSize = True, "MaxX=          " & editVid.MaxX & vbCrLf, "") & _
        IIf(editVid.MaxY > 0 And editVid.MaxSize = True, "MaxY=          " & editVid.MaxY & vbCrLf, "") & _
        IIf(editVid.autocrop = True, "AutoCrop=      " & editVid.autocrop & vbCrLf, "") & _
        IIf(editVid.CustomCrop = True, "CustomCrop=    " & editVid.CustomCrop & vbCrLf, "") & _
        IIf(editVid.CropL > 0 And editVid.CustomCrop = True, "CropL=         " & editVid.CropL & vbCrLf, "") & _
        IIf(editVid.CropT > 0 And editVid.CustomCrop = True, "CropT=         " & editVid.CropT & vbCrLf, "") & _
        IIf(editVid.CropR > 0 And editVid.CustomCrop = True, "CropR=         " & editVid.CropR & vbCrLf, "") & _
        IIf(editVid.CropB > 0 And editVid.CustomCrop = True, "CropB=         " & editVid.CropB & vbCrLf, "") & _
        IIf(editVid.Deinterlace = True, "Deinterlace=   " & editVid.Deinterlace & vbCrLf, "") & _
        IIf(editVid.DoubleFPS = True And editVid.Deinterlace = True, "Double=        " & editVid.DoubleFPS & vbCrLf, "") & _
        IIf(editVid.fieldorder <> "TFF" And editVid.DoubleFPS = True And editVid.Deinterlace = True, "FieldOrder=    " & editVid.fieldorder & vbCrLf, "") & _
        IIf(editVid.CustomBitrate = True, "AutoBitrate=   " & (Not editVid.CustomBitrate) & vbCrLf, "") & _
        IIf(editVid.CustomABitrate = True, "CustomABitrate=" & editVid.CustomABitrate & vbCrLf, "") & _
        IIf(editVid.ABitrate <> 192 And editVid.CustomABitrate = True, "ABitrate=      " & editVid.ABitrate & vbCrLf, "") & _
        IIf(editVid.VBitrate > 0 And editVid.CustomBitrate = True, "VBitrate=      " & editVid.VBitrate & vbCrLf, "") & _
        IIf(editVid.Downmix = True, "Downmix=       " & editVid.Downmix & vbCrLf, "") & _
        IIf(editVid.EnforceProfile = True, "EnforceProfile=" & editVid.EnforceProfile & vbCrLf, "") & _
        IIf(editVid.X264Profile <> "High" And editVid.EnforceProfile = True, "X264Profile=   " & editVid.X264Profile & vbCrLf, "") & _
        IIf(editVid.x264level > 0 And editVid.EnforceProfile = True, "Level=         " & editVid.x264level & vbCrLf, "") & _
        IIf(editVid.usemaxrate = True, "UseMaxRate=    " & editVid.usemaxrate & vbCrLf, "") & _
        IIf(editVid.maxbitrate > 0 And editVid.usemaxrate = True, "MaxRate=       " & editVid.maxbitrate & vbCrLf, "") & _
         IIf(editVid.usetargetsize = True, "TargetSize=    " & editVid.usetargetsize & vbCrLf, "") & _
        IIf(editVid.changefps = True, "ChangeFPS=     " & editVid.changefps & vbCrLf, "") & _
        IIf(editVid.customfps <> 23.976 And editVid.changefps = True, "FPS=           " & editVid.customfps & vbCrLf, "") & _
        IIf(editVid.filesize > 0 And editVid.usetargetsize = True, "FileSize=      " & editVid.filesize & vbCrLf, "") & _
        IIf(editVid.filesizebytes <> "MiB" And editVid.usetargetsize = True, "Bytes=         " & editVid.filesizebytes & vbCrLf, "") & _
         IIf(editVid.deblocking = False, "Deblocking=    " & editVid.deblocking & vbCrLf, "") & _
        IIf(editVid.strength <> 0 And editVid.deblocking = True, "Strength=      " & editVid.strength & vbCrLf, "") & _
        IIf(editVid.thresh <> 0 And editVid.deblocking = True, "Thresh=        " & editVid.thresh & vbCrLf, "") & _
        IIf(editVid.buffer > 0, "Buffer=        " & editVid.buffer & vbCrLf, "") & _
        IIf(Math.Round(editVid.ibuffer, 1) <> 0.9, "IBuffer=       " & editVid.ibuffer & vbCrLf, "") & _
        IIf(editVid.variance <> 1, "Variance=      " & editVid.variance & vbCrLf, "") & _
        IIf(Math.Round(editVid.QC, 1) <> 0.6, "QC=            " & editVid.QC & vbCrLf, "") & _
        IIf(editVid.blur <> 20, "Blur=          " & editVid.blur & vbCrLf, "") & _
        IIf(editVid.blurq <> 0.5, "BlurQ=         " & editVid.blurq & vbCrLf, "") & _
        IIf(editVid.chroma = False, "Chroma=        " & editVid.chroma & vbCrLf, "") & _
        IIf(editVid.range <> 24, "Range=         " & editVid.range & vbCrLf, "") & _
        IIf(editVid.scene <> 40, "Scene=         " & editVid.scene & vbCrLf, "") & _
        IIf(editVid.algorithm <> 1, "Algorithm=     " & editVid.algorithm & vbCrLf, "") & _
        IIf(editVid.subpixel <> 6, "Subpixel=      " & editVid.subpixel & vbCrLf, "") & _
        IIf(editVid.stats <> "video.stats", "Stats=         " & editVid.stats & vbCrLf, "") & _
        IIf(editVid.minQ > 1, "MinQ=          " & editVid.minQ & vbCrLf, "") & _
        IIf(editVid.maxQ < 51, "MaxQ=          " & editVid.maxQ & vbCrLf, "") & _
        IIf(editVid.MaxQD <> 4, "MaxQD=         " & editVid.MaxQD & vbCrLf, "") & _
        IIf(Math.Round(editVid.iandp, 1) <> 1.4, "IandP=         " & editVid.iandp & vbCrLf, "") & _
        IIf(Math.Round(editVid.pandb, 1) <> 1.3, "PandB=         " & editVid.pandb & vbCrLf, "") & _
        IIf(editVid.chromaQP <> 0, "ChromaQP=      " & editVid.chromaQP & vbCrLf, "") & _
        IIf(editVid.bframes <> 3, "BFrames=       " & editVid.bframes & vbCrLf, "") & _
        IIf(editVid.pyramid < 2, "Pyramid=       " & editVid.pyramid & vbCrLf, "") & _
        IIf(editVid.rdo = False, "RDO=           " & editVid.rdo & vbCrLf, "") & _
        IIf(editVid.weighted = False, "Weighted=      " & editVid.weighted & vbCrLf, "") & _
        IIf(editVid.bidirectional = False, "Bidirectional= " & editVid.bidirectional & vbCrLf, "") & _
        IIf(editVid.bmode <> 1, "BMode=         " & editVid.bmode & vbCrLf, "") & _
        IIf(editVid.bias <> 0, "Bias=          " & editVid.bias & vbCrLf, "") & _
        IIf(editVid.adct = False, "ADCT=          " & editVid.adct & vbCrLf, "") & _
        IIf(editVid.i4x4 = False, "i4x4=          " & editVid.i4x4 & vbCrLf, "") & _
        IIf(editVid.p4x4 = False, "p4x4=          " & editVid.p4x4 & vbCrLf, "") & _
        IIf(editVid.i8x8 = False, "i8x8=          " & editVid.i8x8 & vbCrLf, "") & _
        IIf(editVid.p8x8 = False, "p8x8=          " & editVid.p8x8 & vbCrLf, "") & _
        IIf(editVid.b8x8 = False, "b8x8=          " & editVid.b8x8 & vbCrLf, "") & _
        IIf(editVid.pnsr = True, "PNSR=          " & editVid.pnsr & vbCrLf, "") & _
        IIf(editVid.ssim = True, "SSIM=          " & editVid.ssim & vbCrLf, "") & _
        IIf(editVid.interlaced = True, "Interlaced=    " & editVid.interlaced & vbCrLf, "") & _
        IIf(editVid.keyframe <> 250, "Keyframe=      " & editVid.keyframe & vbCrLf, "") & _
        IIf(editVid.gop <> 25, "GOP=           " & editVid.gop & vbCrLf, "") & _
        IIf(editVid.noise <> 0, "Noise=         " & editVid.noise & vbCrLf, "") & _
        IIf(editVid.threads > 0, "Threads=       " & editVid.threads & vbCrLf, "") & _
        IIf(editVid.trellis <> 1, "Trellis=       " & editVid.trellis & vbCrLf, "") & _
        IIf(editVid.refframes <> 3, "RefFrames=     " & editVid.refframes & vbCrLf, "") & _
        IIf(editVid.mixed = False, "Mixed=         " & editVid.mixed & vbCrLf, "") & _
        IIf(editVid.cabac = False, "CABAC=         " & editVid.cabac & vbCrLf, "") & _
        IIf(editVid.dct = True, "DCT=           " & editVid.dct & vbCrLf, "") & _
        IIf(editVid.pskip = False, "PSkip=         " & editVid.pskip & vbCrLf, "") & _
        IIf(editVid.directshow = True, "Directshow=    " & editVid.directshow & vbCrLf, "") & _
        IIf(editVid.upscale = True And editVid.MaxSize = True, "Upscale=       " & editVid.upscale & vbCrLf, "") & _
        IIf(editVid.AAC = True And editVid.MKV = True And editVid.bluray = False, "AAC=           " & editVid.AAC & vbCrLf, "") & _
        IIf(editVid.blackbars = True And editVid.MaxSize = True, "BlackBars=     " & editVid.blackbars & vbCrLf, "") & _
        IIf(editVid.UseOAspect = True And editVid.MaxSize = True And editVid.blackbars = True, "UseOAspect=    " & editVid.UseOAspect & vbCrLf, "") & _
        IIf(editVid.OAspect <> 16 / 9 And editVid.MaxSize = True And editVid.blackbars = True And editVid.UseOAspect = True, "OAspect=       " & cboOAspect.Text & vbCrLf, "") & _
        IIf(editVid.NoResize = True, "NoResize=      " & editVid.NoResize & vbCrLf, "") & _
        IIf(editVid.NoAudio = True, "NoAudio=       " & editVid.NoAudio & vbCrLf, "") & _
        IIf(editVid.usesubs = True, "UseSubs=       " & editVid.usesubs & vbCrLf, "") & _
        IIf(editVid.fastpass1 = True, "FastPass1=     " & chkFastPass1.Checked & vbCrLf, "") & _
        IIf(editVid.adaptive <> 1, "Adaptive=      " & editVid.adaptive & vbCrLf, "") & _
        IIf(editVid.psyrd <> 1, "PsyRD=         " & editVid.psyrd.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.psytrellis > 0, "PsyTrellis=    " & editVid.psytrellis & vbCrLf, "") & _
        IIf(editVid.inter <> 21, "Inter=         " & editVid.inter & vbCrLf, "") & _
        IIf(editVid.intra <> 11, "Intra=         " & editVid.intra & vbCrLf, "") & _
        IIf(editVid.aqmode <> 1, "AQMode=        " & editVid.aqmode & vbCrLf, "") & _
        IIf(editVid.aqstrength <> 1, "AQStrength=    " & editVid.aqstrength.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
        IIf(editVid.remuxvideo = True, "RemuxVideo=    " & editVid.remuxvideo & vbCrLf, "") & _
        IIf(editVid.ADirectshow = True, "ADirectshow=   " & chkADirectshow.Checked & vbCrLf, "") & _
        IIf(editVid.bluray = True, "Blu-ray=       " & editVid.bluray & vbCrLf, "") & _
        IIf(editVid.AACMode > 0 And (editVid.AAC = True Or editVid.MKV = False), "AACMode=       " & editVid.AACMode & vbCrLf, "") & _
        IIf(editVid.fullrange = True, "FullRange=     " & editVid.fullrange & vbCrLf, "") & _
        IIf(editVid.forcesample = True, "ForceSample=   " & editVid.forcesample & vbCrLf, "") & _
        IIf(editVid.samplerate <> 48000 And editVid.forcesample = True, "SampleRate=    " & editVid.samplerate & vbCrLf, "") & _
         IIf(editVid.partitions <> "All", "Partitions=    " & editVid.partitions & vbCrLf, "") & _
        IIf(editVid.lookahead <> 40, "Lookahead=     " & editVid.lookahead & vbCrLf, "") & _
        IIf(editVid.mbtree = False, "MBTree=        " & editVid.mbtree & vbCrLf, "") & _
         IIf(editVid.psychovisual = True, "NoPsycho=      " & editVid.psychovisual & vbCrLf, "") & _
        IIf(editVid.preset <> 4, "Preset=        " & editVid.preset & vbCrLf, "") & _
        IIf(editVid.tuning <> "Default", "Tuning=        " & editVid.tuning & vbCrLf, "") & _
         IIf(editVid.custom <> "", "CustomCMD=     " & editVid.custom & vbCrLf, "") & _
        IIf(editVid.slices > 0, "Slices=        " & editVid.slices & vbCrLf, "") & _
        IIf(editVid.maxslice > 0, "MaxSlices=     " & editVid.maxslice & vbCrLf, "") & _
        IIf(editVid.maxslicembs > 0, "MaxSliceMbs=   " & editVid.maxslicembs & vbCrLf, "") & _
        IIf(editVid.weightp < 2, "WeightP=       " & editVid.weightp & vbCrLf, "") & _
        IIf(editVid.scenecut = False, "SceneCut=      " & editVid.scenecut & vbCrLf, "") & _
        IIf(editVid.aud = True, "AUD=           " & editVid.aud & vbCrLf, "") & _
        IIf(editVid.nalhrd = True, "NAL-HRD=       " & editVid.nalhrd & vbCrLf, "") & _
        "END" & vbCrLf
        ' The files are touched from here on. The flag is raised and the combo box disabled so the
        ' profile name cannot change while DoEvents runs in the loops.
        savingProfile = True
        cboSettings.Enabled = False
        ' Every step that touches the files is inside the Try, so the original profiles can be
        ' restored if one fails.
        Try
        ' The old file is renamed so a fresh Profiles.ini can be written while the old contents
        ' are read back. A leftover Profiles.tmp is removed first, since File.Move throws if it
        ' already exists.
        If IO.File.Exists(appdir & "\Profiles.ini") Then
            If IO.File.Exists(appdir & "\Profiles.tmp") Then IO.File.Delete(appdir & "\Profiles.tmp")
            IO.File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
            ' Records that Profiles.tmp now holds the real data, so the Catch block knows it must
            ' move it back.
            tmpMoved = True
        End If
        ' CreateText creates or truncates Profiles.ini. If there was no earlier file, the new
        ' block becomes its only content.
        myWriter5 = IO.File.CreateText(appdir & "\Profiles.ini")
        ' Copies the old file line by line, dropping the block of the profile being saved so that
        ' it is replaced rather than duplicated.
        If IO.File.Exists(appdir & "\Profiles.tmp") Then
            myReader5 = File.OpenText(appdir & "\Profiles.tmp")
            Do Until myReader5.Peek = -1
                ' Lets the form keep processing messages during a long copy, which is why the
                ' re-entry guard and the disabled combo box are needed.
                Application.DoEvents()
                Line = myReader5.ReadLine()
                If Len(Line) >= 8 And Mid(Line, 1, 8) = "Profile=" Then
                    ' Takes the name after the 8-character prefix. For "Profile=Movie" (length
                    ' 13), Mid(Line, 9, 5) yields "Movie".
                    displayline = Mid(Line, 9, Len(Line) - 8)
                    ' intFound2 becomes 1 on the matching header and stays 1 through the rest of
                    ' that block, so none of its lines, the header included, are copied.
                    If displayline = cboSettings.Text Then
                        intFound2 = 1
                    End If
                End If
                ' Blank lines are never copied. The only spacing between blocks comes from the
                ' WriteLine after each END, so blank lines do not pile up over repeated saves.
                If intFound2 = 0 And Line <> "" Then

                    myWriter5.WriteLine(Line)
                End If
                ' Any line starting with END closes a block. The skip state is reset for the next
                ' profile and one blank separator line is written, which also happens after a
                ' skipped block.
                If Len(Line) >= 3 And Mid(Line, 1, 3) = "END" Then
                    intFound2 = 0
                    myWriter5.WriteLine()
                End If
            Loop
            ' The reader is closed before the delete, and Profiles.tmp is removed only after the
            ' whole copy has finished.
            myReader5.Close()
            IO.File.Delete(appdir & "\Profiles.tmp")
        End If
        ' The new block goes at the end of the file, after all retained profiles.
        myWriter5.WriteLine(txtOutput.Text)
        myWriter5.Close()
        ' Rebuilds the list from the file just written, not from profilelist, so the combo box
        ' shows exactly the names stored on disk.
        cboSettings.Items.Clear()
        If IO.File.Exists(appdir & "\Profiles.ini") Then
            myReader5 = File.OpenText(appdir & "\Profiles.ini")
            int2 = 0
            int3 = 0
            Do Until myReader5.Peek = -1
                Application.DoEvents()
                Line = myReader5.ReadLine()
                ' Uses the same prefix parse as the copy loop. Each header line adds one item, so
                ' a name stored twice would appear twice.
                If Len(Line) >= 8 And Mid(Line, 1, 8) = "Profile=" Then
                    displayline = Mid(Line, 9, Len(Line) - 8)
                    cboSettings.Items.Add(displayline)

                End If

            Loop

            myReader5.Close()
            ' Setting Sorted orders the reloaded items alphabetically.
            cboSettings.Sorted = True
        End If
        Catch
            ' Runs when any step above throws. The streams are closed first so the files can be
            ' deleted and moved.
            If myReader5 IsNot Nothing Then myReader5.Close()
            If myWriter5 IsNot Nothing Then myWriter5.Close()
            ' This runs only when the original was moved aside and Profiles.tmp still exists. The
            ' partial Profiles.ini is discarded and the original contents are put back under their
            ' own name. If the failure came after Profiles.tmp was deleted, the new file is left
            ' as it is.
            If tmpMoved And IO.File.Exists(appdir & "\Profiles.tmp") Then
                If IO.File.Exists(appdir & "\Profiles.ini") Then IO.File.Delete(appdir & "\Profiles.ini")
                IO.File.Move(appdir & "\Profiles.tmp", appdir & "\Profiles.ini")
            End If
            ' Passes the same exception on to the caller after cleanup, and the Finally block
            ' still runs.
            Throw
        Finally
            ' Closing again here does no harm when the normal path or the Catch block has already
            ' closed a stream.
            If myReader5 IsNot Nothing Then myReader5.Close()
            If myWriter5 IsNot Nothing Then myWriter5.Close()
            ' Restored on every path so the form stays usable after both success and failure.
            cboSettings.Enabled = True
            savingProfile = False
        End Try

    End Sub
End Class
