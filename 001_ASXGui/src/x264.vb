' Partial Windows Forms form class that declares its control fields and releases its component
' container when disposed; the controls are WithEvents fields, so handlers marked Handles on them
' attach whenever a field is assigned.
Partial Public Class x264
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True, while the base Dispose runs in
        ' both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' May be Nothing, which the Dispose check guards against.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cboPartitions As System.Windows.Forms.ComboBox
    Friend WithEvents lblPartitions As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLookahead As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboPresets As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboTuning As System.Windows.Forms.ComboBox
    Friend WithEvents txtCustom As System.Windows.Forms.TextBox
    Friend WithEvents slicing As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Private clickclose As Boolean
End Class
