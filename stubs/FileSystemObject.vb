' Stand-in for the COM scripting runtime's FileSystemObject (Windows only): the members that
' frmMain calls, done with System.IO.
Namespace Scripting
    Public Class FileSystemObject
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return System.IO.Directory.Exists(FolderSpec)
        End Function

        Public Sub CreateFolder(ByVal Path As String)
            System.IO.Directory.CreateDirectory(Path)
        End Sub
    End Class
End Namespace
