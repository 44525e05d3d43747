' Stand-in for the Windows 7 taskbar COM library (TaskbarLib): there is no taskbar button here, so it
' only keeps the progress state and value it was last given.
Namespace TaskbarLib
    Public Enum TBPFLAG
        TBPF_NOPROGRESS = 0
        TBPF_INDETERMINATE = 1
        TBPF_NORMAL = 2
    End Enum

    ' A class, not an interface, because the program imports its name.
    Public Class TaskbarList
        Public State As TBPFLAG
        Public Completed, Total As ULong

        Public Sub SetProgressValue(ByVal hwnd As Integer, ByVal completed As ULong, ByVal total As ULong)
            Me.Completed = completed
            Me.Total = total
        End Sub

        Public Sub SetProgressState(ByVal hwnd As Integer, ByVal state As TBPFLAG)
            Me.State = state
        End Sub
    End Class

    Public Class TaskbarListClass
        Inherits TaskbarList
    End Class
End Namespace
