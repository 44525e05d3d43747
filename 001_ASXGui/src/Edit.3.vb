Imports System.Windows.Forms.Keys, System.Windows.Forms.Control, System.Math, System.Windows.Forms.Cursor, System.Text.RegularExpressions
Imports System.Runtime.InteropServices, System.IO, System.Environment
Partial Public Class Edit
    Inherits System.Windows.Forms.Form

    Friend edittracklist As New List(Of track)
    ''' <summary>
    ''' Read once when the form is created, before InitializeComponent; later changes to
    ''' editVid.OAspect are not picked up.
    ''' </summary>
    Private tempaspect As Double = editVid.OAspect
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
