Imports ASXGui

Public Class StartTests
    ''' <summary>Job 1: the start reads Options.ini, GUI.ini and Profiles.ini from the program folder and shows the window Options.ini asks for.</summary>
    <Fact>
    Public Sub StartReadsTheSettingsFilesAndShowsTheChosenWindow()
        AppFolder.Reset()
        ' Profile names Small, a profile that Profiles.ini defines, and Shutdown is expected to
        ' reach strShutdown.
        WriteOptions("AutoUpdate", "False", "Wizard", "False", "Profile", "Small", "Shutdown", "Hibernate")
        File.WriteAllLines(Path.Combine(Program, "GUI.ini"), New String() {"Open", "Open", "Open", "Open", "True"})
        File.WriteAllLines(Path.Combine(Program, "Profiles.ini"), New String() {"Profile=Default", "END", "Profile=Small", "MP4=           False", "END"})
        Dim form As MainForm = StartProgram()
        Assert.StartsWith("ASXGui 1.0", form.Text)
        Assert.Equal("Hibernate", strShutdown)
        ' profilelist holds the profile names in file order.
        Assert.Equal(New String() {"Default", "Small"}, profilelist.ToArray())
        Assert.False(frmWizard.Visible)
        ' The classic window is fully opaque and the wizard stays hidden.
        Assert.Equal(1.0, form.Opacity)
        form.Close()

        ' Only Options.ini is rewritten; GUI.ini and Profiles.ini from the first start stay in
        ' place.
        WriteOptions("AutoUpdate", "False", "Wizard", "True")
        form = StartProgram()
        Assert.True(frmWizard.Visible)
        ' With the wizard shown, the classic window stays at opacity 0.
        Assert.Equal(0.0, form.Opacity)
        ' Hidden so later tests do not find the wizard visible.
        frmWizard.Hide()
        form.Close()
    End Sub
End Class
