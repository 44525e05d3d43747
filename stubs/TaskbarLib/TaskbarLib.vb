' Stand-in for the Windows 7 taskbar COM library (TaskbarLib): there is no taskbar button here, so
' the progress it is given goes nowhere.
Namespace TaskbarLib
    Public Enum TBPFLAG
        TBPF_NOPROGRESS = 0
        TBPF_INDETERMINATE = 1
        TBPF_NORMAL = 2
    End Enum

    ' A class, not an interface, because the program imports its name.
    Public Class TaskbarList
        Public Sub SetProgressValue(ByVal hwnd As Integer, ByVal completed As ULong, ByVal total As ULong)
        End Sub

        Public Sub SetProgressState(ByVal hwnd As Integer, ByVal state As TBPFLAG)
        End Sub
    End Class

    Public Class TaskbarListClass
        Inherits TaskbarList
    End Class
End Namespace
