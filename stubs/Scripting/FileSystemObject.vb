' Stand-in for the Windows Scripting Runtime's FileSystemObject (a COM library, not to be had
' here). It holds only CopyFolder, which modFile.clsFiler.copyFolder calls, and copies for real.
Imports System.IO

Namespace Scripting
    Public Class FileSystemObject
        ' Copies the folder Source with all its files and subfolders. A Destination that ends with
        ' a separator is an existing folder that receives Source as a subfolder; otherwise it is
        ' the name of the copy. Existing files are replaced only when OverWriteFiles is True.
        Public Sub CopyFolder(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            Dim src As String = localPath(Source).TrimEnd(Path.DirectorySeparatorChar)
            Dim dst As String = localPath(Destination)
            If dst.EndsWith(Path.DirectorySeparatorChar) Then dst = Path.Combine(dst, Path.GetFileName(src))
            copyTree(src, dst, OverWriteFiles)
        End Sub

        Private Sub copyTree(ByVal src As String, ByVal dst As String, ByVal overWrite As Boolean)
            Directory.CreateDirectory(dst)
            For Each f As String In Directory.GetFiles(src)
                File.Copy(f, Path.Combine(dst, Path.GetFileName(f)), overWrite)
            Next
            For Each d As String In Directory.GetDirectories(src)
                copyTree(d, Path.Combine(dst, Path.GetFileName(d)), overWrite)
            Next
        End Sub

        Private Function localPath(ByVal p As String) As String
            Return p.Replace("\"c, Path.DirectorySeparatorChar)
        End Function
    End Class
End Namespace
