' Stands in for the sevZIP zip library (a native DLL that cannot be had here), with the functions
' 002's ci-web package calls (Forms/FrmFTPint.vb). The zips are made by the served DotNetZip:
' password-protected entries (classic zip encryption), names relative to the root folder set.
' The module is in the global namespace, so the callers' unqualified sevZIP_ calls bind here.
Imports System.IO
Imports Ionic.Zip
Imports Ionic.Zlib

Public Module sevZIP

    Private _compressionRate As Integer = 6
    Private _includeSystemFiles As Boolean = True
    Private _includeHiddenFiles As Boolean = True
    Private _includeOnlyArchivFiles As Boolean = False
    Private _resetArchivBit As Integer = 0
    Private _tempPath As String = String.Empty
    Private _rootDir As String = String.Empty
    Private _cancel As Boolean = False

    ''' <summary>
    ''' Takes the zip library's own serial; as the other stand-ins do with their library keys, it
    ''' keeps it and checks nothing.
    ''' </summary>
    Public Function sevZIP_Init(ByVal serial As String) As Boolean
        _cancel = False
        Return True
    End Function

    ''' <summary>
    ''' Language of the library's own messages; this one shows none.
    ''' </summary>
    Public Sub sevZIP_SetLanguage(ByVal language As Integer)
    End Sub

    ''' <summary>
    ''' Default compression level (0 stores, 9 packs best), used where a call gives none in 0..9.
    ''' </summary>
    Public Sub sevZIP_SetCompressionRate(ByVal rate As Integer)
        _compressionRate = rate
    End Sub

    Public Sub sevZIP_IncludeSystemFiles(ByVal include As Boolean)
        _includeSystemFiles = include
    End Sub

    Public Sub sevZIP_IncludeHiddenFiles(ByVal include As Boolean)
        _includeHiddenFiles = include
    End Sub

    ''' <summary>
    ''' True packs only files whose archive attribute is set.
    ''' </summary>
    Public Sub sevZIP_IncludeOnlyArchivFiles(ByVal include As Boolean)
        _includeOnlyArchivFiles = include
    End Sub

    ''' <summary>
    ''' Non-zero clears the archive attribute of each file once it is packed.
    ''' </summary>
    Public Sub sevZip_ResetArchivBit(ByVal reset As Integer)
        _resetArchivBit = reset
    End Sub

    ''' <summary>
    ''' Folder for the temporary file a zip is written through.
    ''' </summary>
    Public Sub sevZIP_SetTempPath(ByVal tempPath As String)
        _tempPath = tempPath
    End Sub

    ''' <summary>
    ''' Entry names are the file paths relative to this folder (files outside it keep their name).
    ''' </summary>
    Public Sub sevZIP_SetRootDir(ByVal rootDir As String)
        _rootDir = rootDir
    End Sub

    ''' <summary>
    ''' Stops a zip run in progress: the files not yet packed are left out.
    ''' </summary>
    Public Sub sevZIP_CancelZip()
        _cancel = True
    End Sub

    ''' <summary>
    ''' Adds one file to the zip (made when missing; an entry of the same name is replaced), with
    ''' the password when one is given. Returns the number of files added, or -1 on an error.
    ''' hWnd is the caller's status window, to which the native library reported progress.
    ''' </summary>
    Public Function sevZIP_ZipAddFileEx(ByVal zipName As String, ByVal fileName As String, ByVal password As String, ByVal compression As Integer, ByVal hWnd As Integer) As Integer
        _cancel = False
        Try
            Dim sFile As String = LocalPath(fileName)
            If Not File.Exists(sFile) Then Return -1
            Return WriteZip(zipName, New List(Of String) From {sFile}, password, compression)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Adds the files of a folder that match mask (with its subfolders when recurse is 1) to the
    ''' zip, with the password when one is given. Returns the number of files added, or -1 on an
    ''' error.
    ''' </summary>
    Public Function sevZIP_ZipFolderEx(ByVal zipName As String, ByVal folder As String, ByVal mask As String, ByVal recurse As Integer, ByVal password As String, ByVal compression As Integer, ByVal hWnd As Integer) As Integer
        _cancel = False
        Try
            Dim sFolder As String = LocalPath(folder)
            If Not Directory.Exists(sFolder) Then Return -1
            If String.IsNullOrEmpty(mask) Then mask = "*.*"
            Dim searchOption As SearchOption = If(recurse <> 0, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)
            Dim sZip As String = Path.GetFullPath(LocalPath(zipName))
            Dim files As New List(Of String)
            For Each sFile As String In Directory.GetFiles(sFolder, mask, searchOption)
                ' The zip being written may lie inside the folder.
                If String.Equals(Path.GetFullPath(sFile), sZip, StringComparison.OrdinalIgnoreCase) Then Continue For
                If FileWanted(sFile) Then files.Add(sFile)
            Next
            Return WriteZip(zipName, files, password, compression)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function FileWanted(ByVal sFile As String) As Boolean
        Dim attributes As FileAttributes = File.GetAttributes(sFile)
        If Not _includeSystemFiles AndAlso (attributes And FileAttributes.System) = FileAttributes.System Then Return False
        If Not _includeHiddenFiles AndAlso ((attributes And FileAttributes.Hidden) = FileAttributes.Hidden OrElse Path.GetFileName(sFile).StartsWith(".")) Then Return False
        If _includeOnlyArchivFiles AndAlso (attributes And FileAttributes.Archive) <> FileAttributes.Archive Then Return False
        Return True
    End Function

    Private Function WriteZip(ByVal zipName As String, ByVal files As List(Of String), ByVal password As String, ByVal compression As Integer) As Integer
        Dim sZip As String = LocalPath(zipName)
        Dim iAdded As Integer = 0
        Using zip As ZipFile = If(File.Exists(sZip), ZipFile.Read(sZip), New ZipFile(sZip))
            If Not String.IsNullOrEmpty(_tempPath) AndAlso Directory.Exists(LocalPath(_tempPath)) Then
                zip.TempFileFolder = LocalPath(_tempPath)
            End If
            zip.CompressionLevel = Level(compression)
            For Each sFile As String In files
                If _cancel Then Exit For
                Dim sEntry As String = EntryName(sFile)
                If zip.ContainsEntry(sEntry) Then zip.RemoveEntry(sEntry)
                Dim entry As ZipEntry = zip.AddEntry(sEntry, File.ReadAllBytes(sFile))
                entry.LastModified = File.GetLastWriteTime(sFile)
                If Not String.IsNullOrEmpty(password) Then
                    entry.Password = password
                    entry.Encryption = EncryptionAlgorithm.PkzipWeak
                End If
                iAdded += 1
            Next
            zip.Save()
        End Using
        If _resetArchivBit <> 0 Then
            For Each sFile As String In files
                File.SetAttributes(sFile, File.GetAttributes(sFile) And Not FileAttributes.Archive)
            Next
        End If
        Return iAdded
    End Function

    Private Function Level(ByVal compression As Integer) As CompressionLevel
        Dim iLevel As Integer = compression
        If iLevel < 0 OrElse iLevel > 9 Then iLevel = _compressionRate
        If iLevel < 0 OrElse iLevel > 9 Then iLevel = 6
        Return CType(iLevel, CompressionLevel)
    End Function

    ''' <summary>
    ''' The entry name of a file: its path below the root folder, with "/" between folders.
    ''' </summary>
    Private Function EntryName(ByVal sFile As String) As String
        Dim sFull As String = Path.GetFullPath(sFile)
        If Not String.IsNullOrEmpty(_rootDir) Then
            Dim sRoot As String = Path.GetFullPath(LocalPath(_rootDir)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            If sFull.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase) Then
                Return sFull.Substring(sRoot.Length).Replace(Path.DirectorySeparatorChar, "/"c)
            End If
        End If
        Return Path.GetFileName(sFull)
    End Function

    ''' <summary>
    ''' The callers build paths with "\"; this machine's separator is taken for it.
    ''' </summary>
    Private Function LocalPath(ByVal sPath As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return sPath
        Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Module
