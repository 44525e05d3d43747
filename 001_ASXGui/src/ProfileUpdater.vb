' Compares each profile named in Profiles.bak with the profile of the same name in Profiles.ini,
' lists the ones whose settings differ in a checklist, and writes the chosen ones from the backup
' into Profiles.ini. Load parses both files with Profile_Change, which starts from Set_defaults
' and applies the padded key lines of one profile block, then compares every field. Profiles that
' the update mode marks as automatic go straight into the updating queue, and only the rest are
' shown. OK, Cancel and an empty list all end in UpdateProfiles, which saves each queued profile
' through Profile_save, deletes Profiles.bak and closes the form. Profile_save writes only values
' that differ from Set_defaults, so the defaults, the reader's keys and the writer's omission
' tests must stay in step.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class ProfileUpdater
    ''' <summary>
    ''' Names taken from the "Profile=" lines of Profiles.ini when the form loads.
    ''' </summary>
    Private profiles As List(Of String)
    ''' <summary>
    ''' Names from the "Profile=" lines of Profiles.bak; each one is a candidate compared against
    ''' the block of the same name in Profiles.ini.
    ''' </summary>
    Private updates As List(Of String)
    ''' <summary>
    ''' Names whose parsed settings differ between the two files; after Load removes the
    ''' automatically queued ones, what remains is what the checklist shows.
    ''' </summary>
    Private updateable As List(Of String)
    ''' <summary>
    ''' Names that UpdateProfiles will rewrite from Profiles.bak, filled in Load from the
    ''' automatic-update rules and in Update_Choice from the checked items.
    ''' </summary>
    Private updating As List(Of String)

    ''' <summary>
    ''' Runs when the user accepts the dialog: the chkUpdateAll state becomes the ProfileUpdate mode
    ''' and is saved, then the checked profiles join the queue and every queued profile is written.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

        ' Checked means Load queues every changed profile without asking; unchecked selects
        ' Custom, where only names listed in AlwaysUpdate.ini are queued automatically.
        If chkUpdateAll.Checked Then
            strUpdateProfile = "Always"
        Else
            strUpdateProfile = "Custom"
        End If

        ' Order matters: Write_Options saves the mode just chosen, and Update_Choice reads the
        ' same strUpdateProfile to decide whether to append to or delete AlwaysUpdate.ini.
        Write_Options()
        Update_Choice()
    End Sub

    ''' <summary>
    ''' Creates the three folders and rewrites Options.ini from the current globals. The Options
    ''' form calls it as well.
    ''' </summary>
    Shared Sub Write_Options()
        ' Each folder is created before Options.ini is written, so the paths stored in it exist;
        ' CreateDirectory also builds any missing parent folders.
        If Not System.IO.Directory.Exists(tempDir) Then
            System.IO.Directory.CreateDirectory(tempDir)
        End If

        If Not System.IO.Directory.Exists(outputdir) Then
            System.IO.Directory.CreateDirectory(outputdir)
        End If

        If Not System.IO.Directory.Exists(logdir) Then
            System.IO.Directory.CreateDirectory(logdir)
        End If

        ' Rewrites Options.ini in full from the current globals, with keys padded to 15 columns.
        Dim sw As IO.StreamWriter = IO.File.CreateText(appdir & "\Options.ini")

        ' Boolean globals such as boolUpdate become the text "True" or "False" when concatenated.
        sw.WriteLine("TempDir=       " & tempDir)
        sw.WriteLine("AutoUpdate=    " & boolUpdate)
        sw.WriteLine("Resize=        " & strResize)
        sw.WriteLine("Shutdown=      " & strShutdown)
        sw.WriteLine("Wizard=        " & boolWizard)
        sw.WriteLine("AVSAudio=      " & strAVSAudio)
        sw.WriteLine("Deinterlace=   " & strDeinterlace)
        sw.WriteLine("Film=          " & strFilm)
        sw.WriteLine("iTunes=        " & useiTunes)

        sw.WriteLine("CustomOutput=  " & customoutput)
        sw.WriteLine("OutputDir=     " & outputdir)
        sw.WriteLine("LogDir=        " & logdir)
        sw.WriteLine("EVO=           " & strEVO)
        sw.WriteLine("Profile=       " & strDefaultProfile)
        sw.WriteLine("SampleRate=    " & strSample)
        ' Holds "Always" or "Custom" as set by OK_Button_Click, the two values Load branches on
        ' when deciding what to queue automatically.
        sw.WriteLine("ProfileUpdate= " & strUpdateProfile)

        ' Close flushes the buffered lines; CreateText emptied the file when it opened it, so
        ' Options.ini has no content on disk until this point.
        sw.Close()
    End Sub

    ''' <summary>
    ''' The rest of OK: remembers the checked names, then updates the queued profiles.
    ''' </summary>
    Private Sub Update_Choice()

        ' sw2 is opened on the Custom path even when chkUpdate is unchecked, so a Custom run
        ' leaves AlwaysUpdate.ini on disk, possibly empty; Load then takes its Custom branch and
        ' simply finds no matches.
        Dim sw2 As IO.StreamWriter
        ' In Custom mode the checked names are appended when chkUpdate is checked, so
        ' AlwaysUpdate.ini grows on such runs and may hold duplicates, which the reader in Load
        ' tolerates. In Always mode the file is removed, since every changed profile is updated
        ' regardless.
        If strUpdateProfile = "Custom" Then
            If Not File.Exists(appdir & "\AlwaysUpdate.ini") Then
                sw2 = IO.File.CreateText(appdir & "\AlwaysUpdate.ini")
            Else
                sw2 = IO.File.AppendText(appdir & "\AlwaysUpdate.ini")
            End If

            ' chkUpdate is the remember option: without it the checked names are updated this time
            ' only and are not added to the list that Load consults.
            If chkUpdate.Checked Then
                For Each itm In chkProfiles.CheckedItems
                    sw2.WriteLine(itm.ToString)
                Next
            End If

            sw2.Close()
        Else
            If File.Exists(appdir & "\AlwaysUpdate.ini") Then
                File.Delete(appdir & "\AlwaysUpdate.ini")
            End If
        End If

        ' Every checked item is queued, whatever the chkUpdate state; these join the names Load
        ' queued automatically, which were never put in the checklist.
        For Each itm In chkProfiles.CheckedItems
            updating.Add(itm.ToString)
        Next

        ' UpdateProfiles writes the queue, deletes Profiles.bak and closes the form.
        UpdateProfiles()
    End Sub

    ''' <summary>
    ''' Cancel still calls UpdateProfiles, so profiles Load queued automatically (Always mode, or
    ''' names in AlwaysUpdate.ini) are written and Profiles.bak is deleted; only the checklist
    ''' choices and the mode change are discarded.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        UpdateProfiles()
    End Sub

    ''' <summary>
    ''' In Always mode OK deletes AlwaysUpdate.ini, so remembering individual choices has no effect;
    ''' chkUpdate is disabled while chkUpdateAll is checked.
    ''' </summary>
    Private Sub chkUpdateAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpdateAll.CheckedChanged
        chkUpdate.Enabled = Not chkUpdateAll.Checked
    End Sub

    ''' <summary>
    ''' Builds the lists behind the dialog while it is invisible. It then either shows the checklist
    ''' or, when nothing needs a choice, applies the automatic updates and closes without ever
    ''' becoming visible.
    ''' </summary>
    Private Sub ProfileUpdater_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opacity stays 0 through the file reads and comparisons and becomes 1 only at the end,
        ' when there is something to show.
        Me.Opacity = 0
        profiles = New List(Of String)
        updates = New List(Of String)
        updateable = New List(Of String)
        updating = New List(Of String)

        Dim pdir As String = appdir & "\Profiles.ini"

        Dim Oldprof As String
        Dim prof As String

        Dim pdirbackup As String = appdir & "\Profiles.bak"
        Dim sr As StreamReader

        ' Profiles.bak and Profiles.ini must both exist: File.OpenText throws
        ' FileNotFoundException otherwise, and nothing here catches it.
        sr = File.OpenText(pdirbackup)
        While sr.Peek > -1
            ' DoEvents lets the message loop run between lines, so the application keeps
            ' responding during long reads.
            Application.DoEvents()
            Oldprof = sr.ReadLine
            ' A line "Profile=Movie" has length 13, so Mid from position 9 for 13 - 8 = 5
            ' characters gives "Movie"; every other line is ignored in this pass.
            If Len(Oldprof) >= 8 And Mid(Oldprof, 1, 8) = "Profile=" Then
                prof = Mid(Oldprof, 9, Len(Oldprof) - 8)
                updates.Add(prof)
            End If
        End While
        sr.Close()

        sr = File.OpenText(pdir)
        While sr.Peek > -1
            Application.DoEvents()
            Oldprof = sr.ReadLine
            If Len(Oldprof) >= 8 And Mid(Oldprof, 1, 8) = "Profile=" Then
                prof = Mid(Oldprof, 9, Len(Oldprof) - 8)
                profiles.Add(prof)
            End If
        End While
        sr.Close()

        Dim actualneeds As New video
        Dim current As New video

        ' Each backup profile is parsed from both files. The loop runs backwards, but order does
        ' not matter because updateable is sorted afterwards.
        For i = updates.Count - 1 To 0 Step -1
            ' actualneeds holds the version in Profiles.bak, which is what UpdateProfiles would
            ' write; current holds what Profiles.ini has now. A name absent from Profiles.ini
            ' parses as pure Set_defaults values, so it counts as changed unless the backup block
            ' is also all defaults.
            actualneeds = Profile_Change(updates(i), pdirbackup)
            current = Profile_Change(updates(i), pdir)
            ' needsUpdate becomes True when any one field differs. A key added to Profile_Change
            ' needs a matching comparison here, or a change to that field alone will never be
            ' offered.
            Dim needsUpdate As Boolean = False

            ' Both sides go through identical parsing, so even Double fields compare exactly: the
            ' same text in both files yields the same number.
            If Not current.MKV = actualneeds.MKV Then
                needsUpdate = True
            End If

            If Not current.iPod = actualneeds.iPod Then
                needsUpdate = True
            End If

            If Not current.remuxaudio = actualneeds.remuxaudio Then
                needsUpdate = True
            End If

            If Not current.onepass = actualneeds.onepass Then
                needsUpdate = True
            End If

            If Not current.CQ = actualneeds.CQ Then
                needsUpdate = True
            End If

            If Not current.Quality = actualneeds.Quality Then
                needsUpdate = True
            End If

            If Not current.CustomSize = actualneeds.CustomSize Then
                needsUpdate = True
            End If

            If Not current.UseAspect = actualneeds.UseAspect Then
                needsUpdate = True
            End If

            If Not current.AspectRatio = actualneeds.AspectRatio Then
                needsUpdate = True
            End If

            If Not current.CustomX = actualneeds.CustomX Then
                needsUpdate = True
            End If

            If Not current.CustomY = actualneeds.CustomY Then
                needsUpdate = True
            End If

            If Not current.MaxSize = actualneeds.MaxSize Then
                needsUpdate = True
            End If

            If Not current.MaxX = actualneeds.MaxX Then
                needsUpdate = True
            End If

            If Not current.MaxY = actualneeds.MaxY Then
                needsUpdate = True
            End If

            If Not current.autocrop = actualneeds.autocrop Then
                needsUpdate = True
            End If

            If Not current.CustomCrop = actualneeds.CustomCrop Then
                needsUpdate = True
            End If

            If Not current.CropL = actualneeds.CropL Then
                needsUpdate = True
            End If

            If Not current.CropR = actualneeds.CropR Then
                needsUpdate = True
            End If

            If Not current.CropT = actualneeds.CropT Then
                needsUpdate = True
            End If

            If Not current.CropB = actualneeds.CropB Then
                needsUpdate = True
            End If

            If Not current.Deinterlace = actualneeds.Deinterlace Then
                needsUpdate = True
            End If

            If Not current.DoubleFPS = actualneeds.DoubleFPS Then
                needsUpdate = True
            End If

            If Not current.fieldorder = actualneeds.fieldorder Then
                needsUpdate = True
            End If

            If Not current.CustomBitrate = actualneeds.CustomBitrate Then
                needsUpdate = True
            End If

            If Not current.CustomABitrate = actualneeds.CustomABitrate Then
                needsUpdate = True
            End If

            If Not current.ABitrate = actualneeds.ABitrate Then
                needsUpdate = True
            End If

            If Not current.VBitrate = actualneeds.VBitrate Then
                needsUpdate = True
            End If

            If Not current.Downmix = actualneeds.Downmix Then
                needsUpdate = True
            End If

            If Not current.EnforceProfile = actualneeds.EnforceProfile Then
                needsUpdate = True
            End If

            If Not current.X264Profile = actualneeds.X264Profile Then
                needsUpdate = True
            End If

            If Not current.x264level = actualneeds.x264level Then
                needsUpdate = True
            End If

            If Not current.usemaxrate = actualneeds.usemaxrate Then
                needsUpdate = True
            End If

            If Not current.maxbitrate = actualneeds.maxbitrate Then
                needsUpdate = True
            End If

            If Not current.usetargetsize = actualneeds.usetargetsize Then
                needsUpdate = True
            End If

            If Not current.changefps = actualneeds.changefps Then
                needsUpdate = True
            End If

            If Not current.customfps = actualneeds.customfps Then
                needsUpdate = True
            End If

            If Not current.filesize = actualneeds.filesize Then
                needsUpdate = True
            End If

            If Not current.filesizebytes = actualneeds.filesizebytes Then
                needsUpdate = True
            End If

            If Not current.directshow = actualneeds.directshow Then
                needsUpdate = True
            End If

            If Not current.upscale = actualneeds.upscale Then
                needsUpdate = True
            End If

            If Not current.AAC = actualneeds.AAC Then
                needsUpdate = True
            End If

            If Not current.blackbars = actualneeds.blackbars Then
                needsUpdate = True
            End If

            If Not current.UseOAspect = actualneeds.UseOAspect Then
                needsUpdate = True
            End If

            If Not current.OAspect = actualneeds.OAspect Then
                needsUpdate = True
            End If

            If Not current.NoResize = actualneeds.NoResize Then
                needsUpdate = True
            End If

            If Not current.NoAudio = actualneeds.NoAudio Then
                needsUpdate = True
            End If

            If Not current.usesubs = actualneeds.usesubs Then
                needsUpdate = True
            End If

            If Not current.fastpass1 = actualneeds.fastpass1 Then
                needsUpdate = True
            End If

            If Not current.remuxvideo = actualneeds.remuxvideo Then
                needsUpdate = True
            End If

            If Not current.ADirectshow = actualneeds.ADirectshow Then
                needsUpdate = True
            End If

            If Not current.bluray = actualneeds.bluray Then
                needsUpdate = True
            End If

            If Not current.AACMode = actualneeds.AACMode Then
                needsUpdate = True
            End If

            If Not current.forcesample = actualneeds.forcesample Then
                needsUpdate = True
            End If

            If Not current.samplerate = actualneeds.samplerate Then
                needsUpdate = True
            End If

            If Not current.deblocking = actualneeds.deblocking Then
                needsUpdate = True
            End If

            If Not current.chroma = actualneeds.chroma Then
                needsUpdate = True
            End If

            If Not current.pyramid = actualneeds.pyramid Then
                needsUpdate = True
            End If

            If Not current.rdo = actualneeds.rdo Then
                needsUpdate = True
            End If

            If Not current.weighted = actualneeds.weighted Then
                needsUpdate = True
            End If

            If Not current.bidirectional = actualneeds.bidirectional Then
                needsUpdate = True
            End If

            If Not current.adct = actualneeds.adct Then
                needsUpdate = True
            End If

            If Not current.i4x4 = actualneeds.i4x4 Then
                needsUpdate = True
            End If

            If Not current.p4x4 = actualneeds.p4x4 Then
                needsUpdate = True
            End If

            If Not current.i8x8 = actualneeds.i8x8 Then
                needsUpdate = True
            End If

            If Not current.p8x8 = actualneeds.p8x8 Then
                needsUpdate = True
            End If

            If Not current.b8x8 = actualneeds.b8x8 Then
                needsUpdate = True
            End If

            If Not current.pnsr = actualneeds.pnsr Then
                needsUpdate = True
            End If

            If Not current.ssim = actualneeds.ssim Then
                needsUpdate = True
            End If

            If Not current.interlaced = actualneeds.interlaced Then
                needsUpdate = True
            End If

            If Not current.mixed = actualneeds.mixed Then
                needsUpdate = True
            End If

            If Not current.cabac = actualneeds.cabac Then
                needsUpdate = True
            End If

            If Not current.dct = actualneeds.dct Then
                needsUpdate = True
            End If

            If Not current.pskip = actualneeds.pskip Then
                needsUpdate = True
            End If

            If Not current.fullrange = actualneeds.fullrange Then
                needsUpdate = True
            End If

            If Not current.strength = actualneeds.strength Then
                needsUpdate = True
            End If

            If Not current.thresh = actualneeds.thresh Then
                needsUpdate = True
            End If

            If Not current.buffer = actualneeds.buffer Then
                needsUpdate = True
            End If

            If Not current.blur = actualneeds.blur Then
                needsUpdate = True
            End If

            If Not current.range = actualneeds.range Then
                needsUpdate = True
            End If

            If Not current.scene = actualneeds.scene Then
                needsUpdate = True
            End If

            If Not current.minQ = actualneeds.minQ Then
                needsUpdate = True
            End If

            If Not current.maxQ = actualneeds.maxQ Then
                needsUpdate = True
            End If

            If Not current.MaxQD = actualneeds.MaxQD Then
                needsUpdate = True
            End If

            If Not current.chromaQP = actualneeds.chromaQP Then
                needsUpdate = True
            End If

            If Not current.bframes = actualneeds.bframes Then
                needsUpdate = True
            End If

            If Not current.bias = actualneeds.bias Then
                needsUpdate = True
            End If

            If Not current.keyframe = actualneeds.keyframe Then
                needsUpdate = True
            End If

            If Not current.gop = actualneeds.gop Then
                needsUpdate = True
            End If

            If Not current.noise = actualneeds.noise Then
                needsUpdate = True
            End If

            If Not current.threads = actualneeds.threads Then
                needsUpdate = True
            End If

            If Not current.refframes = actualneeds.refframes Then
                needsUpdate = True
            End If

            If Not current.aqmode = actualneeds.aqmode Then
                needsUpdate = True
            End If

            If Not current.algorithm = actualneeds.algorithm Then
                needsUpdate = True
            End If

            If Not current.subpixel = actualneeds.subpixel Then
                needsUpdate = True
            End If

            If Not current.bmode = actualneeds.bmode Then
                needsUpdate = True
            End If

            If Not current.trellis = actualneeds.trellis Then
                needsUpdate = True
            End If

            If Not current.adaptive = actualneeds.adaptive Then
                needsUpdate = True
            End If

            If Not current.inter = actualneeds.inter Then
                needsUpdate = True
            End If

            If Not current.intra = actualneeds.intra Then
                needsUpdate = True
            End If

            If Not current.ibuffer = actualneeds.ibuffer Then
                needsUpdate = True
            End If

            If Not current.variance = actualneeds.variance Then
                needsUpdate = True
            End If

            If Not current.QC = actualneeds.QC Then
                needsUpdate = True
            End If

            If Not current.blurq = actualneeds.blurq Then
                needsUpdate = True
            End If

            If Not current.iandp = actualneeds.iandp Then
                needsUpdate = True
            End If

            If Not current.pandb = actualneeds.pandb Then
                needsUpdate = True
            End If

            If Not current.psyrd = actualneeds.psyrd Then
                needsUpdate = True
            End If

            If Not current.psytrellis = actualneeds.psytrellis Then
                needsUpdate = True
            End If

            If Not current.stats = actualneeds.stats Then
                needsUpdate = True
            End If

            If Not current.aqstrength = actualneeds.aqstrength Then
                needsUpdate = True
            End If

            If Not current.fullrange = actualneeds.fullrange Then
                needsUpdate = True
            End If

            If Not current.partitions = actualneeds.partitions Then
                needsUpdate = True
            End If

            If Not current.lookahead = actualneeds.lookahead Then
                needsUpdate = True
            End If

            If Not current.mbtree = actualneeds.mbtree Then
                needsUpdate = True
            End If

            If Not current.psychovisual = actualneeds.psychovisual Then
                needsUpdate = True
            End If

            If Not current.preset = actualneeds.preset Then
                needsUpdate = True
            End If

            If Not current.tuning = actualneeds.tuning Then
                needsUpdate = True
            End If

            If Not current.custom = actualneeds.custom Then
                needsUpdate = True
            End If

            If Not current.slices = actualneeds.slices Then
                needsUpdate = True
            End If

            If Not current.maxslice = actualneeds.maxslice Then
                needsUpdate = True
            End If

            If Not current.maxslicembs = actualneeds.maxslicembs Then
                needsUpdate = True
            End If

            If Not current.weightp = actualneeds.weightp Then
                needsUpdate = True
            End If

            If Not current.scenecut = actualneeds.scenecut Then
                needsUpdate = True
            End If

            If Not current.aud = actualneeds.aud Then
                needsUpdate = True
            End If

            If Not current.nalhrd = actualneeds.nalhrd Then
                needsUpdate = True
            End If

            If needsUpdate = True Then
                updateable.Add(updates(i))
            End If
        Next

        ' Sorted so the checklist is alphabetical; List.Sort on strings uses the current culture's
        ' default comparer.
        updateable.Sort()

        ' The count is taken before automatic names are removed, so the singular wording depends
        ' on all changed profiles, not on how many will be listed; any other count keeps the
        ' labels' existing text.
        If updateable.Count = 1 Then
            lblUpdate.Text = "ASXGui has found updates for the following profile:"
            lblUpdate2.Text = "Would you like to update this profile?"
        End If

        Dim itm As String

        ' Always mode: every changed profile is queued and none is offered.
        If strUpdateProfile = "Always" Then
            For Each itm In updateable
                updating.Add(itm)
            Next
        ElseIf strUpdateProfile = "Custom" And File.Exists(appdir & "\AlwaysUpdate.ini") Then
            Dim alwaysProfiles As New List(Of String)
            Dim alwaysProfilesReader As IO.StreamReader
            alwaysProfilesReader = File.OpenText(appdir & "\AlwaysUpdate.ini")
            While alwaysProfilesReader.Peek > -1
                Application.DoEvents()
                Dim prof2 As String = alwaysProfilesReader.ReadLine
                alwaysProfiles.Add(prof2)
            End While

            For Each itm In updateable
                Dim addThis As Boolean = False
                For Each prof In alwaysProfiles
                    If itm = prof Then
                        addThis = True
                    End If
                Next

                If addThis Then
                    updating.Add(itm)
                End If
            Next
            alwaysProfilesReader.Close()
        End If

        ' Queued names are taken out of updateable so the checklist offers only profiles that
        ' still need a decision; for each queued name the last matching index is removed, one
        ' entry per name.
        For i = 0 To updating.Count - 1
            Dim findme As String = updating(i)
            Dim foundAt As Integer = -1
            Dim foundBool As Boolean = False

            For a = 0 To updateable.Count - 1
                If updateable(a) = findme Then
                    foundAt = a
                    foundBool = True
                End If
            Next

            If foundBool Then updateable.RemoveAt(foundAt)
        Next

        ' Only the changed profiles that were not queued automatically reach the checklist.
        For Each itm In updateable
            chkProfiles.Items.Add(itm)
        Next

        ' Every listed profile starts checked, so pressing OK without changes updates all of them.
        For i = 0 To chkProfiles.Items.Count - 1
            chkProfiles.SetItemChecked(i, True)
        Next

        ' The form grows 15 pixels for each listed profile beyond the first: 5 profiles add 60.
        ' With 0 profiles it shrinks by 15, but that case closes the form below.
        Me.Height += (15 * (updateable.Count - 1))

        ' Capped at three quarters of the primary screen: a 1050-pixel screen gives 787.5, which
        ' Int truncates to 787.
        If Me.Height > (Screen.PrimaryScreen.Bounds.Height * 0.75) Then
            Me.Height = Int(Screen.PrimaryScreen.Bounds.Height * 0.75)
        End If

        Me.CenterToScreen()
        ' With nothing left to ask, UpdateProfiles applies the automatic queue and closes the form
        ' from within Load, so the dialog never appears.
        If updateable.Count = 0 Then
            UpdateProfiles()
        Else
            Me.Opacity = 1
        End If
    End Sub

    ''' <summary>
    ''' Sets every field Profile_Change reads to the value assumed when its key is absent. These
    ''' must match the omission tests in Profile_save: a field equal to its default is not written,
    ''' so on reading it comes back from here. Changing either side alone changes what saved
    ''' profiles mean.
    ''' </summary>
    Function Set_defaults(ByVal editvid As video) As video

        editvid.MKV = False
        editvid.iPod = False
        editvid.remuxaudio = False
        editvid.onepass = False
        editvid.CQ = False
        ' Quality 0 means unset; Profile_save writes Quality only when it is above 0 and both CQ
        ' and onepass are True.
        editvid.Quality = 0
        editvid.CustomSize = False
        editvid.UseAspect = False
        editvid.AspectRatio = 16 / 9 '16 divided by 9 = 1.77777777777778
        editvid.CustomX = 0
        editvid.CustomY = 0
        editvid.MaxSize = False
        editvid.MaxX = 0
        editvid.MaxY = 0
        editvid.autocrop = False
        editvid.CustomCrop = False
        editvid.CropL = 0
        editvid.CropR = 0
        editvid.CropT = 0
        editvid.CropB = 0
        editvid.Deinterlace = False
        editvid.DoubleFPS = False
        editvid.fieldorder = "TFF"
        editvid.CustomBitrate = False
        editvid.CustomABitrate = False
        editvid.ABitrate = 192
        editvid.VBitrate = 0
        editvid.Downmix = False
        editvid.EnforceProfile = False
        editvid.X264Profile = "High"
        editvid.x264level = 0
        editvid.usemaxrate = False
        editvid.maxbitrate = 0
        editvid.usetargetsize = False
        editvid.changefps = False
        ' Profile_save compares against 23.976 exactly, so FPS is left out only for this exact
        ' value, and only matters when changefps is True.
        editvid.customfps = 23.976
        editvid.filesize = 0
        editvid.filesizebytes = "MiB"
        editvid.directshow = False
        editvid.upscale = False
        editvid.AAC = False
        editvid.blackbars = False
        editvid.UseOAspect = False
        editvid.OAspect = 16 / 9
        editvid.NoResize = False
        editvid.NoAudio = False
        editvid.usesubs = False
        editvid.fastpass1 = False
        editvid.remuxvideo = False
        editvid.ADirectshow = False
        editvid.bluray = False
        editvid.AACMode = 0
        editvid.forcesample = False
        ' 48000 is the rate Profile_save treats as default; SampleRate is written only when it
        ' differs and ForceSample is on.
        editvid.samplerate = 48000
        editvid.deblocking = True
        editvid.chroma = True
        ' pyramid is a number, not a flag: the reader maps "True" to 2 and "False" to 0, and
        ' Profile_save writes it only when it is below 2.
        editvid.pyramid = 2
        editvid.rdo = True
        editvid.weighted = True
        editvid.bidirectional = True
        editvid.adct = True
        editvid.i4x4 = True
        editvid.p4x4 = True
        editvid.i8x8 = True
        editvid.p8x8 = True
        editvid.b8x8 = True
        editvid.pnsr = False
        editvid.ssim = False
        editvid.interlaced = False
        editvid.mixed = True
        editvid.cabac = True
        editvid.dct = False
        editvid.pskip = True
        editvid.fullrange = False
        editvid.strength = 0
        editvid.thresh = 0
        editvid.buffer = 0
        editvid.blur = 20
        editvid.range = 24
        editvid.scene = 40
        editvid.minQ = 1
        editvid.maxQ = 51
        editvid.MaxQD = 4
        editvid.chromaQP = 0
        editvid.bframes = 3
        editvid.bias = 0
        editvid.keyframe = 250
        editvid.gop = 25
        editvid.noise = 0
        editvid.threads = 0
        editvid.refframes = 3
        editvid.aqmode = 1
        editvid.algorithm = 1
        editvid.subpixel = 6
        editvid.bmode = 1
        editvid.trellis = 1
        editvid.adaptive = 1
        editvid.inter = 21
        editvid.intra = 11
        ' ibuffer, QC, iandp and pandb are rounded to one decimal before Profile_save compares
        ' them, so an ibuffer of 0.94 counts as this default 0.9, is not written, and reads back
        ' as 0.9.
        editvid.ibuffer = 0.9
        editvid.variance = 1
        editvid.QC = 0.6
        editvid.blurq = 0.5
        editvid.iandp = 1.4
        editvid.pandb = 1.3
        editvid.psyrd = 1
        editvid.psytrellis = 0
        ' stats is compared as text, so any other name, even one differing only in case, is
        ' written.
        editvid.stats = "video.stats"
        editvid.aqstrength = 1.0
        editvid.fullrange = False
        editvid.partitions = "All"
        editvid.lookahead = 40
        editvid.mbtree = True
        editvid.psychovisual = False
        editvid.preset = 4
        editvid.tuning = "Default"
        editvid.custom = ""

        editvid.slices = 0
        editvid.maxslice = 0
        editvid.maxslicembs = 0
        editvid.weightp = 2
        editvid.scenecut = True
        editvid.aud = False
        editvid.nalhrd = False

        Return editvid
    End Function

    ''' <summary>
    ''' Parses one named block from the profile file at pdir into a video, starting from
    ''' Set_defaults. A block begins at its "Profile=" line and ends at the next line starting with
    ''' "END". Inside it, each line carries a key padded to 15 characters and its value from column
    ''' 16. Unknown keys are ignored, and a name that is not found leaves every field at its
    ''' default.
    ''' </summary>
    Function Profile_Change(ByVal profile As String, ByVal pdir As String) As video
        Dim pro As String
        Dim addvid As New video
        addvid = Set_defaults(addvid)

        'Perform check for a profile file it will error out when trying to load a file that does not exist
        If Not File.Exists(appdir & "\Profiles.ini") Then
            'this area will happen IF THERE IS NO FILE
            Exit Function
        End If

        ' The early exit above tests Profiles.ini whatever pdir names, and Exit Function returns
        ' the return type's default value rather than addvid.
        Dim sr As StreamReader
        sr = File.OpenText(pdir)
        ' 1 while inside the requested block. Only an END line resets it, so a later "Profile="
        ' line for another name does not end the block by itself.
        Dim OnProfile As Integer = 0
        While sr.Peek > -1
            Application.DoEvents()
            Dim OnProf As String
            Dim pro2 As String
            OnProf = sr.ReadLine
            If Len(OnProf) >= 8 And Mid(OnProf, 1, 8) = "Profile=" Then
                pro2 = Mid(OnProf, 9, Len(OnProf) - 8)
                If pro2 = profile Then OnProfile = 1
            End If
            ' Profile is set on every line read, so the result carries the requested name whenever
            ' the file has at least one line, found or not.
            addvid.Profile = profile
            ' Keys are padded to exactly 15 characters and values start at position 16: "CropL=
            ' 8" gives key "CropL=         " and value "8". A line of 15 characters or fewer, such
            ' as a key with no value, changes nothing.
            If OnProfile = 1 And Len(OnProf) > 15 Then
                pro = Mid(OnProf, 16, Len(OnProf) - 15)
                Select Case Mid(OnProf, 1, 15)
                    ' The file stores the inverse of MKV: "MP4=True" gives MKV False, and any
                    ' other text gives MKV True.
                    Case "MP4=           " 'main
                        If pro = "True" Then
                            addvid.MKV = False
                        Else
                            addvid.MKV = True
                        End If
                    Case "iPod=          "
                        ' With Option Strict Off the string is converted to the field's type:
                        ' "True" and "False" convert to Boolean, and text that does not convert
                        ' throws InvalidCastException. The same holds for the other direct
                        ' assignments below, numeric fields included.
                        addvid.iPod = pro
                    Case "Recompressed=  " 'audio
                        addvid.remuxaudio = pro
                    Case "1Pass=         " '1pass
                        addvid.onepass = pro
                    Case "CQ=            " 'CQ
                        addvid.CQ = pro
                    Case "Quant=         " 'Quality OLD
                        ' Older key for the same field, read with Val alone; Val stops at the
                        ' first character that is not part of a number and takes only '.' as the
                        ' decimal point.
                        addvid.Quality = Val(pro)
                    Case "Quality=       " 'Quality
                        ' Val accepts only '.' as decimal separator, so commas are swapped first:
                        ' "20,5" becomes "20.5" and reads as 20.5, where Val("20,5") would give
                        ' 20.
                        addvid.Quality = Val(Replace(pro, ",", "."))
                    ' Stored as the inverse: "AutoSize=True" leaves CustomSize False, and anything
                    ' else sets it True.
                    Case "AutoSize=      " 'SIZE VERY IMPORTANT
                        If pro = "True" Then
                            addvid.CustomSize = False
                        Else
                            addvid.CustomSize = True
                        End If
                    Case "Aspect=        " 'aspect ratio
                        addvid.UseAspect = pro
                    ' Named ratios map to exact fractions (16/9 is about 1.778, 4/3 about 1.333),
                    ' the same values Profile_save compares against; other text goes through Val,
                    ' so "2.35" gives 2.35.
                    Case "Ratio=         " 'combined with aspect
                        Select Case pro
                            Case "16:9"
                                addvid.AspectRatio = 16 / 9
                            Case "16/9"
                                addvid.AspectRatio = 16 / 9
                            Case "4:3"
                                addvid.AspectRatio = 4 / 3
                            Case "4/3"
                                addvid.AspectRatio = 4 / 3
                            Case Else
                                addvid.AspectRatio = Val(pro)
                        End Select
                    Case "CustomX=       " 'customx
                        addvid.CustomX = pro
                    Case "CustomY=       " 'customy
                        addvid.CustomY = pro

                    Case "MaxSize=       " 'MaxSize
                        addvid.MaxSize = pro
                    Case "MaxX=          " 'MaxX
                        addvid.MaxX = pro
                    Case "MaxY=          " 'MaxY
                        addvid.MaxY = pro

                    Case "AutoCrop=      " 'autocrop
                        addvid.autocrop = pro
                    Case "CustomCrop=    " 'customcrop
                        addvid.CustomCrop = pro
                    Case "CropL=         " 'cropl
                        addvid.CropL = pro
                    Case "CropT=         " 'cropt
                        addvid.CropT = pro
                    Case "CropR=         " 'cropr
                        addvid.CropR = pro
                    Case "CropB=         " 'cropb
                        addvid.CropB = pro
                    Case "Deinterlace=   " 'deinterlace
                        addvid.Deinterlace = pro
                    Case "Double=        " 'double
                        addvid.DoubleFPS = pro
                    Case "FieldOrder=    "
                        addvid.fieldorder = pro
                    ' Inverse like AutoSize: "True" means the bitrate is automatic, so
                    ' CustomBitrate is False.
                    Case "AutoBitrate=   " 'bitrate
                        If pro = "True" Then
                            addvid.CustomBitrate = False
                        Else
                            addvid.CustomBitrate = True
                        End If
                    Case "CustomABitrate=" 'abitrate
                        addvid.CustomABitrate = pro
                    Case "ABitrate=      " 'abitrate
                        addvid.ABitrate = pro
                    Case "VBitrate=      " 'vbitrate
                        addvid.VBitrate = pro
                    Case "Downmix=       " 'downmix
                        addvid.Downmix = pro
                    Case "EnforceProfile="
                        addvid.EnforceProfile = pro
                    Case "X264Profile=   "
                        addvid.X264Profile = pro
                    Case "Level=         "
                        addvid.x264level = pro

                    Case "UseMaxRate=    "
                        addvid.usemaxrate = pro
                    Case "MaxRate=       "
                        addvid.maxbitrate = pro
                    Case "TargetSize=    " 'target
                        addvid.usetargetsize = pro
                    Case "FileSize=      "
                        addvid.filesize = pro
                    Case "ChangeFPS=     "
                        addvid.changefps = pro
                    Case "FPS=           "
                        addvid.customfps = pro
                    Case "Bytes=         "
                        addvid.filesizebytes = pro

                    Case "Deblocking=    "
                        addvid.deblocking = pro
                    Case "Strength=      "
                        addvid.strength = pro
                    Case "Thresh=        "
                        addvid.thresh = pro
                    Case "Buffer=        "
                        addvid.buffer = pro
                    Case "IBuffer=       "
                        addvid.ibuffer = pro
                    Case "Variance=      "
                        addvid.variance = pro
                    Case "QC=            "
                        addvid.QC = pro
                    Case "Blur=          "
                        addvid.blur = pro
                    Case "BlurQ=         "
                        addvid.blurq = pro
                    Case "Chroma=        "
                        addvid.chroma = pro
                    Case "Range=         "
                        addvid.range = pro
                    Case "Scene=         "
                        addvid.scene = pro
                    Case "Algorithm=     "
                        addvid.algorithm = pro
                    Case "Subpixel=      "
                        addvid.subpixel = pro
                    Case "Stats=         "
                        addvid.stats = pro
                    Case "MinQ=          "
                        addvid.minQ = pro
                    Case "MaxQ=          "
                        addvid.maxQ = pro
                    Case "MaxQD=         "
                        addvid.MaxQD = pro
                    Case "IandP=         "
                        addvid.iandp = pro
                    Case "PandB=         "
                        addvid.pandb = pro
                    Case "ChromaQP=      "
                        addvid.chromaQP = pro
                    Case "BFrames=       "
                        addvid.bframes = pro
                    ' Accepts both a flag and a number: "True" maps to 2, matching the default,
                    ' "False" maps to 0, and anything else goes through Val.
                    Case "Pyramid=       "
                        Select Case pro
                            Case "True"
                                addvid.pyramid = 2
                            Case "False"
                                addvid.pyramid = 0
                            Case Else
                                addvid.pyramid = Val(pro)
                        End Select

                    Case "RDO=           "
                        addvid.rdo = pro
                    Case "Weighted=      "
                        addvid.weighted = pro
                    Case "Bidirectional= "
                        addvid.bidirectional = pro
                    Case "BMode=         "
                        addvid.bmode = pro
                    Case "Bias=          "
                        addvid.bias = pro
                    Case "ADCT=          "
                        addvid.adct = pro
                    Case "i4x4=          "
                        addvid.i4x4 = pro
                    Case "p4x4=          "
                        addvid.p4x4 = pro
                    Case "i8x8=          "
                        addvid.i8x8 = pro
                    Case "p8x8=          "
                        addvid.p8x8 = pro
                    Case "b8x8=          "
                        addvid.b8x8 = pro
                    Case "PNSR=          "
                        addvid.pnsr = pro
                    Case "SSIM=          "
                        addvid.ssim = pro
                    Case "Interlaced=    "
                        addvid.interlaced = pro
                    Case "Keyframe=      "
                        addvid.keyframe = pro
                    Case "GOP=           "
                        addvid.gop = pro
                    Case "Noise=         "
                        addvid.noise = pro
                    Case "Threads=       "
                        addvid.threads = pro
                    Case "Trellis=       "
                        addvid.trellis = pro
                    Case "RefFrames=     "
                        addvid.refframes = pro
                    Case "Mixed=         "
                        addvid.mixed = pro
                    Case "CABAC=         "
                        addvid.cabac = pro
                    Case "DCT=           "
                        addvid.dct = pro
                    Case "PSkip=         "
                        addvid.pskip = pro

                    Case "Directshow=    "
                        addvid.directshow = pro
                    Case "Upscale=       "
                        addvid.upscale = pro
                    Case "AAC=           "
                        addvid.AAC = pro
                    Case "BlackBars=     "
                        addvid.blackbars = pro
                    Case "UseOAspect=    "
                        addvid.UseOAspect = pro
                    Case "OAspect=       "
                        Select Case pro
                            Case "16:9"
                                addvid.OAspect = 16 / 9
                            Case "16/9"
                                addvid.OAspect = 16 / 9
                            Case "4:3"
                                addvid.OAspect = 4 / 3
                            Case "4/3"
                                addvid.OAspect = 4 / 3
                            Case Else
                                addvid.OAspect = Val(pro)
                        End Select

                    Case "NoResize=      "
                        addvid.NoResize = pro
                    Case "NoAudio=       "
                        addvid.NoAudio = pro
                    Case "UseSubs=       "
                        addvid.usesubs = pro
                    Case "FastPass1=     "
                        addvid.fastpass1 = pro
                    ' Same scheme as Pyramid: "True" is 1, "False" is 0, and other text goes
                    ' through Val.
                    Case "Adaptive=      "
                        Select Case pro
                            Case "True"
                                addvid.adaptive = 1
                            Case "False"
                                addvid.adaptive = 0
                            Case Else
                                addvid.adaptive = Val(pro)
                        End Select
                    Case "PsyRD=         "
                        ' Same comma-to-point swap as Quality, since PsyRD and AQStrength are
                        ' fractional; Profile_save writes both with the invariant culture, so they
                        ' come back with a point.
                        addvid.psyrd = Val(Replace(pro, ",", "."))
                    Case "PsyTrellis=    "
                        addvid.psytrellis = Val(pro)
                    Case "Inter=         "
                        addvid.inter = Val(pro)
                    Case "Intra=         "
                        addvid.intra = Val(pro)
                    Case "AQMode=        "
                        addvid.aqmode = Val(pro)
                    Case "AQStrength=    "
                        addvid.aqstrength = Val(Replace(pro, ",", "."))
                    Case "RemuxVideo=    "
                        addvid.remuxvideo = pro
                    Case "ADirectshow=   "
                        addvid.ADirectshow = pro
                    Case "Blu-ray=       "
                        addvid.bluray = pro
                    Case "AACMode=       "
                        addvid.AACMode = Val(pro)
                    Case "FullRange=     "
                        addvid.fullrange = pro
                    Case "ForceSample=   "
                        addvid.forcesample = pro
                    Case "SampleRate=    "
                        addvid.samplerate = Val(pro)

                    Case "Partitions=    "
                        addvid.partitions = pro
                    Case "Lookahead=     "
                        addvid.lookahead = Val(pro)
                    Case "MBTree=        "
                        addvid.mbtree = pro
                    ' The NoPsycho key fills the psychovisual field directly, without inversion;
                    ' Profile_save writes NoPsycho when psychovisual is True.
                    Case "NoPsycho=      "
                        addvid.psychovisual = pro
                    Case "Preset=        "
                        addvid.preset = Val(pro)
                    Case "Tuning=        "
                        addvid.tuning = pro
                    Case "CustomCMD=     "
                        addvid.custom = pro

                    Case "Slices=        "
                        addvid.slices = Val(pro)
                    Case "MaxSlices=     "
                        addvid.maxslice = Val(pro)
                    Case "MaxSliceMbs=   "
                        addvid.maxslicembs = Val(pro)
                    Case "WeightP=       "
                        addvid.weightp = Val(pro)
                    Case "SceneCut=      "
                        addvid.scenecut = pro
                    Case "AUD=           "
                        addvid.aud = pro
                    Case "NAL-HRD=       "
                        addvid.nalhrd = pro
                End Select
            End If
            ' Tested after the key switch, so the END line itself only ends the block; lines after
            ' it are skipped until a matching "Profile=" line sets OnProfile again.
            If Len(OnProf) >= 3 And Mid(OnProf, 1, 3) = "END" Then
                OnProfile = 0
            End If
        End While
        sr.Close()

        Dim atracks As List(Of track)
        atracks = addvid.tracks

        ' Neither separatefile nor tracks is set by the parser above; when separatefile is True,
        ' each track receives the profile's audio settings.
        If addvid.separatefile = True Then
            Dim atrack As New track

            For i = 0 To atracks.Count - 1
                ' Each element is read out, changed and stored back at the same index, which keeps
                ' the change in the list whether track is a structure or a class.
                atrack = atracks(i)
                atrack.downmix = addvid.Downmix
                atrack.custombitrate = addvid.CustomABitrate
                atrack.bitrate = addvid.ABitrate
                atrack.remux = addvid.remuxaudio
                atrack.delay = addvid.delay
                atrack.AAC = addvid.AAC
                atrack.directshow = addvid.ADirectshow
                atrack.samplerate = addvid.samplerate
                atrack.forcesample = addvid.forcesample
                atracks(i) = atrack
            Next

        End If

        addvid.tracks = atracks

        Return addvid
    End Function

    ''' <summary>
    ''' Applies the queue: for each name in updating, the block from Profiles.bak is parsed and
    ''' saved into Profiles.ini, replacing any block of that name. Profiles.bak is deleted
    ''' afterwards even when the queue is empty, and then the form closes; OK, Cancel and Load all
    ''' end here.
    ''' </summary>
    Sub UpdateProfiles()
        Dim pdirbackup As String = appdir & "\Profiles.bak"

        Dim strProf As String
        Dim editvid As video

        For Each strProf In updating
            editvid = Profile_Change(strProf, pdirbackup)
            ' The block is rebuilt from parsed values, so only keys Profile_Change knows survive,
            ' and values equal to their defaults are dropped.
            Profile_save(editvid)
        Next

        ' Load opens Profiles.bak without checking, so the file must exist again before this form
        ' is next loaded; File.Delete does not throw when the file is already missing.
        System.IO.File.Delete(pdirbackup)

        ' Also reached from inside Load when nothing needs a choice, which closes the form before
        ' it is shown.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the block for prof.Profile in Profiles.ini with a freshly written one. Profiles.ini
    ''' is moved to Profiles.tmp, copied back line by line without the old block, and the new block
    ''' is appended at the end. A leftover Profiles.tmp is removed first, because File.Move throws
    ''' when the destination is present. The whole file is rewritten once for each saved profile.
    ''' </summary>
    Sub Profile_save(ByVal prof As video)
        Dim sw As StreamWriter
        ' 1 while copying the lines of the block being replaced; those lines are dropped up to the
        ' END that closes it.
        Dim remove As Integer = 0

        ' With no Profiles.ini the copy step is skipped, and the new file holds only this block.
        If File.Exists(appdir & "\Profiles.ini") Then
            If File.Exists(appdir & "\Profiles.tmp") Then File.Delete(appdir & "\Profiles.tmp")
            File.Move(appdir & "\Profiles.ini", appdir & "\Profiles.tmp")
        End If

        ' The new Profiles.ini starts empty; until the copy below finishes, the old content exists
        ' only in Profiles.tmp.
        sw = File.CreateText(appdir & "\Profiles.ini")
        If File.Exists(appdir & "\Profiles.tmp") Then
            Dim pold As String
            Dim profOld As String
            Dim sr As IO.StreamReader
            sr = IO.File.OpenText(appdir & "\Profiles.tmp")
            While sr.Peek > -1
                System.Windows.Forms.Application.DoEvents()
                pold = sr.ReadLine

                ' A "Profile=" line naming prof.Profile starts the block to drop; the test runs
                ' before the write below, so the name line itself is dropped too.
                If Len(pold) >= 8 And Mid(pold, 1, 8) = "Profile=" Then
                    profOld = Mid(pold, 9, Len(pold) - 8)
                    If profOld = prof.Profile Then remove = 1
                End If


                ' Blank lines are never copied. Separators come only from the END handling, so
                ' repeated saves do not pile up empty lines.
                If remove = 0 And Not pold = "" Then
                    sw.WriteLine(pold)
                End If

                ' The END of a dropped block is not written, because remove is still 1 above, but
                ' the blank line after it is; each kept block gets END followed by exactly one
                ' blank line.
                If Len(pold) >= 3 And Mid(pold, 1, 3) = "END" Then
                    remove = 0
                    sw.WriteLine()
                End If
            End While
            sr.Close()
            File.Delete(appdir & "\Profiles.tmp")
        End If

        ' Writes "Profile=", "Version=" and then only the keys whose values differ from
        ' Set_defaults, many of them only while their enabling switch is on: CropL is written only
        ' if CustomCrop is True, so a crop value under a disabled switch reads back as 0. Inverted
        ' keys mirror the reader: MKV True writes "MP4=False". IIf evaluates every argument, so
        ' all value conversions run whether or not the key is kept. The text ends with END and a
        ' line break, and WriteLine adds another, leaving a blank line after the block.
        sw.WriteLine( _
"Profile=" & prof.Profile & vbCrLf & _
"Version=       " & version & vbCrLf & _
IIf(Not prof.MKV = False, "MP4=           " & CStr(Not prof.MKV) & vbCrLf, "") & _
IIf(prof.iPod And prof.MKV = False, "iPod=          " & CStr(prof.iPod) & vbCrLf, "") & _
IIf(prof.remuxaudio = True, "Recompressed=  " & CStr(prof.remuxaudio) & vbCrLf, "") & _
IIf(prof.onepass = True, "1Pass=         " & CStr(prof.onepass) & vbCrLf, "") & _
IIf(prof.CQ = True And prof.onepass = True, "CQ=            " & CStr(prof.CQ) & vbCrLf, "") & _
IIf(prof.Quality > 0 And prof.CQ = True And prof.onepass = True, "Quality=         " & prof.Quality.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
IIf(prof.CustomSize = True, "AutoSize=      " & CStr(Not prof.CustomSize) & vbCrLf, "") & _
IIf(prof.UseAspect = True, "Aspect=        " & CStr(prof.UseAspect) & vbCrLf, "") & _
IIf(prof.AspectRatio <> 16 / 9 And prof.UseAspect = True, "Ratio=         " & prof.AspectRatio.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
IIf(prof.CustomX > 0 And prof.CustomSize = True, "CustomX=       " & CStr(prof.CustomX) & vbCrLf, "") & _
IIf(prof.CustomY > 0 And prof.CustomSize = True, "CustomY=       " & CStr(prof.CustomY) & vbCrLf, "") & _
IIf(prof.MaxSize = True, "MaxSize=       " & CStr(prof.MaxSize) & vbCrLf, "") & _
IIf(prof.MaxX > 0 And prof.MaxSize = True, "MaxX=          " & CStr(prof.MaxX) & vbCrLf, "") & _
IIf(prof.MaxY > 0 And prof.MaxSize = True, "MaxY=          " & CStr(prof.MaxY) & vbCrLf, "") & _
IIf(prof.autocrop = True, "AutoCrop=      " & CStr(prof.autocrop) & vbCrLf, "") & _
IIf(prof.CustomCrop = True, "CustomCrop=    " & CStr(prof.CustomCrop) & vbCrLf, "") & _
IIf(prof.CropL > 0 And prof.CustomCrop = True, "CropL=         " & CStr(prof.CropL) & vbCrLf, "") & _
IIf(prof.CropT > 0 And prof.CustomCrop = True, "CropT=         " & CStr(prof.CropT) & vbCrLf, "") & _
IIf(prof.CropR > 0 And prof.CustomCrop = True, "CropR=         " & CStr(prof.CropR) & vbCrLf, "") & _
IIf(prof.CropB > 0 And prof.CustomCrop = True, "CropB=         " & CStr(prof.CropB) & vbCrLf, "") & _
IIf(prof.Deinterlace = True, "Deinterlace=   " & CStr(prof.Deinterlace) & vbCrLf, "") & _
IIf(prof.DoubleFPS = True And prof.Deinterlace = True, "Double=        " & CStr(prof.DoubleFPS) & vbCrLf, "") & _
IIf(prof.fieldorder <> "TFF" And prof.DoubleFPS = True And prof.Deinterlace = True, "FieldOrder=    " & prof.fieldorder & vbCrLf, "") & _
IIf(prof.CustomBitrate = True, "AutoBitrate=   " & CStr(Not prof.CustomBitrate) & vbCrLf, "") & _
IIf(prof.CustomABitrate = True, "CustomABitrate=" & CStr(prof.CustomABitrate) & vbCrLf, "") & _
IIf(prof.ABitrate <> 192 And prof.CustomABitrate = True, "ABitrate=      " & CStr(prof.ABitrate) & vbCrLf, "") & _
IIf(prof.VBitrate > 0 And prof.CustomBitrate = True, "VBitrate=      " & CStr(prof.VBitrate) & vbCrLf, "") & _
IIf(prof.Downmix = True, "Downmix=       " & CStr(prof.Downmix) & vbCrLf, "") & _
IIf(prof.EnforceProfile = True, "EnforceProfile=" & CStr(prof.EnforceProfile) & vbCrLf, "") & _
IIf(prof.X264Profile <> "High" And prof.EnforceProfile = True, "X264Profile=   " & prof.X264Profile & vbCrLf, "") & _
IIf(prof.x264level > 0 And prof.EnforceProfile = True, "Level=         " & CStr(prof.x264level) & vbCrLf, "") & _
IIf(prof.usemaxrate = True, "UseMaxRate=    " & CStr(prof.usemaxrate) & vbCrLf, "") & _
IIf(prof.maxbitrate > 0 And prof.usemaxrate = True, "MaxRate=       " & CStr(prof.maxbitrate) & vbCrLf, "") & _
IIf(prof.usetargetsize = True, "TargetSize=    " & CStr(prof.usetargetsize) & vbCrLf, "") & _
IIf(prof.changefps = True, "ChangeFPS=     " & CStr(prof.changefps) & vbCrLf, "") & _
IIf(prof.customfps <> 23.976 And prof.changefps = True, "FPS=           " & CStr(prof.customfps) & vbCrLf, "") & _
IIf(prof.filesize > 0 And prof.usetargetsize = True, "FileSize=      " & CStr(prof.filesize) & vbCrLf, "") & _
IIf(prof.filesizebytes <> "MiB" And prof.usetargetsize = True, "Bytes=         " & prof.filesizebytes & vbCrLf, "") & _
IIf(prof.deblocking = False, "Deblocking=    " & CStr(prof.deblocking) & vbCrLf, "") & _
IIf(prof.strength <> 0 And prof.deblocking = True, "Strength=      " & CStr(prof.strength) & vbCrLf, "") & _
IIf(prof.thresh <> 0 And prof.deblocking = True, "Thresh=        " & CStr(prof.thresh) & vbCrLf, "") & _
IIf(prof.buffer > 0, "Buffer=        " & CStr(prof.buffer) & vbCrLf, "") & _
IIf(Math.Round(prof.ibuffer, 1) <> 0.9, "IBuffer=       " & CStr(prof.ibuffer) & vbCrLf, "") & _
IIf(prof.variance <> 1, "Variance=      " & CStr(prof.variance) & vbCrLf, "") & _
IIf(Math.Round(prof.QC, 1) <> 0.6, "QC=            " & CStr(prof.QC) & vbCrLf, "") & _
IIf(prof.blur <> 20, "Blur=          " & CStr(prof.blur) & vbCrLf, "") & _
IIf(prof.blurq <> 0.5, "BlurQ=         " & CStr(prof.blurq) & vbCrLf, "") & _
IIf(prof.chroma = False, "Chroma=        " & CStr(prof.chroma) & vbCrLf, "") & _
IIf(prof.range <> 24, "Range=         " & CStr(prof.range) & vbCrLf, "") & _
IIf(prof.scene <> 40, "Scene=         " & CStr(prof.scene) & vbCrLf, "") & _
IIf(prof.algorithm <> 1, "Algorithm=     " & CStr(prof.algorithm) & vbCrLf, "") & _
IIf(prof.subpixel <> 6, "Subpixel=      " & CStr(prof.subpixel) & vbCrLf, "") & _
IIf(prof.stats <> "video.stats", "Stats=         " & prof.stats & vbCrLf, "") & _
IIf(prof.minQ > 1, "MinQ=          " & CStr(prof.minQ) & vbCrLf, "") & _
IIf(prof.maxQ < 51, "MaxQ=          " & CStr(prof.maxQ) & vbCrLf, "") & _
IIf(prof.MaxQD <> 4, "MaxQD=         " & CStr(prof.MaxQD) & vbCrLf, "") & _
IIf(Math.Round(prof.iandp, 1) <> 1.4, "IandP=         " & CStr(prof.iandp) & vbCrLf, "") & _
IIf(Math.Round(prof.pandb, 1) <> 1.3, "PandB=         " & CStr(prof.pandb) & vbCrLf, "") & _
IIf(prof.chromaQP <> 0, "ChromaQP=      " & CStr(prof.chromaQP) & vbCrLf, "") & _
IIf(prof.bframes <> 3, "BFrames=       " & CStr(prof.bframes) & vbCrLf, "") & _
IIf(prof.pyramid < 2, "Pyramid=       " & CStr(prof.pyramid) & vbCrLf, "") & _
IIf(prof.rdo = False, "RDO=           " & CStr(prof.rdo) & vbCrLf, "") & _
IIf(prof.weighted = False, "Weighted=      " & CStr(prof.weighted) & vbCrLf, "") & _
IIf(prof.bidirectional = False, "Bidirectional= " & CStr(prof.bidirectional) & vbCrLf, "") & _
IIf(prof.bmode <> 1, "BMode=         " & CStr(prof.bmode) & vbCrLf, "") & _
IIf(prof.bias <> 0, "Bias=          " & CStr(prof.bias) & vbCrLf, "") & _
IIf(prof.adct = False, "ADCT=          " & CStr(prof.adct) & vbCrLf, "") & _
IIf(prof.i4x4 = False, "i4x4=          " & CStr(prof.i4x4) & vbCrLf, "") & _
IIf(prof.p4x4 = False, "p4x4=          " & CStr(prof.p4x4) & vbCrLf, "") & _
IIf(prof.i8x8 = False, "i8x8=          " & CStr(prof.i8x8) & vbCrLf, "") & _
IIf(prof.p8x8 = False, "p8x8=          " & CStr(prof.p8x8) & vbCrLf, "") & _
IIf(prof.b8x8 = False, "b8x8=          " & CStr(prof.b8x8) & vbCrLf, "") & _
IIf(prof.pnsr = True, "PNSR=          " & CStr(prof.pnsr) & vbCrLf, "") & _
IIf(prof.ssim = True, "SSIM=          " & CStr(prof.ssim) & vbCrLf, "") & _
IIf(prof.interlaced = True, "Interlaced=    " & CStr(prof.interlaced) & vbCrLf, "") & _
IIf(prof.keyframe <> 250, "Keyframe=      " & CStr(prof.keyframe) & vbCrLf, "") & _
IIf(prof.gop <> 25, "GOP=           " & CStr(prof.gop) & vbCrLf, "") & _
IIf(prof.noise <> 0, "Noise=         " & CStr(prof.noise) & vbCrLf, "") & _
IIf(prof.threads > 0, "Threads=       " & CStr(prof.threads) & vbCrLf, "") & _
IIf(prof.trellis <> 1, "Trellis=       " & CStr(prof.trellis) & vbCrLf, "") & _
IIf(prof.refframes <> 3, "RefFrames=     " & CStr(prof.refframes) & vbCrLf, "") & _
IIf(prof.mixed = False, "Mixed=         " & CStr(prof.mixed) & vbCrLf, "") & _
IIf(prof.cabac = False, "CABAC=         " & CStr(prof.cabac) & vbCrLf, "") & _
IIf(prof.dct = True, "DCT=           " & CStr(prof.dct) & vbCrLf, "") & _
IIf(prof.pskip = False, "PSkip=         " & CStr(prof.pskip) & vbCrLf, "") & _
IIf(prof.directshow = True, "Directshow=    " & CStr(prof.directshow) & vbCrLf, "") & _
IIf(prof.upscale = True And prof.MaxSize = True, "Upscale=       " & CStr(prof.upscale) & vbCrLf, "") & _
IIf(prof.AAC = True And prof.MKV = True And prof.bluray = False, "AAC=           " & CStr(prof.AAC) & vbCrLf, "") & _
IIf(prof.blackbars = True And prof.MaxSize = True, "BlackBars=     " & CStr(prof.blackbars) & vbCrLf, "") & _
IIf(prof.UseOAspect = True And prof.MaxSize = True And prof.blackbars = True, "UseOAspect=    " & CStr(prof.UseOAspect) & vbCrLf, "") & _
IIf(prof.OAspect <> 16 / 9 And prof.MaxSize = True And prof.blackbars = True And prof.UseOAspect = True, "OAspect=       " & CStr(prof.OAspect) & vbCrLf, "") & _
IIf(prof.NoResize = True, "NoResize=      " & CStr(prof.NoResize) & vbCrLf, "") & _
IIf(prof.NoAudio = True, "NoAudio=       " & CStr(prof.NoAudio) & vbCrLf, "") & _
IIf(prof.usesubs = True, "UseSubs=       " & CStr(prof.usesubs) & vbCrLf, "") & _
IIf(prof.fastpass1 = True, "FastPass1=     " & CStr(prof.fastpass1) & vbCrLf, "") & _
IIf(prof.adaptive <> 1, "Adaptive=      " & CStr(prof.adaptive) & vbCrLf, "") & _
IIf(prof.psyrd <> 1, "PsyRD=         " & prof.psyrd.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
IIf(prof.psytrellis > 0, "PsyTrellis=    " & CStr(prof.psytrellis) & vbCrLf, "") & _
IIf(prof.inter <> 21, "Inter=         " & CStr(prof.inter) & vbCrLf, "") & _
IIf(prof.intra <> 11, "Intra=         " & CStr(prof.intra) & vbCrLf, "") & _
IIf(prof.aqmode <> 1, "AQMode=        " & CStr(prof.aqmode) & vbCrLf, "") & _
IIf(prof.aqstrength <> 1, "AQStrength=    " & prof.aqstrength.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf, "") & _
IIf(prof.remuxvideo = True, "RemuxVideo=    " & CStr(prof.remuxvideo) & vbCrLf, "") & _
IIf(prof.ADirectshow = True, "ADirectshow=   " & CStr(prof.ADirectshow) & vbCrLf, "") & _
IIf(prof.bluray = True, "Blu-ray=       " & CStr(prof.bluray) & vbCrLf, "") & _
IIf(prof.AACMode > 0 And (prof.AAC = True Or prof.MKV = False) And prof.bluray = False, "AACMode=       " & CStr(prof.AACMode) & vbCrLf, "") & _
IIf(prof.fullrange = True, "FullRange=     " & CStr(prof.fullrange) & vbCrLf, "") & _
IIf(prof.forcesample = True, "ForceSample=   " & CStr(prof.forcesample) & vbCrLf, "") & _
IIf(prof.samplerate <> 48000 And prof.forcesample = True, "SampleRate=    " & CStr(prof.samplerate) & vbCrLf, "") & _
IIf(prof.partitions <> "All", "Partitions=    " & prof.partitions & vbCrLf, "") & _
IIf(prof.lookahead <> 40, "Lookahead=     " & CStr(prof.lookahead) & vbCrLf, "") & _
IIf(prof.mbtree = False, "MBTree=        " & CStr(prof.mbtree) & vbCrLf, "") & _
IIf(prof.psychovisual = True, "NoPsycho=      " & CStr(prof.psychovisual) & vbCrLf, "") & _
IIf(prof.preset <> 4, "Preset=        " & CStr(prof.preset) & vbCrLf, "") & _
IIf(prof.tuning <> "Default", "Tuning=        " & prof.tuning & vbCrLf, "") & _
IIf(prof.custom <> "", "CustomCMD=     " & prof.custom & vbCrLf, "") & _
IIf(prof.slices > 0, "Slices=        " & CStr(prof.slices) & vbCrLf, "") & _
IIf(prof.maxslice > 0, "MaxSlices=     " & CStr(prof.maxslice) & vbCrLf, "") & _
IIf(prof.maxslicembs > 0, "MaxSliceMbs=   " & CStr(prof.maxslicembs) & vbCrLf, "") & _
IIf(prof.weightp < 2, "WeightP=       " & CStr(prof.weightp) & vbCrLf, "") & _
IIf(prof.scenecut = False, "SceneCut=      " & CStr(prof.scenecut) & vbCrLf, "") & _
IIf(prof.aud = True, "AUD=           " & CStr(prof.aud) & vbCrLf, "") & _
IIf(prof.nalhrd = True, "NAL-HRD=       " & CStr(prof.nalhrd) & vbCrLf, "") & _
 "END" & vbCrLf)


        'DONE
        sw.Close()
    End Sub

End Class
