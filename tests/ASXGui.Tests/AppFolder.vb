Imports System.Threading
Imports ASXGui

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program folder of the tests is the runner's own folder (Application.StartupPath, as for the
''' program: bin/tests holds ASXGui.exe and version.txt); toolDir is the built tools folder bin/tools.
''' </summary>
Public Module AppFolder
    Public ReadOnly Program As String = Application.StartupPath
    Public ReadOnly Tools As String = Path.GetFullPath(Path.Combine(Program, "..", "tools"))
    Public ReadOnly Work As String = Path.Combine(Program, "work")
    ''' <summary>Counts the resets, so that a test's box answerer stops when the next test begins.</summary>
    Private Resets As Integer

    ''' <summary>
    ''' Starts afresh, as a new process would: no windows, no open log, a new Wizard; removes what an
    ''' earlier start left in the program folder and points the folders at fresh places.
    ''' </summary>
    Public Sub Reset()
        NewProcess()
        For Each name As String In New String() {"Options.ini", "Append.ini", "GUI.ini", "Profiles.ini", "Profiles.bak", "jobs.bin", "append.bin"}
            File.Delete(Path.Combine(Program, name))
        Next
        If Directory.Exists(Work) Then Directory.Delete(Work, True)
        Directory.CreateDirectory(Work)
        appdir = Program
        toolDir = Tools
        tempDir = Path.Combine(Work, "temp")
        logdir = Path.Combine(Work, "Logs")
        outputdir = Path.Combine(Work, "out")
        customoutput = False
        Directory.CreateDirectory(tempDir)
        videoList.Clear()
        editVid = New video
        profilelist.Clear()
        Resets += 1
        Environment.SetEnvironmentVariable("PATH", Tools & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>What a new process starts with: no windows, no open log, the start window hidden until the start shows it, a new Wizard.</summary>
    Public Sub NewProcess()
        visibility = False
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            f.Dispose()
        Next
        If lWrite IsNot Nothing Then lWrite.Close()
        frmWizard = New Wizard()
    End Sub

    ''' <summary>Starts the program as a new process does: its start window, the default MainForm instance, is shown.</summary>
    Public Function StartProgram() As MainForm
        NewProcess()
        Dim form As MainForm = Global.ASXGui.My.MyProject.Forms.MainForm
        form.Show()
        Return form
    End Function

    ''' <summary>Writes Options.ini in the format the start reads: key padded to 15 characters, then the value.</summary>
    Public Sub WriteOptions(ByVal ParamArray keyValues As String())
        Dim lines As New List(Of String)
        For i As Integer = 0 To keyValues.Length - 1 Step 2
            lines.Add((keyValues(i) & "=").PadRight(15) & keyValues(i + 1))
        Next
        File.WriteAllLines(Path.Combine(Program, "Options.ini"), lines.ToArray())
    End Sub

    ''' <summary>Pumps window messages until the condition holds; False after the time is up.</summary>
    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>Answers the next message boxes (up to count, within two minutes) with the given result; the list collects their texts.</summary>
    Public Function AnswerBoxes(ByVal result As DialogResult, Optional ByVal count As Integer = 1) As List(Of String)
        Dim seen As New List(Of String)
        Dim deadline As Date = Now.AddMinutes(2)
        Dim test As Integer = Resets
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If test = Resets AndAlso f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                           seen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                           f.DialogResult = result
                                           Exit For
                                       End If
                                   Next
                                   timer.Enabled = seen.Count < count And Now < deadline And test = Resets
                               End Sub
        Return seen
    End Function

    ''' <summary>Makes a test clip with ffmpeg's testsrc and a sine tone in Work.</summary>
    Public Function MakeClip(ByVal name As String, Optional ByVal size As String = "640x360", Optional ByVal seconds As Integer = 2, Optional ByVal extra As String = "-c:a ac3") As String
        Dim target As String = Path.Combine(Work, name)
        Dim p As Process = Process.Start(New ProcessStartInfo("ffmpeg", "-v error -y -f lavfi -i testsrc=size=" & size & ":rate=25 -f lavfi -i sine=sample_rate=48000 -t " & seconds & " " & extra & " """ & target & """") With {.UseShellExecute = False})
        p.WaitForExit()
        Return target
    End Function
End Module
