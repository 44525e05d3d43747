''' <summary>
''' Shows an about dialog that closes on a button press and opens web pages from a set of link
''' labels. A click on a wired label runs a handler that passes one fixed address to Process.Start,
''' which leaves the opening to the program the system associates with web addresses. The handlers
''' share no state and need no order of calls. The only precondition is that InitializeComponent has
''' created the controls their Handles clauses refer to.
''' </summary>
Public Class About
    ''' <summary>
    ''' Any code that touches the labels or the close button must come after InitializeComponent,
    ''' since those controls do not exist before it runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Me.Close ends the dialog without saving anything or handing data back, so the caller learns
    ''' nothing from this handler beyond the form closing.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Giving Process.Start an address instead of a program path asks the shell to open it with the
    ''' registered browser. If no program is registered, Process.Start throws and the exception
    ''' leaves this click handler.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://forum.doom9.org/archive/index.php/t-87602.html")
    End Sub

    ''' <summary>
    ''' Every click starts a new process, so clicking the same label twice opens the page twice;
    ''' nothing tracks an earlier launch.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://hmd.c58.ru/files.html")
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        System.Diagnostics.Process.Start("http://forum.doom9.org/showthread.php?t=70882&page=4")
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        System.Diagnostics.Process.Start("http://neuron2.net/decomb/decombnew.html")
    End Sub

    Private Sub LinkLabel5_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://neuron2.net/dgbob/dgbob.html")
    End Sub

    Private Sub LinkLabel6_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        System.Diagnostics.Process.Start("http://neuron2.net/dgmpgdec/dgmpgdec.html")
    End Sub

    Private Sub LinkLabel7_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        System.Diagnostics.Process.Start("http://ffmpeg.mplayerhq.hu/")
    End Sub

    Private Sub LinkLabel8_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel8.LinkClicked
        System.Diagnostics.Process.Start("http://code.google.com/p/ffmpegsource/")
    End Sub

    Private Sub LinkLabel9_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel9.LinkClicked
        System.Diagnostics.Process.Start("http://mediainfo.sourceforge.net/en")
    End Sub

    Private Sub LinkLabel10_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel10.LinkClicked
        System.Diagnostics.Process.Start("http://www.bunkus.org/videotools/mkvtoolnix/")
    End Sub

    Private Sub LinkLabel11_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked
        System.Diagnostics.Process.Start("http://kurtnoise.free.fr/mp4tools")
    End Sub

    ''' <summary>
    ''' Addresses are fixed in the code, so changing a destination means editing the string here and
    ''' rebuilding; no setting or resource overrides it.
    ''' </summary>
    Private Sub LinkLabel12_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel12.LinkClicked
        System.Diagnostics.Process.Start("http://www.nero.com/eng/nero-aac-codec.html")
    End Sub

    Private Sub LinkLabel13_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel13.LinkClicked
        System.Diagnostics.Process.Start("http://www.videolan.org/developers/x264.html")
    End Sub

    Private Sub LinkLabel14_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel14.LinkClicked
        System.Diagnostics.Process.Start("http://www.smlabs.net/tsmuxer_en.html")
    End Sub

    Private Sub LinkLabel15_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel15.LinkClicked
        System.Diagnostics.Process.Start("http://www.codeplex.com/NicAudio")
    End Sub

    Private Sub LinkLabel16_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel16.LinkClicked
        System.Diagnostics.Process.Start("http://forum.doom9.org/showthread.php?t=135855")
    End Sub

    Private Sub LinkLabel17_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel17.LinkClicked
        System.Diagnostics.Process.Start("http://neuron2.net/dgavcdec/dgavcdec.html")
    End Sub

    ''' <summary>
    ''' Labels and handlers are paired by their numeric suffix, so adding a link means adding a
    ''' label in the designer and a matching handler whose Handles clause names it.
    ''' </summary>
    Private Sub LinkLabel18_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel18.LinkClicked
        System.Diagnostics.Process.Start("http://avisynth.org.ru/yadif/yadif.html")
    End Sub
End Class
