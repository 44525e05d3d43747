''' <summary>
''' Wait window shown on the first start, when there is no Profiles.ini. Its first Timer1 tick
''' writes the Default profile with Updating's writer and closes the form.
''' </summary>
Public Class Profiles

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        ' Updating is never shown; its own timer is stopped before its writer is used, so only the
        ' Default block at its default settings is written.
        Dim writer As New Updating
        writer.Timer1.Enabled = False
        writer.Set_defaults()
        editVid.Profile = "Default"
        writer.Profile_save()
        writer.Dispose()
        Close()
    End Sub
End Class
