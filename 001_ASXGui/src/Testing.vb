''' <summary>
''' Wait window the encode start shows. Its first Timer1 tick calculates every job in videoList that
''' is not calculated yet, through an Edit form that is never shown, then closes the form.
''' </summary>
Public Class Testing

    Private Sub Testing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Started once the window exists, so the timer also runs when the caller is the encode
        ' thread, which has no message queue before this form is shown.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        ' The caller goes on with editVid, so it is handed back recalculated.
        Dim key As String = editVid.key
        For i As Integer = 0 To videoList.Count - 1
            If Not videoList(i).calculated Then
                editVid = videoList(i)
                ' Edit's own load path reads the input and loads the job's settings, then one
                ' output tick predicts the output and sets calculated.
                Dim job As New Edit
                job.TmrLoadTick(job, EventArgs.Empty)
                job.tmrScreen.Enabled = False
                job.TmrOutputTick(job, EventArgs.Empty)
                ' As Edit does on closing, the job keeps the form's tracks with their output.
                editVid.tracks = job.edittracklist
                job.Dispose()
                videoList(i) = editVid
            End If
        Next
        For Each v As video In videoList
            If v.key = key Then editVid = v
        Next
        Close()
    End Sub
End Class
