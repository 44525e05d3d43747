' Turns the video settings held in editVid into x264 command-line fragments, and turns the console
' output of the video, audio and muxing tools into progress text and bar values. BuildXArgs first
' copies the settings from editVid into form fields. It then sets one str field per option, each
' either empty or a fragment that begins with a space, so the fragments join into a spaced
' argument list in any order. The four Data handlers take output lines as they arrive, append each
' line to lWrite, and update shared fields such as strMetext, the pass, audio and mux bar values,
' and strcmdGo. x264_Data also reacts to x264 error lines by resetting strcmdGo and, when the user
' accepts a DirectShow retry, marking the current job for restart.
Imports System.Text
Imports System.IO
Imports System.Diagnostics

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'data from video encoding

    'audio

    'x264 arguments

    'misc

#Region "x264 String Building"
    ''' <summary>
    ''' Builds every x264 option fragment from the current editVid. Most options are emitted only
    ''' when their value differs from the value the code treats as the default, so an untouched
    ''' setting adds nothing to the command line. Every branch assigns its str field, including the
    ''' empty case, so values left over from an earlier job never carry over.
    ''' </summary>
    Public Sub BuildXArgs()

        ' Copies the settings into form fields first. Several of these fields (psytrellis, psyrd)
        ' are overwritten further down, so the later checks read the adjusted values, not the ones
        ' in editVid.
        deblocking = editVid.deblocking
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

        ' With deblocking off, " --nf" is emitted and any strength:threshold pair is dropped. With
        ' deblocking on and strength -1 and threshold 0, the result is " --deblock -1:0".
        If deblocking = False Then
            strDeblocking = " --nf"
            strFilter = ""
        Else
            strDeblocking = ""
            If strength <> 0 Or thresh <> 0 Then
                strFilter = " --deblock " & strength & ":" & thresh
            Else
                strFilter = ""
            End If
        End If
        If buffer <> 0 Then
            strBuffer = " --vbv-bufsize " & buffer
        Else
            strBuffer = ""
        End If

        If editVid.usemaxrate = True Then
            strmaxrate = " --vbv-maxrate " & editVid.maxbitrate
        Else
            strmaxrate = ""
        End If
        ' Fractional settings are rounded to one decimal before they are compared with their
        ' defaults, so a stored 0.9000001 still counts as 0.9 and adds nothing.
        If Math.Round(ibuffer, 1) <> 0.9 Then
            stribuffer = " --vbv-init " & ibuffer
        Else
            stribuffer = ""
        End If
        If variance <> 1 Then
            strVariance = " --ratetol " & variance
        Else
            strVariance = ""
        End If
        If Math.Round(QC, 1) <> 0.6 Then
            strQC = " --qcomp " & QC
        Else
            strQC = ""
        End If
        If blur <> 20 Then
            strBlur = " --cplxblur " & blur
        Else
            strBlur = ""
        End If
        If Math.Round(blurq, 1) <> 0.5 Then
            strBlurq = " --qblur " & blurq
        Else
            strBlurq = ""
        End If
        If chroma = False Then
            strchroma = " --no-chroma-me"
        Else
            strchroma = ""
        End If
        If range <> 16 Then
            strRange = " --merange " & range
        Else
            strRange = ""
        End If
        If scene <> 40 Then
            strScene = " --scenecut " & scene
        Else
            strScene = ""
        End If
        ' algorithm indexes the motion-estimation method. Index 1 emits nothing, and 0, 2, 3 and 4
        ' map to dia, umh, esa and tesa.
        If algorithm <> 1 Then
            Select Case algorithm
                Case 0
                    strAlgorithm = " --me dia"
                Case 1
                Case 2
                    strAlgorithm = " --me umh"
                Case 3
                    strAlgorithm = " --me esa"
                Case 4
                    strAlgorithm = " --me tesa"
            End Select
        Else
            strAlgorithm = ""
        End If
        ' subpixel is a zero-based index and the emitted value is one higher. For example, 4 gives
        ' " --subme 5", and 6 (subme 7) is omitted.
        If subpixel <> 6 Then
            strSubpixel = " --subme " & subpixel + 1
        Else
            strSubpixel = ""
        End If
        If keyframe <> 250 Then
            strKeyframe = " --keyint " & keyframe
        Else
            strKeyframe = ""
        End If
        If gop <> 25 Then
            strGOP = " --min-keyint " & gop
        Else
            strGOP = ""
        End If
        If noise <> 0 Then
            strnoise = " --nr " & noise
        Else
            strnoise = ""
        End If
        If interlaced = True Then
            strInterlaced = " --interlaced"
        Else
            strInterlaced = ""
        End If
        If minQ <> 10 Then
            strMinQ = " --qpmin " & minQ
        Else
            strMinQ = ""
        End If
        If maxQ <> 51 Then
            strMaxQ = " --qpmax " & maxQ
        Else
            strMaxQ = ""
        End If
        If MaxQD <> 4 Then
            strmaxqd = " --qpstep " & MaxQD
        Else
            strmaxqd = ""
        End If
        If Math.Round(iandp, 1) <> 1.4 Then
            striandp = " --ipratio " & iandp
        Else
            striandp = ""
        End If
        If Math.Round(pandb, 1) <> 1.3 Then
            strpandb = " --pbratio " & pandb
        Else
            strpandb = ""
        End If
        If chromaQP <> 0 Then
            strchromaqp = " --chroma-qp-offset " & chromaQP
        Else
            strchromaqp = ""
        End If
        ' B-frame options are built only when the Baseline profile is not being enforced. Under
        ' enforced Baseline all B-frame fragments are left empty. With a B-frame count of 0, "
        ' --bframes 0" is written explicitly so that the encoder's own non-zero count is not used.
        If Not editVid.EnforceProfile Or editVid.X264Profile <> "Baseline" Then
            If bframes > 0 Then
                If bframes <> 3 Then
                    strBFrames = " --bframes " & bframes
                Else
                    strBFrames = ""
                End If
                If adaptive = 1 Then
                    strAdaptive = ""
                Else
                    strAdaptive = " --b-adapt " & adaptive
                End If
                ' A B-pyramid needs at least two B-frames. pyramid 2 selects normal, and any other
                ' positive value selects strict.
                If bframes > 1 And pyramid > 0 Then
                    If pyramid = 2 Then
                        strPyramid = " --b-pyramid normal"
                    Else
                        strPyramid = " --b-pyramid strict"
                    End If
                Else
                    strPyramid = ""
                End If
                strRDO = ""
                If weighted = False Then
                    strWeighted = " --no-weightb"
                Else
                    strWeighted = ""
                End If
                strbidirectional = ""
                ' bmode maps 0, 2 and 3 to direct none, temporal and auto. Value 1 emits nothing.
                If bmode <> 1 Then
                    Select Case bmode
                        Case 0
                            strbmode = " --direct none"
                        Case 1
                        Case 2
                            strbmode = " --direct temporal"
                        Case 3
                            strbmode = " --direct auto"
                    End Select
                Else
                    strbmode = ""
                End If

                If bias <> 0 Then
                    strbias = " --b-bias " & bias
                Else
                    strbias = ""
                End If
            Else
                strBFrames = " --bframes 0"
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


        ' The 8x8 transform is allowed only when no profile is enforced or the enforced profile is
        ' High. In that case i8x8 is always placed last in the list. For example, p8x8 and i4x4
        ' checked with b8x8 unchecked give " --partitions p8x8,i4x4,i8x8".
        If (Not editVid.EnforceProfile Or editVid.X264Profile = "High") And adct Then
            ' Either every partition box checked or editVid.partitions set to "All" collapses the
            ' list into the single word all.
            If (adct And i4x4 And p4x4 And i8x8 And p8x8 And b8x8) Or editVid.partitions = "All" Then
                strPartitions = " --partitions all"
            Else
                strPartitions = " --partitions "
                If p8x8 Then
                    strPartitions = strPartitions + "p8x8"
                End If
                ' Each comma is added only when an entry is already in front of it and the next
                ' entry is present, so adjacent names are separated without a doubled comma.
                If b8x8 And p8x8 Then
                    strPartitions = strPartitions + ","
                End If
                If b8x8 Then
                    strPartitions = strPartitions + "b8x8"
                End If
                If i4x4 And (p8x8 Or b8x8) Then
                    strPartitions = strPartitions + ","
                End If
                If i4x4 Then
                    strPartitions = strPartitions + "i4x4"
                End If
                ' p4x4 is appended when checked and either x264level is 0, or the profile is
                ' enforced with a level below 3, or level 3 with no B-frames or enforced Baseline.
                If p4x4 And ((((editVid.x264level = 3 And (bframes = 0 Or (editVid.X264Profile = "Baseline" And editVid.EnforceProfile))) Or editVid.x264level < 3) And editVid.EnforceProfile) Or editVid.x264level = 0) Then
                    strPartitions = strPartitions + ",p4x4"
                End If
                If p8x8 Or b8x8 Or i4x4 Or p4x4 Then
                    strPartitions = strPartitions + ","
                End If
                strPartitions = strPartitions + "i8x8"
            End If
        ElseIf i4x4 Or p4x4 Or p8x8 Or b8x8 Then
            strPartitions = " --partitions "
            If p8x8 Then
                strPartitions = strPartitions + "p8x8"
            End If
            If b8x8 And p8x8 Then
                strPartitions = strPartitions + ","
            End If
            If b8x8 Then
                strPartitions = strPartitions + "b8x8"
            End If
            If i4x4 And (p8x8 Or b8x8) Then
                strPartitions = strPartitions + ","
            End If
            If i4x4 Then
                strPartitions = strPartitions + "i4x4"
            End If
            If p4x4 And ((((editVid.x264level = 3 And (bframes = 0 Or (editVid.X264Profile = "Baseline" And editVid.EnforceProfile))) Or editVid.x264level < 3) And editVid.EnforceProfile) Or editVid.x264level = 0) Then
                strPartitions = strPartitions + ",p4x4"
            End If
            strPartitions = strPartitions + " --no-8x8dct"
        Else
            strPartitions = " --partitions none"
        End If
        ' The "None" and "Default" choices in editVid.partitions are checked after the list is
        ' built and replace whatever was built above.
        If editVid.partitions = "None" Then
            strPartitions = " --partitions none"
        End If
        If editVid.partitions = "Default" Then
            strPartitions = ""
        End If
        If pnsr = True Then
            strpnsr = " --psnr"
        Else
            strpnsr = ""
        End If
        If ssim = True Then
            strssim = " --ssim"
        Else
            strssim = ""
        End If
        ' Both 0 and 1 threads emit nothing. Only other counts produce " --threads n".
        If threads <> 1 Then
            strThreads = " --threads " & threads
        Else
            strThreads = ""
        End If
        If threads = 0 Then
            strThreads = ""
        End If
        ' Trellis is suppressed when it equals 1, under enforced Baseline, or when CABAC is off.
        ' The CABAC check below forces " --no-cabac" in the same Baseline case, so the two stay
        ' consistent.
        If trellis = 1 Or (editVid.EnforceProfile And editVid.X264Profile = "Baseline") Or cabac = False Then
            strtrellis = ""
        Else
            strtrellis = " --trellis " & trellis
        End If
        If refframes <> 3 Then
            strrefframes = " --ref " & refframes
        Else
            strrefframes = ""
        End If
        ' Mixed references only matter with more than one reference frame, so " --no-mixed-refs"
        ' is written only when refframes is above 1.
        If refframes > 1 And mixed = False Then
            strMixed = " --no-mixed-refs"
        Else
            strMixed = ""
        End If
        If cabac = False Or (editVid.EnforceProfile And editVid.X264Profile = "Baseline") Then
            strCABAC = " --no-cabac"
        Else
            strCABAC = ""
        End If
        If dct = True Then
            strdct = " --no-dct-decimate"
        Else
            strdct = ""
        End If
        If pskip = True Then
            strpskip = " --no-fast-pskip"
        Else
            strpskip = ""
        End If
        ' The psy values are adjusted before the fragment is built. Psy-trellis is zeroed when
        ' trellis or CABAC is off, and psy-RD is zeroed when subpixel is below 5 (subme below 6).
        If trellis = 0 Or cabac = False Then
            psytrellis = 0
        End If
        If subpixel < 5 Then
            psyrd = 0
        End If
        ' For example, subpixel 6, psyrd 1 and psytrellis 0.2 give " --psy-rd 1:0.2". The check
        ' that follows clears the fragment when the pair is 1 and 0.
        If subpixel > 4 Or (trellis > 0 And psytrellis > 0) Then
            strpsyrd = " --psy-rd " & psyrd & ":" & psytrellis
        Else
            strpsyrd = ""
        End If
        If psyrd = 1 And psytrellis = 0 Then
            strpsyrd = ""
        End If
        ' The deadzone values are emitted only with trellis 0, since in every other case these
        ' fragments stay empty.
        If trellis = 0 And inter <> 21 Then
            strinter = " --deadzone-inter " & inter
        Else
            strinter = ""
        End If
        If trellis = 0 And intra <> 11 Then
            strintra = " --deadzone-intra " & intra
        Else
            strintra = ""
        End If
        If aqmode <> 1 Then
            straqmode = " --aq-mode " & aqmode
        Else
            straqmode = ""
        End If
        ' The AQ strength is emitted only when AQ is on (aqmode above 0) and the strength is not
        ' 1.
        If aqmode > 0 And aqstrength <> 1 Then
            straqstrength = " --aq-strength " & aqstrength
        Else
            straqstrength = ""
        End If

        If editVid.fullrange Then
            strfullrange = " --fullrange on"
        Else
            strfullrange = ""
        End If

        If editVid.lookahead <> 40 Then
            strlookahead = " --rc-lookahead " & editVid.lookahead
        Else
            strlookahead = ""
        End If

        If editVid.mbtree = False Then
            strMBTree = " --no-mbtree"
        Else
            strMBTree = ""
        End If

        ' A true psychovisual setting emits " --no-psy", so the flag turns psy optimisations off
        ' rather than on.
        If editVid.psychovisual = True Then
            strPsycho = " --no-psy"
        Else
            strPsycho = ""
        End If

        ' Preset index 4 emits nothing. Values outside 0 to 8 match no case and leave strPreset as
        ' it was.
        Select Case editVid.preset
            Case 0
                strPreset = " --preset ultrafast"
            Case 1
                strPreset = " --preset veryfast"
            Case 2
                strPreset = " --preset faster"
            Case 3
                strPreset = " --preset fast"
            Case 4
                strPreset = ""
            Case 5
                strPreset = " --preset slow"
            Case 6
                strPreset = " --preset slower"
            Case 7
                strPreset = " --preset veryslow"
            Case 8
                strPreset = " --preset placebo"
        End Select

        ' Tunings other than "Default" and "Fast Decode" are lowercased as they stand. For
        ' example, "Film" gives " --tune film".
        Select Case editVid.tuning
            Case "Default"
                strTuning = ""
            Case "Fast Decode"
                strTuning = " --tune fastdecode"
            Case Else
                strTuning = " --tune " & editVid.tuning.ToLower
        End Select

        If editVid.fastpass1 = False Then
            strfirstpass = " --slow-firstpass"
        Else
            strfirstpass = ""
        End If

        If editVid.slices > 0 Then
            strSlices = " --slices " & editVid.slices
        Else
            strSlices = ""
        End If
        If editVid.maxslice > 0 Then
            strMaxSlices = " --slice-max-size " & editVid.maxslice
        Else
            strMaxSlices = ""
        End If
        If editVid.maxslicembs > 0 Then
            strMaxSlicesMbs = " --slice-max-mbs " & editVid.maxslicembs
        Else
            strMaxSlicesMbs = ""
        End If

        ' weightp values 0 and 1 are written out, while 2 emits nothing.
        If editVid.weightp < 2 Then
            strweightp = " --weightp " & editVid.weightp
        Else
            strweightp = ""
        End If

        ' This must run after the scenecut threshold above, because turning scene detection off
        ' replaces any threshold fragment with " --no-scenecut".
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

#End Region
#Region "Data Received"

    ''' <summary>
    ''' Handles each x264 output line. It first checks for an error line, then logs the line, then
    ''' parses progress lines of the form "[45.3%] 1234/5000 frames, ... eta 0:01:23" into the
    ''' fields for the current pass.
    ''' </summary>
    Public Sub x264_Data(ByVal sendingProcess As Object, _
ByVal outLine As DataReceivedEventArgs)

        Dim dblOut As String = outLine.Data
        ' strcmdGo set to "Start Encoding" marks the encode as stopped, so once one error has been
        ' handled, later error lines are ignored. The 14 characters tested are exactly the "x264
        ' [error]: " prefix.
        If Len(dblOut) > 14 And strcmdGo <> "Start Encoding" Then
            If Mid(dblOut, 1, 14) = "x264 [error]: " Then
                Dim errorText As String = Mid(dblOut, 15, Len(dblOut) - 14)
                If errorText = " could not open input file" Then
                    Dim needDSCheck As Boolean
                    Dim msgresult As MsgBoxResult
                    ' The last three characters of the input path are taken as the extension. Only
                    ' mov, mp4, mkv and avi inputs not already set to DirectShow get the retry
                    ' offer.
                    Dim ext As String = Mid(editVid.Video, Len(editVid.Video) - 2, 3).ToLower
                    If ext = "mov" Or ext = "mp4" Or ext = "mkv" Or ext = "avi" Then
                        needDSCheck = True
                    Else
                        needDSCheck = False
                    End If
                    If editVid.directshow = True Then
                        needDSCheck = False
                    End If
                    If needDSCheck Then
                        msgresult = MsgBox("Error reading input file, would you like to force decoding by Directshow?", MsgBoxStyle.YesNo)
                    Else
                        msgresult = MsgBox("Error reading input file")
                    End If
                    ' Accepting the offer stores the changed settings back into videoList for the
                    ' current job and sets restartencode, so the job runs again with DirectShow
                    ' decoding.
                    If msgresult = MsgBoxResult.Yes Then
                        editVid.directshow = True
                        videoList(currentjob) = editVid
                        strcmdGo = "Start Encoding"
                        restartencode = True
                    Else
                        strcmdGo = "Start Encoding"
                    End If
                Else
                    MsgBox(errorText)
                    strcmdGo = "Start Encoding"
                End If
            End If
        End If

        lWrite.WriteLine(dblOut)
        If Len(dblOut) >= 6 Then
            If Mid(dblOut, 1, 1) = "[" Then

                Dim lngB As Integer = 1
                Dim lngC As Integer = 1
                Dim strTmp As String = ""
                Dim p As Integer = 1
                Dim i As Integer
                ' The loop keeps the last "] " found. lngB points at the space after the bracket,
                ' so for "[45.3%] " lngB is 8.
                For i = 1 To Len(dblOut) - 1
                    If Mid(dblOut, i, 2) = "] " Then
                        lngB = i + 1
                    End If
                Next
                For i = lngB To Len(dblOut) - 5
                    If Mid(dblOut, i, 6) = "frames" Then
                        ' strTmp is the text from that space up to the last "frames", for example
                        ' " 1234/5000 ".
                        strTmp = Mid(dblOut, lngB, i - lngB)
                    End If
                Next
                For i = lngC To Len(dblOut)
                    If Mid(dblOut, i, 3) = "eta" Then
                        p = i + 3
                    End If
                Next
                Dim tmpPercent As Single
                ' The percentage starts after "[" and stops before "%]". With lngB 8 the length is
                ' 4, which reads "45.3".
                tmpPercent = Val(Mid(dblOut, 2, lngB - 4))
                If intpass = 1 Then
                    strpass1frame = strTmp & " (" & Math.Round(tmpPercent, 1) & "%)"
                    strMetext = Math.Round(tmpPercent, 0) & "% Pass 1 - ASXGui " & strVersion
                    ' p points just past the last "eta". The time text runs from there and leaves
                    ' out the final character of the line.
                    strpass1time = Mid(dblOut, p, Len(dblOut) - p)
                    ' The pass bar is ten times the percentage, so 45.3% gives 453.
                    sngPass1bar = tmpPercent * 10
                Else
                    strpass2frame = strTmp & " (" & Math.Round(tmpPercent, 1) & "%)"
                    strMetext = Math.Round(tmpPercent, 0) & "% Pass 2 - ASXGui " & strVersion
                    strpass2time = Mid(dblOut, p, Len(dblOut) - p)
                    sngpass2bar = tmpPercent * 10
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Tracks audio progress from lines beginning "siz" by reading the number after the last
    ''' "time=". Val stops at the first non-numeric character, and the result is stored as whole
    ''' seconds.
    ''' </summary>
    Public Sub AC3_Data(ByVal sendingProcess As Object, _
ByVal outLine As DataReceivedEventArgs)
        ' Collect the aud output.
        Dim dblOut As String = outLine.Data
        lWrite.WriteLine(dblOut)
        If Len(dblOut) >= 5 Then
            If Mid(dblOut, 1, 3) = "siz" Then

                Dim p As Integer = 1
                Dim i As Integer
                For i = 1 To Len(dblOut) - 5
                    If Mid(dblOut, i, 5) = "time=" Then
                        p = i + 5
                    End If
                Next
                Dim lngtime As Long = Val(Mid(dblOut, p, Len(dblOut) - p))

                ' Progress is spread across all tracks, with the earlier tracks counted as
                ' finished. For example, track 2 of 2 at 30 of 120 seconds gives 25/2 + 50 = 62.5.
                Dim intPercent As Single = ((lngtime / editVid.length * 100) / tracktotal) + ((trackcount - 1) / tracktotal * 100)

                ' The bar is updated only below 100, while the title text still shows the computed
                ' value.
                If intPercent < 100 Then
                    sngaudiobar = intPercent
                End If
                strMetext = Math.Round(intPercent, 0) & "% Audio - ASXGui " & strVersion
                straudioframe = lngtime & "/" & Int(editVid.length) & " seconds"
                If tracktotal > 1 Then
                    straudioframe &= " (Track " & trackcount & "/" & tracktotal & ")"
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same progress calculation as AC3_Data, but it reads lines beginning "Proce" and takes the
    ''' seconds value from the tenth character onward.
    ''' </summary>
    Public Sub AAC_Data(ByVal sendingProcess As Object, _
ByVal outLine As DataReceivedEventArgs)
        ' Collect the aud output.
        Dim strOut As String = outLine.Data
        lWrite.WriteLine(strOut)
        If Len(strOut) >= 5 Then
            If Mid(strOut, 1, 5) = "Proce" Then
                Dim lngtime As Long = Val(Mid(strOut, 10, Len(strOut) - 10))
                Dim intPercent As Single = ((lngtime / editVid.length * 100) / tracktotal) + ((trackcount - 1) / tracktotal * 100)

                If intPercent < 100 Then
                    sngaudiobar = intPercent
                End If
                straudioframe = lngtime & "/" & Int(editVid.length) & " seconds"
                If tracktotal > 1 Then
                    straudioframe &= " (Track " & trackcount & "/" & tracktotal & ")"
                End If
                strMetext = Math.Round(intPercent, 0) & "% Audio - ASXGui " & strVersion
            End If

        End If
    End Sub

    ''' <summary>
    ''' Tracks muxing progress from lines beginning "Impor" or "ISO F", reading the number after the
    ''' last "(" on the line.
    ''' </summary>
    Public Sub MP4_Data(ByVal sendingProcess As Object, _
ByVal outLine As DataReceivedEventArgs)
        'muxing result
        Dim strOut As String = outLine.Data
        lWrite.WriteLine(strOut)
        If Len(strOut) >= 5 Then
            If Mid(strOut, 1, 5) = "Impor" Or Mid(strOut, 1, 5) = "ISO F" Then

                Dim i As Integer = 1
                Dim pos As Integer = 1
                Dim tmpPercent As Single = 0
                For i = 1 To Len(strOut)
                    If Mid(strOut, i, 1) = "(" Then
                        pos = i
                    End If

                Next
                tmpPercent = Val(Mid(strOut, pos + 1, Len(strOut) - pos))
                ' A percentage lower than the previous one means a new stage has begun, so the
                ' base grows by 100 and the bar keeps rising. For example, after 98 a reading of 3
                ' gives a bar of 103. Me.tmpPercent holds the previous reading across calls, while
                ' the local variable of the same name holds the current one.
                If tmpPercent < Me.tmpPercent Then
                    muxbase += 100
                End If
                Me.tmpPercent = tmpPercent
                sngmuxbar = muxbase + tmpPercent
                strMetext = Math.Round(sngmuxbar, 0) & "% Muxing - ASXGui " & strVersion
            End If
        End If
    End Sub

#End Region
End Class
