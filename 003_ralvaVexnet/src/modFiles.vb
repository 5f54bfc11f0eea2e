Option Compare Text
Imports System.IO

Module modFiles

    Public myFiles() As FileInfo

    Private _Get_AND_Copy_SubFoldersAlreadyDone As Boolean
    Public Property Get_AND_Copy_SubFoldersAlreadyDone() As Boolean
        Get
            Return _Get_AND_Copy_SubFoldersAlreadyDone
        End Get
        Set(value As Boolean)
            _Get_AND_Copy_SubFoldersAlreadyDone = value
        End Set
    End Property
    ''' <summary>
    ''' Ruft die Dateiliste ab und gibt sie als vorgefertigten String zurück
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <param name="str_Filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFileNames(Path As String, Optional str_Filename As String = "*.htm") As String
        ' The file mask is matched by GetFiles, so with the default "*.htm" only those files are
        ' read; the result also lands in the module-wide myFiles.
        Dim dir As New IO.DirectoryInfo(Path)
        Dim strTMP As String = String.Empty
        Try
            myFiles = dir.GetFiles(str_Filename)
        Catch ex As Exception
            WriteToEventLog("GetFileNamesList: " & ex.Message, EventLogEntryType.Error)
            ' On failure the caller gets an empty string and myFiles keeps whatever the previous
            ' call left in it.
            Return String.Empty
        End Try
        Dim Length As Integer
        ' An empty listing gives UBound -1, so the loop is skipped and the result is empty.
        For i = 0 To UBound(myFiles)
            ' Name minus extension: "Standard.htm" has length 12 and ".htm" length 4, so
            ' Substring(0, 8) gives "Standard".
            Length = myFiles(i).Extension.Length
            Dim Nameslength As Integer = myFiles(i).Name.Length
            Nameslength = Nameslength - Length
            ' Only the last file not starting with "__" survives; earlier names are overwritten,
            ' not joined.
            If Not myFiles(i).Name.StartsWith("__") Then
                strTMP = myFiles(i).Name.Substring(0, Nameslength)
            End If
        Next
        Return strTMP
    End Function
    ''' <summary>
    ''' Ruft die Dateiliste ab und gibt sie als ARRAY zurück
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <param name="searchPattern"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFileNamesList(Path As String, Optional searchPattern As String = "*.htm") As FileInfo()
        Dim dir As New IO.DirectoryInfo(Path)
        Dim MyFiles() As FileInfo = Nothing
        Try
            MyFiles = dir.GetFiles(searchPattern)
        Catch ex As Exception
            WriteToEventLog("GetFileNamesList: " & ex.Message, EventLogEntryType.Error)
        End Try
        ' Returns Nothing when the folder cannot be read and an empty array when nothing matches,
        ' so callers must handle both.
        Return MyFiles
    End Function
    Public Sub Get_AND_Delete_SubFolders(Path As String)
        For Each strTMP As String In Directory.GetDirectories(Path)
            Dim strJustFolderName As String = IO.Path.GetFileName(strTMP) ' Ordnername bekommen
            If Not strJustFolderName.StartsWith(".") Then ' Ausnahme wenn "." vorne dran ist - keine Löschung
                DeleteFiles(strTMP)
                ' ALLE Unterordner löschen rekursiv
                Directory.Delete(strTMP, True)
            End If
        Next strTMP
    End Sub
    ''' <summary>
    ''' Get_AND_Copy_SubFolders
    ''' </summary>
    ''' <param name="FromPath">
    ''' </param>
    ''' <param name="ToPath">
    ''' </param>
    ''' <remarks></remarks>
    Public Sub Get_AND_Copy_SubFolders(FromPath As String, ToPath As String)
        ' Wenn der Pfad geändert wurde, dann kopieren auf False setzen
        If LastPathForSave <> PathForSave Then
            ' A new save target must get its own copy, so the once-only flag is cleared when the
            ' path changes.
            If Get_AND_Copy_SubFoldersAlreadyDone = True Then
                Get_AND_Copy_SubFoldersAlreadyDone = False
            End If
        End If
        ' Nur einmal kopieren (um die Sicherungs-Routine nicht bei jedem Aufruf ausführen zu lassen)
        If Get_AND_Copy_SubFoldersAlreadyDone = False Then
            Try
                For Each strTMP As String In Directory.GetDirectories(FromPath)
                    ' This name is appended to ToPath unchanged, so both paths need the same
                    ' trailing backslash: "C:\A\Sig" with FromPath "C:\A\" and ToPath "D:\B\"
                    ' gives "D:\B\Sig".
                    Dim strJustFolderName As String = strTMP.Substring(FromPath.Length) ' Ordnername bekommen
                    Dim CopyNow As Boolean = True
                    ' Ausnahme wenn "." vorne dran ist - keine Sicherung
                    If IO.Path.GetFileName(strTMP).StartsWith(".") Then
                        CopyNow = False
                    End If
                    ' Ausnahme wenn "__" vorne dran ist - keine Sicherung
                    If IO.Path.GetFileName(strTMP).StartsWith("__") Then
                        CopyNow = False
                    End If
                    If CopyNow Then
                        CopyFolder(strTMP, ToPath & strJustFolderName)
                    End If
                Next strTMP
            Catch ex As Exception
                WriteToEventLog("Get_AND_Copy_SubFolders: " & ex.Message, EventLogEntryType.Error)
            End Try
            ' The flag is set even after an error, so a failed copy is not repeated until the save
            ' path changes.
            Get_AND_Copy_SubFoldersAlreadyDone = True
        End If
    End Sub
    ''' <summary>
    ''' CopyFolder
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <param name="NewPath"></param>
    ''' <param name="OverWrite"></param>
    ''' <remarks></remarks>
    Public Sub CopyFolder(Path As String, NewPath As String, Optional OverWrite As Boolean = True)
        Dim intCount As Integer

        ' Both lists are taken before NewPath is created, so a freshly created target is not
        ' copied into itself.
        Dim strFiles() As String = Directory.GetFiles(Path)
        ' Diese Directories auf neue kopieren
        Dim strDirectories() As String = Directory.GetDirectories(Path)

        If Not Directory.Exists(NewPath) Then

            ' Verzeichnis erstellen
            Directory.CreateDirectory(NewPath)
        End If

        'Alle Dateien kopieren
        For intCount = 0 To strFiles.Length - 1
            ' Thumbs.db is skipped; the lowercase compare catches any spelling of its case.
            If Not strFiles(intCount).ToLower.EndsWith("\thumbs.db") Then
                ' Bevor es kopiert wird - die Datei löschen - 07.08.2014
                Try
                    If OverWrite Then 'Wenn überschrieben werden soll, dann die alte Datei löschen
                        ' The target file name is the last "\" segment of the source: "C:\S\a.htm"
                        ' gives "a.htm".
                        If File.Exists(NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1)) Then
                            Try
                                ' knueppel aus dem Sack - dies funktioniert wenn es die js.-Dateien sind!!!!!!
                                File.Delete(NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1))
                            Catch ex As Exception
                                ' If the delete fails, attributes such as read-only are reset and
                                ' the delete is tried once more; a second failure is only logged
                                ' and the copy is still tried.
                                File.SetAttributes(NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1), FileAttributes.Normal)
                                File.Delete(NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1))
                            End Try
                        End If
                    End If
                Catch ex As Exception
                    WriteToEventLog("CopyFolder in FileDelete: " & ex.Message, EventLogEntryType.Error)
                End Try
                Try
                    ' File.Copy is called without overwrite, so an existing target makes both
                    ' tries fail and the exception leaves CopyFolder.
                    File.Copy(strFiles(intCount).ToString, NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1))
                Catch ex As Exception
                    File.SetAttributes(NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1), FileAttributes.Normal)
                    File.Copy(strFiles(intCount).ToString, NewPath & "\" & (strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strFiles(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1))
                End Try
            End If
        Next intCount

        'Alle Verzeichnisse ermitteln
        For intCount = 0 To strDirectories.Length - 1
            ' With Option Compare Text this test ignores case; it keeps a NewPath lying directly
            ' inside Path from being copied into itself. Subfolders are always copied with
            ' OverWrite True.
            If strDirectories(intCount) <> NewPath Then
                'Wiederholt sich mittels Sub CopyFolder()
                CopyFolder(strDirectories(intCount), NewPath & "\" & _
                        (strDirectories(intCount).ToString.Split(IO.Path.DirectorySeparatorChar))(strDirectories(intCount).ToString.Split(IO.Path.DirectorySeparatorChar).Length - 1), True)
            End If
        Next intCount
    End Sub

End Module
