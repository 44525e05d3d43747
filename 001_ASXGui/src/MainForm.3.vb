' Declares, as one part of the partial class MainForm (a Form), the form's menu items, buttons,
' text boxes, check boxes, radio buttons, combo boxes, labels, link labels, panels, timers, a
' tooltip, a list view with two column headers and four tab pages, all as private WithEvents
' fields. Because they are WithEvents, any method in the class with a Handles clause naming one of
' these fields is attached when the field is assigned and detached from the old instance when it
' is reassigned.
Partial Public Class MainForm
    Inherits Form
    ''' <summary>
    ''' Private fields are visible across every partial declaration of MainForm, so renaming one
    ''' means updating each Handles clause and reference throughout the class.
    ''' </summary>
    Private WithEvents Tools As ToolStripMenuItem

    Private WithEvents optionsToolStripMenuItem As ToolStripMenuItem

    Private WithEvents exitToolStripMenuItem As ToolStripMenuItem

    Private WithEvents toolStripMenuItem1 As ToolStripSeparator

    Private WithEvents useWizardGUIToolStripMenuItem As ToolStripMenuItem

    Private WithEvents filemenu As MenuStrip

    Private WithEvents FileToolStripMenuItem As ToolStripMenuItem

    Private WithEvents cmdWizard As Button

    Private WithEvents txtOutFile As TextBox

    Private WithEvents chkUpscale As CheckBox

    Private WithEvents optVideo As RadioButton

    Private WithEvents optSeparate As RadioButton

    Private WithEvents cmdTrackDel As Button

    Private WithEvents cmdTrackAdd As Button

    Private WithEvents cmdTrackUp As Button

    Private WithEvents cmdTrackDown As Button

    Private WithEvents label28 As Label

    Private WithEvents lblTrack As Label

    Private WithEvents cmdUp As Button

    Private WithEvents cmdDown As Button

    ''' <summary>
    ''' The three timers raise Tick only to handlers bound through the current field value; setting
    ''' a field to Nothing unhooks its handlers.
    ''' </summary>
    Private WithEvents tmrVisibility As Timer

    Private WithEvents tmrHide As Timer

    Private WithEvents chkIpod As CheckBox

    Private WithEvents tmrUpdate As Timer

    Private WithEvents toolTip1 As ToolTip

    Private WithEvents cmdStart As Button

    Private WithEvents VideoFrame As Panel

    Private WithEvents codecFrame As Panel

    Private WithEvents lblCodec As Label

    Private WithEvents lblVideo As Label

    Private WithEvents cmdSaveVideo As Button

    Private WithEvents label26 As Label

    Private WithEvents cmdClear As Button

    Private WithEvents lblATrack As Label

    Private WithEvents cboATrack As ComboBox

    Private WithEvents chkDirectshow As CheckBox

    Private WithEvents chkDownmix As CheckBox

    Private WithEvents cmdAddtoOne As Button

    Private WithEvents cmdUpdate As Button

    ''' <summary>
    ''' Keeping the column headers as their own fields lets code reach them by name rather than by
    ''' index into the list view's columns.
    ''' </summary>
    Private WithEvents JobTitle As ColumnHeader

    Private WithEvents JobQueue As ListView


    Private WithEvents JobProgress As ColumnHeader


    Private WithEvents Input As TabPage


    Private WithEvents Output As TabPage


    Private WithEvents Progress As TabPage

    Private WithEvents cmdAddJob As Button

    Private WithEvents cmdDelJob As Button

    Private WithEvents cmdStartJob As Button

    Private WithEvents Jobs As TabPage


#Region "Links"

    Private WithEvents linkLabel1 As LinkLabel

    Private WithEvents lblAdvanced As LinkLabel

#End Region

#Region "Crop"

    ''' <summary>
    ''' The four crop text boxes are paired with the four labels below by matching suffix.
    ''' </summary>
    Private WithEvents txtCropT As TextBox

    Private WithEvents txtCropL As TextBox

    Private WithEvents lblCropB As Label

    Private WithEvents lblCropR As Label

    Private WithEvents txtCropB As TextBox

    Private WithEvents txtCropR As TextBox

    Private WithEvents lblCropL As Label

    Private WithEvents lblCropT As Label

#End Region

    Private WithEvents chkRemuxVideo As CheckBox

    Private WithEvents chkCrop As CheckBox

    Private WithEvents chkMaxBitrate As CheckBox

    Private WithEvents txtMaxBitrate As TextBox

    Private WithEvents chkAutoCrop As CheckBox

    Private WithEvents cboLevel As ComboBox

    Private WithEvents lblProfile As Label

    Private WithEvents cboProfile As ComboBox

    Private WithEvents chkProfile As CheckBox

    Private WithEvents label22 As Label

    Private WithEvents cmdDel As Button

    Private WithEvents cmdSave As Button

    Private WithEvents cboSettings As ComboBox

    Private WithEvents cmdDebug As Button

    Private WithEvents lblDebug As Label


End Class
