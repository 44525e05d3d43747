' Handles each output line from the tsMuxer process by logging it, then turning lines ending in "%
' complete" into a progress value and status text.
Partial Public Class Wizard
    Inherits System.Windows.Forms.Form

    Sub tsMuxer_Data(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)


        Dim tempString As String

        tempString = outLine.Data

        lWrite.WriteLine(tempString)


        If Len(tempString) < 10 Then Exit Sub
        If Mid(tempString, Len(tempString) - 9, 10) <> "% complete" Then Exit Sub

        ' For example, "37.6% complete" gives 37.6, which the status text shows rounded to 38.
        tspercent = Val(Mid(tempString, 1, Len(tempString) - 10))

        sngmuxbar = tspercent
        strmetext = Math.Round(sngmuxbar, 0) & "% Muxing - ASXGui " & strVersion


    End Sub

End Class
