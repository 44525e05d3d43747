Public Class AVSWAV

    ''' <summary>
    ''' InitializeComponent must run first, before any code touches the labels.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
