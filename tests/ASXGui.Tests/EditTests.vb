Imports System.Reflection
Imports ASXGui

''' <summary>The Wizard's Edit window: what it shows, OK and Cancel, its audio tracks, a new source and its profiles.</summary>
Public Class EditTests

    ''' <summary>Starts the program in the Wizard as a new process would and drops the clips on it.</summary>
    Private Sub Start(ByVal ParamArray clips As String())
        WriteOptions("Wizard", "True", "AutoUpdate", "False", "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert")
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END"})
        StartProgram()
        Drop(frmWizard, clips)
    End Sub

    Private Sub Drop(ByVal target As Control, ByVal files As String())
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    Private Function Ctl(ByVal form As Form, ByVal name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Selects the row and presses Edit; returns the Edit window once it shows its predicted output.</summary>
    Private Function OpenEdit(ByVal row As Integer) As Edit
        Dim list As ListView = Ctl(frmWizard, "lstVideos")
        list.SelectedItems.Clear()
        list.Items(row).Selected = True
        CType(Ctl(frmWizard, "cmdEdit"), Button).PerformClick()
        Dim edit As Edit = Nothing
        For Each f As Form In Application.OpenForms
            If TypeOf f Is Edit Then edit = f
        Next
        Assert.True(Pump(Function() Ctl(edit, "lblOResolution").Text <> ""))
        Return edit
    End Function

    ''' <summary>Presses the button and waits until the Wizard has taken the answer.</summary>
    Private Sub Finish(ByVal edit As Edit, ByVal button As String)
        Ctl(edit, button).PerformClick()
        Assert.True(Pump(Function() frmWizard.Enabled))
    End Sub

    Private Sub ChooseMKV(ByVal edit As Edit)
        Ctl(edit, "tabControl").SelectedTab = Ctl(edit, "tabPage2")
        Ctl(edit, "optMKV").PerformClick()
        Assert.True(Pump(Function() Ctl(edit, "lblOVFormat").Text = "Matroska / AVC"))
    End Sub

    <Fact>
    Public Sub EditShowsTheJobOkKeepsCancelDropsAndSavesAProfile()
        AppFolder.Reset()
        Start(MakeClip("one.avi"), MakeClip("two.avi", "320x240"))
        Dim edit As Edit = OpenEdit(0)
        Assert.Equal("640x360", Ctl(edit, "lblResolution").Text.Replace(" ", ""))
        Assert.Equal("25.000 FPS", Ctl(edit, "lblFPS").Text)
        Assert.Equal("640 x 368", Ctl(edit, "lblOResolution").Text)
        Assert.Equal("2s", Ctl(edit, "lblOLength").Text)
        Assert.True(Pump(Function() Ctl(edit, "imgScreen").Image IsNot Nothing))
        ChooseMKV(edit)
        Finish(edit, "cmdOK")
        Assert.True(videoList(0).MKV)
        Assert.EndsWith("one.mkv", videoList(0).outfile)

        edit = OpenEdit(1)
        Assert.Equal("320x240", Ctl(edit, "lblResolution").Text.Replace(" ", ""))
        ChooseMKV(edit)
        Ctl(edit, "cboSettings").Text = "From Edit"
        Ctl(edit, "cmdSave").PerformClick()
        Finish(edit, "cmdCancel")
        Assert.False(videoList(1).MKV)
        Dim profiles As String() = File.ReadAllLines(Path.Combine(Program, "Profiles.ini"))
        Assert.Equal("MP4=           False", profiles(Array.IndexOf(profiles, "Profile=From Edit") + 2))
    End Sub

    ''' <summary>An answer given to one Edit (here OK's) is not taken for the next, so closing the window asks.</summary>
    <Fact>
    Public Sub ClosingWithoutOkOrCancelAsksAgain()
        AppFolder.Reset()
        Start(MakeClip("one.avi"))
        intCancel = vbCancel
        Dim edit As Edit = OpenEdit(0)
        ChooseMKV(edit)
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.No)
        edit.Close()
        Assert.True(Pump(Function() frmWizard.Enabled))
        Assert.Equal(New String() {"Would you like to save the changes?"}, boxes)
        Assert.False(videoList(0).MKV)
    End Sub

    ''' <summary>Opens the Audio tab and presses Add.</summary>
    Private Sub AddTrack(ByVal edit As Edit)
        Ctl(edit, "tabControl").SelectedTab = Ctl(edit, "tabPage3")
        Ctl(edit, "cmdAudioAdd").PerformClick()
        Assert.Equal("2 / 2", Ctl(edit, "lblTrack").Text)
    End Sub

    ''' <summary>Edit works on a copy of the job's tracks: Cancel leaves the queued job's list as it was.</summary>
    <Fact>
    Public Sub AddedTrackIsKeptByOkOnly()
        AppFolder.Reset()
        Start(MakeClip("one.avi"))
        Dim edit As Edit = OpenEdit(0)
        AddTrack(edit)
        Finish(edit, "cmdCancel")
        Assert.Equal(1, videoList(0).tracks.Count)
        edit = OpenEdit(0)
        AddTrack(edit)
        Finish(edit, "cmdOK")
        Assert.Equal(2, videoList(0).tracks.Count)
        Assert.True(videoList(0).separatefile)
    End Sub

    ''' <summary>A job with separate audio opens with its track and that track's info, read on Edit's own controls.</summary>
    <Fact>
    Public Sub SeparateAudioOpensWithItsTrack()
        AppFolder.Reset()
        Start(MakeClip("one.avi"))
        Dim sound As String = MakeClip("sound.mka", extra:="-vn -ac 6 -c:a ac3")
        Dim job As video = videoList(0)
        Dim t As track = job.tracks(0)
        t.path = sound
        job.tracks(0) = t
        job.separatefile = True
        videoList(0) = job
        Dim edit As Edit = OpenEdit(0)
        Assert.Equal(sound, Ctl(edit, "txtAudio").Text)
        Assert.Equal("6 channels", Ctl(edit, "lblChannels").Text)
        Assert.True(Ctl(edit, "chkDownmix").Enabled)
        Finish(edit, "cmdCancel")
    End Sub

    ''' <summary>A new source gets a new key, so its files never overwrite the job's; Cancel removes them.</summary>
    <Fact>
    Public Sub NewSourceGetsItsOwnKeyAndCancelRemovesItsFiles()
        AppFolder.Reset()
        Start(MakeClip("one.mpg", extra:="-map 0 -map 1 -map 1 -c:v mpeg2video -c:a mp2 -f vob"))
        Dim other As String = MakeClip("two.mpg", "320x240", extra:="-c:v mpeg2video -c:a mp2 -f vob")
        Finish(OpenEdit(0), "cmdOK")
        Dim edit As Edit = OpenEdit(0)
        ' The job's index is read back on the next edit: both of its audio tracks can still be chosen.
        Assert.Equal(3, CType(Ctl(edit, "cboATrack"), ComboBox).Items.Count)
        Dim index As String = editVid.mpeginfo
        Drop(Ctl(edit, "txtVideo"), New String() {other})
        Assert.True(Pump(Function() Ctl(edit, "lblResolution").Text.Replace(" ", "") = "320x240"))
        Dim key As String = editVid.key
        Assert.NotEqual(videoList(0).key, key)
        ' An MPEG-2 source is indexed anew, not read through the first one's .d2v.
        Assert.NotEqual(index, editVid.mpeginfo)
        Assert.NotEmpty(Directory.GetFiles(tempDir, key & "*"))
        Finish(edit, "cmdCancel")
        Assert.Empty(Directory.GetFiles(tempDir, key & "*"))
        Assert.EndsWith("one.mpg", videoList(0).Video)
    End Sub

    ''' <summary>Saving under a name already in Profiles.ini replaces that profile; Del removes it.</summary>
    <Fact>
    Public Sub ProfileSaveReplacesByNameAndDelRemovesIt()
        AppFolder.Reset()
        Start(MakeClip("one.avi"))
        Dim edit As Edit = OpenEdit(0)
        Dim ini As String = Path.Combine(Program, "Profiles.ini")
        Ctl(edit, "cboSettings").Text = "Mine"
        Ctl(edit, "cmdSave").PerformClick()
        ChooseMKV(edit)
        Ctl(edit, "cmdSave").PerformClick()
        Assert.Equal(1, Array.FindAll(File.ReadAllLines(ini), Function(l) l = "Profile=Mine").Length)
        Assert.Contains("MP4=           False", File.ReadAllLines(ini))
        AnswerBoxes(DialogResult.Yes)
        Ctl(edit, "cmdDel").PerformClick()
        Assert.DoesNotContain("Profile=Mine", File.ReadAllLines(ini))
        Assert.Contains("Profile=Default", File.ReadAllLines(ini))
        Finish(edit, "cmdCancel")
    End Sub

    ''' <summary>
    ''' EVO remux, as Read_Videoinfo calls it for VC-1 in an .evo (ffmpeg can't make VC-1, so an MPEG-PS with AVC
    ''' stands in): the muxer's progress reaches the program, and the job takes the .m2ts.
    ''' </summary>
    <Fact>
    Public Sub EvoRemuxSwitchesTheJobToM2ts()
        AppFolder.Reset()
        Start(MakeClip("film.evo", extra:="-c:v libx264 -c:a ac3 -f vob"))
        Dim edit As Edit = OpenEdit(0)
        edit.Remux_Evo("AVC", "AC-3", editVid.VideoID, editVid.AudioID)
        Finish(edit, "cmdOK")
        Assert.Equal(100.0, tspercent)
        Assert.Equal(Path.Combine(Work, "film.evo.m2ts"), videoList(0).Video)
        Assert.Equal("film.evo.m2ts", videoList(0).Jobname)
        Assert.Equal("BDAV / AVC", videoList(0).inputformat)
    End Sub
End Class
