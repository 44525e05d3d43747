' Rebuilds the settings combo box from Profiles.ini and reloads the Default profile's values into
' editVid. When editVid.separatefile is set, the values also go into the current entry of
' edittracklist. ReloadDefault scans the file once: each Profile= line adds a name to cboSettings,
' the Profile= line naming Default opens a block whose keyed lines are copied into editVid, and an
' END line closes it. Each settings line is a 15-character key padded with spaces, with the value
' starting at column 16. After the file is closed, Load_Settings is called and the combo box is
' sorted. Option Strict Off lets the string values convert implicitly to each field's type.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging
Imports TaskbarLib
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reads the file in a single pass and applies keys only while a Default block is open, from
    ''' its Profile= line to the next END. A key that appears twice in the block is applied twice,
    ''' so the later line wins. A key that is absent leaves the field's current value unchanged.
    ''' </summary>
    Public Sub ReloadDefault()

        Dim objIniFile As StreamReader
        ' The path is relative, so File.OpenText resolves Profiles.ini against the process's
        ' current working directory.
        objIniFile = File.OpenText("Profiles.ini")
        Dim i As Integer = 0
        ' Set to 1 by the Profile=Default line and back to 0 by an END line; while it is 1, each
        ' keyed line is applied to editVid.
        Dim isdefault As Integer = 0
        Dim isprofile As Integer = 0
        Dim strNextLine As String
        Dim profilename As String
        Dim value As String
        ' Starts at 140 and is lowered by any Version= line with a smaller number, so after the
        ' loop it holds the minimum of 140 and every version found in any profile block.
        Dim LTVer As Integer = 140
        'Load from Default Profile
        Do While objIniFile.Peek() > -1
            ' Pumps pending window messages on each line so the form keeps responding while the
            ' file is read.
            Application.DoEvents()
            ' Peek returns -1 only at end of stream, so inside the loop ReadLine always has a line
            ' to return.
            strNextLine = objIniFile.ReadLine()
            ' Profile names are listed for every block in the file, not just Default; the name is
            ' everything after the eight-character prefix.
            If Len(strNextLine) >= 8 And Mid(strNextLine, 1, 8) = "Profile=" Then
                ' For example "Profile=Fast" is 12 characters, so Mid takes 4 characters from
                ' column 9, giving "Fast"; a bare "Profile=" gives an empty name.
                profilename = Mid(strNextLine, 9, Len(strNextLine) - 8)
                cboSettings.Items.Add(profilename)
                ' Only this name opens the block. A later Profile= line for another name does not
                ' reset isdefault; only an END line does.
                If profilename = "Default" Then
                    isdefault = 1
                End If
            End If

            'Find lowest version config
            If Len(strNextLine) > 15 And Mid(strNextLine, 1, 15) = "Version=       " Then
                ' Val reads the leading number after the key, e.g. "Version=       120" gives 120,
                ' which is below 140 and becomes the new LTVer. Text with no leading number gives
                ' 0.
                If Val(Mid(strNextLine, 16, Len(strNextLine) - 15)) < LTVer Then
                    LTVer = Val(Mid(strNextLine, 16, Len(strNextLine) - 15))
                End If
            End If

            ' td is refetched from edittracklist(currenttrack) on every line, so each
            ' track-related case below edits the current list entry and stores it straight back.
            Dim td As track = Nothing
            ' td stays Nothing when separatefile is false, and every use of td below repeats this
            ' same check.
            If (editVid.separatefile = True) Then
                td = edittracklist(currenttrack)
            End If

            ' The Len > 15 test skips short lines such as END and the 15-character
            ' "Profile=Default" line itself. A key whose value is empty is skipped too, leaving
            ' its field unchanged.
            If isdefault = 1 And Len(strNextLine) > 15 Then
                ' The value is everything from column 16 to the end of the line, e.g. "CropL=
                ' 8" gives "8".
                value = Mid(strNextLine, 16, Len(strNextLine) - 15)

                ' Keys are matched on all 15 characters including the padding spaces, so a key
                ' written with different spacing falls through every Case and is ignored.
                Select Case Mid(strNextLine, 1, 15)
                    ' MP4=True selects MP4 by clearing MKV; any other value, including False, sets
                    ' MKV.
                    Case "MP4=           "
                        If value = "True" Then
                            editVid.MKV = False
                        Else
                            editVid.MKV = True
                        End If
                        Exit Select
                    Case "iPod=          "
                        editVid.iPod = value
                        Exit Select
                    Case "Recompressed=  "
                        editVid.remuxaudio = value
                        ' Recompressed goes to editVid and, when separatefile is set, also to the
                        ' current track entry. ABitrate, CustomABitrate, AAC and ADirectshow
                        ' follow the same pattern.
                        If editVid.separatefile = True Then
                            td.remux = value
                            ' Writing td back makes edittracklist(currenttrack) hold the updated
                            ' value.
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "1Pass=         "
                        editVid.onepass = value
                        Exit Select
                    Case "CQ=            "
                        editVid.CQ = value
                        Exit Select
                    ' Quant= and Quality= both set editVid.Quality through Val, so whichever
                    ' appears later in the block wins.
                    Case "Quant=         "
                        editVid.Quality = Val(value)
                        Exit Select
                    Case "Quality=       "
                        editVid.Quality = Val(value)
                        Exit Select
                    ' AutoSize is stored inverted: True clears CustomSize, and any other value
                    ' sets it.
                    Case "AutoSize=      "
                        If value = "True" Then
                            editVid.CustomSize = False
                        Else
                            editVid.CustomSize = True
                        End If
                        Exit Select
                    Case "Aspect=        "
                        editVid.UseAspect = value
                        Exit Select
                    Case "Ratio=         "
                        ' Named ratios map to exact fractions: 16:9 is about 1.778 and 4:3 about
                        ' 1.333. Either separator, colon or slash, is accepted.
                        Select Case value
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
                                ' Val stops at the first character that is not part of a number,
                                ' so "1.85" gives 1.85, "21:9" gives 21, and non-numeric text
                                ' gives 0.
                                editVid.AspectRatio = Val(value)
                                Exit Select
                        End Select


                        ' The Exit Select statements inside the nested Select only leave the inner
                        ' block; this one leaves the outer key Select.
                        Exit Select
                    Case "CustomX=       "
                        editVid.CustomX = value
                        Exit Select
                    Case "CustomY=       "
                        editVid.CustomY = value
                        Exit Select
                    Case "MaxSize=       "
                        editVid.MaxSize = value
                        Exit Select
                    Case "MaxX=          "
                        editVid.MaxX = value
                        Exit Select
                    Case "MaxY=          "
                        editVid.MaxY = value
                        Exit Select
                    Case "AutoCrop=      "
                        editVid.autocrop = value
                        Exit Select
                    Case "CustomCrop=    "
                        editVid.CustomCrop = value
                        Exit Select
                    Case "CropL=         "
                        editVid.CropL = value
                        Exit Select
                    Case "CropT=         "
                        editVid.CropT = value
                        Exit Select
                    Case "CropR=         "
                        editVid.CropR = value
                        Exit Select
                    Case "CropB=         "
                        editVid.CropB = value
                        Exit Select
                    Case "Deinterlace=   "
                        ' If interlaced and Deinterlace are both already true when this line is
                        ' read, the profile cannot change Deinterlace. interlaced holds whatever
                        ' it had at that moment, because the Interlaced= line is applied only when
                        ' reached, so line order in the block matters.
                        If Not (editVid.interlaced And editVid.Deinterlace) Then
                            editVid.Deinterlace = value
                        End If
                        Exit Select
                    Case "Double=        "
                        editVid.DoubleFPS = value
                        Exit Select
                    Case "FieldOrder=    "
                        editVid.fieldorder = value
                        Exit Select
                    ' Same inversion as AutoSize: AutoBitrate=True clears CustomBitrate, and any
                    ' other value sets it.
                    Case "AutoBitrate=   "
                        If value = "True" Then
                            editVid.CustomBitrate = False
                        Else
                            editVid.CustomBitrate = True
                        End If
                        Exit Select
                    ' This key fills all 15 characters itself, so the value follows the equals
                    ' sign with no padding.
                    Case "CustomABitrate="
                        editVid.CustomABitrate = value


                        ' The custom audio bitrate also goes to the current track entry, which is
                        ' stored back at once.
                        If editVid.separatefile = True Then
                            td.custombitrate = value
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select

                    Case "ABitrate=      "
                        editVid.ABitrate = value
                        ' ABitrate updates both editVid and, for a separate file, the current
                        ' track's bitrate.
                        If editVid.separatefile = True Then
                            td.bitrate = value
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "VBitrate=      "
                        editVid.VBitrate = value
                        Exit Select
                    Case "Downmix=       "
                        editVid.Downmix = value
                        Exit Select
                    Case "EnforceProfile="
                        editVid.EnforceProfile = value
                        Exit Select
                    Case "X264Profile=   "
                        editVid.X264Profile = value
                        Exit Select
                    Case "Level=         "
                        editVid.x264level = value
                        Exit Select
                    Case "UseMaxRate=    "
                        editVid.usemaxrate = value
                        Exit Select
                    Case "MaxRate=       "
                        editVid.maxbitrate = value
                        Exit Select
                    Case "TargetSize=    "
                        editVid.usetargetsize = value
                        Exit Select
                    Case "FileSize=      "
                        editVid.filesize = value
                        Exit Select
                    Case "ChangeFPS=     "
                        ' Mirrors the Deinterlace guard: when film and changefps are both already
                        ' true, the stored changefps is kept.
                        If Not (editVid.film And editVid.changefps) Then
                            editVid.changefps = value
                        End If
                        Exit Select
                    Case "FPS=           "
                        editVid.customfps = value
                        Exit Select
                    Case "Bytes=         "
                        editVid.filesizebytes = value
                        Exit Select
                    Case "Deblocking=    "
                        editVid.deblocking = value
                        Exit Select
                    Case "Strength=      "
                        editVid.strength = value
                        Exit Select
                    Case "Thresh=        "
                        editVid.thresh = value
                        Exit Select
                    Case "Buffer=        "
                        editVid.buffer = value
                        Exit Select
                    Case "IBuffer=       "
                        editVid.ibuffer = value
                        Exit Select
                    Case "Variance=      "
                        editVid.variance = value
                        Exit Select
                    Case "QC=            "
                        editVid.QC = value
                        Exit Select
                    Case "Blur=          "
                        editVid.blur = value
                        Exit Select
                    Case "BlurQ=         "
                        editVid.blurq = value
                        Exit Select
                    Case "Chroma=        "
                        editVid.chroma = value
                        Exit Select
                    Case "Range=         "
                        editVid.range = value
                        Exit Select
                    Case "Scene=         "
                        editVid.scene = value
                        Exit Select
                    Case "Algorithm=     "
                        editVid.algorithm = value
                        Exit Select
                    Case "Subpixel=      "
                        editVid.subpixel = value
                        Exit Select
                    Case "Stats=         "
                        editVid.stats = value
                        Exit Select
                    Case "MinQ=          "
                        editVid.minQ = value
                        Exit Select
                    Case "MaxQ=          "
                        editVid.maxQ = value
                        Exit Select
                    Case "MaxQD=         "
                        editVid.MaxQD = value
                        Exit Select
                    Case "IandP=         "
                        editVid.iandp = value
                        Exit Select
                    Case "PandB=         "
                        editVid.pandb = value
                        Exit Select
                    Case "ChromaQP=      "
                        editVid.chromaQP = value
                        Exit Select
                    Case "BFrames=       "
                        editVid.bframes = value
                        Exit Select
                    Case "Pyramid=       "
                        ' True and False map to 2 and 0.
                        Select Case value
                            Case "True"
                                editVid.pyramid = 2
                                Exit Select
                            Case "False"
                                editVid.pyramid = 0
                                Exit Select
                            Case Else
                                ' Any other text is read as a number, e.g. "1" gives 1, and
                                ' non-numeric text gives 0.
                                editVid.pyramid = Val(value)
                                Exit Select
                        End Select

                        Exit Select
                    Case "RDO=           "
                        editVid.rdo = value
                        Exit Select
                    Case "Weighted=      "
                        editVid.weighted = value
                        Exit Select
                    Case "Bidirectional= "
                        editVid.bidirectional = value
                        Exit Select
                    Case "BMode=         "
                        editVid.bmode = value
                        Exit Select
                    Case "Bias=          "
                        editVid.bias = value
                        Exit Select
                    Case "ADCT=          "
                        editVid.adct = value
                        Exit Select
                    Case "i4x4=          "
                        editVid.i4x4 = value
                        Exit Select
                    Case "p4x4=          "
                        editVid.p4x4 = value
                        Exit Select
                    Case "i8x8=          "
                        editVid.i8x8 = value
                        Exit Select
                    Case "p8x8=          "
                        editVid.p8x8 = value
                        Exit Select
                    Case "b8x8=          "
                        editVid.b8x8 = value
                        Exit Select
                    Case "PNSR=          "
                        editVid.pnsr = value
                        Exit Select
                    Case "SSIM=          "
                        editVid.ssim = value
                        Exit Select
                    Case "Interlaced=    "
                        editVid.interlaced = value
                        Exit Select
                    Case "Keyframe=      "
                        editVid.keyframe = value
                        Exit Select
                    Case "GOP=           "
                        editVid.gop = value
                        Exit Select
                    Case "Noise=         "
                        editVid.noise = value
                        Exit Select
                    Case "Threads=       "
                        editVid.threads = value
                        Exit Select
                    Case "Trellis=       "
                        editVid.trellis = value
                        Exit Select
                    Case "RefFrames=     "
                        editVid.refframes = value
                        Exit Select
                    Case "Mixed=         "
                        editVid.mixed = value
                        Exit Select
                    Case "CABAC=         "
                        editVid.cabac = value
                        Exit Select
                    Case "DCT=           "
                        editVid.dct = value
                        Exit Select
                    Case "PSkip=         "
                        editVid.pskip = value
                        Exit Select
                    Case "Directshow=    "
                        editVid.directshow = value
                        Exit Select
                    Case "Upscale=       "
                        editVid.upscale = value
                        Exit Select
                    Case "AAC=           "
                        editVid.AAC = value
                        ' AAC is copied into the current track entry as well when separatefile is
                        ' set.
                        If editVid.separatefile = True Then
                            td.AAC = value
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "BlackBars=     "
                        editVid.blackbars = value
                        Exit Select
                    Case "UseOAspect=    "
                        editVid.UseOAspect = value
                        Exit Select
                    Case "OAspect=       "
                        ' Decoded exactly like Ratio= above, e.g. "4/3" gives about 1.333 and
                        ' "2.35" gives 2.35.
                        Select Case value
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
                                editVid.OAspect = Val(value)
                                Exit Select
                        End Select

                        Exit Select
                    Case "NoResize=      "
                        editVid.NoResize = value
                        Exit Select
                    Case "NoAudio=       "
                        editVid.NoAudio = value
                        Exit Select
                    Case "UseSubs=       "
                        editVid.usesubs = value
                        Exit Select
                    Case "FastPass1=     "
                        editVid.fastpass1 = value
                        Exit Select
                    Case "Adaptive=      "
                        ' True maps to 1 and False to 0; otherwise the numeric value is used, e.g.
                        ' "2" gives 2.
                        Select Case value
                            Case "True"
                                editVid.adaptive = 1
                                Exit Select
                            Case "False"
                                editVid.adaptive = 0
                                Exit Select
                            Case Else
                                editVid.adaptive = Val(value)
                                Exit Select
                        End Select

                        Exit Select
                    Case "PsyRD=         "
                        ' Keys read through Val turn a malformed value into 0 instead of failing.
                        ' Keys assigned the raw string rely on Option Strict Off; if the field is
                        ' numeric or Boolean, text that cannot convert raises an
                        ' InvalidCastException at run time.
                        editVid.psyrd = Val(value)
                        Exit Select
                    Case "PsyTrellis=    "
                        editVid.psytrellis = Val(value)
                        Exit Select
                    Case "Inter=         "
                        editVid.inter = Val(value)
                        Exit Select
                    Case "Intra=         "
                        editVid.intra = Val(value)
                        Exit Select
                    Case "AQMode=        "
                        editVid.aqmode = Val(value)
                        Exit Select
                    Case "AQStrength=    "
                        editVid.aqstrength = Val(value)
                        Exit Select
                    Case "RemuxVideo=    "
                        editVid.remuxvideo = value
                        Exit Select
                    Case "ADirectshow=   "
                        editVid.ADirectshow = value
                        ' ADirectshow is also stored on the current track as its directshow flag,
                        ' then written back to the list.
                        If editVid.separatefile = True Then
                            td.directshow = value
                            edittracklist(currenttrack) = td
                        End If
                        Exit Select
                    Case "Blu-ray=       "
                        editVid.bluray = value
                        Exit Select
                    Case "AACMode=       "
                        ' AACMode, like the other Val keys below, treats a value such as "2" as 2
                        ' and ignores any trailing non-numeric text.
                        editVid.AACMode = Val(value)
                        Exit Select
                    Case "FullRange=     "
                        editVid.fullrange = value
                        Exit Select
                    Case "ForceSample=   "
                        editVid.forcesample = value
                        Exit Select
                    Case "SampleRate=    "
                        editVid.samplerate = Val(value)
                        Exit Select
                    Case "Partitions=    "
                        editVid.partitions = value
                        Exit Select
                    Case "Lookahead=     "
                        editVid.lookahead = Val(value)
                        Exit Select
                    Case "MBTree=        "
                        editVid.mbtree = value
                        Exit Select
                    Case "NoPsycho=      "
                        ' The NoPsycho value is stored in psychovisual as read, with no inversion.
                        editVid.psychovisual = value
                        Exit Select
                    Case "Preset=        "
                        ' Preset is stored as a number, so text with no leading digits becomes 0.
                        editVid.preset = Val(value)
                        Exit Select
                    Case "Tuning=        "
                        editVid.tuning = value
                        Exit Select
                    Case "CustomCMD=     "
                        ' CustomCMD keeps everything from column 16 verbatim, including any spaces
                        ' in it.
                        editVid.custom = value
                        Exit Select
                    Case "Slices=        "
                        editVid.slices = Val(value)
                        Exit Select
                    Case "MaxSlices=     "
                        editVid.maxslice = Val(value)
                        Exit Select
                    Case "MaxSliceMbs=   "
                        editVid.maxslicembs = Val(value)
                        Exit Select
                    Case "WeightP=       "
                        editVid.weightp = Val(value)
                        Exit Select
                    Case "SceneCut=      "
                        editVid.scenecut = value
                        Exit Select
                    Case "AUD=           "
                        editVid.aud = value
                        Exit Select
                    Case "NAL-HRD=       "
                        editVid.nalhrd = value
                        Exit Select
                End Select
            End If
            ' Any line starting with END closes the Default block. A bare END line is shorter than
            ' 16 characters, so it never reaches the Select above.
            If Len(strNextLine) >= 3 And Mid(strNextLine, 1, 3) = "END" Then
                isdefault = 0
            End If
        Loop
        ' The reader is closed before Load_Settings runs, so the file is released by then.
        objIniFile.Close()


        ' Called only after every line of the Default block has been applied to editVid and the
        ' track list.
        Load_Settings()

        ' Setting Sorted after the names are added sorts the existing items, so profiles appear
        ' alphabetically instead of in file order.
        cboSettings.Sorted = True

    End Sub
End Class
