Imports System.IO
Imports Xunit
Imports elraVel

' The file helpers Deploy and the daily backup call (Import.CopyFolder, Import.DeleteFilesByType).
Public Class ModFileTests

    ''' <summary>
    ''' Each call creates a new empty folder with a unique name under the temp path, so no test sees
    ''' files left by another.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "elravel_files_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub CopyFolderCopiesTheTreeAndReplacesFiles()
        ' The source holds a top-level file and a file in a subfolder, and the target already has
        ' an older Standard.htm plus keep.txt, which the source lacks.
        Dim src As String = NewFolder()
        File.WriteAllText(Path.Combine(src, "Standard.htm"), "new")
        Directory.CreateDirectory(Path.Combine(src, "images"))
        File.WriteAllText(Path.Combine(src, "images", "logo.png"), "png")
        Dim dst As String = NewFolder()
        File.WriteAllText(Path.Combine(dst, "Standard.htm"), "old")
        File.WriteAllText(Path.Combine(dst, "keep.txt"), "keep")

        ' With True as the third argument, the asserts expect existing target files to be
        ' overwritten; Using disposes the Import right after the one call.
        Using import As New elraVel.Import
            import.CopyFolder(src, dst, True)
        End Using

        ' Standard.htm now holds "new", the images subfolder was created with its file, and
        ' keep.txt survives, so the copy adds and replaces but deletes nothing.
        Assert.Equal("new", File.ReadAllText(Path.Combine(dst, "Standard.htm")))
        Assert.Equal("png", File.ReadAllText(Path.Combine(dst, "images", "logo.png")))
        Assert.Equal("keep", File.ReadAllText(Path.Combine(dst, "keep.txt")))
    End Sub

    <Fact>
    Public Sub CopyFolderSkipsATargetInsideTheSource()
        Dim src As String = NewFolder()
        File.WriteAllText(Path.Combine(src, "a.htm"), "a")
        ' The target lies inside the source, so walking the source tree would reach the target
        ' itself; a.htm must arrive, but no Backup folder may be nested in Backup.
        Dim dst As String = Path.Combine(src, "Backup")
        Using import As New elraVel.Import
            import.CopyFolder(src, dst, True)
        End Using
        Assert.True(File.Exists(Path.Combine(dst, "a.htm")))
        Assert.False(Directory.Exists(Path.Combine(dst, "Backup")))
    End Sub

    <Fact>
    Public Sub DeleteFilesByTypeDeletesOnlyThatTypeAtTopLevel()
        Dim dir As String = NewFolder()
        File.WriteAllText(Path.Combine(dir, "a.htm"), "a")
        File.WriteAllText(Path.Combine(dir, "a.rtf"), "a")
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        File.WriteAllText(Path.Combine(dir, "sub", "b.htm"), "b")
        Using import As New elraVel.Import
            import.DeleteFilesByType(dir, "*.htm")
        End Using
        ' Only top-level matches of "*.htm" go: a.rtf stays, and sub\b.htm stays because
        ' subfolders are not searched.
        Assert.False(File.Exists(Path.Combine(dir, "a.htm")))
        Assert.True(File.Exists(Path.Combine(dir, "a.rtf")))
        Assert.True(File.Exists(Path.Combine(dir, "sub", "b.htm")))
    End Sub

End Class
