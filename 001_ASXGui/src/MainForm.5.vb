' Partial form declarations that link option checkboxes to the editVid settings object and to
' other form controls. Each handler reads one checkbox's Checked state. It shows or hides the
' matching input controls and copies the flag into a property of editVid. The audio-bitrate
' handler also writes the flag into the selected entry of edittracklist, chosen by currenttrack.
#Region " Imports "

Imports System.Diagnostics
#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Controls "

    Private WithEvents optAAC As System.Windows.Forms.RadioButton
    Private WithEvents optAC3 As System.Windows.Forms.RadioButton
    Private WithEvents chkBlackBars As System.Windows.Forms.CheckBox
    Private WithEvents cboOAspect As System.Windows.Forms.ComboBox
    Private WithEvents chkOAspect As System.Windows.Forms.CheckBox
    Private WithEvents otherFrame As System.Windows.Forms.Panel
    Private WithEvents lblOther As System.Windows.Forms.Label
    Private WithEvents txtSubtitles As System.Windows.Forms.TextBox
    Private WithEvents Label30 As System.Windows.Forms.Label
    Private WithEvents chkSubtitles As System.Windows.Forms.CheckBox
    Private WithEvents cmdSubtitles As System.Windows.Forms.Button
    Private WithEvents chkFastPass1 As System.Windows.Forms.CheckBox
    Private WithEvents audioFrame As System.Windows.Forms.Panel
    Private WithEvents lblAudio As System.Windows.Forms.Label
    Private WithEvents chkADirectshow As System.Windows.Forms.CheckBox
    Private WithEvents optBluray As System.Windows.Forms.RadioButton
    Private WithEvents cboSample As System.Windows.Forms.ComboBox
    Private WithEvents optAutoBitrate As System.Windows.Forms.RadioButton
    Private WithEvents optCustomBitrate As System.Windows.Forms.RadioButton
    Private WithEvents optAutoSize As System.Windows.Forms.RadioButton
    Private WithEvents lblOptions As System.Windows.Forms.Label
    Private WithEvents lblFiletype As System.Windows.Forms.Label
    Private WithEvents optMP4 As System.Windows.Forms.RadioButton
    Private WithEvents optMKV As System.Windows.Forms.RadioButton
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents openAudio As System.Windows.Forms.OpenFileDialog
    Private WithEvents txtAudio As System.Windows.Forms.ComboBox
    Private WithEvents cmdAudio As System.Windows.Forms.Button
    Private WithEvents txtVideo As System.Windows.Forms.TextBox
    Private WithEvents openVideo As System.Windows.Forms.OpenFileDialog
    Private WithEvents cmdOpenVideo As System.Windows.Forms.Button
    Private WithEvents label1 As System.Windows.Forms.Label

#End Region

#Region " Declarations "

    Dim strFileName As String = ""
    Dim x264 As New System.Diagnostics.Process
    ''' <summary>
    ''' "NUL" is the Windows null device name.
    ''' </summary>
    Dim strNUL As String = "NUL"
    Dim strDebug As String = ""
    Dim intDragDrop As Integer = 0
    Dim intJobCount As Integer = 0
    Dim intJobIndex As Integer = 0
    Dim intUpdateFinish As Integer = 0
    Dim intDoJob As Integer = 0
    Dim intStop As Integer = 0
    Dim intcmdAudio As Integer = 0
    Dim intDoJobBypass As Integer = 0
    Dim intDirectshow As Integer = 0
    Dim intAutocrop As Integer = 0
    ''' <summary>
    ''' Index into edittracklist of the track being edited. ChkABitrateCheckedChanged reads this
    ''' slot whenever editVid.usetracks is true, so it must then be a valid index or the list
    ''' indexer throws.
    ''' </summary>
    Dim currenttrack As Integer = 0
    Dim edittracklist As New List(Of track)

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any handler below touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Setup "

#Region " Deinterlacing "

#End Region

#Region " AutoCrop "

#End Region

#Region " Graphical User Interface "
    ''' <summary>
    ''' One checkbox drives the max-size width and height boxes, their label and the upscale option.
    ''' Upscaling is only offered while a maximum size is set.
    ''' </summary>
    Sub CheckBox1CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lblMaxX.Visible = chkMaxSize.Checked
        txtMaxX.Visible = chkMaxSize.Checked
        txtMaxY.Visible = chkMaxSize.Checked
        editVid.MaxSize = chkMaxSize.Checked
        chkUpscale.Visible = chkMaxSize.Checked
    End Sub

    ''' <summary>
    ''' Sets the global custom-bitrate flag on editVid and, in per-track mode, the same flag on the
    ''' current track.
    ''' </summary>
    Sub ChkABitrateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cboABitrate.Visible = chkABitrate.Checked
        editVid.CustomABitrate = chkABitrate.Checked
        ' Without per-track mode, only the global editVid flag is kept.
        If Not editVid.usetracks Then Exit Sub
        ' The track is read into a local, changed and stored back at the same index. This keeps
        ' the change even if track is a value type, where changing the list element in place would
        ' be lost.
        Dim mytrack As track = edittracklist(currenttrack)
        mytrack.custombitrate = chkABitrate.Checked
        edittracklist(currenttrack) = mytrack
    End Sub

    Sub ChkAutoCropCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        editVid.autocrop = chkAutoCrop.Checked
    End Sub

    ' Audio Encoding Functions
    Sub OpenAudioFileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' When checked, the caption turns into a field label, "Max Bitrate:", for the txtMaxBitrate
    ''' box shown beside it.
    ''' </summary>
    Sub ChkMaxBitrateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If chkMaxBitrate.Checked Then
            chkMaxBitrate.Text = "Max Bitrate:"
        Else
            chkMaxBitrate.Text = "Maximum Bitrate"
        End If
        txtMaxBitrate.Visible = chkMaxBitrate.Checked
        editVid.usemaxrate = chkMaxBitrate.Checked
    End Sub
#End Region

#End Region

End Class
