' Reacts to the user's choice of output container and audio recompression by updating the form and
' the shared editVid record. Each container handler strips the current extension from
' editVid.outfile, appends the chosen container's extension, and mirrors the name into txtOutFile.
' It then reads lblVFormat.Text, which must already be filled in, matching leading words against
' containers and trailing words against video codecs, and shows the remux option only when both
' match. The recompress handler reads channel counts from editVid or from
' edittracklist(currenttrack), depending on editVid.separatefile.
Imports System.Environment
Imports System.IO
Imports System.Math
Imports Microsoft.Win32


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Mode Handling"
    ''' <summary>
    ''' Runs on both checking and unchecking, so the AAC-mode visibility is refreshed either way,
    ''' while the renaming and remux checks run only when MKV becomes selected.
    ''' </summary>
    Public Sub OptMKVCheckedChanged(sender As Object, e As EventArgs) Handles optMKV.CheckedChanged

        ' MP4 output always shows the AAC mode choice; MKV shows it only when editVid.AAC is set.
        lblAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
        cboAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))


        If optMKV.Checked Then
            chkRecompress.Visible = True
            chkIpod.Visible = False

            Dim pos As Integer
            Dim vfstring As String = ""


            Dim found As Boolean = False

            ' Scans backwards for the last "." and stops at a path separator or at position 2, so
            ' the first character is never taken as the dot. With "C:\v\clip.avi", pos ends at 10
            ' and the name becomes "C:\v\clip".
            pos = Len(editVid.outfile)
            While pos > 1 And found = False
                pos -= 1
                If (Mid(editVid.outfile, pos, 1) = "\" Or Mid(editVid.outfile, pos, 1) = "/") Then Exit While
                If (Mid(editVid.outfile, pos, 1) = ".") Then found = True

            End While
            ' When no dot is found before a separator, the whole name is kept and the new
            ' extension is simply appended, so "C:\v\clip" becomes "C:\v\clip.mkv".
            If found = False Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = Mid(editVid.outfile, 1, pos - 1)
            End If

            ' If "clip.mkv" already exists the name becomes "clip (2).mkv"; that second name is
            ' used whether or not it exists.
            If System.IO.File.Exists(editVid.outfile & ".mkv") = False Then
                editVid.outfile = editVid.outfile & ".mkv"
            Else
                editVid.outfile = editVid.outfile & " (2).mkv"
            End If

            txtOutFile.Text = editVid.outfile
            optAAC.Visible = True
            optAC3.Visible = True
            Dim allowremux As Boolean = False
            Dim allowmp4 As Boolean = False
            vfstring = lblVFormat.Text

            ' VB's Or evaluates every operand and Mid throws when its start is below 1, so these
            ' length guards keep each suffix start valid; with 10 characters the "DVD-Video"
            ' suffix starts at 2.
            If Len(vfstring) > 9 Then


                ' Prefixes name the source container; any match marks the video as remuxable.
                If Mid(vfstring, 1, 3) = "AVI" Or Mid(vfstring, 1, 3) = "AVC" Or Mid(vfstring, 1, 3) = "OGG" Or Mid(vfstring, 1, 4) = "H264" Or Mid(vfstring, 1, 6) = "MPEG-4" Or Mid(vfstring, 1, 7) = "MPEG-PS" Or Mid(vfstring, 1, 9) = "Quicktime" Then allowremux = True
                If ((optMP4.Checked = True) And (Mid(vfstring, 1, 7) = "MPEG-TS" Or Mid(vfstring, 1, 4) = "H263" Or Mid(vfstring, 1, 5) = "H263+")) Then allowremux = True


                If (optMKV.Checked = True) And Mid(vfstring, 1, 8) = "Matroska" Then allowremux = True

                ' Suffixes name the video codec; a text starting with "AVI" and ending with "H264"
                ' sets both flags and shows chkRemuxVideo.
                If Mid(vfstring, Len(vfstring) - 2, 3) = "AVC" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H263" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H264" Or Mid(vfstring, Len(vfstring) - 4, 5) = "H263+" Or Mid(vfstring, Len(vfstring) - 8, 9) = "DVD-Video" Then allowmp4 = True


                ' The 10-character "MPEG Video" suffix starts at Len - 9, so it needs more than 10
                ' characters to stay at position 2 or later.
                If (Len(vfstring) > 10) Then

                    If Mid(vfstring, 1, 10) = "MPEG Video" Then allowremux = True
                    If Mid(vfstring, Len(vfstring) - 9, 10) = "MPEG Video" Then allowmp4 = True
                End If

                If (Len(vfstring) > 13) Then
                    If Mid(vfstring, 1, 13) = "MPEG-4 Visual" Then allowremux = True
                    If Mid(vfstring, Len(vfstring) - 12, 13) = "MPEG-4 Visual" Then allowmp4 = True
                End If

                ' Both a known container and a known codec are needed, so a text that matches only
                ' one of them hides the remux option.
                If allowremux = True And allowmp4 = True Then
                    chkRemuxVideo.Visible = True
                Else
                    chkRemuxVideo.Visible = False
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Runs on both checking and unchecking, setting the iPod and recompress visibility before
    ''' testing whether MP4 is now selected.
    ''' </summary>
    Public Sub OptMP4CheckedChanged(sender As Object, e As EventArgs) Handles optMP4.CheckedChanged
        chkIpod.Visible = True
        chkRecompress.Visible = False

        lblAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))
        cboAACMode.Visible = (optMP4.Checked Or (optMKV.Checked And editVid.AAC))

        If optMP4.Checked Then
            Dim pos As Integer
            Dim vfstring As String = ""


            Dim found As Boolean = False

            pos = Len(editVid.outfile)
            While pos > 1 And found = False
                pos -= 1
                If (Mid(editVid.outfile, pos, 1) = "\" Or Mid(editVid.outfile, pos, 1) = "/") Then Exit While
                If (Mid(editVid.outfile, pos, 1) = ".") Then found = True

            End While
            If found = False Then
                editVid.outfile = editVid.outfile
            Else
                editVid.outfile = Mid(editVid.outfile, 1, pos - 1)
            End If

            ' Mirrors the MKV handler with ".mp4", including the " (2)" name when the file exists.
            If System.IO.File.Exists(editVid.outfile & ".mp4") = False Then
                editVid.outfile = editVid.outfile & ".mp4"
            Else
                editVid.outfile = editVid.outfile & " (2).mp4"
            End If

            txtOutFile.Text = editVid.outfile
            ' The AAC/AC3 choice is hidden for MP4 and shown again by the MKV handler.
            optAAC.Visible = False
            optAC3.Visible = False
            Dim allowremux As Boolean = False
            Dim allowmp4 As Boolean = False
            vfstring = lblVFormat.Text

            ' Repeats the MKV format tests; here optMP4 is checked, so MPEG-TS and H263 prefixes
            ' also count as remuxable.
            If Len(vfstring) > 9 Then

                If Mid(vfstring, 1, 3) = "AVI" Or Mid(vfstring, 1, 3) = "AVC" Or Mid(vfstring, 1, 3) = "OGG" Or Mid(vfstring, 1, 4) = "H264" Or Mid(vfstring, 1, 6) = "MPEG-4" Or Mid(vfstring, 1, 7) = "MPEG-PS" Or Mid(vfstring, 1, 9) = "Quicktime" Then allowremux = True
                If ((optMP4.Checked = True) And (Mid(vfstring, 1, 7) = "MPEG-TS" Or Mid(vfstring, 1, 4) = "H263" Or Mid(vfstring, 1, 5) = "H263+")) Then allowremux = True

                If (optMKV.Checked = True) And Mid(vfstring, 1, 8) = "Matroska" Then allowremux = True

                If Mid(vfstring, Len(vfstring) - 2, 3) = "AVC" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H263" Or Mid(vfstring, Len(vfstring) - 3, 4) = "H264" Or Mid(vfstring, Len(vfstring) - 4, 5) = "H263+" Or Mid(vfstring, Len(vfstring) - 8, 9) = "DVD-Video" Then allowmp4 = True


                If (Len(vfstring) > 10) Then

                    If Mid(vfstring, 1, 10) = "MPEG Video" Then allowremux = True
                    If Mid(vfstring, Len(vfstring) - 9, 10) = "MPEG Video" Then allowmp4 = True
                End If

                If (Len(vfstring) > 13) Then
                    If Mid(vfstring, 1, 13) = "MPEG-4 Visual" Then allowremux = True
                    If Mid(vfstring, Len(vfstring) - 12, 13) = "MPEG-4 Visual" Then allowmp4 = True
                End If

                If allowremux = True And allowmp4 = True Then
                    chkRemuxVideo.Visible = True
                Else
                    chkRemuxVideo.Visible = False
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Downmixing is offered only when audio is not being recompressed and the source has more than
    ''' two channels, so six channels with recompress unchecked enables it.
    ''' </summary>
    Public Sub ChkRecompressCheckedChanged(sender As Object, e As EventArgs) Handles chkRecompress.CheckedChanged
        ' When audio comes from a separate file, the channel count is taken from the current track
        ' list entry instead of editVid.
        If editVid.separatefile = False Then
            chkDownmix.Enabled = ((chkRecompress.Checked = False) And (editVid.inputChannels > 2))
        Else
            chkDownmix.Enabled = ((chkRecompress.Checked = False) And (edittracklist(currenttrack).inputchannels > 2))
        End If


    End Sub
#End Region

    Private Sub MainForm_Leave(sender As Object, e As EventArgs) Handles Me.Leave
    End Sub
End Class
