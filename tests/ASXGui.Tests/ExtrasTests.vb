Imports System.Reflection
Imports ASXGui

''' <summary>The iTunes import after an iPod MP4 encode, the Windows 7 taskbar rule and the Debug console.</summary>
Public Class ExtrasTests

    ''' <summary>
    ''' Unlike ClassicTests' Find, this returns a Control, and it throws at the index if the name is
    ''' missing.
    ''' </summary>
    Private Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Starts the program as a new process would (its main window is the default instance, as Edit's code expects).</summary>
    Private Function Start(ByVal ParamArray options As String()) As MainForm
        WriteOptions(options)
        ' Every panel is open, so no missing-GUI.ini warning box appears during the start.
        File.WriteAllLines(Path.Combine(Program, "GUI.ini"), New String() {"Open", "Open", "Open", "Open", "True"})
        ' Profiles.ini is written only when missing, so the iPod profile written before Start is
        ' kept.
        If Not File.Exists(Path.Combine(Program, "Profiles.ini")) Then File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END"})
        Return StartProgram()
    End Function

    ''' <summary>
    ''' Labels have no PerformClick, so the protected OnClick runs the click handlers instead.
    ''' </summary>
    Private Sub Click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>The encode log, once the program's writer is closed.</summary>
    Private Function Log() As String
        ' The program's writer is closed first so everything logged is in the file before it is
        ' read. This leaves the log closed for the rest of the test.
        lWrite.Close()
        Return File.ReadAllText(Path.Combine(Program, "encode.log"))
    End Function

    <Fact>
    Public Sub ItunesImportAfterAnIpodEncode()
        AppFolder.Reset()
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "MP4=           True", "iPod=          True", "END"})
        ' The library's line count is taken before the encode (0 when the file is missing), so
        ' exactly one added line can be checked.
        Dim library As String = iTunesLib.IITLibraryPlaylist.LibraryFile
        Dim before As Integer = If(File.Exists(library), File.ReadAllLines(library).Length, 0)
        ' iTunes True asks for the import after the encode, and the Default profile above makes
        ' that encode an iPod MP4.
        Dim main As MainForm = Start("Wizard", "True", "AutoUpdate", "False", "iTunes", "True", "CustomOutput", "False", "Deinterlace", "Never Deinterlace", "Film", "Never Convert FPS", "SampleRate", "Never Convert")
        Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {MakeClip("ipod.avi")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        GetType(Form).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmWizard, New Object() {drop})
        Dim go As Button = Find(frmWizard, "cmdGo")
        go.PerformClick()
        ' The button's caption changes back to Start Encoding once the encode is over, and the
        ' wait allows up to 600 seconds for that.
        Assert.True(Pump(Function() go.Text = "Start Encoding", 600))
        Dim added As String() = File.ReadAllLines(library)
        Assert.Equal(before + 1, added.Length)
        ' The library line is compared after turning "\" into "/", the separator Path.Combine
        ' gives here.
        Assert.Equal(Path.Combine(Work, "ipod.mp4"), added(before).Replace("\", "/"))
        Assert.Contains("Successfully added file to iTunes Library", Log())
        frmWizard.Hide()
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ItunesImportOfAMissingFileLogsTheFailure()
        AppFolder.Reset()
        Dim form As MainForm = Start("Wizard", "False", "AutoUpdate", "False")
        ' The output path names a file that is never made, so the import must fail.
        editVid.outfile = Path.Combine(Work, "never.mp4")
        form.ImportItunes()
        Assert.Contains("Failed to add file to iTunes Library", Log())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub DebugConsoleOpensOnTheFifthClickAndCloses()
        AppFolder.Reset()
        Dim form As MainForm = Start("Wizard", "False", "AutoUpdate", "False")
        Dim width As Integer = form.Width
        Dim label As Control = Find(form, "lblDebug")
        ' Four clicks leave the width as it was, and the fifth widens the window to 950 to show
        ' the console.
        For i As Integer = 1 To 4
            Click(label)
        Next
        Assert.Equal(width, form.Width)
        Click(label)
        Assert.Equal(950, form.Width)
        ' The close button narrows the window to 520, not to the width it had at start.
        CType(Find(form, "cmdDebug"), Button).PerformClick()
        Assert.Equal(520, form.Width)
        ' The sixth click starts the count again, so the tenth opens it once more.
        For i As Integer = 6 To 9
            Click(label)
        Next
        Assert.Equal(520, form.Width)
        Click(label)
        Assert.Equal(950, form.Width)
        form.Dispose()
    End Sub
End Class
