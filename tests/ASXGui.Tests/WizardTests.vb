Imports System.Reflection
Imports ASXGui

''' <summary>The Wizard: its queue, applying a profile, encoding the queue and append mode.</summary>
Public Class WizardTests

    ''' <summary>
    ''' Each profile is a "Profile=name" line, then padded key/value lines, then "END"; Default sets
    ''' nothing, and Crop's CropL of 700 is wider than the clips the tests make.
    ''' </summary>
    Private ReadOnly Profiles As String() = {"Profile=Default", "END", "Profile=MKV", "MP4=           False", "1Pass=         True", "END",
        "Profile=Blu-ray", "MP4=           False", "Blu-ray=       True", "END", "Profile=Crop", "CustomCrop=    True", "CropL=         700", "END",
        "Profile=48k", "ForceSample=   True", "SampleRate=    48000", "END"}

    ''' <summary>Starts the program in the Wizard as a new process would, with the profiles above.</summary>
    Private Sub Start(Optional ByVal shutdown As String = "Do Nothing")
        ' WriteOptions takes name/value pairs; the deinterlace, frame-rate and sample-rate options
        ' are set to never convert, so only a profile such as 48k changes the sound rate.
        WriteOptions("Wizard", "True", "AutoUpdate", "False", "CustomOutput", "False", "Shutdown", shutdown, "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert")
        ' The profiles are written before StartProgram so the Wizard's profile list has them when
        ' it loads; each Start overwrites the file.
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), Profiles)
        StartProgram()
    End Sub

    Private Function Find(ByVal name As String) As Object
        ' Searches nested child controls too and takes the first match; if no control has the
        ' name, the empty result makes the (0) index throw.
        Return frmWizard.Controls.Find(name, True)(0)
    End Function

    Private Sub Click(ByVal name As String)
        ' PerformClick runs the button's Click handlers on this thread before returning, so a
        ' click that opens a modal box needs its answer set up first.
        CType(Find(name), Button).PerformClick()
    End Sub

    ''' <summary>Drops files on the Wizard window, as a user drags them from the file manager.</summary>
    Private Sub Drop(ByVal ParamArray files As String())
        ' A FileDrop DataObject holds the paths as the dropped file list; key state and
        ' coordinates are zero.
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        ' OnDragDrop is protected on Control, so reflection calls it to raise the Wizard's
        ' DragDrop handlers without a real drag.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmWizard, New Object() {args})
    End Sub

    Private Function Rows() As String()
        Dim list As New List(Of String)
        For Each row As ListViewItem In CType(Find("lstVideos"), ListView).Items
            ' Each row becomes "name|status", for example "one.avi|Waiting...", which the tests
            ' compare against directly.
            list.Add(row.SubItems(0).Text & "|" & row.SubItems(1).Text)
        Next
        Return list.ToArray()
    End Function

    Private Sub SelectRows(ByVal ParamArray rows As Integer())
        For Each item As ListViewItem In CType(Find("lstVideos"), ListView).Items
            ' Listed indexes are selected and every other row is cleared, so SelectRows() with no
            ' arguments leaves nothing selected.
            item.Selected = Array.IndexOf(rows, item.Index) >= 0
        Next
    End Sub

    ''' <summary>Presses Start Encoding and waits until the run ends; returns the window titles seen once the first pass bar had moved.</summary>
    Private Function Encode() As List(Of String)
        Dim go As Button = Find("cmdGo"), bar As ProgressBar = Find("barPass1")
        Dim titles As New List(Of String)
        go.PerformClick()
        ' Assert.True fails the test if Pump's limit runs out before the button shows "Start
        ' Encoding" again.
        Assert.True(Pump(Function()
                             ' Titles are recorded only after the first-pass bar has moved, and
                             ' each distinct title only once, so the list is an ordered trace of
                             ' progress captions.
                             If bar.Value > 0 And Not titles.Contains(frmWizard.Text) Then titles.Add(frmWizard.Text)
                             Return go.Text = "Start Encoding"
                         End Function, 300))
        Return titles
    End Function

    ''' <summary>ffprobe's view of a file: "codec,width,height" per stream, then the length in seconds.</summary>
    Private Function Probe(ByVal file As String) As String()
        ' With csv=p=0 each stream prints "codec,width,height" with no section names, and the
        ' format's duration comes last; audio lines have empty size fields, so callers split on
        ' commas and keep the codec.
        Dim p As Process = Process.Start(New ProcessStartInfo("ffprobe", "-v error -show_entries stream=codec_name,width,height:format=duration -of csv=p=0 """ & file & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' RemoveEmptyEntries drops the blank piece after the final newline, so the last element is
        ' the duration.
        Dim lines As String() = p.StandardOutput.ReadToEnd().Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        ' The output is read to the end before waiting, so the child can't block on a full pipe
        ' while this side waits for it to exit.
        p.WaitForExit()
        Return lines
    End Function

    ''' <summary>Gives the user's answer once the window it needs is ready.</summary>
    Private Sub WhenReady(ByVal ready As Func(Of Boolean), ByVal answer As Action)
        ' A Forms timer ticks on the UI thread, so the check runs every 100 ms while the test
        ' pumps messages or a modal window runs its loop.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   If Not ready() Then Return
                                   ' The timer is stopped before answering because the answer
                                   ' itself may pump messages (AppendSettings does), and a further
                                   ' tick would answer twice.
                                   timer.Enabled = False
                                   answer()
                               End Sub
    End Sub

    ''' <summary>Tools > Append Settings: picks the output format, then presses the button (cmdOK or cmdCancel).</summary>
    Private Sub AppendSettings(ByVal format As String, ByVal button As String)
        ' The window is looked up among open forms on each call; it is Nothing until the menu has
        ' opened it.
        Dim open As Func(Of Append) = Function() Application.OpenForms.OfType(Of Append)().FirstOrDefault()
        ' The window is ready once its loading has started the output timer.
        WhenReady(Function() open()?.tmrOutput.Enabled, Sub()
                                                             ' The format is chosen by the radio button's name,
                                                             ' for example "optMKV" or "optBluray".
                                                             CType(open().Controls.Find(format, True)(0), RadioButton).Checked = True
                                                             ' A condition that is never true makes Pump just
                                                             ' process events for its whole limit, letting the
                                                             ' radio button's handlers finish before the button
                                                             ' is pressed.
                                                             Pump(Function() False, 1)
                                                             CType(open().Controls.Find(button, True)(0), Button).PerformClick()
                                                         End Sub)
        ' The answer is armed first so it is already polling when the menu opens the window, even
        ' if this click does not return until the window closes.
        frmWizard.AppendSettingsToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Answers the file dialog once it shows: types the name, if given, and presses Open or Save.</summary>
    Private Sub AnswerFileDialog(ByVal dialog As FileDialog, Optional ByVal name As String = Nothing)
        ' Reads the dialog's private fields "form", "fileNameComboBox" and "openSaveButton" by
        ' name through reflection.
        Dim field As Func(Of String, Object) = Function(n) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        ' Until the dialog's form exists the ?. yields Nothing, which the ready check treats as
        ' not ready.
        WhenReady(Function() CType(field("form"), Form)?.Visible, Sub()
                                                                      ' With no name the dialog keeps the file name it was
                                                                      ' opened with.
                                                                      If name IsNot Nothing Then CType(field("fileNameComboBox"), ComboBox).Text = name
                                                                      CType(field("openSaveButton"), Button).PerformClick()
                                                                  End Sub)
    End Sub

    <Fact>
    Public Sub QueueAddsMovesAndDeletesJobs()
        AppFolder.Reset()
        Start()
        Drop(MakeClip("one.avi"))
        ' The Wizard's private open-file dialog is answered with a second clip's path before
        ' cmdOpen shows it.
        AnswerFileDialog(GetType(Wizard).GetField("_openFile", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmWizard), MakeClip("two.avi"))
        Click("cmdOpen")
        Assert.Equal(New String() {"one.avi|Waiting...", "two.avi|Waiting..."}, Rows())
        ' The output goes next to the clip with the Default profile's .mp4 extension.
        Assert.Equal(Path.Combine(Work, "two.mp4"), videoList(1).outfile)
        Assert.Equal("Default", videoList(1).Profile)
        SelectRows(1)
        ' Moving row 1 up swaps it with row 0, and videoList follows the new order as well as the
        ' list view.
        Click("cmdUp")
        Assert.Equal(New String() {"two.avi|Waiting...", "one.avi|Waiting..."}, Rows())
        Assert.Equal("two.avi", videoList(0).Jobname)
        SelectRows(0)
        Click("cmdDown")
        Assert.Equal("one.avi", videoList(0).Jobname)
        SelectRows(0)
        Click("cmdDel")
        Assert.Equal(New String() {"two.avi|Waiting..."}, Rows())
        Assert.Equal("two.avi", videoList.Single().Jobname)
    End Sub

    <Fact>
    Public Sub OutputPathFollowsTheProfileAnExistingFileAndTheOutputFolder()
        AppFolder.Reset()
        Start()
        Dim clip As String = MakeClip("one.avi")
        ' An empty one.mp4 already exists, so the first job's output is numbered "one (2).mp4"
        ' instead.
        File.WriteAllText(Path.Combine(Work, "one.mp4"), "")
        Drop(clip)
        ' Choosing a profile asks whether to apply it to the queued job; it is not.
        AnswerBoxes(DialogResult.No)
        ' With one job queued, this selection raises the question that the preceding AnswerBoxes
        ' answers No.
        CType(Find("cboSettings"), ComboBox).SelectedItem = "MKV"
        Drop(clip)
        ' With customoutput on, the third job's output goes to outputdir instead of the clip's
        ' folder; it is turned off again straight after that drop.
        customoutput = True
        Drop(clip)
        customoutput = False
        Assert.Equal(New String() {Path.Combine(Work, "one (2).mp4"), Path.Combine(Work, "one.mkv"), outputdir & "\one.mkv"}, videoList.Select(Function(v) v.outfile).ToArray())
        Assert.Equal(New Boolean() {False, True, True}, videoList.Select(Function(v) v.MKV).ToArray())
    End Sub

    <Fact>
    Public Sub ProfileAppliesToTheSelectedJobsOrToAll()
        AppFolder.Reset()
        Start()
        Drop(MakeClip("one.avi"), MakeClip("two.avi"))
        Dim profile As ComboBox = Find("cboSettings")
        SelectRows(1)
        ' With a row selected the box names that job (two.avi) and is answered OK, and only the
        ' selected job takes the profile.
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK)
        profile.SelectedItem = "MKV"
        ' MKV sets MP4 off and 1Pass on, so a job has taken it only when both MKV and onepass are
        ' true.
        Assert.Equal(New Boolean() {False, True}, videoList.Select(Function(v) v.MKV And v.onepass).ToArray())
        Assert.Equal("MKV", videoList(1).Profile)
        Assert.Contains("two.avi", boxes.Single())
        ' With no row selected it asks first; No leaves the queue alone, Yes changes every job.
        SelectRows()
        AnswerBoxes(DialogResult.No)
        profile.SelectedItem = "Default"
        Assert.Equal(New Boolean() {False, True}, videoList.Select(Function(v) v.MKV).ToArray())
        boxes = AnswerBoxes(DialogResult.Yes)
        profile.SelectedItem = "MKV"
        Assert.Equal(New Boolean() {True, True}, videoList.Select(Function(v) v.MKV).ToArray())
        Assert.Equal("Apply the profile ""MKV"" to all items in queue?", boxes.Single())
    End Sub

    <Fact>
    Public Sub EncodeRunsTheQueueToDone()
        AppFolder.Reset()
        Start()
        ' The second clip is 720x576; the first is made at MakeClip's default size.
        Drop(MakeClip("one.avi"), MakeClip("two.avi", "720x576"))
        Dim titles As List(Of String) = Encode()
        Assert.Equal(New String() {"one.avi|Done", "two.avi|Done"}, Rows())
        For Each v As video In videoList
            Dim streams As String() = Probe(v.outfile)
            Assert.Equal("h264," & v.outputWidth & "," & v.outputHeight, streams(0))
            Assert.Equal("aac", streams(1).Split(","c)(0))
            Assert.InRange(Val(streams(2)), 1.9, 2.2)
        Next
        ' Each job's muxing counts from 0 to 100%.
        Dim muxing As List(Of Integer) = titles.Where(Function(t) t.Contains("% Muxing")).Select(Function(t) CInt(Val(t))).ToList()
        ' Val reads the number at the start of a title, so "42% Muxing" gives 42; more than one
        ' muxing title shows the count moved during the run.
        Assert.True(titles.Any(Function(t) t.Contains("% Pass 2")) And muxing.Count > 1, String.Join(" / ", titles))
        Assert.InRange(muxing.Max(), 1, 100)
        ' Clear Done is on the Videos page; the run left the Progress page showing.
        Click("cmdPage1")
        Click("cmdClear")
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub OnePassMkvGetsAc3AndBluRayGetsAFolderWithM2ts()
        AppFolder.Reset()
        Start()
        Dim profile As ComboBox = Find("cboSettings")
        ' The queue is empty here, so choosing MKV asks nothing.
        profile.SelectedItem = "MKV"
        Drop(MakeClip("one.avi"))
        ' One job is queued, so choosing Blu-ray asks whether to change it; No keeps one.avi on
        ' MKV.
        AnswerBoxes(DialogResult.No)
        profile.SelectedItem = "Blu-ray"
        Drop(MakeClip("two.avi", "720x576"))
        Encode()
        Assert.Equal(New String() {"one.avi|Done", "two.avi|Done"}, Rows())
        Dim streams As String() = Probe(videoList(0).outfile)
        Assert.Equal("h264," & videoList(0).outputWidth & "," & videoList(0).outputHeight, streams(0))
        ' The one-pass MKV job's sound is AC3, not the AAC of the Default profile.
        Assert.Equal("ac3", streams(1).Split(","c)(0))
        Assert.InRange(Val(streams(2)), 1.9, 2.2)
        ' A Blu-ray job's outfile is a folder, searched at every depth for exactly one .m2ts file.
        Dim m2ts As String = Directory.GetFiles(videoList(1).outfile, "*.m2ts", SearchOption.AllDirectories).Single()
        Assert.Equal(New String() {"h264,720,576", "ac3"}, Probe(m2ts).Take(2).ToArray())
        ' 96 kHz sound brought down to a forced 48 kHz.
        Click("cmdPage1")
        Click("cmdClear")
        profile.SelectedItem = "48k"
        ' The extra ffmpeg arguments give this clip 96 kHz PCM sound.
        Drop(MakeClip("hi.avi", extra:="-c:a pcm_s16le -ar 96000"))
        Encode()
        Assert.Equal(New String() {"hi.avi|Done"}, Rows())
        Assert.Equal("aac", Probe(videoList(0).outfile)(1).Split(","c)(0))
    End Sub

    <Fact>
    Public Sub AScriptThatFailsStopsWithItsError()
        AppFolder.Reset()
        Start()
        ' The Crop profile crops more than the 640 pixels the clip has.
        CType(Find("cboSettings"), ComboBox).SelectedItem = "Crop"
        Drop(MakeClip("one.avi"), MakeClip("two.avi"))
        ' A single error box is expected and answered OK.
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK)
        Encode()
        Assert.StartsWith("An error has been detected in Avisynth.avs:", boxes.Single())
        Assert.Contains("Crop: you cannot use crop to enlarge", boxes.Single())
        ' The failure aborts the first job and ends the run, so the second job is still waiting.
        Assert.Equal(New String() {"one.avi|Aborted", "two.avi|Waiting..."}, Rows())
        Assert.False(File.Exists(videoList(0).outfile))
    End Sub

    <Fact>
    Public Sub StopAbortsAndTheAfterEncodeActionWaitsForAFinishedQueue()
        AppFolder.Reset()
        ' The after-encode action is "Exit ASXGui", so a finished queue closes the Wizard.
        Start("Exit ASXGui")
        ' A 20-second clip is long enough to still be encoding while the steps below run.
        Drop(MakeClip("long.avi", seconds:=20))
        Dim go As Button = Find("cmdGo")
        go.PerformClick()
        Assert.True(Pump(Function() Rows()(0) = "long.avi|Processing..." And frmWizard.Text.Contains("% Pass 1")))
        ' The running job can't be deleted.
        Click("cmdPage1")
        SelectRows(0)
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK)
        ' Deleting the running job is refused with a box.
        Click("cmdDel")
        Assert.Equal("Cannot delete current encoding job", boxes.Single())
        AnswerBoxes(DialogResult.Yes)
        ' Pressing the button during a run asks a question, which the Yes set up above confirms to
        ' stop.
        go.PerformClick()
        Assert.True(Pump(Function() go.Text = "Start Encoding"))
        Assert.Equal(New String() {"long.avi|Aborted"}, Rows())
        Assert.True(Pump(Function() Process.GetProcessesByName("x264").Length = 0, 2))
        ' An aborted queue leaves the program open (once the stopped job has cleaned up); a finished one runs the after-encode action.
        Assert.True(Pump(Function() Not File.Exists(Path.Combine(tempDir, "Avisynth.avs"))))
        ' Waits a short while to give an unwanted exit the chance to happen.
        Pump(Function() frmWizard.IsDisposed, 1)
        Assert.False(frmWizard.IsDisposed)
        Dim output As String = videoList(0).outfile
        go.PerformClick()
        ' The second run finishes the job, and the exit action disposes the Wizard.
        Assert.True(Pump(Function() frmWizard.IsDisposed, 120))
        Assert.True(File.Exists(output))
        ' Exiting closes encode.log, so its tail is written.
        Assert.EndsWith("Muxing Finished", File.ReadAllText(Path.Combine(Program, "encode.log")).TrimEnd())
    End Sub

    <Fact>
    Public Sub AppendJoinsTheClipsIntoOneFile()
        AppFolder.Reset()
        Start()
        Drop(MakeClip("one.avi"), MakeClip("two.mkv", "720x576", extra:="-c:v mpeg2video -c:a ac3"))
        ' Append Settings saves MKV to Append.ini as format 1.
        AppendSettings("optMKV", "cmdOK")
        Assert.Contains("Format=        1", File.ReadAllLines(Path.Combine(Program, "Append.ini")))
        CType(Find("chkAppend"), CheckBox).Checked = True
        ' The save dialog is answered without typing a name, keeping its proposed one.
        AnswerFileDialog(frmWizard.saveFile)
        Encode()
        Assert.Equal(New String() {"one.avi|Done", "two.mkv|Done"}, Rows())
        ' One file at the larger clip's size, as long as both.
        Dim streams As String() = Probe(Path.Combine(Work, "one.mkv"))
        Assert.Equal("h264,720,576", streams(0))
        Assert.Equal("ac3", streams(1).Split(","c)(0))
        ' Both two-second clips joined give about four seconds.
        Assert.InRange(Val(streams(2)), 3.9, 4.3)
        ' The MPEG-2-in-Matroska part keeps its sound.
        Dim volume As Process = Process.Start(New ProcessStartInfo("ffmpeg", "-ss 2.5 -i """ & Path.Combine(Work, "one.mkv") & """ -af volumedetect -f null -") With {.UseShellExecute = False, .RedirectStandardError = True})
        ' volumedetect reports to standard error; starting at 2.5 s measures only the second
        ' clip's part.
        Dim mean As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(volume.StandardError.ReadToEnd(), "mean_volume: (\S+)")
        ' A mean volume above -40 dB shows that part is not silent.
        Assert.True(mean.Success AndAlso Val(mean.Groups(1).Value) > -40, mean.Value)
    End Sub

    <Fact>
    Public Sub AppendToBluRayGivesAFolderAndCancelKeepsTheSettings()
        AppFolder.Reset()
        Start()
        ' The last clip has no sound: it joins as silence, and the meta file still takes the joined sound.
        Drop(MakeClip("one.avi", extra:="-c:a ac3 -ac 2"), MakeClip("two.avi", "720x576", extra:="-an"))
        ' Cancel leaves the Blu-ray choice unsaved.
        AppendSettings("optBluray", "cmdCancel")
        Assert.False(appendadvanced.bluray)
        AppendSettings("optBluray", "cmdOK")
        CType(Find("chkAppend"), CheckBox).Checked = True
        AnswerFileDialog(frmWizard.saveFile)
        Encode()
        Dim m2ts As String = Directory.GetFiles(appendadvanced.outfile, "*.m2ts", SearchOption.AllDirectories).Single()
        Dim streams As String() = Probe(m2ts)
        Assert.Equal(New String() {"h264,720,576", "ac3"}, streams.Take(2).ToArray())
        ' The duration is the last line of ffprobe's output.
        Assert.InRange(Val(streams.Last()), 3.9, 4.3)
        ' A new start takes the append job back from append.bin.
        appendadvanced = New video
        ' A fresh Start with a blank append job in memory shows that the Blu-ray choice is loaded
        ' again at startup.
        Start()
        Assert.True(appendadvanced.bluray)
    End Sub
End Class
