Option Strict Off
Option Explicit On
Imports System.IO
Imports Ionic.Zip

''' <summary>
''' One file into a zip and back (the self-update's cylavik-exe.zip), through DotNetZip.
''' </summary>
Public Class ZipUtil

    Public Sub CompressFile(ByVal sourceFile As String, ByVal sZipFile As String)
        Using zip As New ZipFile()
            zip.AddFile(sourceFile, String.Empty)
            zip.Save(sZipFile)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the first file of the zip to targetFile; a name without a folder is put beside the
    ''' zip.
    ''' </summary>
    Public Sub DecompressFile(ByVal sZipFile As String, ByVal targetFile As String)
        If Not Path.IsPathRooted(targetFile) Then
            targetFile = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(sZipFile)), targetFile)
        End If
        Using zip As ZipFile = ZipFile.Read(sZipFile)
            For Each entry As ZipEntry In zip
                If Not entry.IsDirectory Then
                    Using fs As New FileStream(targetFile, FileMode.Create, FileAccess.Write)
                        entry.Extract(fs)
                    End Using
                    Exit For
                End If
            Next
        End Using
    End Sub

End Class
