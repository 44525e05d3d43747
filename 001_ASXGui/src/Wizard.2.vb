' Holds the main wizard window's controls and its handlers for loading, closing and drag-enter. On
' load it refreshes the job list when videos are already queued, loads the profiles into the combo
' box and selects the default profile. It also runs a one-time update step when the stored version
' is older than the current one and a profiles file exists. The loading flag stays True from the
' start of that sequence until its end. Closing this form ends the whole application only while
' visibility is False.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.IO
Partial Public Class Wizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The controls are declared WithEvents so that methods can attach to their events through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents linkLabel1 As System.Windows.Forms.LinkLabel
    Private WithEvents cboSettings As System.Windows.Forms.ComboBox
    Private WithEvents imgLogo As System.Windows.Forms.PictureBox

    Private WithEvents openFile As System.Windows.Forms.OpenFileDialog
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents cmdGo As System.Windows.Forms.Button
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents cmdOpen As System.Windows.Forms.Button
    Private WithEvents lstVideos As System.Windows.Forms.ListView
    Private WithEvents JobName As System.Windows.Forms.ColumnHeader
    Private WithEvents Progress As System.Windows.Forms.ColumnHeader
    Private WithEvents cmdDel As System.Windows.Forms.Button
    Private WithEvents cmdUp As System.Windows.Forms.Button
    Private WithEvents cmdDown As System.Windows.Forms.Button
    Private WithEvents chkAppend As System.Windows.Forms.CheckBox
    Private WithEvents cmdEdit As System.Windows.Forms.Button
    Private WithEvents cmdPage1 As System.Windows.Forms.Button
    Private WithEvents cmdPage2 As System.Windows.Forms.Button
    Private WithEvents Page2 As System.Windows.Forms.Panel
    Private WithEvents lblCurrentJob As System.Windows.Forms.Label
    Private WithEvents lblOutFile As System.Windows.Forms.Label
    Private WithEvents lblFinalTime As System.Windows.Forms.Label
    Private WithEvents barFinal As System.Windows.Forms.ProgressBar
    Private WithEvents label38 As System.Windows.Forms.Label
    Private WithEvents lblAudioFrame As System.Windows.Forms.Label
    Private WithEvents label24 As System.Windows.Forms.Label
    Private WithEvents lblAudioTime As System.Windows.Forms.Label
    Private WithEvents barAudio As System.Windows.Forms.ProgressBar
    Private WithEvents label35 As System.Windows.Forms.Label
    Private WithEvents lblPass2Frame As System.Windows.Forms.Label
    Private WithEvents lblP2F As System.Windows.Forms.Label
    Private WithEvents lblPass2Time As System.Windows.Forms.Label
    Private WithEvents lblP2T As System.Windows.Forms.Label
    Private WithEvents barPass2 As System.Windows.Forms.ProgressBar
    Private WithEvents lblPass2 As System.Windows.Forms.Label
    Private WithEvents lblPass1Frame As System.Windows.Forms.Label
    Private WithEvents label18 As System.Windows.Forms.Label
    Private WithEvents lblPass1Time As System.Windows.Forms.Label
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents barPass1 As System.Windows.Forms.ProgressBar
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents page1 As System.Windows.Forms.Panel
    Private WithEvents cmdClear As System.Windows.Forms.Button

    Dim resizefactor As Integer = 395
    Public Sub WizardLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "ASXGui " & strVersion
        ' Anchoring to all four edges makes the first page stretch with the form in both
        ' directions.
        page1.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
        loading = True
        ' UpdateJobs is called only when jobs are already queued, so an empty list skips it.
        If videoList.Count > 0 Then
            UpdateJobs()
        End If
        ' LoadProfiles must run first because the loop below compares against the combo box items
        ' it fills.
        Call LoadProfiles()
        Dim x As String
        ' The default profile is selected only if it matches an item exactly. If nothing matches,
        ' the text stays as LoadProfiles left it.
        For Each x In cboSettings.Items
            If x = strDefaultProfile Then
                cboSettings.Text = strDefaultProfile
            End If
        Next
        ' Both conditions are always evaluated because VB's And does not short-circuit. The update
        ' runs only for an older stored version when Profiles.ini exists in appdir.
        If tmpVersion < version And File.Exists(appdir & "\Profiles.ini") Then
            Dim updatingForm As New Updating
            updatingForm.Show()
            ' The update form is shown without blocking, so this loop pumps messages to keep both
            ' windows painting. The loop ends only once the update form hides itself.
            Do Until updatingForm.Visible = False
                Application.DoEvents()
                updatingForm.Refresh()
            Loop
            updatingForm.Close()
            ' Setting tmpVersion to version makes the check above false for any later load while
            ' version stays the same.
            tmpVersion = version
        End If
        loading = False
    End Sub

    Sub WizardFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When visibility is False, closing this window ends the whole application. Otherwise only
        ' this form closes. Application.Exit raises this event again (Mono has no guard), so that
        ' call does not exit once more.
        If visibility = False And e.CloseReason <> CloseReason.ApplicationExitCall Then
            Application.Exit()
        End If
    End Sub
    Sub Page1Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    Sub CmdClassicClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Public Sub New()
        MyBase.New()

        'The Me.InitializeComponent call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only file-drop data gets an effect here. For any other data the effect keeps its default,
    ''' and the cursor shows that a drop is not allowed.
    ''' </summary>
    Sub MEDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    Dim strcmdGo As String = "Start Encoding"
End Class
