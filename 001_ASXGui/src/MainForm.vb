' Declares the main window form as a partial class. It holds the component container that the form
' disposes along with itself, the controls declared WithEvents so handler methods can attach to
' them through Handles clauses, and a large set of private fields. Those fields carry numeric and
' text state from one event handler to the next. No member here runs on its own: the fields keep
' their default values until other code assigns them.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Container for non-visual components such as the two timers and the file dialog; it stays
    ''' Nothing if no component was ever registered with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Disposes the timers with the form, so none of them ticks on a disposed window.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer, where other managed objects
        ' must not be touched, and the Nothing check covers a form that never created its
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, after the container, so the window handle and child
        ' controls are released even when the container is Nothing.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents fields rebind automatically: assigning a new instance moves every Handles-based
    ''' handler to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents ImportProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update controls
    ''' directly without Invoke.
    ''' </summary>
    Friend WithEvents tmrImport As System.Windows.Forms.Timer
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutASXGuiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like tmrImport, this timer's Tick handlers run on the UI thread and never overlap with other
    ''' form events.
    ''' </summary>
    Friend WithEvents tmrOptions As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkNoResize As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoAudio As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The dialog is reused across openings, so any path or filter set on it persists between calls
    ''' to ShowDialog.
    ''' </summary>
    Friend WithEvents openSubs As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents cboAACMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblAACMode As System.Windows.Forms.Label
    Friend WithEvents chkSample As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NumericUpDown exposes its Value as Decimal, so reading it into Integer or Single fields
    ''' needs a conversion that can round.
    ''' </summary>
    Friend WithEvents numCQ As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Integer and Single fields start at zero, so any division by them before assignment yields
    ''' zero, infinity or NaN for Single, or raises for Integer division.
    ''' </summary>
    Private intX As Integer
    Private intY As Integer
    Private sngAspect As Single
    Private sngFPS As Single
    Private sngTempAspect As Single
    Private sngChannels As Single
    Private sngTempFPS As Single
    Private sngTempFPS2 As Single
    Private intMaxX As Integer
    Private intMaxY As Integer
    Private intTempX As Integer
    Private intTempY As Integer
    Private intOriginalX As Integer
    Private intOriginalY As Integer
    Private sngLength As Single
    ''' <summary>
    ''' Declared Long despite its prefix, so it holds values past Integer's limit of 2,147,483,647;
    ''' the same holds for the two bitrate fields below.
    ''' </summary>
    Private intFileSize As Long
    Private intBitrate As Long
    Private intABitrate As Long
    Private tempMaxX As Integer
    Private tempMaxY As Integer
    ''' <summary>
    ''' Kept as a field so that a reader opened in one handler can still be read in later ones.
    ''' </summary>
    Private sOut As System.IO.StreamReader
    Private strProgress As String
    Private tmpPercent As Single
    Private tmpSeconds As Long
    Private intMuxPass As Integer
    Private intAVS As Integer
    ''' <summary>
    ''' Boolean despite its prefix, so it starts False.
    ''' </summary>
    Private intStart As Boolean
    Private intInterlace As Integer
    Private strtext As String
    Private intAudioTrack As Integer
    ''' <summary>
    ''' These fields are separate from their counterparts without the old prefix; copying Integer,
    ''' Single or String values into them keeps a snapshot that later changes to the originals do
    ''' not alter.
    ''' </summary>
    Private oldintX As Integer
    Private oldintY As Integer
    Private oldTempX As Integer
    Private oldTempy As Integer
    Private oldOriginalX As Integer
    Private oldOriginalY As Integer
    Private oldMaxX As Integer
    Private oldMaxY As Integer
    Private oldASpect As Single
    Private oldResolution As String
    Private oldlblAspect As String
    Private intTempProfile As Integer
    Private tmpChannels As Single
    Private jobLength As Single
    Private intAVSAudio As Integer
    Private strtmpMPGA As String
    Private ffmpeg As Boolean
    Private intDontDoJob As Integer
    Private intEncodeX As Integer
    Private intEncodeY As Integer
    Private intAutoX As Integer
    Private intAutoY As Integer
    Private sngAutoAspect As Single
    Private aspectclick As Boolean
    Private strpass1frame As String
    Private strpass1time As String
    Private sngPass1bar As Single
    Private strpass2frame As String
    Private strpass2time As String
    Private sngpass2bar As Single
    Private straudioframe As String
    Private straudiotime As String
    Private sngaudiobar As Single
    Private strmuxtime As String
    Private sngmuxbar As Single
    Private bool1Pass As Boolean
    Private boolRecompress As Boolean
    Private boolMKV As Boolean
    Private boolMP4 As Boolean
    Private strAFormat As String
    Private strcmdGo As String
    Private strMetext As String
    Private strtmpMetext As String
    Private intpass As Integer
    Private strMPGAudio As String
    Private sngDelay As Single
    Private intMaxBitrate As Long
    ''' <summary>
    ''' String fields start as Nothing, not as empty text; VB's &amp; operator treats Nothing as
    ''' empty, so "a" &amp; strX264 gives "a", but calling a method such as Trim on an unassigned
    ''' field raises NullReferenceException.
    ''' </summary>
    Private strX264 As String
    Private strDeblocking As String
    Private strFilter As String
    Private strBuffer As String
    Private strmaxrate As String
    Private stribuffer As String
    Private strVariance As String
    Private strQC As String
    Private strBlur As String
    Private strBlurq As String
    Private strchroma As String
    Private strRange As String
    Private strScene As String
    Private strAlgorithm As String
    Private strSubpixel As String
    Private strKeyframe As String
    Private strGOP As String
    Private strnoise As String
    Private strInterlaced As String
    Private strMinQ As String
    Private strMaxQ As String
    Private strmaxqd As String
    Private striandp As String
    Private strpandb As String
    Private strchromaqp As String
    Private strBFrames As String
    Private strAdaptive As String
    Private strPyramid As String
    Private strRDO As String
    Private strWeighted As String
    Private strbidirectional As String
    Private strbmode As String
    Private strbias As String
    Private strPartitions As String
    Private strpnsr As String
    Private strssim As String
    Private strThreads As String
    Private strtrellis As String
    Private strrefframes As String
    Private strMixed As String
    Private strCABAC As String
    Private strdct As String
    Private strpskip As String
    Private strfirstpass As String
    Private strpsyrd As String
    Private strpsytrellis As String
    Private straqmode As String
    Private straqstrength As String
    Private strinter As String
    Private strintra As String
    Private strfullrange As String
    Private strlookahead As String
    Private strMBTree As String
    Private strPsycho As String
    Private strPreset As String
    Private strTuning As String
    Private strSlices As String
    Private strMaxSlices As String
    Private strMaxSlicesMbs As String
    Private strweightp As String
    Private strWarn As String
    Private straud As String
    Private strnalhrd As String
    ''' <summary>
    ''' Booleans start False; the counters below, such as currentjob and trackcount, start at 0.
    ''' </summary>
    Private enterdrop As Boolean
    Private restartencode As Boolean
    Private currentjob As Integer
    Private setstatus As Boolean
    Private int1Pass As Integer
    Private boolError As Boolean
    Private intnoaudio As Integer
    Private trackcount As Integer
    Private tracktotal As Integer
    Private muxmax As Integer
    Private muxbase As Integer
    Private setencode As Boolean
    Private tmpMeText As String
    ''' <summary>
    ''' Starts False until other code sets it.
    ''' </summary>
    Private loaded As Boolean
End Class
