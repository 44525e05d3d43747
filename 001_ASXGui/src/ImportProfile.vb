' Imports profile lines into Profiles.ini under appdir, either from a chosen file or from text
' typed into the form. Both paths read the source line by line and append every line unchanged to
' Profiles.ini. The text after each "Profile=" prefix is collected into profilelist and into a
' summary message. Typed text is first written to profiles.tmp so it goes through the same reading
' loop as a file, and the temporary file is then deleted.
Imports System.IO

Public Class ImportProfile
    ''' <summary>
    ''' Only the input for the selected mode stays editable, and optFile_CheckedChanged does the
    ''' reverse.
    ''' </summary>
    Private Sub optText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optText.CheckedChanged
        txtText.Enabled = True
        txtFile.Enabled = False
        cmdOpen.Enabled = False
    End Sub

    Private Sub optFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFile.CheckedChanged
        txtText.Enabled = False
        txtFile.Enabled = True
        cmdOpen.Enabled = True
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        ' The dialog starts from the current path, so cancelling it leaves FileName, and therefore
        ' txtFile, unchanged.
        openFile.FileName = txtFile.Text
        openFile.ShowDialog()
        txtFile.Text = openFile.FileName
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        If optFile.Checked = True Then
            If File.Exists(txtFile.Text) = True Then
                Dim strContents, linein As String
                Dim inreader As StreamReader
                Dim outreader As StreamWriter

                strContents = ""
                inreader = File.OpenText(txtFile.Text)

                If File.Exists(appdir & "\Profiles.ini") = True Then
                    outreader = File.AppendText(appdir & "\Profiles.ini")
                Else
                    outreader = File.CreateText(appdir & "\Profiles.ini")
                End If

                ' Peek returns -1 at the end of the stream, so the loop runs to the last line, and
                ' DoEvents keeps the form responsive on long files.
                While inreader.Peek > -1
                    Application.DoEvents()
                    linein = inreader.ReadLine
                    ' A line must be longer than the 8-character prefix, so a bare "Profile=" is
                    ' copied but not listed. For example, "Profile=Home" (length 12) gives Mid
                    ' from position 9 for 4 characters, which is "Home".
                    If Len(linein) > 8 Then
                        If Mid(linein, 1, 8) = "Profile=" Then
                            If strContents = "" Then
                                strContents = Mid(linein, 9, Len(linein) - 8)
                            Else
                                strContents = strContents & vbCrLf & Mid(linein, 9, Len(linein) - 8)
                            End If
                            profilelist.Add(Mid(linein, 9, Len(linein) - 8))
                        End If
                    End If
                    outreader.WriteLine(linein)
                End While

                outreader.Close()
                inreader.Close()

                ' If no line matched, the message shows only its heading.
                MsgBox("The following profiles were added successfully:" & vbCrLf & vbCrLf & strContents)
                txtFile.Text = ""

            Else
                MsgBox("File not found!")
            End If
        Else
            Dim strContents, linein As String
            Dim inreader As StreamReader
            Dim outreader, temp As StreamWriter

            strContents = ""
            ' CreateText overwrites any earlier profiles.tmp, so each import uses only the current
            ' text box contents.
            temp = File.CreateText(appdir & "\profiles.tmp")
            temp.WriteLine(txtText.Text())
            temp.Close()

            inreader = File.OpenText(appdir & "\profiles.tmp")

            If File.Exists(appdir & "\Profiles.ini") = True Then
                outreader = File.AppendText(appdir & "\Profiles.ini")
            Else
                outreader = File.CreateText(appdir & "\Profiles.ini")
            End If

            While inreader.Peek > -1
                Application.DoEvents()
                linein = inreader.ReadLine
                If Len(linein) > 8 Then
                    If Mid(linein, 1, 8) = "Profile=" Then
                        If strContents = "" Then
                            strContents = Mid(linein, 9, Len(linein) - 8)
                        Else
                            strContents = strContents & vbCrLf & Mid(linein, 9, Len(linein) - 8)
                        End If
                        profilelist.Add(Mid(linein, 9, Len(linein) - 8))
                    End If
                End If
                outreader.WriteLine(linein)
            End While

            outreader.Close()
            inreader.Close()
            ' The reader is closed before this step because the file cannot be deleted while it is
            ' still open.
            File.Delete(appdir & "\profiles.tmp")
            MsgBox("The following profiles were added successfully:" & vbCrLf & vbCrLf & strContents)
            txtText.Text = ""
        End If
    End Sub

    Private Sub ImportProfile_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs on every close, including one through Cancel.
        boolEdit = False
    End Sub
End Class
