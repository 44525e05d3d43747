' Exports selected profile sections from Profiles.ini in the application directory, either to a
' chosen file or into the txtText box. On load, the checked list box is filled from profilelist,
' and the user ticks the profiles to export. cmdExport_Click scans the ini line by line and copies
' every section whose Profile= name matches a ticked item, through its END line. The optFile and
' optText handlers decide which output controls are enabled. Closing the form always resets the
' shared boolEdit flag.
Imports System.IO
Public Class ExportProfile
    Private Sub ExportProfile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, including cmdCancel, so boolEdit is reset however the form is
        ' dismissed.
        boolEdit = False
    End Sub

    Private Sub ExportProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Items keep profilelist's order, and each item's ToString is later compared exactly
        ' against the names read from Profiles.ini.
        cboSettings.Items.Clear()
        For J As Integer = 0 To (profilelist.Count - 1)
            cboSettings.Items.Add(profilelist.Item(J))
        Next
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        If optFile.Checked Then 'write to file
            ' k is 1 while inside a selected section, so the Profile= line, its body and the END
            ' line are all written.
            Dim k As Integer
            Dim fs As StreamWriter = Nothing
            Dim fs2 As StreamReader = Nothing
            Try
                fs = File.CreateText(txtFile.Text)
                fs2 = File.OpenText(appdir & "\Profiles.ini")
            Do While fs2.Peek > -1 'read the file
                Application.DoEvents()
                Dim h As String = fs2.ReadLine
                If Len(h) >= 8 And Mid(h, 1, 8) = "Profile=" Then
                    ' Mid is 1-based, so for "Profile=Alpha" (13 characters) this takes 5
                    ' characters from position 9, giving "Alpha".
                    Dim profile As String = Mid(h, 9, Len(h) - 8)
                    For Each t As Object In cboSettings.CheckedItems
                        If t.ToString = profile Then k = 1
                    Next
                End If
                If k = 1 Then
                    fs.WriteLine(h)
                End If
                If Len(h) >= 3 And Mid(h, 1, 3) = "END" Then
                    ' Ends the section, and the extra blank line separates consecutive exported
                    ' profiles.
                    k = 0
                    fs.WriteLine()
                End If
            Loop
            fs.Close()
            fs2.Close()
            Catch ex As Exception
                ' Closes whichever streams were opened, then returns before the success message.
                If fs IsNot Nothing Then fs.Close()
                If fs2 IsNot Nothing Then fs2.Close()
                MsgBox(ex.Message)
                Exit Sub
            End Try
            ' Builds the newline-separated list of ticked names for the confirmation message.
            Dim settings As String = ""
            For Each t As Object In cboSettings.CheckedItems
                settings = settings & vbNewLine & t.ToString
            Next
            MsgBox("Profiles exported successfully:" & vbNewLine & settings & vbNewLine & vbNewLine & txtFile.Text)
            txtFile.Text = ""
        Else
            Dim k As Integer
            Dim fs As StreamReader
            fs = File.OpenText(appdir + "\Profiles.ini")
            ' Text mode runs the same section scan but appends the lines to txtText instead of a
            ' file.
            txtText.Text = ""
            Do While fs.Peek > -1 'read the file
                Application.DoEvents()
                Dim h As String = fs.ReadLine
                If Len(h) >= 8 And Mid(h, 1, 8) = "Profile=" Then
                    Dim profile As String = Mid(h, 9, Len(h) - 8)
                    For Each t As Object In cboSettings.CheckedItems
                        If t.ToString = profile Then k = 1
                    Next
                End If
                If k = 1 Then
                    txtText.Text = txtText.Text + h + vbNewLine
                End If
                If Len(h) >= 3 And Mid(h, 1, 3) = "END" Then
                    k = 0
                    txtText.Text = txtText.Text + vbNewLine
                End If
            Loop
            fs.Close()
        End If
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        ' Seeds the dialog with the current path and copies back whatever FileName holds after it
        ' closes.
        saveFile.FileName = txtFile.Text
        saveFile.ShowDialog()
        txtFile.Text = saveFile.FileName
    End Sub

    Private Sub optFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFile.CheckedChanged
        ' File mode enables path entry and browsing and disables the text box;
        ' optText_CheckedChanged does the reverse.
        txtFile.Enabled = True
        cmdOpen.Enabled = True
        txtText.Enabled = False
    End Sub

    Private Sub optText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optText.CheckedChanged
        txtFile.Enabled = False
        cmdOpen.Enabled = False
        txtText.Enabled = True
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cboSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSettings.SelectedIndexChanged

    End Sub
End Class
