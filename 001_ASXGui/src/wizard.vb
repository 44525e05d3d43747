' Holds the form's designer-level state: a component container released in Dispose, WithEvents
' fields for four timers, a menu strip with its items and a save dialog, and a block of
' class-level fields. Because these fields are class-level, any method of the partial class can
' read or set the strings, counters, progress values and flags declared here. That lets them carry
' state between separate event handlers. WithEvents lets methods of the class bind to these
' controls' events through Handles clauses.
Partial Public Class Wizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when no container was created, so the check avoids a null
        ' dereference; disposing is False on the finalizer path, where managed objects must not be
        ' touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Reassigning a WithEvents field moves its Handles bindings to the new object, so swapping a
    ''' control here rewires its handlers automatically.
    ''' </summary>
    Friend WithEvents tmrLiveOutput As Global.System.Windows.Forms.Timer
    Friend WithEvents tmrEdit As Global.System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As Global.System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportProfileToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportProfileToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrImport As Global.System.Windows.Forms.Timer
    Friend WithEvents HelpToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuideToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutASXGuiToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrOptions As Global.System.Windows.Forms.Timer
    Friend WithEvents AppendSettingsToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveFile As Global.System.Windows.Forms.SaveFileDialog

    Dim currentjob As Integer
    Dim strPass1Frame As String
    Dim strPass1Time As String
    Dim strpass2frame As String
    Dim strpass2time As String
    Dim straudioframe As String
    Dim straudiotime As String
    Dim strmuxtime As String
    Dim strDeblocking As String
    Dim strFilter As String
    Dim strBuffer As String
    Dim strmaxrate As String
    Dim stribuffer As String
    Dim strVariance As String
    ''' <summary>
    ''' One As clause types every name in the list, so all of these are String and start as Nothing,
    ''' not an empty string.
    ''' </summary>
    Dim strQC, strBlur, strBlurq, strchroma, strRange, strScene, strAlgorithm, strSubpixel, strKeyframe, strfirstpass, strGOP, strnoise, strInterlaced, strMinQ, strMaxQ As String
    Dim strmaxqd, striandp, strpandb, strchromaqp, strBFrames, strAdaptive, strPyramid, strRDO, strWeighted, strbidirectional, strbmode, strbias, strPartitions As String
    Dim strpnsr, strssim, strThreads, strtrellis, strrefframes, strMixed, strCABAC, strdct, strpskip, strpsyrd, strpsytrellis, straqmode, straqstrength, strinter, strintra, strfullrange, strlookahead, strMBTree, strPsycho As String
    Dim strPreset, strTuning, strSlices, strMaxSlices, strMaxSlicesMbs, strweightp, straud, strnalhrd As String
    Dim strpass1cli, strpass2cli As String
    ''' <summary>
    ''' These Single values start at 0 until a method of the class sets them.
    ''' </summary>
    Dim sngpass1Bar, sngpass2bar, sngaudiobar, sngmuxbar As Single
    ''' <summary>
    ''' Each flag starts False, so any condition guarded by one is off on a newly created form.
    ''' </summary>
    Dim setstatus, boolError, restartencode, setencode, loading As Boolean
    ''' <summary>
    ''' Each Integer counter starts at 0.
    ''' </summary>
    Dim intPass, int1Pass, intnoaudio, trackcount, tracktotal, muxmax, muxbase, editsindex As Integer
    Dim tmpPercent As Single
    Dim tmpMeText, strmetext As String
End Class
