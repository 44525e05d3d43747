Imports System.Reflection
Imports ASXGui

''' <summary>The classic window: its queue across a restart, profile Save/Delete, the encode of the queue, and the Wizard's Exit.</summary>
Public Class ClassicTests

    ''' <summary>
    ''' GUI.ini lines in the order the restart test shows the program writing them: the first four
    ''' are the panel states. Passing this array opens every panel, so the missing-GUI.ini warning
    ''' box never needs answering.
    ''' </summary>
    Private ReadOnly AllOpen As String() = {"Open", "Open", "Open", "Open", "True"}

    ''' <summary>Starts the program (classic window unless wizard) as a new process would; gui, if given, is GUI.ini.</summary>
    Private Function Start(Optional ByVal gui As String() = Nothing, Optional ByVal wizard As Boolean = False) As MainForm
        ' Options.ini is written on every start because Reset deletes it. The array alternates key
        ' and value, as WriteOptions reads it in pairs, and the Wizard flag comes from the
        ' parameter so one helper starts either window.
        WriteOptions("Wizard", wizard.ToString(), "AutoUpdate", "False", "Shutdown", "Do Nothing", "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert")
        ' When gui is omitted, any GUI.ini written by an earlier Close in the same test is kept.
        ' The restart test relies on this: its second Start reads back the panel states the first
        ' window stored.
        If gui IsNot Nothing Then File.WriteAllLines(Path.Combine(Program, "GUI.ini"), gui)
        ' Profiles.ini is written only when it is missing, so profiles a test wrote before Start,
        ' or saved before a restart, survive.
        If Not File.Exists(Path.Combine(Program, "Profiles.ini")) Then File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END"})
        ' A new process has no queue yet.
        videoList.Clear()
        Return StartProgram()
    End Function

    ''' <summary>
    ''' This searches nested containers too and takes the first match. An unknown name throws at the
    ''' index, so a renamed control fails the test here. It returns Object so callers can assign the
    ''' result straight to a typed variable or call it late-bound.
    ''' </summary>
    Private Function Find(ByVal form As Form, ByVal name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Raises a control's event through its On... method, as Windows Forms does for a user's action.</summary>
    Private Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        ' OnDragDrop, OnClick and the other On... methods are protected on Control, so reflection
        ' reaches them for any control type. This runs the attached handlers just as a real event
        ' would, even for controls that have no PerformClick.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ''' <summary>Drops a clip on the video box, which opens it, lets the live Output Info run a moment, then adds it as a job.</summary>
    Private Sub AddJob(ByVal form As MainForm, ByVal clip As String)
        ' The drag carries one file path as FileDrop data, with zero key state and zero
        ' coordinates.
        Raise(Find(form, "txtVideo"), "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {clip}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
        ' The condition never holds, so this only pumps messages for one second and its False
        ' result is ignored.
        Pump(Function() False, 1)
        Find(form, "cmdAddJob").PerformClick()
    End Sub

    ''' <summary>
    ''' Each row becomes its first two columns joined by "|", for example "kept.mpg|Waiting...".
    ''' </summary>
    Private Function Rows(ByVal form As MainForm) As String()
        Dim list As New List(Of String)
        For Each row As ListViewItem In CType(Find(form, "JobQueue"), ListView).Items
            list.Add(row.SubItems(0).Text & "|" & row.SubItems(1).Text)
        Next
        Return list.ToArray()
    End Function

    ''' <summary>Opens the Job Queue tab and presses Start Job Queue; returns that button.</summary>
    Private Function StartQueue(ByVal form As MainForm) As Button
        ' The Jobs tab must be shown first, because PerformClick only clicks a button that can be
        ' selected, and a button on a hidden tab cannot.
        CType(Find(form, "tabMedia"), TabControl).SelectedTab = Find(form, "Jobs")
        Dim go As Button = Find(form, "cmdStart")
        go.PerformClick()
        Return go
    End Function

    <Fact>
    Public Sub QueueAndPanelsSurviveARestart()
        AppFolder.Reset()
        ' Without GUI.ini all four panels start closed and the warning shows.
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK, 3)
        Dim form As MainForm = Start()
        Dim warned As Integer = boxes.Count
        Assert.True(warned > 0, String.Join("/", boxes))
        ' Clicking the label opens the video panel, which is why the stored GUI.ini below has
        ' "Open" first.
        Raise(Find(form, "lblVideo"), "OnClick", EventArgs.Empty)
        ' Mapping the sine input twice gives the MPEG-2 program stream two audio tracks.
        AddJob(form, MakeClip("kept.mpg", extra:="-map 0 -map 1 -map 1 -c:v mpeg2video -c:a mp2 -f vob"))
        ' Closing the window stores the panel states in GUI.ini and the queue in jobs.bin.
        form.Close()
        Assert.Equal(New String() {"Open", "Closed", "Closed", "Closed", "True"}, File.ReadAllLines(Path.Combine(Program, "GUI.ini")))

        form = Start()
        Assert.Equal(New String() {"kept.mpg|Waiting..."}, Rows(form))
        ' The job's MPEG-2 index is read back: both of its audio tracks can still be chosen.
        Assert.True(Pump(Function() CType(Find(form, "cboATrack"), ComboBox).Items.Count = 3))
        ' An open panel is taller than 14 pixels, and a closed one is exactly 14 pixels high.
        Assert.True(Find(form, "VideoFrame").Height > 14)
        Assert.Equal(14, Find(form, "codecFrame").Height)
        ' The answerer from the first start is still running, since its count of three was not
        ' reached, so any new warning box would raise the count.
        Assert.Equal(warned, boxes.Count)
        ' The start reads jobs.bin once and deletes it.
        Assert.False(File.Exists(Path.Combine(Program, "jobs.bin")))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ProfileSelectAppliesOnlyItsBlock()
        AppFolder.Reset()
        ' Keys are padded to 15 characters, as WriteOptions does. Film sets MP4 to False and CropL
        ' to 8, while Web sets only CropT.
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), {"Profile=Default", "END", "Profile=Film", "MP4=           False", "CropL=         8", "END", "Profile=Web", "CropT=         4", "END"})
        Dim form As MainForm = Start(AllOpen)
        CType(Find(form, "cboSettings"), ComboBox).SelectedItem = "Film"
        Assert.Equal("Film", editVid.Profile)
        ' MKV becomes checked because Film's MP4 is False, and CropT stays at 0 because Web's
        ' block is never applied.
        Assert.True(CType(Find(form, "optMKV"), RadioButton).Checked)
        Assert.Equal("8", CType(Find(form, "txtCropL"), TextBox).Text)
        Assert.Equal("0", CType(Find(form, "txtCropT"), TextBox).Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ProfileSaveReplacesByNameAndDeleteRemovesIt()
        AppFolder.Reset()
        Dim form As MainForm = Start(AllOpen)
        Dim settings As ComboBox = Find(form, "cboSettings")
        ' The same name is saved twice, and the ini must still hold only one block for it.
        settings.Text = "Mine"
        Find(form, "cmdSave").PerformClick()
        settings.Text = "Mine"
        Find(form, "cmdSave").PerformClick()
        Dim ini As String = Path.Combine(Program, "Profiles.ini")
        Assert.Equal(1, Array.FindAll(File.ReadAllLines(ini), Function(l) l = "Profile=Mine").Length)
        Assert.Contains("Mine", settings.Items.Cast(Of String))

        ' The delete asks a question in a modal box, so the answerer has to be running before the
        ' click or the click would never return.
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.Yes)
        settings.Text = "Mine"
        Find(form, "cmdDel").PerformClick()
        Assert.Equal(1, boxes.Count)
        Assert.DoesNotContain("Profile=Mine", File.ReadAllLines(ini))
        Assert.Contains("Profile=Default", File.ReadAllLines(ini))
        Assert.DoesNotContain("Mine", settings.Items.Cast(Of String))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClassicEncodeRunsTheQueueToDone()
        AppFolder.Reset()
        Dim form As MainForm = Start(AllOpen)
        AddJob(form, MakeClip("one.mkv"))
        AddJob(form, MakeClip("two.mkv"))
        ' A double-click loads the job, not the window's last clip.
        CType(Find(form, "JobQueue"), ListView).Items(0).Selected = True
        Raise(Find(form, "JobQueue"), "OnDoubleClick", EventArgs.Empty)
        Assert.EndsWith("one.mkv", editVid.Video)
        Dim pass1 As ProgressBar = Find(form, "barPass1")
        Dim percent As Boolean, moved As Boolean
        Dim go As Button = StartQueue(form)
        ' The wait lasts up to 600 seconds. Along the way it records whether the title ever showed
        ' a percent and whether the first-pass bar moved, and it ends when Start becomes enabled
        ' again.
        Assert.True(Pump(Function()
                             percent = percent Or form.Text.Contains("%")
                             moved = moved Or pass1.Value > 0
                             Return go.Enabled
                         End Function, 600))
        Assert.Equal(New String() {"one.mkv|Done", "two.mkv|Done"}, Rows(form))
        Assert.True(percent And moved)
        ' Each output lands next to its source in Work, because Reset turns customoutput off.
        Assert.True(File.Exists(Path.Combine(Work, "one.mp4")) And File.Exists(Path.Combine(Work, "two.mp4")))
        ' Done jobs are left out of the stored queue.
        form.Close()
        form = Start()
        Assert.Empty(Rows(form))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StopMarksTheJobAbortedAndFreesStart()
        AppFolder.Reset()
        Dim form As MainForm = Start(AllOpen)
        ' A 60-second clip keeps the encode running long enough for the stop to interrupt it.
        AddJob(form, MakeClip("long.mkv", seconds:=60))
        Dim go As Button = StartQueue(form)
        Assert.True(Pump(Function() Rows(form)(0) = "long.mkv|Processing..."))
        AnswerBoxes(DialogResult.Yes)
        ' While encoding, this button acts as Stop, confirmed by the Yes answer above. Once the
        ' job ends, its caption returns to Start Encoding.
        Find(form, "cmdAddtoOne").PerformClick()
        Assert.True(Pump(Function() go.Enabled))
        Assert.Equal(New String() {"long.mkv|Aborted"}, Rows(form))
        Assert.Equal("Start Encoding", Find(form, "cmdAddtoOne").Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub EncodeBoxesShowOnlyWhatApplies()
        AppFolder.Reset()
        Dim form As MainForm = Start(AllOpen)
        Dim onePass As CheckBox = Find(form, "chk1Pass"), cq As CheckBox = Find(form, "chkCQ")
        Dim deint As CheckBox = Find(form, "chkDeinterlace"), twice As CheckBox = Find(form, "chkFPS2x")
        ' CQ takes effect only with one pass: while it is on, the bitrate and file-size choices
        ' are disabled, and turning one pass off hides CQ again.
        onePass.Checked = True
        cq.Checked = True
        Assert.True(Find(form, "numCQ").Visible)
        Assert.False(Find(form, "optCustomBitrate").Enabled Or Find(form, "chkFileSize").Enabled)
        onePass.Checked = False
        Assert.False(cq.Visible Or Find(form, "numCQ").Visible)
        ' Field order is shown only when both deinterlacing and doubled FPS are checked.
        deint.Checked = True
        Assert.True(twice.Visible And Not Find(form, "cboFieldOrder").Visible)
        twice.Checked = True
        Assert.True(Find(form, "cboFieldOrder").Visible)
        deint.Checked = False
        Assert.False(twice.Visible Or Find(form, "cboFieldOrder").Visible)
        CType(Find(form, "chkFPS"), CheckBox).Checked = True
        CType(Find(form, "chkProfile"), CheckBox).Checked = True
        Assert.True(Find(form, "cboFPS").Visible And Find(form, "cboProfile").Visible And Find(form, "cboLevel").Visible)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub WizardExitEndsTheProgram()
        AppFolder.Reset()
        ' No GUI.ini is written here, so the Wizard starts on its own.
        Dim form As MainForm = Start(wizard:=True)
        Assert.True(frmWizard.Visible)
        frmWizard.ExitToolStripMenuItem.PerformClick()
        Assert.True(Pump(Function() form.IsDisposed And frmWizard.IsDisposed))
        ' Ending went through the classic window's closing, which stores the queue.
        Assert.True(File.Exists(Path.Combine(Program, "jobs.bin")))
        ' The global still points to the disposed Wizard, so a live one is put in its place.
        frmWizard = New Wizard()
    End Sub
End Class
