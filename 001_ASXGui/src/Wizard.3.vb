' Manages the queue of video jobs on the wizard form. Files arrive by drag-and-drop or the open
' dialog, and each becomes a new video record with a unique random key, one placeholder track and
' a derived output path; it is appended to videoList with a matching row in lstVideos. Delete,
' move, edit and profile changes rely on lstVideos rows and videoList entries sharing the same
' indices. The editVid field is the working record that Profile_Change and Filename_Nodir read, so
' job creation saves it first and restores it afterwards. While strcmdGo reads "Stop Encoding",
' currentjob is shifted on reorder or delete so it keeps pointing at the running job.
Partial Public Class Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each dropped path becomes its own queued job. Unlike CmdOpenClick, this path also calls
    ''' Set_defaults before Profile_Change.
    ''' </summary>
    Sub MEDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim i As Integer

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim tmpvid As video
            ' The previous editVid is kept here and put back after the loop, because editVid is
            ' overwritten for every dropped file.
            tmpvid = editVid
            Dim myFiles() As String
            ' Assign the files to an array.
            myFiles = e.Data.GetData(DataFormats.FileDrop)
            ' Loop through the array and add the files to the list.
            For Each foo As String In myFiles
                editVid = New video
                editVid.Video = foo
                editVid.Profile = cboSettings.Text
                ' Filename_Nodir reads editVid.Video, so Video must already be assigned.
                editVid.Jobname = Filename_Nodir()
                ' Every new job starts with one placeholder track that has an empty path and a
                ' zero delay.
                Dim templist As New List(Of Module1.track)
                Dim temptrack As New track
                temptrack.path = ""
                temptrack.delay = 0
                templist.Add(temptrack)
                editVid.tracks = templist
                Set_defaults()
                Profile_Change(editVid.Profile)
generate:
                ' Keys are redrawn until no queued job has the same one. The key also prefixes the
                ' temporary files that CmdDelClick removes.
                editVid.key = RandomString(8, True)
                Dim keywarning As Boolean = False
                For i = 0 To videoList.Count - 1
                    Dim v As video = videoList(i)
                    If v.key = editVid.key Then keywarning = True
                Next
                If keywarning Then GoTo generate
                Dim strtmp As String = ""
                Dim done As Boolean = False

                editVid.Jobname = Filename_Nodir()

                'If customoutput removes file extension from output and puts it in the output directory

                If Not customoutput Then

                    ' Scans backwards for a dot, starting one before the last character. For
                    ' example, "C:\a\clip.avi" has length 13, and the dot is found at 10, so
                    ' outfile becomes Mid(...,1,9) = "C:\a\clip".
                    i = Len(editVid.Video)

                    While i > 1 And Not done
                        i = i - 1

                        If Mid(editVid.Video, i, 1) = "." Then done = True

                    End While
                    ' With no dot, the whole input path is used as the stem, and an extension is
                    ' still appended below.
                    If done = False Then

                        editVid.outfile = editVid.Video
                    Else
                        editVid.outfile = Mid(editVid.Video, 1, i - 1)
                    End If
                Else

                    ' In custom output mode the same dot search runs on the bare file name, and
                    ' the stem is then placed under outputdir.
                    i = Len(editVid.Jobname)

                    While i > 1 And Not done
                        i = i - 1

                        If Mid(editVid.Jobname, i, 1) = "." Then done = True

                    End While
                    If done = False Then

                        editVid.outfile = editVid.Jobname
                    Else
                        editVid.outfile = Mid(editVid.Jobname, 1, i - 1)
                    End If
                    editVid.outfile = outputdir & "\" & editVid.outfile

                End If

                ' Non-Blu-ray jobs get .mp4 or .mkv depending on MKV. If that file already exists,
                ' " (2)" goes before the extension, e.g. "C:\a\clip" with clip.mp4 present gives
                ' "C:\a\clip (2).mp4".
                If editVid.bluray = False Then
                    If editVid.MKV = False Then
                        If Not IO.File.Exists(editVid.outfile & ".mp4") Then
                            editVid.outfile = editVid.outfile & ".mp4"
                        Else
                            editVid.outfile = editVid.outfile & " (2).mp4"
                        End If
                    Else
                        If Not IO.File.Exists(editVid.outfile & ".mkv") Then
                            editVid.outfile = editVid.outfile & ".mkv"
                        Else
                            editVid.outfile = editVid.outfile & " (2).mkv"
                        End If
                    End If
                Else
                    ' Blu-ray jobs keep the extensionless path in both branches.
                    If IO.Directory.Exists(editVid.outfile) = False And IO.File.Exists(editVid.outfile) = False Then
                        editVid.outfile = editVid.outfile
                    Else
                        editVid.outfile = editVid.outfile


                    End If
                End If


                ' The job and its row are added together so videoList and lstVideos indices stay
                ' matched.
                videoList.Add(editVid)

                ' Column 0 holds the job name and column 1 the status text.
                Dim dataRow As String() = New String(2) {}

                dataRow(0) = editVid.Jobname
                dataRow(1) = "Waiting..."
                Dim lstRow As New ListViewItem(dataRow)
                lstVideos.Items.Add(lstRow)


            Next

            editVid = tmpvid
        End If
    End Sub

    ''' <summary>
    ''' Single-file counterpart of MEDragDrop, using the same key, output path and queue steps,
    ''' except that Set_defaults is not called.
    ''' </summary>
    Sub CmdOpenClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpen.Click
        Dim i As Integer

        ' Cancelling returns before editVid is touched.
        If openFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim tmpvid As video
        tmpvid = editVid
        editVid = New video
        editVid.Video = openFile.FileName
        editVid.Profile = cboSettings.Text
        editVid.Jobname = Filename_Nodir()
        Dim templist As New List(Of Module1.track)
        Dim temptrack As New track
        temptrack.path = ""
        temptrack.delay = 0
        templist.Add(temptrack)
        editVid.tracks = templist
        Profile_Change(editVid.Profile)


generate:
        ' Redraw until the key is unique in videoList, exactly as in MEDragDrop.
        editVid.key = RandomString(8, True)
        Dim keywarning As Boolean = False
        For i = 0 To videoList.Count - 1
            Dim v As video = videoList(i)
            If v.key = editVid.key Then keywarning = True
        Next
        If keywarning Then GoTo generate
        Dim strtmp As String = ""
        Dim done As Boolean = False

        'If customoutput removes file extension from output and puts it in the output directory

        If Not customoutput Then

            i = Len(editVid.Video)

            While i > 1 And Not done
                i = i - 1

                If Mid(editVid.Video, i, 1) = "." Then done = True

            End While
            If done = False Then

                editVid.outfile = editVid.Video
            Else
                editVid.outfile = Mid(editVid.Video, 1, i - 1)
            End If
        Else

            i = Len(editVid.Jobname)

            While i > 1 And Not done
                i = i - 1

                If Mid(editVid.Jobname, i, 1) = "." Then done = True

            End While
            If done = False Then

                editVid.outfile = editVid.Jobname
            Else
                editVid.outfile = Mid(editVid.Jobname, 1, i - 1)
            End If
            editVid.outfile = outputdir & "\" & editVid.outfile

        End If

        If editVid.bluray = False Then
            If editVid.MKV = False Then
                If Not IO.File.Exists(editVid.outfile & ".mp4") Then
                    editVid.outfile = editVid.outfile & ".mp4"
                Else
                    editVid.outfile = editVid.outfile & " (2).mp4"
                End If
            Else
                If Not IO.File.Exists(editVid.outfile & ".mkv") Then
                    editVid.outfile = editVid.outfile & ".mkv"
                Else
                    editVid.outfile = editVid.outfile & " (2).mkv"
                End If
            End If
        Else
            If IO.Directory.Exists(editVid.outfile) = False And IO.File.Exists(editVid.outfile) = False Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = editVid.outfile


            End If
        End If


        videoList.Add(editVid)

        Dim dataRow As String() = New String(2) {}

        dataRow(0) = editVid.Jobname
        dataRow(1) = "Waiting..."
        Dim lstRow As New ListViewItem(dataRow)
        lstVideos.Items.Add(lstRow)

        ' Restores the record that was in editVid before this job was built.
        editVid = tmpvid
    End Sub

    ''' <summary>
    ''' Walks indices from the end so that removing a row does not shift the indices still to be
    ''' visited. It assumes lstVideos has at least as many rows as videoList has entries.
    ''' </summary>
    Sub CmdDelClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDel.Click
        If videoList.Count = 0 Then
            Exit Sub
        End If
        For index = videoList.Count - 1 To 0 Step -1
            If lstVideos.Items(index).Selected = True Then
                Dim selectedRow As Integer = index
                If selectedRow > -1 Then
                    ' The running job cannot be removed. Removing an earlier row lowers currentjob
                    ' by one so it still names the same job, e.g. running at 3 and deleting 1
                    ' gives 2.
                    If strcmdGo = "Stop Encoding" And selectedRow = currentjob Then
                        MsgBox("Cannot delete current encoding job")
                    Else
                        If strcmdGo = "Stop Encoding" And selectedRow < currentjob Then
                            currentjob = currentjob - 1
                        End If
                        Dim v As video = videoList(selectedRow)
                        ' Deletes the job's info and screenshot files when they exist.
                        If IO.File.Exists(v.videoinfo) Then IO.File.Delete(v.videoinfo)
                        If IO.File.Exists(v.audioinfo) Then IO.File.Delete(v.audioinfo)
                        If IO.File.Exists(v.screenshot) Then IO.File.Delete(v.screenshot)
                        If IO.File.Exists(v.mpeginfo) Then IO.File.Delete(v.mpeginfo)
                        If IO.File.Exists(v.trackinfo) Then IO.File.Delete(v.trackinfo)
                        If IO.File.Exists(v.avcinfo) Then IO.File.Delete(v.avcinfo)
                        IO.Directory.SetCurrentDirectory(tempDir)
                        ' Temporary files in tempDir start with the job key and match one of these
                        ' patterns. A failed delete is ignored so the remaining files are still
                        ' tried.
                        For Each pattern As String In New String() {"*.d2v", "*.ac3", "*.dts", "*.wav", "*.aac", "*.mp*", "*.pcm"}
                            For Each tmpfile As String In IO.Directory.GetFiles(tempDir, v.key & pattern)
                                Try
                                    IO.File.Delete(tmpfile)
                                Catch
                                End Try
                            Next
                        Next

                        ' If editVid is the job being deleted, its info paths are blanked so they
                        ' no longer refer to removed files.
                        If editVid.key = v.key Then
                            editVid.videoinfo = ""
                            editVid.audioinfo = ""
                            editVid.screenshot = ""
                            editVid.mpeginfo = ""
                            editVid.trackinfo = ""
                            editVid.avcinfo = ""
                        End If

                        ' Row and entry are removed at the same index to keep the two lists
                        ' aligned.
                        lstVideos.Items.RemoveAt(selectedRow)
                        videoList.RemoveAt(selectedRow)
                        lstVideos.Select()
                    End If
                Else
                    MsgBox("Please select a video!")
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each selected row at index 1 or above swaps with the row above it, in both lstVideos and
    ''' videoList.
    ''' </summary>
    Sub CmdUpClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUp.Click
        Dim lvi As ListViewItem
        Dim i As Integer
        Dim v As video = New video
        Dim v2 As video = New video

        For Each lvi In lstVideos.SelectedItems

            i = lvi.Index

            If i >= 1 Then

                ' If the running job moves up, currentjob drops by one. If the row just below it
                ' moves above it, the running job shifts down, so currentjob rises by one.
                If strcmdGo = "Stop Encoding" And i = currentjob Then
                    currentjob -= 1
                ElseIf strcmdGo = "Stop Encoding" And i = currentjob + 1 Then
                    currentjob += 1
                End If

                Dim tmp As ListViewItem = lstVideos.Items(i - 1)
                Dim cur As ListViewItem = lstVideos.Items(i)
                Dim vtmp As video = videoList.Item(i - 1)
                Dim vcur As video = videoList.Item(i)
                ' Removing i before i-1 keeps index i-1 valid. The two items are then reinserted
                ' in swapped order.
                lstVideos.Items.RemoveAt(i)
                lstVideos.Items.RemoveAt(i - 1)
                lstVideos.Items.Insert(i - 1, cur)
                lstVideos.Items.Insert(i, tmp)
                videoList.Item(i - 1) = vcur
                videoList.Item(i) = vtmp

            End If

        Next lvi

        lstVideos.Select()
    End Sub


    ''' <summary>
    ''' Selected indices are gathered in reverse order by inserting at position 0, so the lowest
    ''' rows move first and do not disturb rows still waiting to move.
    ''' </summary>
    Sub CmdDownClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDown.Click
        Dim lvi As ListViewItem
        Dim i As Integer
        Dim booArray As New List(Of Integer)
        Dim v As video = New video
        Dim v2 As video = New video

        For Each lvi In lstVideos.SelectedItems

            i = lvi.Index
            booArray.Insert(0, i)
        Next lvi

        For Each i In booArray


            ' The last row has nothing below it and stays put.
            If i < videoList.Count - 1 Then

                ' If the running job moves down, currentjob rises by one. If the row just above it
                ' moves down, the running job ends up at i.
                If strcmdGo = "Stop Encoding" And i = currentjob Then
                    currentjob += 1
                ElseIf strcmdGo = "Stop Encoding" And i = currentjob - 1 Then
                    currentjob = i
                End If

                Dim cur As ListViewItem = lstVideos.Items(i)
                Dim tmp As ListViewItem = lstVideos.Items(i + 1)

                Dim vcur As video = videoList.Item(i)
                Dim vtmp As video = videoList.Item(i + 1)
                ' Removing i+1 before i keeps index i valid for the reinsertion.
                lstVideos.Items.RemoveAt(i + 1)
                lstVideos.Items.RemoveAt(i)
                lstVideos.Items.Insert(i, tmp)
                lstVideos.Items.Insert(i + 1, cur)
                videoList.Item(i) = vtmp
                videoList.Item(i + 1) = vcur

            End If

        Next

        lstVideos.Select()
    End Sub

    Sub PictureBox1Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgLogo.Click


    End Sub


    ''' <summary>
    ''' Options is shown non-modally, but the wizard stays disabled while messages are pumped until
    ''' Options is hidden, which makes it behave like a modal dialog. Afterwards any leftover rows
    ''' are cleared if the queue is empty.
    ''' </summary>
    Sub LblOptionsLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim options As New Options
        options.Show()
        Me.Enabled = False
        While options.Visible
            Application.DoEvents()
        End While
        Me.Enabled = True
        If videoList.Count = 0 Then lstVideos.Items.Clear()
        Me.Select()

    End Sub

    ''' <summary>
    ''' Hides page1 to move forward. CmdBack2Click shows it again.
    ''' </summary>
    Sub CmdNextClick(ByVal sender As Object, ByVal e As EventArgs)
        page1.Visible = False
    End Sub

    Sub CmdBack2Click(ByVal sender As Object, ByVal e As EventArgs)
        page1.Visible = True
    End Sub


    Sub DataGridView1CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)


    End Sub


    ''' <summary>
    ''' Applies the chosen profile to the selected jobs. With nothing selected, it offers to apply
    ''' the profile to the whole queue.
    ''' </summary>
    Sub CboProfileSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboSettings.SelectedIndexChanged
        ' Returns early during loading or when the queue is empty.
        If lstVideos.Items.Count = 0 Or loading = True Then Exit Sub

        Dim lvi As ListViewItem
        Dim strApplied As String
        Dim found As Boolean
        For Each lvi In lstVideos.SelectedItems
            found = True
            If lvi.Index = currentjob And strcmdGo = "Stop Encoding" Then
                MsgBox("Can not modify current encoding job")
            Else
                ' Profile_Change works on editVid, so each job is loaded into it and then written
                ' back to the same index.
                editVid = videoList(lvi.Index)
                Profile_Change(cboSettings.Text)

                videoList(lvi.Index) = editVid
                strApplied = strApplied & lvi.Text & vbNewLine

            End If
        Next

        If found = False Then
            If MsgBox("Apply the profile """ & cboSettings.Text & """ to all items in queue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                For Each lvi In lstVideos.Items
                    ' Every job is updated, except the running job while encoding is active.
                    If lvi.Index <> currentjob Or strcmdGo = "Start Encoding" Then
                        editVid = videoList(lvi.Index)
                        Profile_Change(cboSettings.Text)

                        videoList(lvi.Index) = editVid
                    End If
                Next

            End If
        Else
            MsgBox("Profile """ & cboSettings.Text & """ applied to the following profile(s):" & vbNewLine & vbNewLine & strApplied)
        End If

    End Sub


    Sub LstVideosDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstVideos.DoubleClick
        ' Double-clicking a row takes the same path as the Edit button.
        CmdEditClick(New Object, New EventArgs)
    End Sub

    Sub LstVideos2SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub


    ''' <summary>
    ''' Editing needs exactly one selected row, and that row must not be the job currently running
    ''' while live output is on.
    ''' </summary>
    Sub CmdEditClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdit.Click
        Dim count As Integer
        Dim selectedRow As Integer
        Dim lvi As ListViewItem
        For Each lvi In lstVideos.SelectedItems
            selectedRow = lvi.Index
            count = count + 1

        Next
        If count > 1 Then
            MsgBox("Please select 1 video only")
            lstVideos.Select()
            Exit Sub
        End If
        If count = 0 Then
            MsgBox("Please select a video to edit")
            Exit Sub
        End If
        If Not tmrLiveOutput.Enabled = False And currentjob = selectedRow Then
            MsgBox("Job is currently running, can't edit.")
            Exit Sub
        End If
        ' encoded is cleared so the job counts as not yet done.
        editVid = videoList(selectedRow)
        editVid.encoded = False
        Dim editf As New Edit
        ' The live output timer's state is saved in liveoutput, and the timer is stopped while
        ' editing.
        liveoutput = tmrLiveOutput.Enabled
        tmrLiveOutput.Enabled = False

        ' Edit opens non-modally with the wizard disabled. editsindex, boolEdit and tmrEdit are
        ' set so that tmrEdit's handler can tell which row was being edited.
        Me.Enabled = False
        editf.Show()
        editsindex = selectedRow
        boolEdit = True
        tmrEdit.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns editVid.Video after the last \ or /. For example, "C:\a\clip.avi" has its last
    ''' separator at 5, so Mid gives the 8 characters "clip.avi". With no separator, substart stays
    ''' 0 and the whole string is returned.
    ''' </summary>
    Function Filename_Nodir() As String
        Dim strtmp As String = editVid.Video
        Dim substart As Integer
        Dim i As Integer
        For i = 1 To Len(strtmp)
            If Mid(strtmp, i, 1) = "\" Or Mid(strtmp, i, 1) = "/" Then substart = i
        Next
        Filename_Nodir = Mid(strtmp, substart + 1, Len(strtmp) - substart)

    End Function

    ''' <summary>
    ''' Rebuilds cboSettings from the sorted profilelist. The export menu item is enabled only when
    ''' at least one profile exists.
    ''' </summary>
    Sub LoadProfiles()
        cboSettings.Items.Clear()
        profilelist.Sort()
        If profilelist.Count = 0 Then
            ExportProfileToolStripMenuItem1.Enabled = False
        Else
            ExportProfileToolStripMenuItem1.Enabled = True
        End If
        If profilelist.Count = 0 Then Exit Sub
        Dim intI As Integer
        For intI = 0 To profilelist.Count - 1
            cboSettings.Items.Add(profilelist(intI))

        Next

    End Sub


    ''' <summary>
    ''' Rebuilds every row from videoList, showing "Done" for encoded jobs and "Waiting..." for the
    ''' rest, so row indices match videoList again.
    ''' </summary>
    Sub UpdateJobs()
        lstVideos.Items.Clear()
        Dim i As Integer
        Dim dataRow As String() = New String(2) {}
        For i = 0 To videoList.Count - 1
            dataRow(0) = videoList(i).Jobname
            If videoList(i).encoded Then
                dataRow(1) = "Done"
            Else
                dataRow(1) = "Waiting..."
            End If
            Dim lstRow As New ListViewItem(dataRow)
            lstVideos.Items.Add(lstRow)

        Next
    End Sub
End Class
