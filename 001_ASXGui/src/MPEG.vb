''' <summary>
''' Wait dialog with no logic of its own; the caller shows and closes it.
''' </summary>
Public Class MPEG

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
