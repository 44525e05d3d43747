''' <summary>
''' Declares the AVC class, which has no members in this file.
''' </summary>
Public Class AVC


End Class
