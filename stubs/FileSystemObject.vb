' Stand-in for Scripting.FileSystemObject, the COM class of the Windows Script Runtime, which
' does not exist here. Only the members that the program calls, doing the work with System.IO.
Namespace Global.Scripting
    Public Class FileSystemObject
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return IO.File.Exists(FileSpec)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return IO.Directory.Exists(FolderSpec)
        End Function

        Public Sub CreateFolder(ByVal Path As String)
            IO.Directory.CreateDirectory(Path)
        End Sub

        Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            IO.File.Copy(Source, Destination, OverWriteFiles)
        End Sub

        ' Copies the folder Source, with all its files and subfolders, as the folder Destination.
        Public Sub CopyFolder(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            IO.Directory.CreateDirectory(Destination)
            For Each f As String In IO.Directory.GetFiles(Source)
                IO.File.Copy(f, IO.Path.Combine(Destination, IO.Path.GetFileName(f)), OverWriteFiles)
            Next
            For Each d As String In IO.Directory.GetDirectories(Source)
                CopyFolder(d, IO.Path.Combine(Destination, IO.Path.GetFileName(d)), OverWriteFiles)
            Next
        End Sub

        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            IO.File.Delete(FileSpec)
        End Sub

        Public Sub MoveFile(ByVal Source As String, ByVal Destination As String)
            IO.File.Move(Source, Destination)
        End Sub
    End Class
End Namespace
