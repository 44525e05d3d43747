''' <summary>
''' Wait dialog shown while tsMuxer remuxes an EVO file; the caller shows and closes it.
''' </summary>
Public Class TSMuxer

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        MyBase.SetVisibleCore(value)
        ' The callers block in WaitForExit right after Show, so the window paints itself here.
        If value Then Application.DoEvents()
    End Sub

End Class
