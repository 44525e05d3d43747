' Stand-in for the iTunes COM library (iTunesLib): the library is a text file, one added file a line,
' at <application data>/iTunesLib/Library.txt.
Namespace iTunesLib
    Public Class IITOperationStatus
    End Class

    Public Class IITLibraryPlaylist
        Public Shared ReadOnly LibraryFile As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "iTunesLib", "Library.txt")

        ''' <summary>Adds the file to the library list; Nothing when the file doesn't exist.</summary>
        Public Function AddFile(ByVal filePath As String) As IITOperationStatus
            If Not File.Exists(filePath) Then Return Nothing
            Dim full As String = System.IO.Path.GetFullPath(filePath)
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(LibraryFile))
            File.AppendAllText(LibraryFile, full & Environment.NewLine)
            Return New IITOperationStatus
        End Function
    End Class

    Public Class iTunesApp
        Public ReadOnly LibraryPlaylist As New IITLibraryPlaylist
    End Class
End Namespace
