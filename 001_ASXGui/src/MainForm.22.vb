' Shows the sample-rate list only while its checkbox is ticked, relabelling the checkbox to match.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub chkSample_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSample.CheckedChanged
        Me.cboSample.Visible = Me.chkSample.Checked
        ' IIf returns Object, so Option Strict requires the CStr conversion.
        Me.chkSample.Text = CStr(IIf(Me.chkSample.Checked, "Sample Rate:", "Force Sample Rate"))
    End Sub

End Class
