' Windows Forms designer half of a form that disposes its component container and declares audio,
' video and sample checkboxes, a label, and state flags plus an editable track list with a
' zero-based current position.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Append
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if disposing the component container
        ' throws.
        Try
            ' Components are only released on an explicit Dispose call, not when disposing is
            ' False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkAudio As System.Windows.Forms.CheckBox
    Friend WithEvents chkVideo As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkSample As System.Windows.Forms.CheckBox

    Dim calculate As Boolean
    Dim loading As Boolean

    Dim edittracklist As New List(Of track)
    Dim currenttrack As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
