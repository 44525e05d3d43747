' Declares part of the Edit Windows Forms dialog: its designer-style teardown, the controls it
' holds as WithEvents fields, and private fields for drag-drop, track, screenshot and click state.
Imports System
Imports System.IO.File
Imports System.Threading
Imports TaskbarLib

Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(Disposing As Boolean)
        ' Components are disposed only on an explicit Dispose call, not from finalization, and
        ' only when a container was created.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so the form itself still releases its resources.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind these controls' events, and Friend exposes them to the
    ''' whole assembly.
    ''' </summary>
    Friend WithEvents chkNoResize As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoAudio As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents openSubs As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents folders As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblAACMode As System.Windows.Forms.Label
    Friend WithEvents cboAACMode As System.Windows.Forms.ComboBox
    Friend WithEvents tmrScreen As System.Windows.Forms.Timer
    Friend WithEvents savePic As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PicMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkSample As System.Windows.Forms.CheckBox
    Friend WithEvents numCQ As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Dim fields are private and start at zero, False or Nothing until assigned.
    ''' </summary>
    Dim currenttrack As Integer
    Dim enterdrop As Boolean
    Dim intdragdrop As Integer
    Dim strfilename As String
    Dim screenval As Integer
    Dim screenimg As System.Drawing.Image
    Dim aspectclick, oaspectclick, quantclick As Boolean

    Dim loaded As Boolean
End Class
