Imports System.Reflection
Imports ASXGui

''' <summary>Import and export of profiles, the profile updater (Profiles.bak), the re-save of old-version profiles, and the x264 window.</summary>
Public Class ProfileToolsTests

    ''' <summary>
    ''' Both paths are fixed when the test class is built. Start overwrites Ini on every run, while
    ''' the updater tests write Bak before Start, because the backup is handled while StartProgram
    ''' runs.
    ''' </summary>
    Private ReadOnly Ini As String = Path.Combine(Program, "Profiles.ini")
    Private ReadOnly Bak As String = Path.Combine(Program, "Profiles.bak")
    ''' <summary>The Version= line of a profile saved now (version.txt's first line).</summary>
    Private ReadOnly Current As String = "Version=       " & Val(File.ReadAllLines(Path.Combine(Program, "version.txt"))(0))

    ''' <summary>Starts the program (classic window unless wizard) as a new process would, on the given Profiles.ini.</summary>
    Private Function Start(ByVal profiles As String, Optional ByVal wizard As Boolean = False, Optional ByVal update As String = "Always Ask") As MainForm
        ' The update argument becomes ProfileUpdate in Options.ini. The default, Always Ask, sends
        ' every changed backup profile to the ProfileUpdater window instead of rewriting it
        ' unasked.
        WriteOptions("Wizard", wizard.ToString(), "AutoUpdate", "False", "ProfileUpdate", update)
        File.WriteAllLines(Path.Combine(Program, "GUI.ini"), New String() {"Open", "Open", "Open", "Open", "True"})
        ' Profiles.ini is replaced whole, so each test starts from exactly the blocks it passes
        ' in.
        File.WriteAllText(Ini, profiles)
        Return StartProgram()
    End Function

    ''' <summary>
    ''' Builds one block in the file's layout: the Profile= line, each given line, END, and an empty
    ''' line, each ended by CrLf. For example, Block("Film", "BFrames=       5") gives four lines,
    ''' Profile=Film, BFrames=       5, END and an empty one, so blocks can be joined with plain
    ''' &amp;.
    ''' </summary>
    Private Function Block(ByVal name As String, ByVal ParamArray lines As String()) As String
        Return "Profile=" & name & vbCrLf & String.Join("", Array.ConvertAll(lines, Function(l) l & vbCrLf)) & "END" & vbCrLf & vbCrLf
    End Function

    ''' <summary>The block of the named profile as Profiles.ini now holds it (Profile= through END).</summary>
    Private Function Saved(ByVal name As String) As String()
        ' The file is read fresh on each call, so it sees what the program last wrote.
        Dim lines As List(Of String) = File.ReadAllLines(Ini).ToList()
        ' IndexOf finds the first line with this exact name, so a later block of the same name is
        ' not returned; tests that expect a single block count the lines separately.
        Dim first As Integer = lines.IndexOf("Profile=" & name)
        ' An absent profile gives an empty array, which Assert.Empty checks after a declined
        ' update.
        If first < 0 Then Return New String() {}
        ' The count runs from the Profile= line through the first END after it, inclusive. With
        ' Profile= at 4 and END at 7, this is GetRange(4, 7 - 4 + 1), four lines.
        Return lines.GetRange(first, lines.IndexOf("END", first) - first + 1).ToArray()
    End Function

    ''' <summary>
    ''' First throws when no form of that type is open, so this must follow the click that opens it.
    ''' </summary>
    Private Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().First()
    End Function

    ''' <summary>
    ''' Searches nested controls too. Returning Object lets a caller assign the result straight to a
    ''' typed variable or cast it with CType; an unmatched name throws on index 0.
    ''' </summary>
    Private Function Find(ByVal form As Form, ByVal name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Runs act once on the first shown (and loaded: ProfileUpdater shows at Opacity 1 only then) form of type T, from the message loop the program pumps while it waits for that form.</summary>
    Private Function WhenShown(Of T As Form)(ByVal act As Action(Of T)) As System.Windows.Forms.Timer
        ' A Windows Forms timer ticks on the UI thread every 50 ms, so the check keeps running
        ' while the program is inside a dialog wait.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   Dim shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible And f.Opacity = 1)
                                   ' Forms that are hidden or not yet at full opacity are skipped
                                   ' and retried on the next tick.
                                   If shown Is Nothing Then Return
                                   ' Disabled before act runs, so a tick arriving while act is
                                   ' inside a nested wait, such as a message box, cannot run act a
                                   ' second time.
                                   timer.Enabled = False
                                   act(shown)
                               End Sub
        ' The timer is returned so a caller can stop it when the form should never appear.
        Return timer
    End Function

    <Fact>
    Public Sub ImportFromFileListsTheProfilesAndReSavesThem()
        AppFolder.Reset()
        ' Default is already at the current version, so only the imported profiles need re-saving.
        Dim form As MainForm = Start(Block("Default", Current))
        Dim source As String = Path.Combine(Work, "shared.ini")
        ' The source holds two blocks at version 0.5; each must come back with the Current version
        ' line.
        File.WriteAllText(source, Block("Film", "Version=       0.5", "BFrames=       5") & Block("Cartoon", "Version=       0.5", "RefFrames=     6"))
        form.ImportProfileToolStripMenuItem.PerformClick()
        ' The main window stays disabled while the import window is open.
        Assert.False(form.Enabled)
        Dim import As ImportProfile = Opened(Of ImportProfile)()
        ' Two OK answers are queued, one for each Import click, and the box texts are recorded in
        ' order.
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK, 2)
        Dim before As String = File.ReadAllText(Ini)
        import.txtFile.Text = Path.Combine(Work, "missing.ini")
        import.cmdImport.PerformClick()
        Assert.Equal("File not found!", boxes(0))
        ' A missing path only reports; Profiles.ini must be unchanged.
        Assert.Equal(before, File.ReadAllText(Ini))

        import.txtFile.Text = source
        import.cmdImport.PerformClick()
        ' Names are listed in the order they appear in the source file.
        Assert.Equal("The following profiles were added successfully:" & vbCrLf & vbCrLf & "Film" & vbCrLf & "Cartoon", boxes(1))
        import.cmdCancel.PerformClick()
        ' Closing the window lets tmrImport re-save every profile (Updating) and list them.
        Assert.True(Pump(Function() form.Enabled))
        ' Only the Version line is replaced; the other lines keep their order.
        Assert.Equal(New String() {"Profile=Film", Current, "BFrames=       5", "END"}, Saved("Film"))
        Assert.Equal(New String() {"Profile=Cartoon", Current, "RefFrames=     6", "END"}, Saved("Cartoon"))
        ' The re-saved profiles also reach the main window's settings list.
        Assert.Contains("Cartoon", CType(Find(form, "cboSettings"), ComboBox).Items.Cast(Of String))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub PastedBlockAppendsEveryLineButListsOnlyNamedProfiles()
        AppFolder.Reset()
        Dim form As MainForm = Start(Block("Default", Current))
        form.ImportProfileToolStripMenuItem.PerformClick()
        Dim import As ImportProfile = Opened(Of ImportProfile)()
        ' A header line and a Profile= line with no name are appended along with the rest, but
        ' only One and Two are announced.
        Dim pasted As String() = {"my profiles:", "Profile=", "Profile=One", "END", "Profile=Two", "Deinterlace=   True", "END"}
        import.optText.Checked = True
        ' Choosing text mode enables the text box and disables the file box.
        Assert.True(import.txtText.Enabled And Not import.txtFile.Enabled)
        import.txtText.Text = String.Join(vbCrLf, pasted)
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK)
        import.cmdImport.PerformClick()
        Assert.Equal("The following profiles were added successfully:" & vbCrLf & vbCrLf & "One" & vbCrLf & "Two", boxes(0))
        Dim lines As String() = File.ReadAllLines(Ini)
        ' The last seven lines of Profiles.ini must equal the pasted lines in order, so the paste
        ' is appended verbatim.
        Assert.Equal(pasted, lines.Skip(lines.Length - pasted.Length))
        ' After the import the text box is emptied.
        Assert.Equal("", import.txtText.Text)
        ' The temporary profiles.tmp in the program folder is not left behind.
        Assert.False(File.Exists(Path.Combine(Program, "profiles.tmp")))
        import.Close()
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ExportWritesTheTickedBlocksToFileAndText()
        AppFolder.Reset()
        Dim form As MainForm = Start(Block("Default", Current) & Block("Film", Current, "BFrames=       5") & Block("Web", Current, "RefFrames=     2"))
        Dim before As String = File.ReadAllText(Ini)
        form.ExportProfileToolStripMenuItem.PerformClick()
        Dim export As ExportProfile = Opened(Of ExportProfile)()
        ' The checklist shows names in file order, so indexes 1 and 2 tick Film and Web.
        Assert.Equal(New String() {"Default", "Film", "Web"}, export.cboSettings.Items.Cast(Of String).ToArray())
        export.cboSettings.SetItemChecked(1, True)
        export.cboSettings.SetItemChecked(2, True)
        Dim target As String = Path.Combine(Work, "mine.ini")
        export.txtFile.Text = target
        Dim boxes As List(Of String) = AnswerBoxes(DialogResult.OK, 2)
        export.cmdExport.PerformClick()
        ' The success box lists the ticked names, then the target path after an empty line.
        Assert.Equal("Profiles exported successfully:" & vbCrLf & vbCrLf & "Film" & vbCrLf & "Web" & vbCrLf & vbCrLf & target, boxes(0))
        ' Empty separator lines are dropped, so the file compares line for line with the Saved
        ' blocks.
        Dim written As String() = File.ReadAllLines(target).Where(Function(l) l <> "").ToArray()
        Assert.Equal(Saved("Film").Concat(Saved("Web")), written)
        ' The export empties the path box, so pressing Export again reports the missing path.
        export.cmdExport.PerformClick()
        ' The second box is that report; no further box appears.
        Assert.Equal(2, boxes.Count)

        export.optText.Checked = True
        export.cmdExport.PerformClick()
        ' Text mode puts the same blocks into txtText. Splitting on CR and LF with empty entries
        ' removed drops both line ends and blank lines.
        Assert.Equal(written, export.txtText.Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        export.cmdCancel.PerformClick()
        ' The main window is enabled again only after the export window closes.
        Assert.True(Pump(Function() form.Enabled))
        ' An export adds no profile, so nothing is re-saved.
        Assert.Equal(before, File.ReadAllText(Ini))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub UpdaterOffersChangedBackupProfilesAndYesRewritesTheTickedOnes()
        AppFolder.Reset()
        ' With no AlwaysUpdate.ini, no profile is pre-approved, so each changed profile goes to
        ' the dialog.
        File.Delete(Path.Combine(Program, "AlwaysUpdate.ini"))
        ' Against the Profiles.ini passed to Start, Film differs (BFrames 2 against 5), New is
        ' absent there, and Web is identical.
        File.WriteAllText(Bak, Block("Film", Current, "BFrames=       2") & Block("Web", Current, "RefFrames=     4") & Block("New", Current, "1Pass=         True"))
        Dim seen As String() = Nothing
        ' Armed before Start because the dialog opens during StartProgram. It records the offered
        ' names, unticks index 1 (New) and confirms.
        WhenShown(Of ProfileUpdater)(Sub(dialog)
                                         seen = dialog.chkProfiles.Items.Cast(Of String).ToArray()
                                         dialog.chkProfiles.SetItemChecked(1, False)
                                         dialog.OK_Button.PerformClick()
                                     End Sub)
        Dim form As MainForm = Start(Block("Default", Current) & Block("Film", Current, "BFrames=       5") & Block("Web", Current, "RefFrames=     4"))
        ' Web is the same in both files, so only Film and the new profile are offered.
        Assert.Equal(New String() {"Film", "New"}, seen)
        Assert.Equal(New String() {"Profile=Film", Current, "BFrames=       2", "END"}, Saved("Film"))
        ' New was unticked, so it is not added.
        Assert.Empty(Saved("New"))
        ' The backup is deleted once it has been handled.
        Assert.False(File.Exists(Bak))
        ' Ticked names are stored in AlwaysUpdate.ini and the mode is switched to Custom.
        Assert.Equal(New String() {"Film"}, File.ReadAllLines(Path.Combine(Program, "AlwaysUpdate.ini")))
        Assert.Contains("ProfileUpdate= Custom", File.ReadAllLines(Path.Combine(Program, "Options.ini")))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub UpdaterRemembersAlwaysAndCustomAndNoDeclines()
        AppFolder.Reset()
        Dim always As String = Path.Combine(Program, "AlwaysUpdate.ini")
        ' Web in Profiles.ini holds nothing beyond Version, while the backup gives it RefFrames 6;
        ' Film differs in BFrames. Both backup blocks therefore count as changed.
        Dim profiles As String = Block("Default", Current) & Block("Film", Current, "BFrames=       5") & Block("Web", Current)
        Dim backup As String = Block("Film", Current, "BFrames=       2") & Block("Web", Current, "RefFrames=     6")
        ' Always: every changed profile is rewritten and the window never shows.
        File.Delete(always)
        File.WriteAllText(Bak, backup)
        Dim asked As Boolean
        ' The watcher only records a dialog if one shows, and it is stopped right after Start.
        Dim watch As System.Windows.Forms.Timer = WhenShown(Of ProfileUpdater)(Sub(dialog)
                                                                                   asked = True
                                                                                   dialog.Cancel_Button.PerformClick()
                                                                               End Sub)
        Dim form As MainForm = Start(profiles, update:="Always")
        watch.Enabled = False
        Assert.False(asked)
        ' Index 2 is the first setting after the Profile= and Version= lines.
        Assert.Equal("BFrames=       2", Saved("Film")(2))
        Assert.Equal("RefFrames=     6", Saved("Web")(2))
        Assert.False(File.Exists(Bak))
        form.Dispose()

        ' Custom: the names in AlwaysUpdate.ini are rewritten unasked; No declines the rest.
        File.WriteAllLines(always, {"Web"})
        ' The backup is written again because the Always run deleted it.
        File.WriteAllText(Bak, backup)
        Dim seen As String() = Nothing
        WhenShown(Of ProfileUpdater)(Sub(dialog)
                                         seen = dialog.chkProfiles.Items.Cast(Of String).ToArray()
                                         dialog.Cancel_Button.PerformClick()
                                     End Sub)
        ' Cancel_Button acts as the No answer. It keeps Film at BFrames 5, still removes the
        ' backup, and leaves AlwaysUpdate.ini as written.
        form = Start(profiles, update:="Custom")
        Assert.Equal(New String() {"Film"}, seen)
        Assert.Equal("BFrames=       5", Saved("Film")(2))
        Assert.Equal("RefFrames=     6", Saved("Web")(2))
        Assert.False(File.Exists(Bak))
        Assert.Equal(New String() {"Web"}, File.ReadAllLines(always))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub OldVersionProfilesAreReSavedAtEitherStart()
        ' Runs once with the classic window and once with the wizard, each from a freshly reset
        ' folder.
        For Each wizard As Boolean In {False, True}
            AppFolder.Reset()
            ' Two blocks named Old, both at version 0.5, use the old keys Quant, Ratio as 4:3, and
            ' Pyramid as False.
            Dim form As MainForm = Start(Block("Default", Current) & Block("Old", "Version=       0.5", "1Pass=         True", "CQ=            True", "Quant=         20", "Interlaced=    True", "Aspect=        True", "Ratio=         4:3", "Pyramid=       False") & Block("Old", "Version=       0.5", "BFrames=       5"), wizard)
            ' The wizard flag labels the failure message with the pass that failed.
            Assert.True(Pump(Function() File.ReadAllLines(Ini).Contains("BFrames=       5") And Not File.ReadAllText(Ini).Contains("0.5")), wizard.ToString())
            ' Both blocks of the name are read (later lines win) and saved as one, in the current format.
            Assert.Equal(New String() {"Profile=Old", Current, "1Pass=         True", "CQ=            True", "Quality=         20", "Aspect=        True", "Ratio=         " & CStr(4 / 3),
                                       "BFrames=       5", "Pyramid=       0", "Interlaced=    True", "END"}, Saved("Old"))
            ' In the merge, Quant 20 becomes Quality 20, Ratio 4:3 becomes CStr(4 / 3), Pyramid
            ' False becomes 0, and Interlaced moves after BFrames. The two blocks of that name
            ' leave exactly one Profile=Old line.
            Assert.Equal(1, File.ReadAllLines(Ini).Count(Function(l) l = "Profile=Old"))
            Assert.Equal(version, tmpVersion)
            ' Hidden so the next pass starts without the wizard showing.
            frmWizard.Hide()
            form.Dispose()
        Next
    End Sub

    ''' <summary>Clicks the classic window's Advanced x264 Options link; it returns when the x264 window has closed.</summary>
    Private Sub OpenX264(ByVal form As MainForm, ByVal act As Action(Of x264))
        ' Armed first because raising the click does not return until the x264 window closes, so
        ' act has to run from inside that wait.
        WhenShown(act)
        Dim link As LinkLabel = Find(form, "lblAdvanced")
        ' OnLinkClicked is not public, so reflection raises it with the label's first link, as a
        ' mouse click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    <Fact>
    Public Sub X264WindowOkWritesTheJobCancelAndNoKeepIt()
        AppFolder.Reset()
        Dim form As MainForm = Start(Block("Default", Current))
        Dim shownFrames As Decimal
        OpenX264(form, Sub(w)
                           shownFrames = CType(Find(w, "numBFrames"), NumericUpDown).Value
                           CType(Find(w, "numBFrames"), NumericUpDown).Value = 5
                           CType(Find(w, "chkInterlace"), CheckBox).Checked = True
                           ' A partition preset other than Custom sets the boxes itself.
                           CType(Find(w, "cboPartitions"), ComboBox).Text = "None"
                           CType(Find(w, "cmdOK"), Button).PerformClick()
                       End Sub)
        ' The window opened showing 3 B-frames, the job's value before any edit.
        Assert.Equal(3D, shownFrames)
        Assert.True(form.Enabled)
        Assert.Equal(5, editVid.bframes)
        Assert.True(editVid.interlaced)
        Assert.Equal("None", editVid.partitions)
        ' OK copies the edits into editVid, and the None preset clears the i4x4, p8x8 and b8x8
        ' flags.
        Assert.False(editVid.i4x4 Or editVid.p8x8 Or editVid.b8x8)

        OpenX264(form, Sub(w)
                           CType(Find(w, "numBFrames"), NumericUpDown).Value = 7
                           CType(Find(w, "cmdCancel"), Button).PerformClick()
                       End Sub)
        ' Cancel discards the 7.
        Assert.Equal(5, editVid.bframes)

        ' Closing any other way asks whether to save: No keeps the job, Yes saves as OK does.
        For Each answer As DialogResult In {DialogResult.No, DialogResult.Yes}
            ' One answer is queued for the save question.
            Dim boxes As List(Of String) = AnswerBoxes(answer)
            OpenX264(form, Sub(w)
                               CType(Find(w, "numBFrames"), NumericUpDown).Value = 8
                               w.Close()
                           End Sub)
            Assert.Equal("Would you like to save your settings?", boxes(0))
            ' Yes stores 8; No keeps the 5 saved by the earlier OK.
            Assert.Equal(If(answer = DialogResult.Yes, 8, 5), editVid.bframes)
        Next
        form.Dispose()
    End Sub
End Class
