' Event handlers for the main form. The delete handler removes the selected profile's block from
' Profiles.ini and from profilelist, then refills the profile combo box from the rewritten file.
' Other handlers show or hide the crop fields, lock the video and codec settings while remuxing,
' and open the x264 window as a blocking dialog. In Profiles.ini each profile starts at a
' "Profile=name" line and ends at a line beginning with "END".
Imports System.Windows.Forms
Imports TaskbarLib


Partial Public Class MainForm

    'Handles the click event of 'Delete' button.
    Public Sub CmdDelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim i, count As Integer
        Dim inputstream As IO.StreamReader
        Dim outputstream As IO.StreamWriter
        Dim rtn As MsgBoxResult, t, s As String
        Dim z As Integer

        rtn = MsgBox("Are you sure you want to delete the current profile?", MsgBoxStyle.YesNo)

        If rtn = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Disabled while the files are rewritten, because the loops below call DoEvents and a
        ' second click could otherwise start a second rewrite.
        cmdDel.Enabled = False

        t = ""
        z = 0
        s = ""

        ' Read and write all data out to temp file except current profile.
        If (IO.File.Exists(appdir & "\Profiles.ini")) Then
            ' The old file is renamed so that a fresh Profiles.ini can be written while the .tmp
            ' copy is read as the source. A leftover Profiles.tmp is removed first.
            If IO.File.Exists(appdir & "\Profiles.tmp") Then IO.File.Delete(appdir & "\Profiles.tmp")
            IO.File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
        End If
        outputstream = IO.File.CreateText(appdir & "\Profiles.ini")
        ' Walking backwards lets RemoveAt drop every matching entry, including duplicates, without
        ' skipping the item that shifts into the removed slot.
        For i = profilelist.Count - 1 To 0 Step -1
            If profilelist(i) = cboSettings.Text Then
                profilelist.RemoveAt(i)
            End If
        Next
        If (IO.File.Exists(appdir & "\Profiles.tmp")) Then
            inputstream = IO.File.OpenText(appdir & "\Profiles.tmp")
            Do While inputstream.Peek() > -1
                Application.DoEvents()
                s = inputstream.ReadLine()
                If Len(s) >= 8 And Mid(s, 1, 8) = "Profile=" Then
                    ' The name is everything after the 8-character prefix; for example,
                    ' "Profile=Fast" has length 12, so Mid(s, 9, 4) gives "Fast".
                    t = Mid(s, 9, Len(s) - 8)
                    If t = cboSettings.Text Then
                        z = 1
                    End If
                End If
                ' z is 1 from the matching "Profile=" line through its "END" line, so the whole
                ' block is left out and all other lines are copied unchanged.
                If z = 0 Then
                    outputstream.WriteLine(s)
                End If

                ' The reset comes after the write test, so the deleted block's own END line is
                ' dropped too.
                If Len(s) >= 3 And Mid(s, 1, 3) = "END" Then
                    z = 0
                End If
            Loop
            inputstream.Close()
            IO.File.Delete(appdir & "\Profiles.tmp")
        End If
        outputstream.Close()


        ' Reload Profiles into combo box.
        cboSettings.Items.Clear()
        If (Not IO.File.Exists(appdir & "\Profiles.ini")) Then
            cmdDel.Enabled = True
            Exit Sub
        End If
        ' Only "Profile=" lines are read here; the settings lines inside each block are ignored
        ' when the list is rebuilt.
        inputstream = IO.File.OpenText(appdir & "\Profiles.ini")
        z = 0
        count = 0
        Do While inputstream.Peek() > -1
            Application.DoEvents()
            s = inputstream.ReadLine()
            If Len(s) >= 8 And Mid(s, 1, 8) = "Profile=" Then
                t = Mid(s, 9, Len(s) - 8)
                cboSettings.Items.Add(t)
            End If
        Loop
        inputstream.Close()
        cmdDel.Enabled = True

        ' Sorting is applied after loading, and clearing Text leaves no profile selected after the
        ' delete.
        cboSettings.Sorted = True
        cboSettings.Text = ""

    End Sub


    Public Sub ChkCropCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCrop.CheckedChanged
        lblCropL.visible = chkCrop.checked
        lblCropR.visible = chkCrop.checked
        lblCropT.visible = chkCrop.checked
        lblCropB.visible = chkCrop.checked
        txtCropL.visible = chkCrop.checked
        txtCropR.visible = chkCrop.checked
        txtCropT.visible = chkCrop.checked
        txtCropB.visible = chkCrop.checked
    End Sub

    Public Sub ChkRemuxCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRemuxVideo.CheckedChanged
        ' The frames are locked only while the remux box is both checked and visible; a hidden but
        ' checked box leaves them enabled.
        VideoFrame.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
        codecFrame.Enabled = Not (chkRemuxVideo.Checked And chkRemuxVideo.Visible)
    End Sub

    ''' <summary>
    ''' Occurs on every tick during pass 1.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The event arguments.</param>
    Public Sub TmrPass1Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPass1.Tick
    End Sub


    ''' <summary>
    ''' Displays the advanced settings dialog.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The event arguments.</param>
    Public Sub LblAdvancedLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAdvanced.LinkClicked
        Dim options As New x264
        Me.Enabled = False
        options.Show()

        ' Pumping messages until the x264 window hides makes Show act like a modal dialog, with
        ' the main form disabled in the meantime.
        While (options.Visible)
            Application.DoEvents()
        End While

        Me.Enabled = True
        Me.Focus()
    End Sub

End Class
