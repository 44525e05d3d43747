Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on these fields receive their events.
    ''' Assigning a different control to a field moves those handlers to the new control and
    ''' detaches them from the old one.
    ''' </summary>
    Private WithEvents label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each field holds Nothing until a control is assigned to it, so code that touches these
    ''' Labels before that assignment throws a NullReferenceException.
    ''' </summary>
    Private WithEvents lblVFormat As System.Windows.Forms.Label
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents lblAFormat As System.Windows.Forms.Label
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents lblVBitrate As System.Windows.Forms.Label
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents lblABitrate As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents lblResolution As System.Windows.Forms.Label
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents lblChannels As System.Windows.Forms.Label
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents lblAspect As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents lblFPS As System.Windows.Forms.Label
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents lblLength As System.Windows.Forms.Label
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents lblSize As System.Windows.Forms.Label
    ''' <summary>
    ''' RadioButtons exclude each other only within the same parent container. Each option group
    ''' stays independent only while its buttons share a parent that no other group uses.
    ''' </summary>
    Private WithEvents optOutput As System.Windows.Forms.RadioButton
    Private WithEvents optInput As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Unlike the option buttons, each CheckBox toggles on its own. With ThreeState off, Checked is
    ''' a plain Boolean, and setting it from code raises CheckedChanged just as a click does.
    ''' </summary>
    Private WithEvents chkRecompress As System.Windows.Forms.CheckBox
    Private WithEvents chkiPod As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Setting Checked to True on one button in code clears the others in the same parent. This
    ''' raises CheckedChanged on both the newly checked and the newly cleared button, so a handler
    ''' shared by a group runs twice per change.
    ''' </summary>
    Private WithEvents optMP4 As System.Windows.Forms.RadioButton
    Private WithEvents optMKV As System.Windows.Forms.RadioButton
    Private WithEvents optSeparate As System.Windows.Forms.RadioButton
    Private WithEvents optVideo As System.Windows.Forms.RadioButton
    Private WithEvents cmdDel As System.Windows.Forms.Button
    Private WithEvents cmdSave As System.Windows.Forms.Button
    ''' <summary>
    ''' While no entry is selected, SelectedIndex is -1 and SelectedItem is Nothing. With an
    ''' editable DropDownStyle, Text can hold typed text that matches no item.
    ''' </summary>
    Private WithEvents cboProfile As System.Windows.Forms.ComboBox
    Private WithEvents label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage appears only once it is in the TabControl's TabPages collection. SelectedIndex and
    ''' SelectedTab follow that collection's order.
    ''' </summary>
    Private WithEvents tabPage3 As System.Windows.Forms.TabPage
    Private WithEvents txtVideo As System.Windows.Forms.TextBox
    Private WithEvents cmdVideoOpen As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite its prefix, txtAudio is a ComboBox, so it can list entries, and code reads its Text
    ''' or selected item.
    ''' </summary>
    Private WithEvents txtAudio As System.Windows.Forms.ComboBox
    Private WithEvents cmdOpenAudio As System.Windows.Forms.Button
    Private WithEvents label36 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Panel groups its child controls, so hiding or disabling it hides or disables every control
    ''' inside.
    ''' </summary>
    Private WithEvents panel4 As System.Windows.Forms.Panel
    Private WithEvents label34 As System.Windows.Forms.Label
    Private WithEvents label35 As System.Windows.Forms.Label
    Private WithEvents cmdOutput As System.Windows.Forms.Button
    ''' <summary>
    ''' A modally shown form closes on a Button click only if the button's DialogResult is something
    ''' other than None, or if a handler closes the form.
    ''' </summary>
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents panel3 As System.Windows.Forms.Panel
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the previous one, so a replaced image
    ''' keeps its resources until it is disposed elsewhere or collected.
    ''' </summary>
    Private WithEvents imgScreen As System.Windows.Forms.PictureBox
    Private WithEvents label32 As System.Windows.Forms.Label
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents tabPage2 As System.Windows.Forms.TabPage
    Private WithEvents tabPage1 As System.Windows.Forms.TabPage
    Private WithEvents tabControl As System.Windows.Forms.TabControl
    Private WithEvents optAAC As System.Windows.Forms.RadioButton
    Private WithEvents optAC3 As System.Windows.Forms.RadioButton
    Private WithEvents chkBlackBars As System.Windows.Forms.CheckBox
    Private WithEvents cboOAspect As System.Windows.Forms.ComboBox
    Private WithEvents chkOAspect As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so Panel10 and Label18 can be written in any
    ''' capitalisation. A new field named Panel1 would clash with panel1.
    ''' </summary>
    Private WithEvents Panel10 As System.Windows.Forms.Panel
    Private WithEvents cmdSubtitles As System.Windows.Forms.Button
    Private WithEvents txtSubtitles As System.Windows.Forms.TextBox
    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents chkSubtitles As System.Windows.Forms.CheckBox
    Private WithEvents chkFastPass1 As System.Windows.Forms.CheckBox
    Private WithEvents chkRemuxVideo As System.Windows.Forms.CheckBox
    Private WithEvents chkADirectshow As System.Windows.Forms.CheckBox
    Private WithEvents optBluray As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' ComboBox items are stored as Object, and each shows its ToString text unless DisplayMember
    ''' is set. SelectedItem must therefore be cast back to the type that was added.
    ''' </summary>
    Private WithEvents cboSample As System.Windows.Forms.ComboBox
End Class
