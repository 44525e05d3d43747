Imports ASXGui

''' <summary>The Profiles, Options and Testing forms, each reached the way the program reaches it.</summary>
Public Class FormsTests

    ''' <summary>Starts the program as a new process would: the last run's log closed, a fresh Wizard.</summary>
    Private Function Start() As MainForm
        ' Nothing is written here, so each test writes its own Options.ini after Reset.
        Return StartProgram()
    End Function

    <Fact>
    Public Sub FirstStartMakesProfilesIniWithDefaultListed()
        AppFolder.Reset()
        ' Reset deleted Profiles.ini, so the start must create it again.
        WriteOptions("AutoUpdate", "False", "Wizard", "True")
        Dim main As MainForm = Start()
        Assert.Contains("Profile=Default", File.ReadAllLines(Path.Combine(Program, "Profiles.ini")))
        Assert.True(CType(frmWizard.Controls.Find("cboSettings", True)(0), ComboBox).Items.Contains("Default"))
        ' The Wizard is only hidden here, and the next Reset disposes it together with every other
        ' open form.
        frmWizard.Hide()
        main.Dispose()
    End Sub

    <Fact>
    Public Sub OptionsOkKeepsSettingsCancelChangesNothing()
        AppFolder.Reset()
        WriteOptions("AutoUpdate", "False", "Wizard", "True")
        Dim main As MainForm = Start()
        Dim out As String = Path.Combine(Work, "chosen")
        Dim opt As Options = OpenOptions()
        opt.cboShutdown.Text = "Exit ASXGui"
        opt.chkCustomOutput.Checked = True
        opt.txtOutputDir.Text = out
        opt.cmdOK.PerformClick()
        ' Options disables the Wizard, so an enabled Wizard means Options has closed and OK has
        ' finished.
        Assert.True(Pump(Function() frmWizard.Enabled))
        Dim written As String() = File.ReadAllLines(Path.Combine(Program, "Options.ini"))
        ' The keys are padded to 15 characters: "Shutdown=" is 9 characters plus 6 spaces, and
        ' "OutputDir=" is 10 plus 5.
        Assert.Contains("Shutdown=      Exit ASXGui", written)
        Assert.Contains("OutputDir=     " & out, written)

        opt = OpenOptions()
        opt.cboShutdown.Text = "Hibernate"
        opt.txtOutputDir.Text = Work
        opt.cmdCancel.PerformClick()
        Assert.True(Pump(Function() frmWizard.Enabled))
        ' Cancel writes nothing, and the global keeps the value OK set.
        Assert.Equal(written, File.ReadAllLines(Path.Combine(Program, "Options.ini")))
        Assert.Equal("Exit ASXGui", strShutdown)

        ' A restart reads the kept values back into the globals.
        frmWizard.Hide()
        main.Dispose()
        ' The globals are overwritten so the assertions below can pass only if the start reads
        ' them back from Options.ini.
        strShutdown = "Do Nothing"
        outputdir = Work
        main = Start()
        Assert.Equal("Exit ASXGui", strShutdown)
        Assert.Equal(out, outputdir)
        Assert.True(customoutput)
        frmWizard.Hide()
        main.Dispose()
    End Sub

    <Fact>
    Public Sub TestingFillsEveryUncalculatedJob()
        AppFolder.Reset()
        WriteOptions("AutoUpdate", "False", "Wizard", "True", "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert")
        Dim main As MainForm = Start()
        ' Omitted arguments take MakeClip's defaults of 640x360 and 2 seconds. The second clip is
        ' 320x240, lasts 3 seconds and has mono AAC.
        Dim clips As String() = {MakeClip("one.mkv", , , "-c:a ac3 -ac 2"), MakeClip("two.mp4", "320x240", 3, "-c:a aac -ac 1")}
        ' The Wizard's drop handler is called directly with both paths at once.
        frmWizard.MEDragDrop(frmWizard, New DragEventArgs(New DataObject(DataFormats.FileDrop, clips), 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
        ' editVid is set to the second job so the test can check below that it comes out
        ' calculated with that job's key.
        editVid = videoList(1)
        frmWizard.Test_Videos()
        For Each v As video In videoList
            Assert.True(v.calculated)
            ' Every clip is made at 25 frames per second, and the Film option never converts FPS,
            ' so the output stays at 25.
            Assert.True(v.OutputVBitrate > 0 And v.OutputABitrate > 0 And v.outputfps = 25)
        Next
        ' The expected values show the height going from 360 to 368, the next multiple of 16,
        ' while 640, 320 and 240 are already multiples and stay as they are.
        Assert.Equal({640, 360, 640, 368, 2, 2}, {videoList(0).inputWidth, videoList(0).inputHeight, videoList(0).outputWidth, videoList(0).outputHeight, CInt(videoList(0).length), videoList(0).outputChannels})
        Assert.Equal({320, 240, 320, 240, 3, 1}, {videoList(1).inputWidth, videoList(1).inputHeight, videoList(1).outputWidth, videoList(1).outputHeight, CInt(videoList(1).length), videoList(1).outputChannels})
        ' The caller goes on with the same job, now calculated.
        Assert.Equal(videoList(1).key, editVid.key)
        Assert.True(editVid.calculated)

        ' The encode thread recalculates a job too (append, level caps); that thread has no message queue yet.
        Dim job As video = videoList(0)
        ' The changed job is written back so the list holds an uncalculated job for the thread to
        ' redo.
        job.calculated = False
        videoList(0) = job
        ' The worker is a plain thread with no message loop. Join returns False if it has not
        ' ended after 60 seconds.
        Dim worker As New Threading.Thread(AddressOf frmWizard.Test_Videos)
        worker.Start()
        Assert.True(worker.Join(60000))
        Assert.True(videoList(0).calculated)
        frmWizard.Hide()
        main.Dispose()
    End Sub

    ''' <summary>Tools > Options in the Wizard; the Wizard is disabled until Options closes.</summary>
    Private Function OpenOptions() As Options
        frmWizard.OptionsToolStripMenuItem.PerformClick()
        ' PerformClick returned with the Wizard already disabled, so Options is shown without
        ' blocking, and it can be found among the open forms.
        Assert.False(frmWizard.Enabled)
        For Each f As Form In Application.OpenForms
            If TypeOf f Is Options Then Return f
        Next
        ' Nothing comes back only if no Options window is open.
        Return Nothing
    End Function
End Class
