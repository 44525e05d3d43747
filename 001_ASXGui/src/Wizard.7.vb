' Turns the current job's video settings into x264 command-line fragments, and reads the console
' output of the encoder, audio and muxing tools to drive progress display. BuildXArgs copies each
' setting from editVid into a class field, then sets one str* field per option, left empty when
' that option is not needed. Each non-empty fragment begins with a space, so the fragments can be
' joined directly. The four *_Data handlers take DataReceivedEventArgs, write every received line
' to lWrite, then parse recognised lines into progress strings, bar values and strmetext.
' x264_Data can also set strcmdGo to "Start Encoding" and raise restartencode when the encoder
' reports an input error.
Imports System
Imports System.Text
Imports System.IO
Imports System.Math
Imports System.Diagnostics
Imports Microsoft.Win32
Imports Microsoft
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Constants
Imports System.Windows.Forms
Imports TaskbarLib

Partial Public Class Wizard
    Inherits System.Windows.Forms.Form

    Public Sub BuildXArgs()

        ' Later steps read these field copies rather than editVid. Because the values are numbers
        ' and flags, zeroing psytrellis or psyrd further down changes only the field, not
        ' editVid's own member.
        deblocking = editVid.deblocking 'Load filter values
        strength = editVid.strength
        thresh = editVid.thresh
        buffer = editVid.buffer
        blur = editVid.blur
        range = editVid.range
        scene = editVid.scene
        minQ = editVid.minQ
        maxQ = editVid.maxQ
        MaxQD = editVid.MaxQD
        chromaQP = editVid.chromaQP
        bframes = editVid.bframes
        bias = editVid.bias
        keyframe = editVid.keyframe
        gop = editVid.gop
        noise = editVid.noise
        threads = editVid.threads
        refframes = editVid.refframes
        algorithm = editVid.algorithm
        subpixel = editVid.subpixel
        bmode = editVid.bmode
        trellis = editVid.trellis
        ibuffer = editVid.ibuffer
        variance = editVid.variance
        QC = editVid.QC
        blurq = editVid.blurq
        iandp = editVid.iandp
        pandb = editVid.pandb
        stats = editVid.stats
        chroma = editVid.chroma
        adaptive = editVid.adaptive
        pyramid = editVid.pyramid
        rdo = editVid.rdo
        weighted = editVid.weighted
        bidirectional = editVid.bidirectional
        adct = editVid.adct
        i4x4 = editVid.i4x4
        i8x8 = editVid.i8x8
        p8x8 = editVid.p8x8
        b8x8 = editVid.b8x8
        pnsr = editVid.pnsr
        ssim = editVid.ssim
        interlaced = editVid.interlaced
        mixed = editVid.mixed
        cabac = editVid.cabac
        dct = editVid.dct
        pskip = editVid.pskip
        psyrd = editVid.psyrd
        psytrellis = editVid.psytrellis
        inter = editVid.inter
        intra = editVid.intra
        aqmode = editVid.aqmode
        aqstrength = editVid.aqstrength


        ' With deblocking off, only --nf is emitted and any strength or threshold is dropped. With
        ' deblocking on, --deblock is emitted only when either value is non-zero, e.g. strength -1
        ' and thresh 0 give " --deblock -1:0".
        If deblocking = False Then
            strDeblocking = Chr(32) + "--nf"
            strFilter = ""
        Else
            strDeblocking = ""
            If strength <> 0 Or thresh <> 0 Then
                Dim tmpstr As String = ""
                tmpstr = tmpstr + (Chr(32))
                tmpstr = tmpstr + ("--deblock ")
                tmpstr = tmpstr + CStr(strength)
                tmpstr = tmpstr + (":")
                tmpstr = tmpstr + CStr(thresh)
                strFilter = tmpstr

            Else
                strFilter = ""
            End If
        End If

        '-------------------------------------BUFFER/RATE CONTROL-----------------------------------------

        If buffer <> 0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--vbv-bufsize ")
            tmpstr = tmpstr + CStr(buffer)
            strBuffer = tmpstr
        Else
            strBuffer = ""
        End If

        ' Unlike the other options in this block, the max rate is read straight from editVid, and
        ' only when usemaxrate is set.
        If editVid.usemaxrate Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--vbv-maxrate ")
            tmpstr = tmpstr + CStr(editVid.maxbitrate)
            strmaxrate = tmpstr
        Else
            strmaxrate = ""
        End If

        ' Rounding to one decimal keeps a stored value such as 0.8999 from producing an option
        ' equal to 0.9. A value of 0.7 gives " --vbv-init 0.7", printed unrounded.
        If Round(ibuffer, 1) <> 0.9 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--vbv-init ")
            tmpstr = tmpstr + CStr(ibuffer)
            stribuffer = tmpstr
        Else
            stribuffer = ""
        End If

        ' This one is compared exactly, without rounding, so any non-integer drift from 1.0 emits
        ' --ratetol.
        If variance <> 1.0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--ratetol ")
            tmpstr = tmpstr + CStr(variance)
            strVariance = tmpstr
        Else
            strVariance = ""
        End If

        ' Same one-decimal rounding test as the VBV init: only values whose rounded form differs
        ' from 0.6 produce --qcomp.
        If Round(QC, 1) <> 0.6 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--qcomp ")
            tmpstr = tmpstr + CStr(QC)
            strQC = tmpstr
        Else
            strQC = ""
        End If

        If blur <> 20 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--cplxblur ")
            tmpstr = tmpstr + CStr(blur)
            strBlur = tmpstr
        Else
            strBlur = ""
        End If

        If Round(blurq, 1) <> 0.5 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--qblur ")
            tmpstr = tmpstr + CStr(blurq)
            strBlurq = tmpstr
        Else
            strBlurq = ""
        End If

        '-------------------------------------MOTION ESTIMATION-------------------------------------------

        If chroma = False Then
            strchroma = Chr(32) + "--no-chroma-me"
        Else
            strchroma = ""
        End If

        ' Each numeric option from here on is emitted only when it differs from a fixed value, so
        ' matching values add nothing to the command line.
        If range <> 16 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--merange ")
            tmpstr = tmpstr + CStr(range)
            strRange = tmpstr
        Else
            strRange = ""
        End If

        ' strScene can still be overwritten with --no-scenecut near the end of this method when
        ' editVid.scenecut is False.
        If scene <> 40 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--scenecut ")
            tmpstr = tmpstr + CStr(scene)
            strScene = tmpstr
        Else
            strScene = ""
        End If

        ' Index 1 emits nothing; 0, 2, 3 and 4 map to dia, umh, esa and tesa. The Select has no
        ' Case Else, so any other index leaves strAlgorithm holding its value from the previous
        ' call.
        If algorithm <> 1 Then

            Select Case algorithm

                Case 0
                    strAlgorithm = Chr(32) + "--me dia"


                Case 2
                    strAlgorithm = Chr(32) + "--me umh"

                Case 3
                    strAlgorithm = Chr(32) + "--me esa"

                Case 4
                    strAlgorithm = Chr(32) + "--me tesa"


            End Select

        Else
            strAlgorithm = ""
        End If

        ' The stored index is one below the emitted number: index 4 gives " --subme 5", and index
        ' 6 emits nothing.
        If subpixel <> 6 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--subme ")
            tmpstr = tmpstr + CStr(subpixel + 1)
            strSubpixel = tmpstr
        Else
            strSubpixel = ""
        End If

        '----------------------------------CODING OPTIONS-------------------------------------------------
        If keyframe <> 250 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--keyint ")
            tmpstr = tmpstr + CStr(keyframe)
            strKeyframe = tmpstr
        Else
            strKeyframe = ""
        End If

        If gop <> 25 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--min-keyint ")
            tmpstr = tmpstr + CStr(gop)
            strGOP = tmpstr
        Else
            strGOP = ""
        End If

        If noise <> 0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--nr ")
            tmpstr = tmpstr + CStr(noise)
            strnoise = tmpstr
        Else
            strnoise = ""
        End If

        If interlaced = True Then
            strInterlaced = Chr(32) + "--interlaced"
        Else
            strInterlaced = ""
        End If

        If minQ <> 10 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--qpmin ")
            tmpstr = tmpstr + CStr(minQ)
            strMinQ = tmpstr
        Else
            strMinQ = ""
        End If

        If maxQ <> 51 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--qpmax ")
            tmpstr = tmpstr + CStr(maxQ)
            strMaxQ = tmpstr
        Else
            strMaxQ = ""
        End If

        If MaxQD <> 4 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--qpstep ")
            tmpstr = tmpstr + CStr(MaxQD)
            strmaxqd = tmpstr
        Else
            strmaxqd = ""
        End If

        If Round(iandp, 1) <> 1.4 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--ipratio ")
            tmpstr = tmpstr + CStr(iandp)
            striandp = tmpstr
        Else
            striandp = ""
        End If

        If Round(pandb, 1) <> 1.3 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--pbratio ")
            tmpstr = tmpstr + CStr(pandb)
            strpandb = tmpstr
        Else
            strpandb = ""
        End If


        If chromaQP <> 0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--chroma-qp-offset ")
            tmpstr = tmpstr + CStr(chromaQP)
            strchromaqp = tmpstr
        Else
            strchromaqp = ""
        End If

        ' B-frame options are built only when the profile is not enforced or is not Baseline. An
        ' enforced Baseline profile blanks all eight B-frame fragments, so no --bframes appears at
        ' all.
        If editVid.EnforceProfile = False Or editVid.X264Profile <> "Baseline" Then
            If bframes > 0 Then

                ' A count of 3 emits nothing; any other positive count is written out.
                If bframes <> 3 Then
                    Dim tmpstr As String = ""
                    tmpstr = tmpstr + (Chr(32))
                    tmpstr = tmpstr + ("--bframes ")
                    tmpstr = tmpstr + CStr(bframes)
                    strBFrames = tmpstr
                Else
                    strBFrames = ""
                End If

                ' Adaptive mode 1 emits nothing; 0, 2 or any other value is written as --b-adapt.
                If adaptive = 1 Then
                    strAdaptive = ""
                Else
                    Dim tmpstr As String = ""
                    tmpstr = tmpstr + (Chr(32))
                    tmpstr = tmpstr + ("--b-adapt ")
                    tmpstr = tmpstr + CStr(adaptive)
                    strAdaptive = tmpstr
                End If

                ' The pyramid needs at least two B-frames. Mode 2 gives "normal"; every other
                ' positive mode gives "strict".
                If bframes > 1 And pyramid > 0 Then
                    If pyramid = 2 Then
                        strPyramid = Chr(32) + "--b-pyramid normal"
                    Else
                        strPyramid = Chr(32) + "--b-pyramid strict"
                    End If
                Else
                    strPyramid = ""
                End If

                ' strRDO and strbidirectional are always blanked here, whatever rdo and
                ' bidirectional hold.
                strRDO = ""

                If weighted = False Then
                    strWeighted = Chr(32) + "--no-weightb"
                Else
                    strWeighted = ""
                End If

                strbidirectional = ""


                ' Direct mode 1 emits nothing. Modes 0, 2 and 3 map to none, temporal and auto.
                ' Other values leave strbmode unchanged, as there is no Case Else.
                If bmode <> 1 Then
                    Select Case bmode

                        Case 0
                            strbmode = Chr(32) + "--direct none"


                        Case 2
                            strbmode = Chr(32) + "--direct temporal"

                        Case 3
                            strbmode = Chr(32) + "--direct auto"


                    End Select
                Else
                    strbmode = ""
                End If

                If bias <> 0 Then
                    Dim tmpstr As String = ""
                    tmpstr = tmpstr + (Chr(32))
                    tmpstr = tmpstr + ("--b-bias ")
                    tmpstr = tmpstr + CStr(bias)
                    strbias = tmpstr
                Else
                    strbias = ""
                End If

            Else

                ' A zero or negative count while B-frames are allowed writes an explicit "
                ' --bframes 0" and clears every dependent B-frame fragment.
                strBFrames = Chr(32) + "--bframes 0"
                strAdaptive = ""
                strPyramid = ""
                strRDO = ""
                strWeighted = ""
                strbidirectional = ""
                strbmode = ""
                strbias = ""
            End If
        Else

            strBFrames = ""
            strAdaptive = ""
            strPyramid = ""
            strRDO = ""
            strWeighted = ""
            strbidirectional = ""
            strbmode = ""
            strbias = ""

        End If



        '-----------PARTITIONS-----------
        If (editVid.EnforceProfile = False Or editVid.X264Profile = "High") And adct = True Then
            ' In VB, "b8x8 = True" is evaluated before the And chain, so this tests all six flags
            ' together. Either the flags or an editVid.partitions of "All" selects "all".
            If (adct And i4x4 And p4x4 And i8x8 And p8x8 And b8x8 = True) Or editVid.partitions = "All" Then
                strPartitions = " --partitions all"
            Else
                ' The list is built in a fixed order: p8x8, b8x8, i4x4, optional p4x4, then i8x8
                ' always last. Commas go only between present items. For example, p8x8 and i4x4
                ' set with b8x8 and p4x4 clear gives " --partitions p8x8,i4x4,i8x8".
                strPartitions = Chr(32) + "--partitions "
                If p8x8 = True Then
                    strPartitions = (strPartitions + "p8x8")
                End If
                If b8x8 = True And p8x8 = True Then
                    strPartitions = (strPartitions + ",")
                End If
                If b8x8 = True Then
                    strPartitions = (strPartitions + "b8x8")
                End If
                If i4x4 = True And (p8x8 = True Or b8x8 = True) Then
                    strPartitions = (strPartitions + ",")
                End If
                If i4x4 = True Then
                    strPartitions = (strPartitions + "i4x4")
                End If
                ' Since And binds tighter than Or, p4x4 is added when p4x4 is set and either
                ' editVid.x264level is 0.0, or the profile is enforced with a level below 3.0, or
                ' a level of exactly 3.0 with no B-frames or an enforced Baseline profile.
                If p4x4 = True And (((editVid.x264level = 3.0 And (bframes = 0 Or (editVid.X264Profile = "Baseline" And editVid.EnforceProfile = True))) Or (editVid.x264level < 3.0)) And editVid.EnforceProfile = True Or editVid.x264level = 0.0) Then
                    strPartitions = (strPartitions + ",p4x4")
                End If
                If p8x8 = True Or b8x8 = True Or i4x4 = True Or p4x4 = True Then
                    strPartitions = (strPartitions + ",")
                End If
                strPartitions = (strPartitions + "i8x8")
            End If
        ElseIf i4x4 = True Or p4x4 = True Or p8x8 = True Or b8x8 = True Then
            strPartitions = Chr(32) + "--partitions "
            If p8x8 = True Then
                strPartitions = (strPartitions + "p8x8")
            End If
            If b8x8 = True And p8x8 = True Then
                strPartitions = (strPartitions + ",")
            End If
            If b8x8 = True Then
                strPartitions = (strPartitions + "b8x8")
            End If
            If i4x4 = True And (p8x8 = True Or b8x8 = True) Then
                strPartitions = (strPartitions + ",")
            End If
            If i4x4 = True Then
                strPartitions = (strPartitions + "i4x4")
            End If
            If p4x4 = True And (((editVid.x264level = 3.0 And (bframes = 0 Or (editVid.X264Profile = "Baseline" And editVid.EnforceProfile = True))) Or (editVid.x264level < 3.0)) And editVid.EnforceProfile = True Or editVid.x264level = 0.0) Then
                strPartitions = (strPartitions + ",p4x4")
            End If

            strPartitions = (strPartitions + " --no-8x8dct")
        Else
            strPartitions = Chr(32) + "--partitions none"
        End If



        ' These two checks run after the flag-based logic, so a partitions choice of "None" or
        ' "Default" always overrides whatever was built above.
        If editVid.partitions = "None" Then
            strPartitions = Chr(32) + "--partitions none"
        End If

        If editVid.partitions = "Default" Then
            strPartitions = ""
        End If


        If pnsr = True Then
            strpnsr = Chr(32) + "--psnr"
        Else
            strpnsr = ""
        End If

        If ssim = True Then
            strssim = Chr(32) + "--ssim"
        Else
            strssim = ""
        End If

        If threads <> 1 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--threads ")
            tmpstr = tmpstr + CStr(threads)
            strThreads = tmpstr
        Else
            strThreads = ""
        End If

        ' A thread count of 0 also emits nothing, so only values other than 0 and 1 produce
        ' --threads.
        If threads = 0 Then
            strThreads = ""
        End If

        ' Trellis is written only when its index is not 1, CABAC is on, and an enforced Baseline
        ' profile is not selected. Index 0 therefore still emits " --trellis 0" when CABAC is on.
        Dim enabletrellis As Boolean = True

        If trellis = 1 Then
            enabletrellis = False
        End If

        If editVid.EnforceProfile = True Then
            If editVid.X264Profile = "Baseline" Then
                enabletrellis = False
            End If
        End If

        If cabac = False Then
            enabletrellis = False
        End If

        If enabletrellis Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--trellis ")
            tmpstr = tmpstr + CStr(trellis)
            strtrellis = tmpstr
        Else
            strtrellis = ""
        End If

        If refframes <> 3 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--ref ")
            tmpstr = tmpstr + CStr(refframes)
            strrefframes = tmpstr
        Else
            strrefframes = ""
        End If

        ' --no-mixed-refs is emitted only when more than one reference frame is used, even if
        ' mixed is False.
        If refframes > 1 And mixed = False Then
            strMixed = Chr(32) + "--no-mixed-refs"
        Else
            strMixed = ""
        End If

        ' An enforced Baseline profile forces --no-cabac even when cabac is True.
        If cabac = False Or (editVid.EnforceProfile = True And editVid.X264Profile = "Baseline") Then
            strCABAC = Chr(32) + "--no-cabac"
        Else
            strCABAC = ""
        End If

        If dct = True Then
            strdct = Chr(32) + "--no-dct-decimate"
        Else
            strdct = ""
        End If

        If pskip = True Then
            strpskip = Chr(32) + "--no-fast-pskip"
        Else
            strpskip = ""
        End If

        ' Psy-trellis is zeroed when trellis or CABAC is off, and psy-rd is zeroed below subpixel
        ' index 5. These zeroed fields feed the --psy-rd test below.
        If trellis = 0 Or cabac = False Then
            psytrellis = 0.0
        End If

        If subpixel < 5 Then
            psyrd = 0.0
        End If
        ' For example, subpixel 3, trellis 2, psytrellis 0.2 and psyrd 1.0 first zero psyrd, then
        ' emit " --psy-rd 0:0.2".
        If subpixel > 4 Or (trellis > 0 And psytrellis > 0.0) Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--psy-rd ")
            tmpstr = tmpstr + CStr(psyrd)
            tmpstr = tmpstr + (":")
            tmpstr = tmpstr + CStr(psytrellis)
            strpsyrd = tmpstr
        Else
            strpsyrd = ""
        End If

        ' The pair 1.0:0.0 is dropped after the zeroing above. For example, subpixel 6 with
        ' trellis 0 ends here with no --psy-rd.
        If psyrd = 1.0 And psytrellis = 0.0 Then
            strpsyrd = ""
        End If

        ' Deadzone values are emitted only with trellis index 0; any other trellis index blanks
        ' both deadzone fragments.
        If trellis = 0 Then
            If inter <> 21 Then
                Dim tmpstr As String = ""
                tmpstr = tmpstr + (Chr(32))
                tmpstr = tmpstr + ("--deadzone-inter ")
                tmpstr = tmpstr + CStr(inter)
                strinter = tmpstr
            Else
                strinter = ""
            End If
        Else
            strinter = ""
        End If

        If trellis = 0 Then
            If intra <> 11 Then
                Dim tmpstr As String = ""
                tmpstr = tmpstr + (Chr(32))
                tmpstr = tmpstr + ("--deadzone-intra ")
                tmpstr = tmpstr + CStr(intra)
                strintra = tmpstr
            Else
                strintra = ""
            End If
        Else
            strintra = ""
        End If

        If aqmode <> 1 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--aq-mode ")
            tmpstr = tmpstr + CStr(aqmode)
            straqmode = tmpstr
        Else
            straqmode = ""
        End If

        ' AQ strength is dropped when AQ mode is 0, whatever its value.
        If aqmode > 0 And aqstrength <> 1.0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--aq-strength ")
            tmpstr = tmpstr + CStr(aqstrength)
            straqstrength = tmpstr
        Else
            straqstrength = ""
        End If
        If editVid.fullrange = True Then
            strfullrange = Chr(32) + "--fullrange on"
        Else
            strfullrange = ""
        End If
        If editVid.lookahead <> 40 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--rc-lookahead ")
            tmpstr = tmpstr + CStr(editVid.lookahead)
            strlookahead = tmpstr
        Else
            strlookahead = ""
        End If
        If editVid.mbtree = False Then
            strMBTree = Chr(32) + "--no-mbtree"
        Else
            strMBTree = ""
        End If
        ' A True psychovisual setting produces --no-psy; False adds nothing.
        If editVid.psychovisual = True Then
            strPsycho = Chr(32) + "--no-psy"
        Else
            strPsycho = ""
        End If

        ' Index 4 emits no --preset. Indexes 0-3 and 5-8 name a preset. Other values leave
        ' strPreset unchanged, as there is no Case Else.
        Select Case editVid.preset


            Case 0
                strPreset = Chr(32) + "--preset ultrafast"

            Case 1
                strPreset = Chr(32) + "--preset veryfast"
            Case 2
                strPreset = Chr(32) + "--preset faster"
            Case 3
                strPreset = Chr(32) + "--preset fast"
            Case 4
                strPreset = ""
            Case 5
                strPreset = Chr(32) + "--preset slow"
            Case 6
                strPreset = Chr(32) + "--preset slower"
            Case 7
                strPreset = Chr(32) + "--preset veryslow"
            Case 8
                strPreset = Chr(32) + "--preset placebo"

        End Select

        ' "Fast Decode" is mapped explicitly because it contains a space. Every other name except
        ' "Default" is just lowercased, e.g. "Film" gives " --tune film".
        Select Case editVid.tuning
            Case "Default"
                strTuning = ""
            Case "Fast Decode"
                strTuning = " --tune fastdecode"
            Case Else
                strTuning = " --tune " + editVid.tuning.ToLower
        End Select

        If editVid.fastpass1 = False Then
            strfirstpass = Chr(32) + "--slow-firstpass"
        Else
            strfirstpass = ""
        End If

        If editVid.slices > 0 Then
            Dim tmpstr As String = ""
            tmpstr = tmpstr + (Chr(32))
            tmpstr = tmpstr + ("--slices ")
            tmpstr = tmpstr + CStr(editVid.slices)
            strSlices = tmpstr
        Else
            strSlices = ""
        End If

        If editVid.maxslice > 0 Then
            Dim tmp As String
            tmp = " --slice-max-size " + CStr(editVid.maxslice)
            strMaxSlices = tmp
        Else
            strMaxSlices = ""
        End If

        If editVid.maxslicembs > 0 Then
            Dim tmp As String
            tmp = " --slice-max-mbs " + CStr(editVid.maxslicembs)
            strMaxSlicesMbs = tmp
        Else
            strMaxSlicesMbs = ""
        End If

        ' Values 0 and 1 are written out; 2 and above add nothing.
        If editVid.weightp < 2 Then
            Dim tmp As String
            tmp = " --weightp " + CStr(editVid.weightp)
            strweightp = tmp
        Else
            strweightp = ""
        End If
        ' This runs after the scene-cut threshold check, so disabling scene cuts replaces any
        ' --scenecut value set earlier.
        If editVid.scenecut = False Then
            strScene = " --no-scenecut"
        End If
        If editVid.aud = True Then
            straud = " --aud"
        Else
            straud = ""
        End If

        If editVid.nalhrd = True Then
            strnalhrd = " --nal-hrd"
        Else
            strnalhrd = ""
        End If

    End Sub

    Public Sub x264_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        ' outLine.Data is Nothing when the stream ends. Len returns 0 for Nothing, so such a line
        ' skips all parsing here and is only passed to lWrite.
        Dim tempMsg As String = outLine.Data
        Dim i, j As Integer
        Dim tmpFrame As String
        Dim cycleCount As Integer
        Dim tmpPercent As Single
        Dim errorTitle As String


        ' Once strcmdGo is "Start Encoding", later error lines raise no further message boxes.
        If Len(tempMsg) > 14 And strcmdGo <> "Start Encoding" Then
            If Mid(tempMsg, 1, 14) = "x264 [error]: " Then
                ' The text after the 14-character prefix is compared as-is. The expected message
                ' includes a leading space, so it matches only when the remainder starts with a
                ' space.
                errorTitle = Mid(tempMsg, 15, Len(tempMsg) - 14)
                If errorTitle = " could not open input file" Then

                    ' The last three characters of the input path, lowercased, decide whether a
                    ' DirectShow retry is offered; "clip.MKV" gives "mkv".
                    Dim tmpstr = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
                    Dim directshowenabled As Boolean
                    If tmpstr = "mov" Or tmpstr = "mp4" Or tmpstr = "mkv" Or tmpstr = "avi" Then
                        directshowenabled = True
                    Else
                        directshowenabled = False
                    End If

                    ' A job already using DirectShow is not offered the retry again; it gets a
                    ' plain message.
                    If editVid.directshow = True Then directshowenabled = False

                    Dim compatible As MsgBoxResult

                    If directshowenabled = True Then
                        compatible = MsgBox("Error reading input file, would you like to force decoding by Directshow?", MsgBoxStyle.YesNo)
                    Else
                        compatible = MsgBox("Error reading input file")
                    End If

                    ' A plain OK box never returns Yes, so only an accepted retry stores the
                    ' updated job back into videoList at currentjob and sets restartencode.
                    If compatible = MsgBoxResult.Yes Then
                        editVid.directshow = True
                        videoList(currentjob) = editVid
                        strcmdGo = "Start Encoding"
                        restartencode = True
                    Else
                        strcmdGo = "Start Encoding"
                    End If

                Else
                    MsgBox(errorTitle)
                    strcmdGo = "Start Encoding"
                End If


            End If
        End If
        lWrite.WriteLine(tempMsg)

        If Len(tempMsg) >= 6 Then
            ' Progress lines look like "[45.2%] 1000/2200 frames, 30.5 fps, eta 0:01:00". Each
            ' loop below keeps its last match.
            If Mid(tempMsg, 1, 1) = "[" Then
                j = 1
                cycleCount = 1
                tmpFrame = ""
                i = 1
                ' cycleCount ends at the position of the space after the last "] ". In the
                ' example, "]" is at 7, so cycleCount is 8.
                For j = 1 To Len(tempMsg) - 1 Step 1
                    If Mid(tempMsg, j, 2) = "] " Then
                        cycleCount = j + 1

                    End If

                Next

                ' In the example, "frames" starts at 19, so tmpFrame is Mid(line, 8, 11) = "
                ' 1000/2200 ", spaces included. With no "frames", tmpFrame stays empty.
                For j = cycleCount To Len(tempMsg) - 5 Step 1
                    If Mid(tempMsg, j, 6) = "frames" Then
                        tmpFrame = Mid(tempMsg, cycleCount, j - cycleCount)
                    End If

                Next

                ' i points just past "eta". With no "eta", i stays 1, and the time text becomes
                ' the whole line except its last character.
                For j = 1 To Len(tempMsg) Step 1
                    If Mid(tempMsg, j, 3) = "eta" Then
                        i = j + 3
                    End If
                Next


                ' The percent is read from position 2 with length cycleCount - 4, which stops
                ' before "%]": 8 - 4 = 4 characters gives "45.2". If cycleCount is 4 or less,
                ' tmpPercent stays 0.
                If cycleCount > 4 Then
                    tmpPercent = CSng(Val(Mid(tempMsg, 2, cycleCount - 4)))
                End If

                ' intPass picks which pass's fields are updated; any value other than 1 writes to
                ' the pass 2 fields. The bar value is the percent times ten, so 45.2% gives 452.
                If intPass = 1 Then
                    strPass1Frame = tmpFrame + " (" + CStr(Round(tmpPercent, 1)) + "%)"
                    strmetext = CStr(Round(tmpPercent, 0)) + "% Pass 1 - ASXGui " + strVersion

                    ' Mid with length Len - i drops the line's final character from the time text.
                    strPass1Time = Mid(tempMsg, i, Len(tempMsg) - i)
                    sngpass1Bar = (CSng((tmpPercent) * 10))
                Else
                    strpass2frame = tmpFrame + " (" + CStr(Round(tmpPercent, 1)) + "%)"
                    strmetext = CStr(Round(tmpPercent, 0)) + "% Pass 2 - ASXGui " + strVersion
                    strpass2time = Mid(tempMsg, i, Len(tempMsg) - i)
                    sngpass2bar = (CSng((tmpPercent) * 10))
                End If

            End If
        End If

    End Sub


    Public Sub AC3_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        Dim tempMsg As String = outLine.Data
        Dim i, j As Integer
        Dim sizeAC3 As Long
        Dim audioBase As Single
        lWrite.WriteLine(tempMsg)

        If Len(tempMsg) >= 5 Then
            ' Only lines beginning "siz" are parsed. The number after the last "time=" is read by
            ' Val, which stops at the first non-numeric character, then converted by CLng. With no
            ' "time=", parsing starts at position 1 and yields 0.
            If Mid(tempMsg, 1, 3) = "siz" Then

                i = 1
                For j = 1 To Len(tempMsg) - 5 Step 1
                    If Mid(tempMsg, j, 5) = "time=" Then
                        i = j + 5
                    End If
                Next
                sizeAC3 = CLng(Val(Mid(tempMsg, i, Len(tempMsg) - i)))
                ' Scales this track's progress into an overall figure across tracktotal tracks.
                ' For example, track 2 of 2, 30 s into a 120 s video: 30/120*100/2 + 1/2*100 =
                ' 62.5.
                audioBase = sizeAC3 / editVid.length * 100 / tracktotal + (trackcount - 1) / tracktotal * 100

                ' Only values below 100 move the bar. strmetext and straudioframe are updated even
                ' when the bar is not.
                If audioBase < 100 Then
                    sngaudiobar = audioBase
                End If

                strmetext = CStr(Round(audioBase, 0)) + "% Audio - ASXGui " + strVersion

                straudioframe = sizeAC3 & "/" & Int(editVid.length) & " seconds"

                If tracktotal > 1 Then
                    straudioframe = straudioframe + " (Track " + CStr(trackcount) + "/" + CStr(tracktotal) + ")"
                End If


            End If
        End If

    End Sub

    Public Sub AAC_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        Dim tempMsg As String = outLine.Data
        Dim sizeAAC As Long
        Dim audioBase As Single


        lWrite.WriteLine(tempMsg)

        ' Short lines, and all output once strcmdGo reads "Start Encoding", are only logged and
        ' not parsed.
        If Len(tempMsg) < 5 Or strcmdGo = "Start Encoding" Then Exit Sub

        If Mid(tempMsg, 1, 5) = "Proce" Then
            ' Reads the number starting at character 10 of a "Proce" line, excluding the line's
            ' last character. Progress then follows the same per-track formula as AC3_Data.
            sizeAAC = CLng(Val(Mid(tempMsg, 10, Len(tempMsg) - 10)))
            audioBase = sizeAAC / editVid.length * 100 / tracktotal + (trackcount - 1) / tracktotal * 100
            If audioBase < 100 Then
                sngaudiobar = audioBase
            End If

            straudioframe = sizeAAC & "/" & Int(editVid.length) & " seconds"

            If tracktotal > 1 Then
                straudioframe = straudioframe + " (Track " + CStr(trackcount) + "/" + CStr(tracktotal) + ")"
            End If
            strmetext = CStr(Round(audioBase, 0)) + "% Audio - ASXGui " + strVersion

        End If

    End Sub

    Public Sub MP4_Data(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        Dim tempMsg As String = outLine.Data
        Dim i, j As Integer
        Dim newPercent As Single
        lWrite.WriteLine(tempMsg)

        If Len(tempMsg) >= 5 Then
            ' Only lines starting "Impor" or "ISO F" carry progress. The value after the last "("
            ' is read as a percent; with no "(", j stays 1 and reading starts at character 2.
            If Mid(tempMsg, 1, 5) = "Impor" Or Mid(tempMsg, 1, 5) = "ISO F" Then

                i = 1
                j = 1
                newPercent = 0

                For i = 1 To Len(tempMsg) Step 1
                    If Mid(tempMsg, i, 1) = "(" Then
                        j = i
                    End If
                Next
                newPercent = CSng(Val(Mid(tempMsg, j + 1, Len(tempMsg) - j)))

                ' tmpPercent is not declared in this method, so it keeps the previous line's
                ' percent between calls; it is separate from the local of the same name in
                ' x264_Data. A drop in percent is taken as a new muxing stage, and muxbase
                ' advances by 100.
                If newPercent < tmpPercent Then
                    muxbase = (muxbase + 100)
                End If
                tmpPercent = newPercent

                ' The overall figure is muxbase plus the stage percent, relative to muxmax. With
                ' muxmax 300, a second stage at 50% gives 150, shown as 50%.
                sngmuxbar = (muxbase + newPercent)
                strmetext = CStr(Round(sngmuxbar / muxmax * 100, 0)) + "% Muxing - ASXGui " + strVersion
            End If
        End If

    End Sub
End Class
