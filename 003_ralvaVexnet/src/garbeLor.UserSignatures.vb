' Decides which signature names apply to the current user and rewrites image paths inside
' generated signature files. FillUserSignatures2019 walks the parallel account, new-mail and reply
' signature arrays. It tests each account rule against the user's directory attributes, the host's
' IPv4 addresses or a file path, and collects the matching signature pairs into the shared
' myUserFilesArray; names with a "|" suffix also feed the shared CreateMultiFilesSpecialList.
' ReplaceInHTMFile and ReplaceInRTFFile rewrite one file in place by inserting AddImagePath into
' its image paths. CheckNotDefinedSignature hands each .htm file in PathForSave that myFiles does
' not name to EditFile. Option Compare Text makes every = comparison of strings here ignore case,
' while String methods such as StartsWith, Contains and Replace keep their own case-sensitive
' matching.
Option Compare Text

Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Partial Module garbeLor

    ''' <summary>
    ''' Rewrites an HTML file in place so that each image source begins with AddImagePath. It reads
    ''' the whole text, replaces every literal img src=" with img src=" followed by the path, then
    ''' deletes the file and writes it again. String.Replace matches case-sensitively, so IMG SRC="
    ''' or a single-quoted src stays unchanged. Example: with AddImagePath C:\Sig\, img
    ''' src="logo.png" becomes img src="C:\Sig\logo.png".
    ''' </summary>
    Public Sub ReplaceInHTMFile(Filename As String)
        If IO.File.Exists(Filename) Then
            Dim strrdr As IO.StreamReader
            ' The read encoding comes from IsUnicode for this file, but the write encoding below
            ' comes from the separate LoadSaveUnicode setting, so the two can differ.
            If IsUnicode(Filename) Then
                strrdr = New IO.StreamReader(Filename, System.Text.Encoding.Unicode)
            Else
                strrdr = New IO.StreamReader(Filename, System.Text.Encoding.Default)
            End If
            Dim FullString As String = strrdr.ReadToEnd()
            ' The reader must be closed before the file is deleted below, because the delete would
            ' fail while the file is still held open.
            strrdr.Close()
            Dim newString As String = FullString
            ' Every occurrence is prefixed in one pass, including one that already carries the
            ' path, so running this twice on the same file adds AddImagePath twice.
            newString = newString.Replace("img src=""", "img src=""" & AddImagePath)
            Try
                ' The old file is deleted first because the writer opens with append set to True;
                ' without the delete, the new text would be added after the old text.
                If IO.File.Exists(Filename) Then
                    IO.File.Delete(Filename)
                End If

                Dim writer As IO.StreamWriter
                ' LoadSaveUnicode chooses UTF-16 (Encoding.Unicode) or the system default code
                ' page for the rewritten file.
                If LoadSaveUnicode Then
                    writer = New IO.StreamWriter(Filename, True, System.Text.Encoding.Unicode)
                Else
                    writer = New IO.StreamWriter(Filename, True, System.Text.Encoding.Default)
                End If
                writer.Write(newString)
                writer.Close()
            Catch ex As Exception
                ' A failure in the delete or the write is only logged as an information entry and
                ' the method returns normally, so the caller cannot tell that the rewrite failed.
                WriteToEventLog("AddImagePath2HTM FileCreate-Error! " & Filename & " ", EventLogEntryType.Information)
            End Try

        Else
            ' A missing file is only logged; nothing is read or written.
            WriteToEventLog("AddImagePath2HTM File " & Filename & " not found.", EventLogEntryType.Information)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites an RTF file in place so that each INCLUDEPICTURE field path starts with
    ''' AddImagePath. The file is always read and written with the default encoding. The search runs
    ''' on a lower-cased copy, so any casing of the keyword matches, and positions found in that
    ''' copy are used to cut the original text.
    ''' </summary>
    Public Sub ReplaceInRTFFile(Filename As String)
        If IO.File.Exists(Filename) Then
            Dim strrdr As IO.StreamReader
            strrdr = New IO.StreamReader(Filename, System.Text.Encoding.Default)
            Dim FullString As String = strrdr.ReadToEnd()
            strrdr.Close()
            Dim newString As String = FullString

            ' intPos is a 1-based position for InStr. It starts at the first character, and after
            ' each insertion it holds the position of the quote just handled, so the next search
            ' starts there and finds the following field.
            Dim intPos As Integer = 1
            Dim boolMoreTxt As Boolean
            Do
                ' InStr returns a 1-based position, or 0 when the keyword is not found; 0 ends the
                ' loop.
                Dim foundpos = InStr(intPos, newString.ToLower, "includepicture", CompareMethod.Text)
                If foundpos > 0 Then
                    boolMoreTxt = True
                    ' Finds the first double quote at or after the keyword, which opens the
                    ' picture path.
                    intPos = InStr(foundpos, newString.ToLower, Chr(34), CompareMethod.Binary)
                    If intPos > 0 Then
                        ' Because intPos is 1-based, Substring(0, intPos) keeps everything up to
                        ' and including the quote, so the path is inserted right after it.
                        ' Example: in INCLUDEPICTURE "logo.png" the quote is character 16, so the
                        ' first 16 characters are kept and, with AddImagePath C:\Sig\, the text
                        ' becomes INCLUDEPICTURE "C:\Sig\logo.png".
                        Dim strStartToFoundpos As String = newString.Substring(0, intPos)
                        Dim strFoundposToEnd As String = newString.Substring(intPos)
                        newString = strStartToFoundpos & AddImagePath & strFoundposToEnd
                    Else
                        ' A keyword with no quote after it ends the loop, and later keywords are
                        ' not searched.
                        boolMoreTxt = False
                    End If
                Else
                    boolMoreTxt = False
                End If
            Loop While boolMoreTxt

            ' Uses the same delete-then-append write as ReplaceInHTMFile, but always in the
            ' default encoding.
            Try
                If IO.File.Exists(Filename) Then
                    IO.File.Delete(Filename)
                End If
                Dim writer As New IO.StreamWriter(Filename, True, System.Text.Encoding.Default)
                writer.Write(newString)
                writer.Close()
            Catch ex As Exception
                ' Failures are logged with the same message text as ReplaceInHTMFile, including
                ' its AddImagePath2HTM label.
                WriteToEventLog("AddImagePath2HTM FileCreate-Error! " & Filename & " ", EventLogEntryType.Information)
            End Try

        Else
            WriteToEventLog("AddImagePath2HTM File " & Filename & " not found.", EventLogEntryType.Information)
        End If

    End Sub

    ''' <summary>
    ''' Finds .htm signatures in PathForSave whose file name matches no entry of myFiles, and passes
    ''' their .htm, .txt and .rtf paths to EditFile. Names starting with two underscores are skipped
    ''' on both sides. The match compares full file names including the extension, and = ignores
    ''' case under Option Compare Text.
    ''' </summary>
    Private Sub CheckNotDefinedSignature()
        Dim myDirectoryinfo As New System.IO.DirectoryInfo(PathForSave)
        For Each s In myDirectoryinfo.GetFiles("*.htm")
            ' Strips the extension to get the base name. For Sales.htm, the extension .htm has
            ' length 4 and the name has length 9, so the base name is the first 5 characters,
            ' Sales.
            Dim diff As Integer = s.Extension.Length
            Dim f2 As Integer = s.Name.Length
            f2 -= diff
            Dim sNameShort As String = s.Name.Substring(0, f2)
            Dim bNotDefined As Boolean = True
            If Not s.Name.StartsWith("__") Then
                ' UBound gives the last index, so every entry of myFiles is checked; the loop
                ' stops at the first name match.
                For i As Integer = 0 To UBound(myFiles)
                    If Not myFiles(i).Name.StartsWith("__") Then
                        If myFiles(i).Name = s.Name Then
                            bNotDefined = False
                            Exit For
                        End If
                    End If
                Next
                If bNotDefined Then
                    'if Signature not defined then delete or rename it
                    EditFile(myFormat.htm, IO.Path.Combine(PathForSave, sNameShort & ".htm"), IO.Path.Combine(PathForSave, sNameShort & ".htm"), False)
                    EditFile(myFormat.txt, IO.Path.Combine(PathForSave, sNameShort & ".txt"), IO.Path.Combine(PathForSave, sNameShort & ".txt"), False)
                    EditFile(myFormat.rtf, IO.Path.Combine(PathForSave, sNameShort & ".rtf"), IO.Path.Combine(PathForSave, sNameShort & ".rtf"), False)
                End If
            Else
                ' ist ein Backupfile
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the placeholders &lt;nothing&gt; and &lt;default&gt; into empty strings and joins the
    ''' new-mail and reply names as new;reply. With Option Compare Text the placeholder checks
    ''' ignore case. Example: (&lt;default&gt;, Reply) gives ;Reply, and (A, &lt;NOTHING&gt;) gives
    ''' A;. FillUserSignatures2019 later trims the outer semicolons and collapses doubled ones.
    ''' </summary>
    Private Function ClearUserSignatures(NewSignatureToSet As String, FRSignatureToSet As String) As String
        If NewSignatureToSet = "<nothing>" Then NewSignatureToSet = ""
        If FRSignatureToSet = "<nothing>" Then FRSignatureToSet = ""
        If NewSignatureToSet = "<default>" Then NewSignatureToSet = ""
        If FRSignatureToSet = "<default>" Then FRSignatureToSet = ""
        Return NewSignatureToSet & ";" & FRSignatureToSet
    End Function

    ''' <summary>
    ''' Adds each semicolon-separated part of sToAdd to the shared CreateMultiFilesSpecialList
    ''' unless an identical string is already there. List.Contains compares case-sensitively, so
    ''' entries that differ only in case are both kept. Callers ignore the return value and read the
    ''' shared list instead.
    ''' </summary>
    Private Function AddToMultiList(sToAdd As String) As List(Of String)
        For Each s In sToAdd.Split(";")
            If Not CreateMultiFilesSpecialList.Contains(s) Then
                CreateMultiFilesSpecialList.Add(s)
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds myUserFilesArray, the distinct signature names that apply to the current user, and
    ''' refills CreateMultiFilesSpecialList. Each index i reads the parallel arrays strAccountName,
    ''' strSignatureName and strSignatureRFName. The account entry is a rule selected by its prefix;
    ''' when the rule holds, the pair built by ClearUserSignatures is appended to myUserFiles. When
    ''' mySettings.INI_Allacounts is set, the loop is skipped and myUserFilesArray keeps what it
    ''' held before. The function returns True whenever it completes.
    ''' </summary>
    Public Function FillUserSignatures2019() As Boolean
        Dim myUserFiles As String = String.Empty
        ' The special list is cleared on every call, even when INI_Allacounts skips the loop, so
        ' it only holds entries from this run.
        CreateMultiFilesSpecialList.Clear()
        If DebugMode Then
            WriteToEventLog("FillUserSignatures 001", EventLogEntryType.Information)
        End If

        Dim sMemberOf As String
        ' boolMulti is declared outside the loop, so once one signature name carries a | suffix it
        ' stays True for every later index.
        Dim boolMulti As Boolean = False

        If Not mySettings.INI_Allacounts Then
            ' The loop count comes from INI_3_DefAccountData, so the three name arrays indexed by
            ' i must hold at least that many entries.
            For i = 0 To mySettings.INI_3_DefAccountData.Count - 1
                Dim sspeciallist As String = String.Empty
                Dim sFRspeciallist As String = String.Empty

                Dim sSigName As String = strSignatureName(i)
                Dim sSigRFName As String = strSignatureRFName(i)
                ' A signature name may carry a list after its last bar, as name|list. The list has
                ' its variables resolved by ReplaceTxTVariable and is rebuilt as
                ' name|resolved-list, while sSigName keeps only the part before the bar. Example:
                ' Standard|a;b gives sSigName Standard and sspeciallist Standard|a;b, after
                ' replacement.
                Dim nBarPosSig As Integer = sSigName.LastIndexOf("|")
                If nBarPosSig > -1 Then
                    boolMulti = True
                    sSigName = sSigName.Substring(0, nBarPosSig)
                    sspeciallist = strSignatureName(i).Substring(nBarPosSig + 1)
                    sspeciallist = clsReplacements.ReplaceTxTVariable(sspeciallist, CurrentUser, mySettings)
                    sspeciallist = sSigName & "|" & sspeciallist
                End If
                ' The reply name is parsed the same way, but a bar here does not set boolMulti.
                Dim nBarPosRF As Integer = sSigRFName.LastIndexOf("|")
                If nBarPosRF > -1 Then
                    sSigRFName = sSigRFName.Substring(0, nBarPosRF)
                    sFRspeciallist = strSignatureRFName(i).Substring(nBarPosRF + 1)
                    sFRspeciallist = clsReplacements.ReplaceTxTVariable(sFRspeciallist, CurrentUser, mySettings)
                    sFRspeciallist = sSigRFName & "|" & sFRspeciallist
                End If

                ' When the new-mail name is set and the reply name has its own list, the two lists
                ' are joined with a semicolon unless they are equal, so AddToMultiList adds the
                ' parts of both.
                If Not String.IsNullOrEmpty(sSigName) AndAlso Not String.IsNullOrEmpty(sFRspeciallist) Then
                    If Not sspeciallist = sFRspeciallist Then
                        sspeciallist = sspeciallist & ";" & sFRspeciallist
                    End If
                End If

                If DebugMode Then
                    WriteToEventLog("mysettings.ini_strAccountName(" & i.ToString & "): " & strAccountName(i), EventLogEntryType.Information)
                End If
                ' Empty account entries are skipped. Any other entry is checked against the
                ' branches below in order, and an entry that matches no known prefix adds nothing.
                ' ClearUserSignatures receives the raw array values, including any |list suffix,
                ' not sSigName.
                If (strAccountName(i) <> "") Then
                    ' * applies the signatures to every user.
                    If strAccountName(i) = "*" Then
                        'alle accounts
                        myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                        If boolMulti Then
                            AddToMultiList(sspeciallist)
                        End If
                    Else
                        If (strAccountName(i).ToLower.StartsWith("$memberof=")) Then
                            'neue gruppensteuerung:
                            '$memberof=<name>[;<name>|domain=<domain>]
                            sMemberOf = Mid(strAccountName(i).ToLower, 11)
                            If DebugMode Then
                                WriteToEventLog("MemberOf= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' Mid is 1-based, so Mid(...,11) drops the 10 characters of $memberof=
                            ' and keeps the lower-cased group text. FoundUserInGroup decides the
                            ' match from that text and the current user.
                            If clsReplacements.FoundUserInGroup(sMemberOf, CurrentUser, mySettings) Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$fileexist=")) Then
                            ' $fileexist= is 11 characters, so the path starts at character 12.
                            ' The path is already lower-cased, and ClearPathVariables resolves
                            ' variables in it before File.Exists checks it.
                            sMemberOf = Mid(strAccountName(i).ToLower, 12)
                            sMemberOf = ClearPathVariables(sMemberOf)
                            If DebugMode Then
                                WriteToEventLog("$fileexist= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            If IO.File.Exists(sMemberOf) Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$ip=")) Then
                            ' Takes the pattern after $ip=, for example 192.168.* from
                            ' $ip=192.168.*.
                            sMemberOf = Mid(strAccountName(i).ToLower, 5)
                            If DebugMode Then
                                WriteToEventLog("$ip= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            Dim host As IPHostEntry
                            ' Resolves the local host name to its addresses. Only IPv4 addresses
                            ' are compared; others are logged and skipped. A DNS failure here is
                            ' not caught inside this function.
                            host = Dns.GetHostEntry(Dns.GetHostName())
                            Dim bFound As Boolean = False
                            For Each ip As IPAddress In host.AddressList
                                If ip.AddressFamily = AddressFamily.InterNetwork Then
                                    Dim ipv4Address As String = ip.ToString()
                                    If DebugMode Then
                                        WriteToEventLog("$ip check: " & ip.ToString, EventLogEntryType.Information)
                                    End If
                                    ' Pattern forms: *text* matches an address that contains text,
                                    ' *text matches an address that ends with text, text* matches
                                    ' an address that starts with text, and text without stars
                                    ' must equal the address. The first matching address ends the
                                    ' search. Example: *168.1* matches 192.168.1.20.
                                    If sMemberOf.StartsWith("*") And sMemberOf.EndsWith("*") Then
                                        If Not ipv4Address.ToLower.IndexOf(sMemberOf.ToLower.Replace("*", "")) > -1 Then Continue For
                                        bFound = True
                                        Exit For
                                    ElseIf sMemberOf.StartsWith("*") Then
                                        If Not ipv4Address.ToLower.EndsWith(sMemberOf.ToLower.Replace("*", "")) Then Continue For
                                        bFound = True
                                        Exit For
                                    Else
                                        If Not sMemberOf.EndsWith("*") AndAlso ipv4Address.ToLower <> sMemberOf.ToLower Then Continue For
                                        If Not ipv4Address.ToLower.StartsWith(sMemberOf.ToLower.Replace("*", "")) Then Continue For
                                        bFound = True
                                        Exit For
                                    End If
                                Else
                                    If DebugMode Then
                                        WriteToEventLog(String.Format("ip {0} ignored ", ip.ToString), EventLogEntryType.Information)
                                    End If
                                End If
                            Next
                            If bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$memberof<>")) Then
                            'neue gruppensteuerung:
                            '$memberof=<name>[;<name>|domain=<domain>]
                            sMemberOf = Mid(strAccountName(i).ToLower, 12)
                            If DebugMode Then
                                WriteToEventLog("MemberOf<> to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' Negated group rule: $memberof<> is 11 characters, and the signatures
                            ' apply when FoundUserInGroup reports no match.
                            If Not clsReplacements.FoundUserInGroup(sMemberOf, CurrentUser, mySettings) Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$user=")) Then
                            '$USER=<NAME> (z.B. $USER=ADMINISTRATOR) (5)
                            sMemberOf = Mid(strAccountName(i).ToLower, 7)
                            If DebugMode Then
                                WriteToEventLog("$user= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' The value after $user= is treated as a mail address when it contains
                            ' @ and compared with CurrentUser.Mail; otherwise it is compared with
                            ' sAMAccountName.
                            If sMemberOf.Contains("@") Then
                                'Wenn ich bei Gruppen die Lösung alla xyz eingebaut habe, dann könnte auch speziest für diesen User evt. etwas anderes eingestellt sein, also nicht die Gruppenregel übernehmen
                                If DebugMode Then
                                    WriteToEventLog("$user= to find in E-Mail: " & sMemberOf, EventLogEntryType.Information)
                                End If
                                If CurrentUser.Mail.ToLower = sMemberOf.ToLower Then
                                    myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                    If boolMulti Then
                                        AddToMultiList(sspeciallist)
                                    End If
                                End If
                            Else

                                'Wenn ich bei Gruppen die Lösung alla xyz eingebaut habe, dann könnte auch speziest für diesen User evt. etwas anderes eingestellt sein, also nicht die Gruppenregel übernehmen
                                If CurrentUser.sAMAccountName.ToLower = sMemberOf.ToLower Then
                                    myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                    If boolMulti Then
                                        AddToMultiList(sspeciallist)
                                    End If
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$user<>")) Then
                            '$USER=<NAME> (z.B. $USER=ADMINISTRATOR) (5)
                            sMemberOf = Mid(strAccountName(i).ToLower, 8)
                            If DebugMode Then
                                WriteToEventLog("$user<> to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' The <> form adds the signatures when the mail address or account
                            ' name differs.
                            If sMemberOf.Contains("@") Then
                                'Wenn ich bei Gruppen die Lösung alla xyz eingebaut habe, dann könnte auch speziest für diesen User evt. etwas anderes eingestellt sein, also nicht die Gruppenregel übernehmen
                                If DebugMode Then
                                    WriteToEventLog("$user<> to find in E-Mail: " & sMemberOf, EventLogEntryType.Information)
                                End If
                                If Not CurrentUser.Mail.ToLower = sMemberOf.ToLower Then
                                    myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                    If boolMulti Then
                                        AddToMultiList(sspeciallist)
                                    End If
                                End If
                            Else

                                'Wenn ich bei Gruppen die Lösung alla xyz eingebaut habe, dann könnte auch speziest für diesen User evt. etwas anderes eingestellt sein, also nicht die Gruppenregel übernehmen
                                If Not CurrentUser.sAMAccountName.ToLower = sMemberOf.ToLower Then
                                    myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                    If boolMulti Then
                                        AddToMultiList(sspeciallist)
                                    End If
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$company=")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 10)
                            If DebugMode Then
                                WriteToEventLog("$company= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' $company= compares the whole company attribute, ignoring case;
                            ' $company<> below is its inverse.
                            If CurrentUser.company.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$company<>")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 11)
                            If DebugMode Then
                                WriteToEventLog("$company<> to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            If Not CurrentUser.company.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$department=")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 13)
                            If DebugMode Then
                                WriteToEventLog("$department= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' The text after the 12-character $department= prefix must equal the
                            ' whole department attribute; $department<> below adds the signatures
                            ' when it differs.
                            If CurrentUser.department.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$department<>")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 14)
                            If DebugMode Then
                                WriteToEventLog("$department<> to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            If Not CurrentUser.department.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$office=")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 9)
                            If DebugMode Then
                                WriteToEventLog("$office= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' $office= compares with PhysicalDeliveryOfficeName, and $office<>
                            ' below is its inverse.
                            If CurrentUser.PhysicalDeliveryOfficeName.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$office<>")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 10)
                            If DebugMode Then
                                WriteToEventLog("$office<> to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            If Not CurrentUser.PhysicalDeliveryOfficeName.ToLower = sMemberOf.ToLower Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$popemail=")) Then
                            sMemberOf = Mid(strAccountName(i).ToLower, 11)
                            If DebugMode Then
                                WriteToEventLog("popemail= to find in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                            End If
                            ' The text after $popemail= is only logged; the match depends solely
                            ' on EMailAccountExist(), which is called without it.
                            If EMailAccountExist() Then
                                If DebugMode Then
                                    WriteToEventLog("FOUND popemail= in FillUserSignatures: " & sMemberOf, EventLogEntryType.Information)
                                End If
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                            ' Organizational Unit
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oub=")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUb=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 6)
                            ' $oub= tests only the first OU component of the distinguished name.
                            ' The name is split on commas, and the loop exits at the first part
                            ' starting with ou=, whether or not it matches. Example: for
                            ' CN=User1,OU=Sales,OU=Berlin,DC=example,DC=com, $oub=sales matches
                            ' but $oub=berlin does not.
                            Dim strPart() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                            Dim bFound As Boolean = False
                            For p As Integer = 0 To strPart.Length - 1
                                If strPart(p).ToLower.StartsWith("ou=") Then
                                    If Not strPart(p).ToLower.Replace("ou=", "") = sMemberOf.ToLower Then
                                        Exit For
                                    End If
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oub<>")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUb<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 7)
                            ' $oub<> adds the signatures when the first OU differs or when the
                            ' name has no OU at all.
                            Dim strPart() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                            Dim bFound As Boolean = False
                            For p As Integer = 0 To strPart.Length - 1
                                If strPart(p).ToLower.StartsWith("ou=") Then
                                    If Not strPart(p).ToLower.Replace("ou=", "") = sMemberOf.ToLower Then
                                        Exit For
                                    End If
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If Not bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$ouc=")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUc=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 6)
                            ' $ouc= matches when any OU component of the distinguished name equals
                            ' the value, at any depth; in the example above both sales and berlin
                            ' match.
                            Dim strPart() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                            Dim bFound As Boolean = False
                            For p As Integer = 0 To strPart.Length - 1
                                If strPart(p).ToLower.StartsWith("ou=") Then
                                    If strPart(p).ToLower.Replace("ou=", "") = sMemberOf.ToLower Then
                                        bFound = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$ouc<>")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUc<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 7)
                            ' $ouc<> adds the signatures only when no OU component equals the
                            ' value.
                            Dim strPart() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                            Dim bFound As Boolean = False
                            For p As Integer = 0 To strPart.Length - 1
                                If strPart(p).ToLower.StartsWith("ou=") Then
                                    If strPart(p).ToLower.Replace("ou=", "") = sMemberOf.ToLower Then
                                        bFound = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oue=")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUe=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 6)
                            ' Cuts the distinguished name at its first ,ou= and keeps the rest
                            ' starting at ou=, so the value must spell the whole container path.
                            ' Example: cn=user1,ou=sales,dc=example,dc=com gives
                            ' ou=sales,dc=example,dc=com. If there is no ,ou=, IndexOf returns -1,
                            ' the +1 makes it 0, and the whole name is compared.
                            Dim ouWOUBefore As String = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                            Dim bFound As Boolean = False
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUe compare with: " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                            End If
                            If ouWOUBefore.ToLower = sMemberOf.ToLower Then
                                If DebugMode Then
                                    WriteToEventLog("FillUserSignatures OUe match: " & sMemberOf & " --- " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                                End If
                                bFound = True
                            End If
                            If bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oue<>")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUe<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 7)
                            ' Uses the same cut as $oue=; the signatures apply when the container
                            ' path differs.
                            Dim ouWOUBefore As String = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                            Dim bFound As Boolean = False
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUe compare with: " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                            End If
                            If ouWOUBefore.ToLower = sMemberOf.ToLower Then
                                If DebugMode Then
                                    WriteToEventLog("FillUserSignatures OUe match: " & sMemberOf & " --- " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                                End If
                                bFound = True
                            End If
                            If Not bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oux=")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUx: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 6)
                            ' $oux= is a plain substring test on the whole distinguished name, so
                            ' the value can be any fragment, such as ou=sales,dc=example.
                            Dim ouWOUBefore As String = CurrentUser.DistinguishedName
                            Dim bFound As Boolean = False
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUx inside: " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                            End If
                            If ouWOUBefore.ToLower.Contains(sMemberOf.ToLower) Then
                                If DebugMode Then
                                    WriteToEventLog("FillUserSignatures OUx contains: " & sMemberOf & " --- " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                                End If
                                bFound = True
                            End If
                            If bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        ElseIf (strAccountName(i).ToLower.StartsWith("$oux<>")) Then
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUx<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                            End If
                            sMemberOf = Mid(strAccountName(i).ToLower, 7)
                            ' $oux<> applies when that fragment is absent from the distinguished
                            ' name.
                            Dim ouWOUBefore As String = CurrentUser.DistinguishedName
                            Dim bFound As Boolean = False
                            If DebugMode Then
                                WriteToEventLog("FillUserSignatures OUx inside: " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                            End If
                            If ouWOUBefore.ToLower.Contains(sMemberOf.ToLower) Then
                                If DebugMode Then
                                    WriteToEventLog("FillUserSignatures OUx contains: " & sMemberOf & " --- " & ouWOUBefore.ToLower, EventLogEntryType.Information)
                                End If
                                bFound = True
                            End If
                            If Not bFound Then
                                myUserFiles &= ";" & ClearUserSignatures(strSignatureName(i), strSignatureRFName(i))
                                If boolMulti Then
                                    AddToMultiList(sspeciallist)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            Try
                ' Trims the separator at each end and collapses the doubled semicolons left by
                ' empty names from ClearUserSignatures before splitting. Example: ;A;;B; becomes
                ' A;B.
                If myUserFiles.StartsWith(";") Then myUserFiles = myUserFiles.Substring(1)
                If myUserFiles.EndsWith(";") Then myUserFiles = myUserFiles.Substring(0, myUserFiles.Length - 1)
                myUserFiles = myUserFiles.Replace(";;", ";")
                ' Splitting an empty string gives one empty element, so when no rule matched,
                ' myUserFilesArray holds a single empty string.
                myUserFilesArray = myUserFiles.Split(";")
                ' DistinctArray keeps the first occurrence of each name, in order, and compares
                ' case-sensitively.
                myUserFilesArray = DistinctArray(myUserFilesArray)

            Catch ex As Exception
                ' Any failure here is logged as an error, and the function still returns True.
                WriteToEventLog("ERROR myUserFiles - Check DEPLOY Settings (Deploy by Groups!)", EventLogEntryType.Error)
            End Try
        End If

        If DebugMode Then
            WriteToEventLog("WTR2K3 016", EventLogEntryType.Information)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the elements of arr without duplicates, in first-seen order. It uses List.Contains
    ''' and so the type's default equality, which for strings is case-sensitive. Each element is
    ''' checked against the growing list, so the work grows with the square of the array length.
    ''' Example: {A, B, a, A} gives {A, B, a}.
    ''' </summary>
    Private Function DistinctArray(Of T)(arr() As T) As T()
        Dim list As New List(Of T)
        For Each item As T In arr
            If Not list.Contains(item) Then
                list.Add(item)
            End If
        Next
        Return list.ToArray()
    End Function

End Module
