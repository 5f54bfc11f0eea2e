' Helpers that prepare a user's Outlook signature folder: they work out the target folder, copy
' template, text and picture files from PathForOpen into PathForSave with variables replaced, and
' delete generated files there. They also pick group names by prefix, turn a file name into a byte
' array and format ISO week numbers. The methods share module-level state: PathForOpen,
' PathForSave, CurrentUser, mySettings, DebugMode and AutoCreateGroupList. DefineFilePathForSaving
' only returns the folder, so the caller must store it in PathForSave before the copy and delete
' helpers run. Most failures are written to the event log and not thrown; IsUnicode rethrows.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports Independentsoft.Webdav.Exchange
Imports SautinSoft

Partial Module garbeLor

    ''' <summary>
    ''' Collects the user's groups whose names start with SearchGroup and appends them to the
    ''' module-level AutoCreateGroupList. The list is not cleared here, so earlier entries stay in
    ''' it. The same list object is returned.
    ''' </summary>
    Public Function GetGroupsForCreateOf(ByVal SearchGroup As String, ByVal Delimiter As String) As List(Of String)
        ' Asterisks are removed, so a pattern such as "Sig*" becomes the plain prefix "Sig". Both
        ' sides are lowercased before StartsWith, so the match ignores case.
        SearchGroup = SearchGroup.Replace("*", "")

        If DebugMode Then WriteToEventLog("Search Usergroup " & SearchGroup, EventLogEntryType.Information)
        'Try to look if one of the Usergroups starts with the given Set
        Try
            For intCounter As Integer = 0 To CurrentUser.MemberOf.Count - 1
                If CurrentUser.MemberOf(intCounter).ToLower.StartsWith(SearchGroup.ToLower) Then
                    If DebugMode Then WriteToEventLog("GetGroupsForCreateOf User is Inside of Group: " & CurrentUser.MemberOf(intCounter), EventLogEntryType.Information)
                    AutoCreateGroupList.Add(CurrentUser.MemberOf(intCounter))
                    If DebugMode Then WriteToEventLog("GetGroupsForCreateOf Added: " & CurrentUser.MemberOf(intCounter), EventLogEntryType.Information)
                End If
            Next
            ' The list is sorted by full group name before the leading segment is removed, so the
            ' order follows the original names.
            AutoCreateGroupList.Sort()
            If DebugMode Then WriteToEventLog("Groups Sorted now", EventLogEntryType.Information)

            ' With a delimiter, the first segment of each name is dropped and the rest is joined
            ' again. For example, "Sig_Sales_EU" with "_" becomes "Sales_EU", and a name that
            ' holds no delimiter becomes an empty string.
            If Not String.IsNullOrEmpty(Delimiter) Then
                For i = 0 To AutoCreateGroupList.Count - 1
                    Dim templist As String() = AutoCreateGroupList(i).Split(Delimiter)
                    If templist.Length > 0 Then
                        AutoCreateGroupList(i) = String.Empty
                        For j_counter As Integer = 1 To templist.Length - 1
                            AutoCreateGroupList(i) = AutoCreateGroupList(i) & templist(j_counter)

                            If j_counter < templist.Length - 1 Then
                                AutoCreateGroupList(i) = AutoCreateGroupList(i) & Delimiter
                            End If
                        Next
                        If DebugMode Then WriteToEventLog("GetGroupsForCreateOf Group(" & i & "): " & AutoCreateGroupList(i), EventLogEntryType.Information)
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToEventLog("FoundUserInGroup error: " & ex.ToString, EventLogEntryType.Error)
        End Try

        Return AutoCreateGroupList
    End Function
    ''' <summary>
    ''' Builds a byte array from the name in which every character is followed by a zero byte,
    ''' ending in padding zeros. An empty name returns Nothing.
    ''' </summary>
    Public Function FilenameToBinary(ByVal s As String) As Byte()
        FilenameToBinary = Nothing
        Dim i As Integer
        Dim strString As String = String.Empty
        ' Wenn der Name leer ist, Exit
        If s.Length = 0 Then
            Exit Function
        End If
        ' Fehlende Werte mit 7C auffüllen
        For i = 0 To s.Length - 1
            ' For example, "ab" becomes "a|b|" here and then "a|b" after the trim below.
            strString = strString & s.Substring(i, 1) & "|"
        Next
        ' Letztes Zeichen wegnehmen
        s = strString.Substring(0, strString.Length - 1)
        ' "a|b" becomes "97 124 98", and splitting on spaces gives one decimal code per character.
        Dim strString1 As String() = Split(Convert2CharacterCode(s, True, True).ToString, " ")
        ' The array is three bytes longer than the separated string. For "a|b" it has indices 0 to
        ' 5 and ends as 97,0,98,0,0,0, since the unfilled elements stay zero.
        Dim fn(0 To s.Length - 1 + 3) As Byte
        ' Array füllen
        For i = 0 To strString1.GetUpperBound(0)
            ' Code 124 is the "|" inserted above, and it becomes a zero byte. A "|" that was
            ' already in the name is zeroed the same way.
            If CInt(strString1(i)) = 124 Then
                fn(i) = 0
            Else
                ' The implicit String-to-Byte conversion, allowed by Option Strict Off, overflows
                ' for codes above 255, so every character must fit in one byte.
                fn(i) = strString1(i)
            End If
        Next i
        FilenameToBinary = fn
    End Function
    ''' <summary>
    ''' Turns each character into its Asc code, in decimal or hex, optionally separated by spaces.
    ''' For "AB": space and decimal give "65 66", and no space with hex gives "4142".
    ''' </summary>
    Public Function Convert2CharacterCode( _
              ByVal strString As String, _
              ByVal fSpace As Boolean, _
              ByVal fDecimal As Boolean) As String
        Dim strWkString As String
        Dim i As Integer
        Dim strTmp As Char
        strWkString = String.Empty
        For i = 1 To strString.Length()
            strTmp = Mid(strString, i, 1)
            If (fSpace) Then
                If (fDecimal) Then
                    strWkString = strWkString & " " & CStr(Asc(strTmp))
                Else
                    strWkString = strWkString & " " & Hex(Asc(strTmp))
                End If
            Else
                If (fDecimal) Then
                    strWkString = strWkString & CStr(Asc(strTmp))
                Else
                    strWkString = strWkString & Hex(Asc(strTmp))
                End If
            End If
        Next i
        ' Each code is added with a leading space, so trimming the start removes only the space
        ' before the first code.
        strWkString = strWkString.TrimStart()
        ' führende Spaceをキャンセルするコード [5]

        Convert2CharacterCode = strWkString
    End Function
    ''' <summary>
    ''' Deletes every file directly inside the folder; subfolders are not touched.
    ''' </summary>
    Public Sub DeleteFiles(ByVal PathForDelete As String)
        ' DELETE ALL Files in "PathForDelete"
        Try
            Dim myDirectory As DirectoryInfo = New DirectoryInfo(PathForDelete)
            Dim TmpFiles() As FileInfo = myDirectory.GetFiles
            Dim intCounter As Integer
            For intCounter = 0 To TmpFiles.GetUpperBound(0)
                Try
                    ' When running as the Azure service, the "__inprogress.txt" marker is kept
                    ' while everything else goes.
                    If CreateSignaturesInAzureAsService = True Then If TmpFiles(intCounter).Name.ToLower = "__inprogress.txt" Then Continue For
                    ' The read-only flag is cleared first because FileInfo.Delete refuses
                    ' read-only files. If clearing it fails, the delete is still attempted.
                    If TmpFiles(intCounter).IsReadOnly Then
                        TmpFiles(intCounter).Attributes = FileAttributes.Normal
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("Set DeleteFiles Attributes to Normal Ex: " & TmpFiles(intCounter).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try
                ' An exception from Delete reaches the outer handler, which stops the loop, so the
                ' remaining files stay in place.
                TmpFiles(intCounter).Delete()
            Next
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("DeleteFiles Error!", EventLogEntryType.Information)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Removes only files in PathForSave whose names start with two underscores (pattern "__*.*"),
    ''' using the same read-only handling as DeleteFiles.
    ''' </summary>
    Public Sub DeleteInternFiles()
        ' DELETE ALL Files in Users Signature Verz.
        Try
            Dim myDirectory As DirectoryInfo = New DirectoryInfo(PathForSave)
            Dim TmpFiles() As FileInfo = myDirectory.GetFiles("__*.*")
            Dim intCounter As Integer
            For intCounter = 0 To TmpFiles.GetUpperBound(0)
                Try
                    If (TmpFiles(intCounter).IsReadOnly = True) Then
                        If DebugMode Then WriteToEventLog("Set DeleteInternFiles Attributes to Normal for: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                        TmpFiles(intCounter).Attributes = FileAttributes.Normal
                    Else
                        If DebugMode Then WriteToEventLog("DeleteInternFiles Attributes not ReadOnly: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("Set DeleteInternFiles Attributes to Normal Ex: " & TmpFiles(intCounter).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try
                TmpFiles(intCounter).Delete()
            Next
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("DeleteInternFiles Error!", EventLogEntryType.Information)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Removes the .htm, .rtf and .txt copies of one signature from PathForSave, unless the INI
    ''' option keeps them. The name is used inside a search pattern, so wildcards in it match
    ''' several signatures.
    ''' </summary>
    Public Sub DeleteOWAOnlyFile(ByVal filename As String)
        ' DELETE NAME* Files in Users Signature Verz.
        Try
            If mySettings.INI_DoNotDeleteOWASig Then Exit Sub ' Option Do not Delete file for OWA

            Dim myDirectory As DirectoryInfo = New DirectoryInfo(PathForSave)
            Dim TmpFiles() As FileInfo = myDirectory.GetFiles(filename & ".htm")
            Dim intCounter As Integer
            For intCounter = 0 To TmpFiles.GetUpperBound(0)

                Try
                    If (TmpFiles(intCounter).IsReadOnly = True) Then
                        If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal for: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                        TmpFiles(intCounter).Attributes = FileAttributes.Normal
                    Else
                        If DebugMode Then WriteToEventLog("DeleteOWAOnlyFile Attributes is not ReadOnly: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal Ex: " & TmpFiles(intCounter).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try
                TmpFiles(intCounter).Delete()
            Next
            ' The extensions are handled in the order htm, rtf, txt. A failed delete ends the
            ' whole sub, so later extensions are skipped.
            TmpFiles = myDirectory.GetFiles(filename & ".rtf")
            For intCounter = 0 To TmpFiles.GetUpperBound(0)

                Try
                    If (TmpFiles(intCounter).IsReadOnly = True) Then
                        If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal for: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                        TmpFiles(intCounter).Attributes = FileAttributes.Normal
                    Else
                        If DebugMode Then WriteToEventLog("DeleteOWAOnlyFile Attributes is not ReadOnly: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal Ex: " & TmpFiles(intCounter).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try
                TmpFiles(intCounter).Delete()
            Next
            TmpFiles = myDirectory.GetFiles(filename & ".txt")
            For intCounter = 0 To TmpFiles.GetUpperBound(0)

                Try
                    If (TmpFiles(intCounter).IsReadOnly = True) Then
                        If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal for: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                        TmpFiles(intCounter).Attributes = FileAttributes.Normal
                    Else
                        If DebugMode Then WriteToEventLog("DeleteOWAOnlyFile Attributes is not ReadOnly: " & TmpFiles(intCounter).FullName, EventLogEntryType.Information)
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("Set DeleteOWAOnlyFile Attributes to Normal Ex: " & TmpFiles(intCounter).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try
                TmpFiles(intCounter).Delete()
            Next
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("DeleteInternFiles Error!", EventLogEntryType.Information)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' FileExtension is passed to GetFiles unchanged as a search pattern, so callers supply
    ''' something like "*.png". A bare extension would only match a file with exactly that name.
    ''' </summary>
    Public Sub CopyPictureFiles(ByVal FileExtension As String)
        If DebugMode Then WriteToEventLog("CopyPictures " & FileExtension, EventLogEntryType.Information)
        Try
            ' COPY PICTURE Files with fileextension to "PathForSave"
            Dim myDirectory As DirectoryInfo = New DirectoryInfo(PathForOpen)
            Dim Dateien() As FileInfo = myDirectory.GetFiles(FileExtension)

            Dim intCounter As Integer
            For intCounter = 0 To Dateien.GetUpperBound(0)
                If DebugMode Then WriteToEventLog("CopyPicture " & Dateien(intCounter).FullName, EventLogEntryType.Information)
                ' Existing files of the same name in PathForSave are overwritten. The first failed
                ' copy ends the loop through the outer handler.
                File.Copy(Dateien(intCounter).FullName, Path.Combine(PathForSave, Dateien(intCounter).Name), True)
            Next

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("CopyPicture ERROR " & ex.Message, EventLogEntryType.Information)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns the signature folder, normally %AppData%\Microsoft\&lt;folder name&gt;, for example
    ''' ...\Roaming\Microsoft\Signatures.
    ''' </summary>
    Public Function DefineFilePathForSaving() As String
        ' This local hides the PathForSave that the other methods here read, so nothing is stored;
        ' the caller has to assign the result.
        Dim PathForSave As String
        Dim ProfileFolder As String
        ProfileFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim CommonGeneralSignatures As String = "Signatures"
        ' Without the SetReg option, the folder name is read per Office version from newest to
        ' oldest, and the first non-empty answer wins. "Signatures" is the final default.
        If mySettings.INI_SetReg = False Then
            If DebugMode Then WriteToEventLog("Get Common Reg because no Setreg", EventLogEntryType.Information)
            CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2016)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2013)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2010)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2010)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2007)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = GetCommonGeneralSignatures(MSOfficeVersion.Office2003)
            If String.IsNullOrEmpty(CommonGeneralSignatures) Then CommonGeneralSignatures = "Signatures"
            If DebugMode Then WriteToEventLog("Get Common Reg Path: " & CommonGeneralSignatures, EventLogEntryType.Information)
        End If
        ' A configured OtherPathForSignaturesMain replaces the whole path and ignores the folder
        ' name found above.
        If OtherPathForSignaturesMain <> "" Then
            WriteToEventLog("Changed Path OtherPathForSignaturesMain: " & OtherPathForSignaturesMain, EventLogEntryType.Information)
            PathForSave = OtherPathForSignaturesMain 'Signatur für Outlook, normal im Profil
        Else
            Dim strTemp As String = Path.Combine("Microsoft", CommonGeneralSignatures)
            PathForSave = Path.Combine(ProfileFolder, strTemp)  'Signatur für Outlook, normal im Profil
        End If
        Return PathForSave
    End Function



    ''' <summary>
    ''' Processes the always-copied template files. It returns True if any file failed, and a
    ''' failure does not stop the other files.
    ''' </summary>
    Private Function CopyAndParseFiles() As Boolean
        Dim boolWithError As Boolean = False
        'Copy ReadAlwaysFiles
        For cnt As Integer = 0 To mySettings.INI_5_DefCopyFiles.Count - 1
            Try
                If Not mySettings.INI_5_DefCopyFiles(cnt) Is Nothing Then
                    ' Each entry is a flat list of triples, "source;target;overwrite", such as
                    ' "a.txt;b.txt;no".
                    Dim strTmp As String() = mySettings.INI_5_DefCopyFiles(cnt).Split(New Char() {";"c})
                    ' The upper bound minus one, stepping by 3, visits the start of each complete
                    ' triple. Six fields (bound 5) give i = 0 and 3, and "a;b;no;" (bound 3) gives
                    ' i = 0 only. An incomplete final triple fails on i+2 and is handled by the
                    ' outer catch, which skips the rest of that entry.
                    For i As Integer = 0 To strTmp.GetUpperBound(0) - 1 Step 3

                        If Not File.Exists(Path.Combine(PathForOpen, strTmp(i))) Then
                            WriteToEventLog("CopyAndParseFiles - File not exist: " & Path.Combine(PathForOpen, strTmp(i)) & " --- " & CurrentUser.sAMAccountName.ToLower, EventLogEntryType.Warning)
                            boolWithError = True
                            Continue For
                        End If
                        ' "no" keeps an existing target file. Any other value overwrites it.
                        If strTmp(i + 2).ToLower = "no" Then
                            If File.Exists(Path.Combine(PathForSave, strTmp(i + 1))) Then
                                If DebugMode Then WriteToEventLog("CopyAndParseFiles - Exit while exist and overwrite set to NO. File: " & Path.Combine(PathForSave, strTmp(i + 1)) & " --- " & CurrentUser.sAMAccountName.ToLower, EventLogEntryType.Information)
                                Continue For
                            End If

                        End If

                        Try
                            ' The file is read and written with Encoding.Default so the bytes keep
                            ' the system code page. Path placeholders are cleared before user
                            ' variables are replaced.
                            Dim strTmp2 As String = File.ReadAllText(Path.Combine(PathForOpen, strTmp(i)), System.Text.Encoding.Default)
                            strTmp2 = ClearPathVariables(strTmp2)
                            strTmp2 = clsReplacements.ReplaceTxTVariable(strTmp2, CurrentUser, mySettings)

                            ' The target name may contain variables too, so each user can get an
                            ' individually named file.
                            Dim strFile As String = clsReplacements.ReplaceTxTVariable(strTmp(i + 1), CurrentUser, mySettings)
                            File.WriteAllText(Path.Combine(PathForSave, strFile), strTmp2, System.Text.Encoding.Default)
                        Catch ex As Exception
                            WriteToEventLog("CopyAndParseFiles ex: " & ex.ToString & " --- " & CurrentUser.sAMAccountName.ToLower, EventLogEntryType.Information)
                            boolWithError = True
                        End Try
                    Next
                End If
            Catch ex As Exception
                WriteToEventLog("CopyAndParseFiles ex1: " & ex.ToString & " --- " & CurrentUser.sAMAccountName.ToLower, EventLogEntryType.Error)
                boolWithError = True
            End Try
        Next
        Return boolWithError
    End Function
    ''' <summary>
    ''' Returns True only for files whose byte-order mark is two bytes long, which are the UTF-16
    ''' marks. Files with a UTF-8 mark, with no mark, or that are empty keep or detect an encoding
    ''' whose preamble is not two bytes, so they return False.
    ''' </summary>
    Public Function IsUnicode(filePath As String) As Boolean
        Try


            Dim preambles() As Byte
            Using sr As New StreamReader(filePath, True)
                ' The reader detects the byte-order mark only on the first read, so
                ' CurrentEncoding must be queried after Read.
                sr.Read()
                preambles = sr.CurrentEncoding.GetPreamble()
            End Using
            If Not preambles Is Nothing AndAlso preambles.Length = 2 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns year and ISO-8601 week as "yyyyww", with weeks starting on Monday and week 1
    ''' containing 4 January.
    ''' </summary>
    Public Function DateToWeek(dDate As Date) As String
        ' Code Example from here: https://www.dotnetperls.com/get-week-number
        Dim dStartYear As Date = CalendarWeek(1, dDate.Year)
        Dim dLastYear As Date = CalendarWeek(1, dDate.Year + 1)
        ' Late-December dates can belong to week 1 of the next year. For example, 30 Dec 2019 is
        ' on or after the Monday of week 1 of 2020, which gives "202001".
        If dDate >= dLastYear Then
            Return CStr(dDate.Year + 1) & "01"
        ElseIf dDate < dStartYear Then
            ' Early-January dates before week 1 belong to the previous year's last week. 28
            ' December always lies in that week, so 1 Jan 2021 gives "202053".
            Return CStr(dDate.Year - 1) & DatePart(DateInterval.WeekOfYear, New DateTime(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays)
        Else
            ' Whole weeks since Monday of week 1, plus one. For 20 Jan 2021 that is 16 days \ 7 +
            ' 1 = 3, giving "202103".
            Return CStr(dDate.Year) & Format$(dDate.Subtract(dStartYear).Days \ 7 + 1, "00")
        End If
    End Function

    ''' <summary>
    ''' Returns the Monday that starts ISO week nWeek of nYear.
    ''' </summary>
    Public Function CalendarWeek(nWeek As Int32, nYear As Int32) As DateTime
        ' Code from here: https://www.dotnetperls.com/get-week-number
        Dim dDate1 As DateTime = New DateTime(nYear, 1, 4)
        ' Maps DayOfWeek to Monday = 1 through Sunday = 7. 4 Jan 2020 was a Saturday (6), so nDay
        ' = (6+6) Mod 7 + 1 = 6 and week 1 starts five days earlier, on 30 Dec 2019.
        Dim nDay As Integer = (dDate1.DayOfWeek + 6) Mod 7 + 1
        Return dDate1.AddDays(1 - nDay).AddDays((nWeek - 1) * 7)
    End Function

End Module
