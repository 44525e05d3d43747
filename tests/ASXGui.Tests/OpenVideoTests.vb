Imports System.Reflection
Imports ASXGui

''' <summary>The classic window opening a video: Input Info and Output Info, MPEG-2 and AVC indexing, .avs input, Auto Crop.</summary>
Public Class OpenVideoTests

    ''' <summary>Starts the classic window as the program does (a fresh default instance, no job in editVid yet) and lets its start timers run.</summary>
    Private Function Start() As MainForm
        WriteOptions("Wizard", "False", "AutoUpdate", "False", "AVSAudio", "Always Read Audio", "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert", "Shutdown", "Do Nothing", "CustomOutput", "False")
        File.WriteAllLines(Path.Combine(Program, "GUI.ini"), New String() {"Open", "Open", "Open", "Open", "True"})
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END"})
        Dim form As MainForm = StartProgram()
        Pump(Function() False, 1)
        Return form
    End Function

    Private Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Drops the file on the video box, as a user would.</summary>
    Private Sub Drop(ByVal form As MainForm, ByVal file As String)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(form, "txtVideo"), New Object() {New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
    End Sub

    Private Function Info(ByVal form As MainForm, ByVal ParamArray names As String()) As String
        Return String.Join("|", Array.ConvertAll(names, Function(n) Find(form, n).Text.Trim))
    End Function

    <Fact>
    Public Sub DroppedClipFillsInputAndOutputInfo()
        AppFolder.Reset()
        Dim form As MainForm = Start()
        ' A file with no picture has no aspect ratio to scale by; it still opens.
        Dim tone As String = MakeClip("tone.mka", extra:="-vn -c:a ac3")
        Drop(form, tone)
        Assert.Equal("Matroska|" & tone, Info(form, "lblVFormat", "txtVideo"))
        Dim clip As String = MakeClip("clip.mkv", extra:="-c:a ac3 -ac 6")
        Drop(form, clip)
        Assert.Equal("Matroska / AVC|640  x 360|25.000 FPS|AC-3|6 channels|448 Kbps", Info(form, "lblVFormat", "lblResolution", "lblFPS", "lblAFormat", "lblChannels", "lblABitrate"))
        Assert.StartsWith("2s", Info(form, "lblLength"))
        ' The live Output Info follows on the next ticks, and the container choice renames the output.
        Assert.True(Pump(Function() Info(form, "lblOResolution") <> ""))
        Assert.Equal("MPEG-4 / AVC|640 x 368|25 fps|AAC|6 channels|" & Path.Combine(Work, "clip.mp4"), Info(form, "lblOVFormat", "lblOResolution", "lblOFPS", "lblOAFormat", "lblOChannels", "txtOutFile"))
        CType(Find(form, "optMKV"), RadioButton).Checked = True
        Assert.True(Pump(Function() Info(form, "lblOVFormat") = "Matroska / AVC"))
        Assert.Equal(Path.Combine(Work, "clip (2).mkv"), Info(form, "txtOutFile"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub MpegTwoIsIndexedThroughDGIndexAndEachClipGetsItsOwnIndex()
        AppFolder.Reset()
        Dim form As MainForm = Start()
        Drop(form, MakeClip("a.mpg", "720x576", extra:="-c:v mpeg2video -c:a mp2 -f vob"))
        Assert.Equal("MPEG-PS / MPEG Video|720  x 576|25.000 FPS|MPEG Audio", Info(form, "lblVFormat", "lblResolution", "lblFPS", "lblAFormat"))
        Dim first As String = editVid.mpeginfo
        Assert.True(File.Exists(first) And first.EndsWith(".d2v"))
        ' The demuxed track named by the template's first line is the job's audio; the length is timed through the index.
        Assert.Matches(" TC0 DELAY -?\d+ms\.mpa$", editVid.mpgaudio)
        Assert.True(File.Exists(editVid.mpgaudio))
        Assert.Equal(2, editVid.length, 0)
        Drop(form, MakeClip("b.mpg", "352x288", 3, "-c:v mpeg2video -c:a ac3 -f vob"))
        Assert.Equal("352  x 288|AC-3", Info(form, "lblResolution", "lblAFormat"))
        Assert.NotEqual(first, editVid.mpeginfo)
        Assert.Matches(" T80 1_0ch 96Kbps DELAY -?\d+ms\.ac3$", editVid.mpgaudio)
        Assert.Equal(3, editVid.length, 0)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AvcTransportStreamIsIndexedThroughDGAVCIndexWithItsTracks()
        AppFolder.Reset()
        Dim form As MainForm = Start()
        Dim ts As String = Path.Combine(Work, "two.ts")
        Process.Start(New ProcessStartInfo("ffmpeg", "-v error -y -f lavfi -i testsrc=size=640x360:rate=25 -f lavfi -i sine -f lavfi -i sine=f=880 -t 2 -map 0 -map 1 -map 2 -c:v libx264 -x264-params force-cfr=1 -c:a:0 ac3 -ac:a:0 2 -c:a:1 mp2 """ & ts & """") With {.UseShellExecute = False}).WaitForExit()
        Drop(form, ts)
        Assert.Equal("MPEG-TS / AVC|640  x 360|25.000 FPS|AC-3|2 channels|192 Kbps", Info(form, "lblVFormat", "lblResolution", "lblFPS", "lblAFormat", "lblChannels", "lblABitrate"))
        Assert.True(File.Exists(editVid.avcinfo) And editVid.avcinfo.EndsWith(".dga"))
        Assert.Matches("\.dga PID 101 2_0ch 192Kbps DELAY -?\d+ms\.ac3$", editVid.mpgaudio)
        ' Two demuxed tracks show the track chooser; choosing the second reads that track.
        Dim tracks As ComboBox = Find(form, "cboATrack")
        Assert.True(tracks.Visible)
        Assert.Equal(3, tracks.Items.Count)
        tracks.SelectedIndex = 2
        Assert.Equal("MPEG Audio|1 channel", Info(form, "lblAFormat", "lblChannels"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AvsScriptOpensThroughAvisynthAndABrokenOneShowsItsError()
        AppFolder.Reset()
        Dim form As MainForm = Start()
        Dim avs As String = Path.Combine(Work, "good.avs")
        Dim clip As String = MakeClip("src.mkv")
        File.WriteAllText(avs, "DirectShowSource(""" & clip & """)" & vbCrLf)
        ' Opened after a clip, while the live Output Info runs: the script's audio is still read.
        Drop(form, clip)
        Drop(form, avs)
        Assert.Equal("Avisynth Script|640  x 360|25.000 FPS|PCM|1 channel", Info(form, "lblVFormat", "lblResolution", "lblFPS", "lblAFormat", "lblChannels"))
        Assert.StartsWith("2s", Info(form, "lblLength"))
        Assert.Equal(1, editVid.avsaudio)

        AppFolder.Reset()
        form = Start()
        Dim broken As String = Path.Combine(Work, "broken.avs")
        File.WriteAllText(broken, "Foo(" & vbCrLf)
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK, 4)
        Drop(form, broken)
        Assert.Equal(New String() {"No audio stream detected in AVS Script"}, boxes.ToArray())
        Assert.Equal("||", Info(form, "lblVFormat", "lblResolution", "lblAFormat"))
        ' Encoding tests the script first and shows the renderer's error text.
        CType(Find(form, "tabMedia"), TabControl).SelectedTab = Find(form, "Jobs")
        CType(Find(form, "cmdAddJob"), Button).PerformClick()
        Dim go As Button = Find(form, "cmdStart")
        go.PerformClick()
        ' After the error the encode thread stops before x264's first pass.
        Dim pass1 As FieldInfo = GetType(MainForm).GetField("strpass1time", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.True(Pump(Function() go.Enabled, 120))
        Assert.Equal("", CStr(pass1.GetValue(form)))
        Assert.Contains(boxes, Function(b) b.StartsWith("An error has been detected in Avisynth.avs:") And b.Contains("syntax error") And b.Contains("broken.avs"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AutoCropGivesTheCroppedSize()
        AppFolder.Reset()
        Dim form As MainForm = Start()
        Dim bars As String = MakeClip("bars.mkv", extra:="-vf scale=640:272,setsar=1,pad=640:360:0:44 -g 5 -c:a ac3")
        Drop(form, bars)
        Assert.True(Pump(Function() Info(form, "lblOResolution") = "640 x 368"))
        CType(Find(form, "chkAutoCrop"), CheckBox).Checked = True
        Assert.True(Pump(Function() editVid.autocropped And Info(form, "lblOResolution") = "640 x 272"))
        Assert.Equal(272, editVid.autocroppedheight)
        Assert.Equal("2.35", Info(form, "lblOAspect"))
        ' A script is cropped through DirectShowSource.
        Dim avs As String = Path.Combine(Work, "bars.avs")
        File.WriteAllText(avs, "DirectShowSource(""" & bars & """)" & vbCrLf)
        Drop(form, avs)
        Assert.True(Pump(Function() editVid.autocropped And Info(form, "lblOResolution") = "640 x 272"))
        form.Dispose()
    End Sub
End Class
