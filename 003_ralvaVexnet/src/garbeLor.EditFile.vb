' Builds one finished signature file from a template: it reads the template text, replaces every
' placeholder and configured rule with data of the current user, of an optional base user and of
' the file name, and writes the result to the save path. All work runs as one long pipeline on a
' single string, and the order of stages matters: entity decoding, rules before conversion, user
' attributes, the base-user pass, rules after conversion, then entity encoding and output. The
' method reads and changes state it shares with the rest of the module, notably CurrentUser,
' BaseUser, Demoversion and FreeDemo. It also swaps CurrentUser out for a while when it looks up
' the base user. Option Compare Text makes "=" comparisons and InStr case-insensitive here, while
' the String.Replace, IndexOf, StartsWith and EndsWith calls stay case-sensitive.
Option Compare Text
Imports System.IO

Partial Module garbeLor
    ''' <summary>
    ''' myExtension decides how line breaks and empty ##-placeholders are written: HTML, RTF or, for
    ''' any other value, plain text. FilenameOpen is the template and FilenameSave the output path.
    ''' When IgnoreSpecialVariables is True, several stages are skipped: the rule replacements, the
    ''' week and date placeholders, the CSV translations, the base user and the special variables.
    ''' Only the attribute and file-name placeholders are filled then. Exceptions are caught by the
    ''' outer handler and logged instead of reaching the caller.
    ''' </summary>
    Public Sub EditFile(ByVal myExtension As myFormat, ByVal FilenameOpen As String, ByVal FilenameSave As String, ByVal IgnoreSpecialVariables As Boolean)
        Try
            ' MyValue is module-level and is cleared at the start of each call, before the
            ' template is even checked.
            MyValue = 0
            ' A missing template only produces an Information entry at the very end of the method,
            ' and no output file is touched.
            If File.Exists(FilenameOpen) Then

                If DebugMode Then WriteToEventLog("Editfile: Open File: " & FilenameOpen, EventLogEntryType.Information)

                ' i is shared by most loops below and also holds separator positions while the
                ' file-name parts are cut, so each use assigns it before reading it.
                Dim i As Integer
                ' Despite its name, sDirectory holds the output file name without folder and
                ' extension: a save path ending in \Sales_EN.htm gives Sales_EN. The file-name
                ' placeholders and all file-name pattern rules match against this value. A path
                ' without a backslash keeps the whole string, because LastIndexOf returns -1 and
                ' the start becomes 0.
                Dim sDirectory As String = FilenameSave.Substring(FilenameSave.LastIndexOf("\") + 1)
                ' A name without a dot makes LastIndexOf return -1 and Substring throw, so the
                ' outer handler logs the error and nothing is written.
                sDirectory = sDirectory.Substring(0, sDirectory.LastIndexOf("."))
                ' fUni only chooses the output encoding. The input encoding is decided separately
                ' from the template, so a Unicode template may be written back in the default
                ' encoding and the other way round. RTF output is always written in the default
                ' encoding, whatever LoadSaveUnicode says.
                Dim fUni As Boolean = LoadSaveUnicode
                Dim myReader As StreamReader
                Dim fIsUni = IsUnicode(FilenameOpen)
                Select Case myExtension
                    Case myFormat.rtf
                        fUni = False
                End Select

                If fIsUni Then
                    ' This StreamReader constructor still honours a byte-order mark in the file,
                    ' so the encoding given here only applies to templates without one.
                    myReader = New StreamReader(FilenameOpen, System.Text.Encoding.Unicode)
                Else
                    myReader = New StreamReader(FilenameOpen, System.Text.Encoding.Default)
                End If
                Dim sContent As String = myReader.ReadToEnd
                'Read starts an object of the class "StreamReader" about
                'the file defined with the variable "FilenameOpen"
                myReader.Close()
                ' With "Close()" you close the StreamReader r!
                Dim sSourceStr As String = sContent
                ' An empty template ends the call before anything is written, so an output file
                ' from an earlier run stays as it was.
                If sSourceStr = "" Then
                    Exit Sub
                End If

                ' FlagDemo records whether the template itself carries the demo marker. At the end
                ' it decides whether the demo notice is appended.
                Dim FlagDemo As Boolean = False
                Dim sDemoReplacements As String = String.Empty
                ' FreeDemo is module state reset on every call. It becomes True only when this run
                ' clears Demoversion, and it is used near the end to put Demoversion back.
                FreeDemo = False
                ' InStr follows Option Compare Text, so a marker written as @@DEMO also sets
                ' FlagDemo. The Replace calls below are case-sensitive, though, and only swap the
                ' exact lower-case @@demo text.
                If InStr(sSourceStr, "@@demo") > 0 Then
                    FlagDemo = True
                    Select Case myExtension
                        Case myFormat.htm
                            ' The HTML variant is inline markup that starts with a line break and
                            ' holds both notice sentences inside one font element.
                            sDemoReplacements = "<br><font face=Arial, size=2><strong>Diese Email-Signatur ist erstellt mit CylaVik, Bestellung und weitere Informationen unter: " &
                            "<a href=http://www.signature-vendor.example/demo>http://www.signature-vendor.example/demo</a></strong><br>"
                            sDemoReplacements &= "<strong>Email signature created with CylaVik. Enter license key to remove this message. More information: " &
                            "<a href=http://en.signature-vendor.example/demo>http://en.signature-vendor.example/demo</a></strong></font>"
                            sSourceStr = sSourceStr.Replace("@@demo", sDemoReplacements)
                        Case myFormat.rtf
                            sDemoReplacements = "Diese Email-Signatur ist erstellt mit CylaVik, Bestellung und weitere Informationen unter: " &
                            "http://www.signature-vendor.example/demo"
                            ' In RTF the two sentences are separated by RtfTag followed by a
                            ' space, the same separator used further down for line breaks inside
                            ' attribute values.
                            sDemoReplacements &= RtfTag & " "
                            sDemoReplacements &= "Email signature created with CylaVik. Enter license key to remove this message. More information: " & "" &
                            "http://en.signature-vendor.example/demo"
                            sSourceStr = sSourceStr.Replace("@@demo", sDemoReplacements)
                        ' Any format other than htm and rtf gets the two sentences on separate
                        ' lines, joined by Environment.NewLine.
                        Case Else
                            sDemoReplacements = "Diese Email-Signatur ist erstellt mit CylaVik, Bestellung und weitere Informationen unter: " &
                            "http://www.signature-vendor.example/demo"
                            sDemoReplacements &= Environment.NewLine
                            sDemoReplacements &= "Email signature created with CylaVik. Enter license key to remove this message. More information: " & "" &
                            "http://en.signature-vendor.example/demo"
                            sSourceStr = sSourceStr.Replace("@@demo", sDemoReplacements)
                    End Select
                End If
                ' In demo mode, a template carrying the marker switches Demoversion off for the
                ' rest of this run, and FreeDemo remembers to switch it back. Code that reads
                ' Demoversion in between, such as the registration log line, sees the registered
                ' state.
                If Demoversion Then
                    If FlagDemo Then
                        FreeDemo = True
                        Demoversion = False
                    End If
                End If

                ' First base-user lookup. It runs before any rule, so the rule replacements
                ' already receive a filled BaseUser when one is configured.
                If IgnoreSpecialVariables = False Then
                    'nur wenn Signatur anderer User nicht aus Schlüssel erzeugt wird dann BaseUser abrufen
                    If mySettings.INI_ProcessBaseUser Then
                        ' The lookup needs three things: Active Directory enabled, a base user
                        ' name set, and BaseUser still Nothing. Once BaseUser is set, later calls
                        ' take the Else branch and only log.
                        If mySettings.INI_UseActiveDirectory AndAlso BaseUser Is Nothing AndAlso Not String.IsNullOrEmpty(sBaseUserName) Then
                            If DebugMode Then WriteToEventLog("Get baseuser (2) first to process later: " & sBaseUserName, EventLogEntryType.Information)

                            ' tmpBaseUser keeps a clone of the real current user, because the
                            ' lookup works through CurrentUser itself and the original has to be
                            ' put back afterwards.
                            Dim tmpBaseUser As New CIUser
                            tmpBaseUser = CType(CurrentUser.Clone(), CIUser)
                            ' The group list is copied separately and assigned back after the
                            ' swap. This way CurrentUser ends with the membership list it had
                            ' before the lookup.
                            Dim lGroups As New List(Of String)
                            For i = 0 To CurrentUser.MemberOf.Count - 1
                                lGroups.Add(CurrentUser.MemberOf.Item(i))
                            Next
                            Dim sBaseDisplayName = sBaseUserName
                            ' GetActiveDirectoryData is called with CurrentUser carrying the base
                            ' user's account name, and the mail address too when the name contains
                            ' @. Whatever it leaves in CurrentUser is then cloned into BaseUser.
                            CurrentUser.sAMAccountName = sBaseUserName
                            If sBaseUserName.Contains("@") Then
                                CurrentUser.Mail = sBaseUserName
                            End If
                            GetActiveDirectoryData()
                            BaseUser = CType(CurrentUser.Clone(), CIUser)
                            ' Restoring CurrentUser has to follow the clone directly. Otherwise
                            ' every attribute placeholder below would be filled with the base
                            ' user's data.
                            CurrentUser = tmpBaseUser
                            CurrentUser.MemberOf = lGroups
                        Else
                            If BaseUser IsNot Nothing Then
                                If DebugMode Then WriteToEventLog("Baseuser (2) already set sBaseUserName: " & sBaseUserName & " --- sBaseDisplayName: " & BaseUser.DisplayName, EventLogEntryType.Information)
                            Else
                                If DebugMode Then WriteToEventLog("Baseuser (2) is NOTHING", EventLogEntryType.Information)
                            End If
                        End If
                    Else
                        If DebugMode Then WriteToEventLog("baseuser process = FALSE", EventLogEntryType.Information)
                    End If
                End If
                ' This is logged after the demo switch, so a demo run on a template with the demo
                ' marker reports itself as registered.
                If DebugMode Then WriteToEventLog("Version: Registered: " & (Demoversion = False).ToString(), EventLogEntryType.Information)


                'Replace stuff
                If myExtension = myFormat.htm Then
                    ' German letters are turned from HTML entities into plain characters before
                    ' any rule or placeholder runs, and turned back once all of them are done.
                    ' Rules and CSV translations for HTML templates must search for "ä", not
                    ' "&auml;". "&#9474;" becomes "|" and is not converted back.
                    sSourceStr = sSourceStr.Replace("&szlig;", "ß")
                    sSourceStr = sSourceStr.Replace("&auml;", "ä")
                    sSourceStr = sSourceStr.Replace("&Auml;", "Ä")
                    sSourceStr = sSourceStr.Replace("&ouml;", "ö")
                    sSourceStr = sSourceStr.Replace("&Ouml;", "Ö")
                    sSourceStr = sSourceStr.Replace("&uuml;", "ü")
                    sSourceStr = sSourceStr.Replace("&Uuml;", "Ü")

                    sSourceStr = sSourceStr.Replace("&#9474;", "|")
                End If

                '---------------------------------------------------------------------------
                If Not IgnoreSpecialVariables Then
                    ' Rules applied before conversion receive the bare file name, so they can
                    ' target individual signatures. BaseUser can still be Nothing here when no
                    ' base user is configured. The CType between the two myFormat enums converts
                    ' by underlying value, so both enums must keep the same numbering.
                    sSourceStr = ReplaceByRbCfG(sSourceStr, sDirectory, CurrentUser, BaseUser, mySettings)
                    sSourceStr = ReplaceFormatRbc(sSourceStr, sDirectory, CType(myExtension, clsReplacements.myFormat), CurrentUser, mySettings)
                End If

                Try
                    ' Last two characters of the file name: Sales_EN gives EN. The spaced form is
                    ' replaced first and its space is consumed, so "@@r2cOfFile Team" becomes
                    ' "ENTeam". A name shorter than two characters throws, and the empty handler
                    ' leaves the placeholder in the text.
                    Dim sS1 As String = sDirectory.Substring(sDirectory.Length - 2, 2)
                    sSourceStr = sSourceStr.Replace("@@r2cOfFile ", sS1)
                    sSourceStr = sSourceStr.Replace("@@r2cOfFile", sS1)
                Catch ex As Exception
                End Try

                Try
                    ' First two characters of the file name: Sales_EN gives Sa. On failure only
                    ' the bare form is removed; this also removes the spaced form but keeps its
                    ' space.
                    Dim sS1 As String = sDirectory.Substring(0, 2)
                    sSourceStr = sSourceStr.Replace("@@l2cOfFile ", sS1)
                    sSourceStr = sSourceStr.Replace("@@l2cOfFile", sS1)
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("l2c EX: " & ex.ToString(), EventLogEntryType.Error)
                    sSourceStr = sSourceStr.Replace("@@l2cOfFile", "")
                End Try


                '---------------------------------------------------------------------
                '@@xPsOfFile = first
                '@@xPcOfFile = mid
                '@@xPeOfFile = last
                Dim sPsOF As String = sDirectory
                Dim sPcOF As String = sDirectory
                Dim sPeOF As String = sDirectory
                'Zeichen in Dateinamen
                Try
                    ' The start part is the text before the first INI_SepStart: with separator _
                    ' the name Sales_EN_v2 gives Sales. An empty separator is found at position 0
                    ' and yields an empty value.
                    i = sPsOF.IndexOf(mySettings.INI_SepStart)
                    If i > -1 Then
                        sPsOF = sPsOF.Substring(0, i)
                        sSourceStr = sSourceStr.Replace("@@xPsOfFile ", sPsOF)
                        sSourceStr = sSourceStr.Replace("@@xPsOfFile", sPsOF)
                    Else
                        ' Without the separator the whole name is used. Only the bare form is
                        ' replaced, so a space following the placeholder stays.
                        sSourceStr = sSourceStr.Replace("@@xPsOfFile", sDirectory)
                    End If
                Catch ex As Exception
                    ' A failing lookup, for example with a Nothing separator, falls back to the
                    ' whole name, and sPsOF also keeps the whole name.
                    If DebugMode Then WriteToEventLog("xPsOfFile EX: " & ex.ToString(), EventLogEntryType.Error)
                    sSourceStr = sSourceStr.Replace("@@xPsOfFile", sDirectory)
                End Try
                Try
                    ' The middle part lies after the first INI_SepMidS and before the next
                    ' INI_SepMidE: with both set to _, Sales_EN_v2 gives EN_v2 and then EN. The
                    ' cut starts exactly one character past the start of the match, which lines up
                    ' with a one-character separator.
                    i = sPcOF.IndexOf(mySettings.INI_SepMidS)
                    If i > -1 Then
                        sPcOF = sPcOF.Substring(i + 1)
                        Dim i1 As Integer = sPcOF.IndexOf(mySettings.INI_SepMidE)
                        If i1 > -1 Then
                            sPcOF = sPcOF.Substring(0, i1)
                            sSourceStr = sSourceStr.Replace("@@xPcOfFile ", sPcOF)
                            sSourceStr = sSourceStr.Replace("@@xPcOfFile", sPcOF)
                        Else
                            ' If the end separator is missing, the placeholder is removed. sPcOF
                            ' still keeps the text after the start separator, and that value
                            ' reaches the translation-file rules.
                            sSourceStr = sSourceStr.Replace("@@xPcOfFile", "")
                        End If
                    Else
                        sSourceStr = sSourceStr.Replace("@@xPcOfFile", "")
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("xPcOfFile EX: " & ex.ToString(), EventLogEntryType.Error)
                    sSourceStr = sSourceStr.Replace("@@xPcOfFile", "")
                End Try
                Try
                    ' The end part is the text after the last INI_SepEnd, cut again at the first
                    ' underscore: with separator -, Sales-EN_v2 gives EN_v2 and then EN.
                    i = sPeOF.LastIndexOf(mySettings.INI_SepEnd)
                    If i > -1 Then
                        sPeOF = sPeOF.Substring(i + 1)
                        If sPeOF.Contains("_") Then
                            Dim s2 As String() = sPeOF.Split(New [Char]() {"_"c})
                            sPeOF = s2(0)
                        End If
                        sSourceStr = sSourceStr.Replace("@@xPeOfFile ", sPeOF)
                        sSourceStr = sSourceStr.Replace("@@xPeOfFile", sPeOF)
                    Else
                        ' Without the end separator the placeholder is removed, while sPeOF stays
                        ' the whole name for later use.
                        sSourceStr = sSourceStr.Replace("@@xPeOfFile", "")
                    End If
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("xPeOfFile EX: " & ex.ToString(), EventLogEntryType.Error)
                    sSourceStr = sSourceStr.Replace("@@xPeOfFile", "")
                End Try

                '------------------------------------------------------------------------------
                If Not IgnoreSpecialVariables Then
                    '@@week
                    Dim myDateWeek As Date = Today()
                    ' The calendar week uses the simulated date when str_mySimulateOnDate is set
                    ' and date_mySimulateOnDate is a valid date, and today otherwise. An invalid
                    ' simulated date is only logged.
                    If Not str_mySimulateOnDate = String.Empty Then
                        If IsDate(date_mySimulateOnDate) Then
                            myDateWeek = date_mySimulateOnDate
                        Else
                            If DebugMode Then WriteToEventLog("date_mySimulateOnDate for calendarweek IS INVALID", EventLogEntryType.Error)
                        End If
                    End If
                    ' The DateToWeek result is read as the year in the first four characters and
                    ' the week in characters five and six. Only the two week characters are
                    ' inserted into the text.
                    Dim sDTWeek As String = DateToWeek(myDateWeek)
                    If DebugMode Then WriteToEventLog("calendarweek: " & sDTWeek.Substring(4, 2) & "/" & sDTWeek.Substring(0, 4), EventLogEntryType.Information)
                    Try
                        ' The spaced form again consumes its trailing space. If the substring
                        ' fails, all @@week placeholders are removed instead.
                        sSourceStr = sSourceStr.Replace("@@week ", sDTWeek.Substring(4, 2))
                        sSourceStr = sSourceStr.Replace("@@week", sDTWeek.Substring(4, 2))
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("week EX: " & ex.ToString(), EventLogEntryType.Error)
                        sSourceStr = sSourceStr.Replace("@@week", "")
                    End Try

                    ' ReplaceBevoreConversion is a semicolon list of search;replacement pairs
                    ' applied in order. The loop runs up to the upper bound minus one in steps of
                    ' two. So a;b;c;d gives the pairs (a,b) and (c,d), a lone last entry as in
                    ' a;b;c is ignored, and a trailing semicolon adds nothing.
                    If Not ReplaceBevoreConversion = String.Empty Then
                        Dim s2() As String = ReplaceBevoreConversion.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 2
                            ' Empty search texts are skipped, because String.Replace rejects an
                            ' empty old value with an exception.
                            If Not String.IsNullOrEmpty(s2(i)) Then
                                sSourceStr = sSourceStr.Replace(s2(i), s2(i + 1))
                            End If
                        Next
                    End If

                    '----------------
                    Dim ic As Integer = 99
                    ' ic caps the loop at 99 passes, so text that keeps containing @@date after a
                    ' pass cannot loop forever. iz counts the passes.
                    Dim iz As Integer = 0
                    ' Each pass resolves the first @@date( occurrence, or all bare @@date
                    ' occurrences when no parenthesised form is left. Replace swaps every
                    ' identical copy at once, so repeated identical placeholders cost only one
                    ' pass.
                    Do Until sSourceStr.Contains("@@date") = False
                        iz += 1

                        Dim DatumSt As Date = Now.Date
                        Dim iFoundS As String = String.Empty
                        If sSourceStr.Contains("@@date(") Then
                            Dim iFoundS0 As Integer = sSourceStr.IndexOf("@@date(")
                            ' The closing parenthesis is the first ) after the match, so a format
                            ' string cannot contain ) itself.
                            Dim iFoundE0 As Integer = sSourceStr.IndexOf(")", iFoundS0)
                            If iFoundE0 > -1 Then
                                Try
                                    ' iFoundS is the whole placeholder, for example
                                    ' @@date("dd.MM.yyyy"). The text inside the parentheses, with
                                    ' its double quotes removed, becomes the .NET format string
                                    ' dd.MM.yyyy.
                                    iFoundS = sSourceStr.Substring(iFoundS0, iFoundE0 + 1 - iFoundS0)
                                    If DebugMode Then WriteToEventLog("@@date variable found: " & iFoundS, EventLogEntryType.Information)

                                    Dim starti As Integer = iFoundS.IndexOf("(")
                                    Dim endi0 As Integer = iFoundS.IndexOf(")")
                                    Dim datestring = iFoundS.Substring(starti + 1, endi0 - 1 - starti)
                                    datestring = datestring.Replace(Chr(34), String.Empty)
                                    ' The formatted value comes from Now, not from the simulated
                                    ' date used for the week.
                                    sSourceStr = sSourceStr.Replace(iFoundS, Now.ToString(datestring))


                                Catch exrepdate As Exception
                                    ' An invalid format string falls back to the current date in
                                    ' the default Date-to-String conversion.
                                    sSourceStr = sSourceStr.Replace(iFoundS, DatumSt)
                                    If DebugMode Then WriteToEventLog("@@date Error EX: " & exrepdate.Message, EventLogEntryType.Error)
                                End Try
                            Else
                                ' Without a closing parenthesis every @@date is replaced by the
                                ' current date. The rest of the placeholder, starting with its (,
                                ' stays in the text.
                                sSourceStr = sSourceStr.Replace("@@date", DatumSt)
                                If DebugMode Then WriteToEventLog("@@date Error: EndPos not found. Check @@date variable format in template.", EventLogEntryType.Error)
                            End If
                        Else
                            ' Bare @@date placeholders become the current date in the default
                            ' Date-to-String form.
                            sSourceStr = sSourceStr.Replace("@@date", DatumSt)
                        End If

                        If iz = ic Then
                            Exit Do
                        End If
                    Loop

                    Dim myCanCalcDyn As Boolean
                    ' ReplaceBevoreConversionTranslationFile holds groups of four. Each group has
                    ' a file-name pattern, a CSV file name relative to PathForOpen, a value handed
                    ' on to ParseCSV, and the column, given as a number or as text to look up. The
                    ' loop steps by four up to the upper bound minus one, so it expects complete
                    ' groups.
                    If Not ReplaceBevoreConversionTranslationFile = String.Empty Then
                        Dim s2() As String = ReplaceBevoreConversionTranslationFile.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 4
                            myCanCalcDyn = False
                            Try
                                ' The pattern and the column may themselves contain the three
                                ' file-name part placeholders. These are resolved from the values
                                ' computed above.
                                s2(i + 0) = s2(i + 0).Replace("@@xPsOfFile", sPsOF).Replace("@@xPcOfFile", sPcOF).Replace("@@xPeOfFile", sPeOF)
                                s2(i + 3) = s2(i + 3).Replace("@@xPsOfFile", sPsOF).Replace("@@xPcOfFile", sPcOF).Replace("@@xPeOfFile", sPeOF)
                                ' A non-numeric column is treated as text to locate with
                                ' ParseCSVForFindCol, and myCanCalcDyn tells ParseCSV that the
                                ' column was found that way. A result of -1, or any exception,
                                ' falls back to column 1.
                                If Not IsNumeric(s2(i + 3)) Then
                                    If myExtension = myFormat.htm Then
                                        s2(i + 3) = ParseCSVForFindCol(Path.Combine(PathForOpen, s2(i + 1)), s2(i + 3)).ToString()
                                    Else
                                        s2(i + 3) = ParseCSVForFindCol(Path.Combine(PathForOpen, s2(i + 1)), s2(i + 3)).ToString()
                                    End If
                                    myCanCalcDyn = True
                                End If
                                If s2(i + 3) = "-1" Then
                                    WriteToEventLog("ERROR astr = -1 use 1", EventLogEntryType.Error)
                                    s2(i + 3) = "1"
                                End If
                            Catch ex As Exception
                                WriteToEventLog("ERROR astr EX: " & ex.Message, EventLogEntryType.Error)
                                s2(i + 3) = "1"
                            End Try
                            ' ParseCSV receives True for HTML output and False otherwise. It is
                            ' called for every group, whether or not the pattern matches the
                            ' current file.
                            Dim FndList As List(Of garbeLor.Replacement)
                            If myExtension = myFormat.htm Then
                                FndList = ParseCSV(Path.Combine(PathForOpen, s2(i + 1)), True, s2(i + 2), s2(i + 3), myCanCalcDyn)
                            Else
                                FndList = ParseCSV(Path.Combine(PathForOpen, s2(i + 1)), False, s2(i + 2), s2(i + 3), myCanCalcDyn)
                            End If
                            ' Patterns are compared in lower case against the file name. *x* means
                            ' contains x, *x means ends with x, x* means starts with x, and
                            ' anything else must equal the whole name. All asterisks are removed
                            ' before the test, so *_EN matches Sales_EN.
                            If s2(i).StartsWith("*") And s2(i).EndsWith("*") Then
                                If sDirectory.ToLower.IndexOf(s2(i).ToLower.Replace("*", "")) > -1 Then
                                    For i2 = 0 To FndList.Count - 1
                                        ' Pairs are applied in list order on the running text, so
                                        ' a later pair can match the output of an earlier one.
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If
                            ElseIf s2(i).StartsWith("*") Then
                                If sDirectory.ToLower.EndsWith(s2(i).ToLower.Replace("*", "")) Then
                                    For i2 = 0 To FndList.Count - 1
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If
                            ElseIf s2(i).EndsWith("*") Then
                                If sDirectory.ToLower.StartsWith(s2(i).ToLower.Replace("*", "")) Then
                                    For i2 = 0 To FndList.Count - 1
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If

                            ElseIf sDirectory.ToLower = s2(i).ToLower Then
                                If DebugMode Then WriteToEventLog("RBCFTT Filename direct")
                                For i2 = 0 To FndList.Count - 1
                                    sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                Next
                            End If

                        Next
                    End If

                End If

                '------------------------------------------------------------------------------
                If Not IgnoreSpecialVariables Then
                    ' These three calls run after the CSV translations and before any attribute
                    ' placeholder below is filled, so they still see the raw placeholders.
                    ' ReplaceByDate gets the simulated date string, which may be empty.
                    sSourceStr = clsReplacements.DeleteIfEmpty(sSourceStr, CurrentUser, mySettings)
                    sSourceStr = ReplaceByMemberOrOU(sSourceStr, CurrentUser, mySettings)
                    sSourceStr = ReplaceByDate(sSourceStr, str_mySimulateOnDate, CurrentUser, mySettings)
                End If

                ' The same pattern is used for every attribute below. When the value is empty, the
                ' spaced form is replaced first, so the placeholder disappears together with its
                ' trailing space, and ReplaceByType receives the ##-form for this output format.
                ' Then both bare forms receive the value. With an empty given name, "@@givenName
                ' @@sn" turns into just the surname.
                If CurrentUser.givenName = "" Then
                    sSourceStr = sSourceStr.Replace("@@givenName ", CurrentUser.givenName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##givenName")
                    CurrentUser.firstchargivenname = ""
                Else
                    Try
                        ' The first letter is written back into CurrentUser, so it stays set on
                        ' the shared object after this call.
                        CurrentUser.firstchargivenname = CurrentUser.givenName.Substring(0, 1)
                    Catch ex As Exception

                    End Try

                End If
                sSourceStr = sSourceStr.Replace("@@givenName", CurrentUser.givenName)
                sSourceStr = sSourceStr.Replace("##givenName", CurrentUser.givenName)
                ' The longer ToLower and ToUpper names are replaced before @@firstchargivenName,
                ' which is a prefix of both. In the reverse order, @@firstchargivenNameToLower
                ' would turn into the letter followed by the text ToLower.
                If CurrentUser.firstchargivenname = "" Then
                    sSourceStr = sSourceStr.Replace("@@firstchargivenNameToLower ", CurrentUser.firstchargivenname)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##firstchargivenNameToLower")
                    sSourceStr = sSourceStr.Replace("@@firstchargivenNameToUpper ", CurrentUser.firstchargivenname)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##firstchargivenNameToUpper")
                    sSourceStr = sSourceStr.Replace("@@firstchargivenName ", CurrentUser.firstchargivenname)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##firstchargivenName")
                End If
                sSourceStr = sSourceStr.Replace("@@firstchargivenNameToLower", CurrentUser.firstchargivenname.ToLower)
                sSourceStr = sSourceStr.Replace("##firstchargivenNameToLower", CurrentUser.firstchargivenname.ToLower)
                sSourceStr = sSourceStr.Replace("@@firstchargivenNameToUpper", CurrentUser.firstchargivenname.ToUpper)
                sSourceStr = sSourceStr.Replace("##firstchargivenNameToUpper", CurrentUser.firstchargivenname.ToUpper)
                sSourceStr = sSourceStr.Replace("@@firstchargivenName", CurrentUser.firstchargivenname)
                sSourceStr = sSourceStr.Replace("##firstchargivenName", CurrentUser.firstchargivenname)

                If CurrentUser.initials = "" Then
                    sSourceStr = sSourceStr.Replace("@@initials ", CurrentUser.initials)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##initials")
                End If
                sSourceStr = sSourceStr.Replace("@@initials", CurrentUser.initials)
                sSourceStr = sSourceStr.Replace("##initials", CurrentUser.initials)

                If CurrentUser.middleName = "" Then
                    sSourceStr = sSourceStr.Replace("@@middleName ", CurrentUser.middleName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##middleName")
                End If

                sSourceStr = sSourceStr.Replace("@@middleName", CurrentUser.middleName)
                sSourceStr = sSourceStr.Replace("##middleName", CurrentUser.middleName)

                If CurrentUser.division = "" Then
                    sSourceStr = sSourceStr.Replace("@@division ", CurrentUser.division)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##division")
                End If

                sSourceStr = sSourceStr.Replace("@@division", CurrentUser.division)
                sSourceStr = sSourceStr.Replace("##division", CurrentUser.division)

                If CurrentUser.sn = "" Then
                    sSourceStr = sSourceStr.Replace("@@sn ", CurrentUser.sn)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##sn")
                End If
                sSourceStr = sSourceStr.Replace("@@sn", CurrentUser.sn)
                sSourceStr = sSourceStr.Replace("##sn", CurrentUser.sn)

                ' ReplaceNowVariable is only called when the case-sensitive text nowformat occurs
                ' somewhere in the text.
                Dim iP As Integer = sSourceStr.IndexOf("nowformat")
                If iP > -1 Then
                    sSourceStr = ReplaceNowVariable(sSourceStr)
                End If
                ' Configured attribute placeholders come from the settings: for each non-empty
                ' name in str_AdAttribute, @@name and ##name are filled with the matching str_def
                ' entry. The loop runs to AdAttributeLength inclusive, so both arrays need at
                ' least AdAttributeLength plus one entries. These run before the built-in
                ' attributes, so a configured name that is a prefix of a built-in one, such as
                ' tel, would also consume the start of @@telephoneNumber.
                For i = 0 To mySettings.AdAttributeLength
                    If Not String.IsNullOrEmpty(mySettings.str_AdAttribute(i)) Then
                        If String.IsNullOrEmpty(mySettings.str_def(i)) Then
                            sSourceStr = sSourceStr.Replace("@@" & mySettings.str_AdAttribute(i) & " ", mySettings.str_def(i))
                            sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##" & mySettings.str_AdAttribute(i))
                        End If
                        sSourceStr = sSourceStr.Replace("@@" & mySettings.str_AdAttribute(i), mySettings.str_def(i))
                        sSourceStr = sSourceStr.Replace("##" & mySettings.str_AdAttribute(i), mySettings.str_def(i))
                    End If
                Next

                ' Own values ov1 to ov9 map to INI_DefmyOwnValues entries 0 to 8, each with the
                ' same empty-value handling as the attributes.
                If mySettings.INI_DefmyOwnValues(0) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov1 ", mySettings.INI_DefmyOwnValues(0))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov1")
                End If
                sSourceStr = sSourceStr.Replace("@@ov1", mySettings.INI_DefmyOwnValues(0))
                sSourceStr = sSourceStr.Replace("##ov1", mySettings.INI_DefmyOwnValues(0))
                If mySettings.INI_DefmyOwnValues(1) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov2 ", mySettings.INI_DefmyOwnValues(1))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov2")
                End If
                sSourceStr = sSourceStr.Replace("@@ov2", mySettings.INI_DefmyOwnValues(1))
                sSourceStr = sSourceStr.Replace("##ov2", mySettings.INI_DefmyOwnValues(1))
                If mySettings.INI_DefmyOwnValues(2) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov3 ", mySettings.INI_DefmyOwnValues(2))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov3")
                End If
                sSourceStr = sSourceStr.Replace("@@ov3", mySettings.INI_DefmyOwnValues(2))
                sSourceStr = sSourceStr.Replace("##ov3", mySettings.INI_DefmyOwnValues(2))
                If mySettings.INI_DefmyOwnValues(3) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov4 ", mySettings.INI_DefmyOwnValues(3))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov4")
                End If
                sSourceStr = sSourceStr.Replace("@@ov4", mySettings.INI_DefmyOwnValues(3))
                sSourceStr = sSourceStr.Replace("##ov4", mySettings.INI_DefmyOwnValues(3))
                If mySettings.INI_DefmyOwnValues(4) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov5 ", mySettings.INI_DefmyOwnValues(4))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov5")
                End If
                sSourceStr = sSourceStr.Replace("@@ov5", mySettings.INI_DefmyOwnValues(4))
                sSourceStr = sSourceStr.Replace("##ov5", mySettings.INI_DefmyOwnValues(4))
                If mySettings.INI_DefmyOwnValues(5) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov6 ", mySettings.INI_DefmyOwnValues(5))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov6")
                End If
                sSourceStr = sSourceStr.Replace("@@ov6", mySettings.INI_DefmyOwnValues(5))
                sSourceStr = sSourceStr.Replace("##ov6", mySettings.INI_DefmyOwnValues(5))
                If mySettings.INI_DefmyOwnValues(6) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov7 ", mySettings.INI_DefmyOwnValues(6))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov7")
                End If
                sSourceStr = sSourceStr.Replace("@@ov7", mySettings.INI_DefmyOwnValues(6))
                sSourceStr = sSourceStr.Replace("##ov7", mySettings.INI_DefmyOwnValues(6))
                If mySettings.INI_DefmyOwnValues(7) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov8 ", mySettings.INI_DefmyOwnValues(7))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov8")
                End If
                sSourceStr = sSourceStr.Replace("@@ov8", mySettings.INI_DefmyOwnValues(7))
                sSourceStr = sSourceStr.Replace("##ov8", mySettings.INI_DefmyOwnValues(7))
                If mySettings.INI_DefmyOwnValues(8) = "" Then
                    sSourceStr = sSourceStr.Replace("@@ov9 ", mySettings.INI_DefmyOwnValues(8))
                    sSourceStr = clsReplacements.ReplaceByType(CType(myExtension, clsReplacements.myFormat), sSourceStr, "##ov9")
                End If
                sSourceStr = sSourceStr.Replace("@@ov9", mySettings.INI_DefmyOwnValues(8))
                sSourceStr = sSourceStr.Replace("##ov9", mySettings.INI_DefmyOwnValues(8))

                If CurrentUser.DisplayName = "" Then
                    sSourceStr = sSourceStr.Replace("@@displayName ", CurrentUser.DisplayName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##displayName")
                End If
                sSourceStr = sSourceStr.Replace("@@displayName", CurrentUser.DisplayName)
                sSourceStr = sSourceStr.Replace("##displayName", CurrentUser.DisplayName)

                If CurrentUser.Description = "" Then
                    sSourceStr = sSourceStr.Replace("@@description ", CurrentUser.Description)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##description")
                End If
                sSourceStr = sSourceStr.Replace("@@description", CurrentUser.Description)
                sSourceStr = sSourceStr.Replace("##description", CurrentUser.Description)

                If CurrentUser.PhysicalDeliveryOfficeName = "" Then
                    sSourceStr = sSourceStr.Replace("@@PhysicalDeliveryOfficeName ", CurrentUser.PhysicalDeliveryOfficeName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##PhysicalDeliveryOfficeName")
                End If
                sSourceStr = sSourceStr.Replace("@@PhysicalDeliveryOfficeName", CurrentUser.PhysicalDeliveryOfficeName)
                sSourceStr = sSourceStr.Replace("##PhysicalDeliveryOfficeName", CurrentUser.PhysicalDeliveryOfficeName)

                If CurrentUser.TelephoneNumber = "" Then
                    sSourceStr = sSourceStr.Replace("@@telephoneNumber ", CurrentUser.TelephoneNumber)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##telephoneNumber")
                    ' Phone-like fields also pass the name to ReplaceHashNumber when empty, and
                    ' afterwards the #1 and #2 forms get the plain value. The same is done for the
                    ' other phone numbers, the pager and the department.
                    sSourceStr = ReplaceHashNumber(sSourceStr, "telephoneNumber", mySettings)
                End If
                sSourceStr = sSourceStr.Replace("@@telephoneNumber", CurrentUser.TelephoneNumber)
                sSourceStr = sSourceStr.Replace("##telephoneNumber", CurrentUser.TelephoneNumber)
                sSourceStr = sSourceStr.Replace("#1telephoneNumber", CurrentUser.TelephoneNumber)
                sSourceStr = sSourceStr.Replace("#2telephoneNumber", CurrentUser.TelephoneNumber)

                If CurrentUser.otherTelephone = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherTelephone ", CurrentUser.otherTelephone)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherTelephone")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "otherTelephone", mySettings)
                End If
                sSourceStr = sSourceStr.Replace("@@otherTelephone", CurrentUser.otherTelephone)
                sSourceStr = sSourceStr.Replace("##otherTelephone", CurrentUser.otherTelephone)
                sSourceStr = sSourceStr.Replace("#1otherTelephone", CurrentUser.otherTelephone)
                sSourceStr = sSourceStr.Replace("#2otherTelephone", CurrentUser.otherTelephone)
                Try
                    ' This block has its own Try, so a failure here is logged with the output path
                    ' and the placeholders after it are still processed. @@mailNickname has to be
                    ' handled before @@mail, which is its prefix.
                    If CurrentUser.MailNickName = "" Then
                        sSourceStr = sSourceStr.Replace("@@mailNickname ", CurrentUser.MailNickName)
                        sSourceStr = ReplaceByType(myExtension, sSourceStr, "##mailNickname")
                    End If
                    sSourceStr = sSourceStr.Replace("@@mailNickname", CurrentUser.MailNickName)
                    sSourceStr = sSourceStr.Replace("##mailNickname", CurrentUser.MailNickName)
                Catch ex As Exception
                    WriteToEventLog("EditFile MailNickName: " & FilenameSave & " " & ex.Message, EventLogEntryType.Error)
                End Try
                If CurrentUser.Mail = "" Then
                    sSourceStr = sSourceStr.Replace("@@mail ", CurrentUser.Mail)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##mail")
                End If
                ' @@mail comes only after @@mailNickname; otherwise it would consume the start of
                ' that placeholder.
                sSourceStr = sSourceStr.Replace("@@mail", CurrentUser.Mail)
                sSourceStr = sSourceStr.Replace("##mail", CurrentUser.Mail)

                If CurrentUser.Sip = "" Then
                    sSourceStr = sSourceStr.Replace("@@sip ", CurrentUser.Sip)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##sip")
                End If
                sSourceStr = sSourceStr.Replace("@@sip", CurrentUser.Sip)
                sSourceStr = sSourceStr.Replace("##sip", CurrentUser.Sip)


                If CurrentUser.wWWHomepage = "" Then
                    sSourceStr = sSourceStr.Replace("@@wWWHomepage ", CurrentUser.wWWHomepage)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##wWWHomepage")
                End If

                sSourceStr = sSourceStr.Replace("@@wWWHomepage", CurrentUser.wWWHomepage)
                sSourceStr = sSourceStr.Replace("##wWWHomepage", CurrentUser.wWWHomepage)

                If CurrentUser.url = "" Then
                    sSourceStr = sSourceStr.Replace("@@url ", CurrentUser.url)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##url")
                End If

                Dim tURL As String = String.Empty
                Select Case myExtension
                    Case myFormat.htm
                        ' Spaces inside the url value become line breaks for the output format:
                        ' <br> in HTML, RtfTag and a space in RTF, a newline in plain text. Two
                        ' addresses separated by one space thus appear on two lines.
                        tURL = CurrentUser.url.Replace(" ", "<br>")
                    Case myFormat.rtf
                        tURL = CurrentUser.url.Replace(" ", RtfTag & " ")
                    Case Else
                        tURL = CurrentUser.url.Replace(" ", Environment.NewLine)
                End Select
                sSourceStr = sSourceStr.Replace("@@url", tURL)
                sSourceStr = sSourceStr.Replace("##url", tURL)

                If CurrentUser.streetAdress = "" Then
                    sSourceStr = sSourceStr.Replace("@@streetAdress ", CurrentUser.streetAdress)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##streetAdress")
                End If
                Select Case myExtension
                    Case myFormat.htm
                        ' VB string literals have no escapes, so "\r\n" is the literal
                        ' four-character text of backslash, r, backslash, n inside the value. It
                        ' is first turned into a real line break and then into the line separator
                        ' of the format.
                        Dim tmp0 As String = CurrentUser.streetAdress.Replace("\r\n", Environment.NewLine)
                        tmp0 = tmp0.Replace(Environment.NewLine, "<br>")
                        sSourceStr = sSourceStr.Replace("@@streetAdress", tmp0)
                        sSourceStr = sSourceStr.Replace("##streetAdress", tmp0)
                    Case myFormat.rtf
                        Dim tmp0 As String = String.Empty
                        tmp0 = CurrentUser.streetAdress.Replace("\r\n", Environment.NewLine)
                        tmp0 = tmp0.Replace(Environment.NewLine, RtfTag & " ")
                        sSourceStr = sSourceStr.Replace("@@streetAdress", tmp0)
                        sSourceStr = sSourceStr.Replace("##streetAdress", tmp0)
                    Case Else
                        Dim tmp0 As String = String.Empty
                        tmp0 = CurrentUser.streetAdress.Replace("\r\n", Environment.NewLine)
                        ' Plain-text output only converts the literal \r\n text. Real line breaks
                        ' in the value are kept as they are.
                        sSourceStr = sSourceStr.Replace("@@streetAdress", tmp0)
                        sSourceStr = sSourceStr.Replace("##streetAdress", tmp0)
                End Select

                If CurrentUser.postOfficeBox = "" Then
                    sSourceStr = sSourceStr.Replace("@@postOfficeBox ", CurrentUser.postOfficeBox)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##postOfficeBox")
                End If
                sSourceStr = sSourceStr.Replace("@@postOfficeBox", CurrentUser.postOfficeBox)
                sSourceStr = sSourceStr.Replace("##postOfficeBox", CurrentUser.postOfficeBox)


                If CurrentUser.st = "" Then
                    sSourceStr = sSourceStr.Replace("@@st ", CurrentUser.st)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##st")
                End If
                ' @@st comes after @@streetAdress, which starts with it.
                sSourceStr = sSourceStr.Replace("@@st", CurrentUser.st)
                sSourceStr = sSourceStr.Replace("##st", CurrentUser.st)

                If CurrentUser.postalCode = "" Then
                    sSourceStr = sSourceStr.Replace("@@postalCode ", CurrentUser.postalCode)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##postalCode")
                End If
                sSourceStr = sSourceStr.Replace("@@postalCode", CurrentUser.postalCode)
                sSourceStr = sSourceStr.Replace("##postalCode", CurrentUser.postalCode)

                If CurrentUser.UserPrincipalName = "" Then
                    sSourceStr = sSourceStr.Replace("@@UserPrincipalName ", CurrentUser.UserPrincipalName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##UserPrincipalName")
                End If
                sSourceStr = sSourceStr.Replace("@@UserPrincipalName", CurrentUser.UserPrincipalName)
                sSourceStr = sSourceStr.Replace("##UserPrincipalName", CurrentUser.UserPrincipalName)

                If CurrentUser.sAMAccountName = "" Then
                    sSourceStr = sSourceStr.Replace("@@sAMAccountName ", CurrentUser.sAMAccountName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##sAMAccountName")
                End If
                sSourceStr = sSourceStr.Replace("@@sAMAccountName", CurrentUser.sAMAccountName)
                sSourceStr = sSourceStr.Replace("##sAMAccountName", CurrentUser.sAMAccountName)

                If CurrentUser.logonWorkstations = "" Then
                    sSourceStr = sSourceStr.Replace("@@logonWorkstations ", CurrentUser.logonWorkstations)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##logonWorkstations")
                End If
                sSourceStr = sSourceStr.Replace("@@logonWorkstations", CurrentUser.logonWorkstations)
                sSourceStr = sSourceStr.Replace("##logonWorkstations", CurrentUser.logonWorkstations)

                If CurrentUser.l = "" Then
                    sSourceStr = sSourceStr.Replace("@@l ", CurrentUser.l)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##l")
                End If
                ' @@l is a prefix of @@logonWorkstations, which is handled earlier for that
                ' reason. Any placeholder still starting with @@l at this point loses those three
                ' characters to the locality value.
                sSourceStr = sSourceStr.Replace("@@l", CurrentUser.l)
                sSourceStr = sSourceStr.Replace("##l", CurrentUser.l)

                If CurrentUser.profilePath = "" Then
                    sSourceStr = sSourceStr.Replace("@@profilePath ", CurrentUser.profilePath)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##profilePath")
                End If
                sSourceStr = sSourceStr.Replace("@@profilePath", CurrentUser.profilePath)
                sSourceStr = sSourceStr.Replace("##profilePath", CurrentUser.profilePath)

                If CurrentUser.scriptPath = "" Then
                    sSourceStr = sSourceStr.Replace("@@scriptPath ", CurrentUser.scriptPath)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##scriptPath")
                End If
                sSourceStr = sSourceStr.Replace("@@scriptPath", CurrentUser.scriptPath)
                sSourceStr = sSourceStr.Replace("##scriptPath", CurrentUser.scriptPath)


                If CurrentUser.homeDirectory = "" Then
                    sSourceStr = sSourceStr.Replace("@@homeDirectory ", CurrentUser.homeDirectory)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##homeDirectory")
                End If
                sSourceStr = sSourceStr.Replace("@@homeDirectory", CurrentUser.homeDirectory)
                sSourceStr = sSourceStr.Replace("##homeDirectory", CurrentUser.homeDirectory)

                If CurrentUser.homeDrive = "" Then
                    sSourceStr = sSourceStr.Replace("@@homeDrive ", CurrentUser.homeDrive)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##homeDrive")
                End If
                sSourceStr = sSourceStr.Replace("@@homeDrive", CurrentUser.homeDrive)
                sSourceStr = sSourceStr.Replace("##homeDrive", CurrentUser.homeDrive)

                If CurrentUser.homePhone = "" Then
                    sSourceStr = sSourceStr.Replace("@@homePhone ", CurrentUser.homePhone)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##homePhone")
                End If
                sSourceStr = sSourceStr.Replace("@@homePhone", CurrentUser.homePhone)
                sSourceStr = sSourceStr.Replace("##homePhone", CurrentUser.homePhone)

                If CurrentUser.otherHomePhone = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherHomePhone ", CurrentUser.otherHomePhone)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherHomePhone")
                End If
                sSourceStr = sSourceStr.Replace("@@otherHomePhone", CurrentUser.otherHomePhone)
                sSourceStr = sSourceStr.Replace("##otherHomePhone", CurrentUser.otherHomePhone)

                If CurrentUser.pager = "" Then
                    sSourceStr = sSourceStr.Replace("@@pager ", CurrentUser.pager)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##pager")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "pager", mySettings)
                End If
                sSourceStr = sSourceStr.Replace("@@pager", CurrentUser.pager)
                sSourceStr = sSourceStr.Replace("##pager", CurrentUser.pager)
                sSourceStr = sSourceStr.Replace("#1pager", CurrentUser.pager)
                sSourceStr = sSourceStr.Replace("#2pager", CurrentUser.pager)

                If CurrentUser.otherPager = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherPager ", CurrentUser.otherPager)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherPager")
                End If
                sSourceStr = sSourceStr.Replace("@@otherPager", CurrentUser.otherPager)
                sSourceStr = sSourceStr.Replace("##otherPager", CurrentUser.otherPager)

                If CurrentUser.mobile = "" Then
                    sSourceStr = sSourceStr.Replace("@@mobile ", CurrentUser.mobile)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##mobile")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "mobile", mySettings)
                End If
                sSourceStr = sSourceStr.Replace("@@mobile", CurrentUser.mobile)
                sSourceStr = sSourceStr.Replace("##mobile", CurrentUser.mobile)
                sSourceStr = sSourceStr.Replace("#1mobile", CurrentUser.mobile)
                sSourceStr = sSourceStr.Replace("#2mobile", CurrentUser.mobile)

                If CurrentUser.otherMobile = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherMobile ", CurrentUser.otherMobile)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherMobile")
                End If
                sSourceStr = sSourceStr.Replace("@@otherMobile", CurrentUser.otherMobile)
                sSourceStr = sSourceStr.Replace("##otherMobile", CurrentUser.otherMobile)

                If CurrentUser.FacsimileTelephoneNumber = "" Then
                    sSourceStr = sSourceStr.Replace("@@facsimileTelephoneNumber ", CurrentUser.FacsimileTelephoneNumber)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##facsimileTelephoneNumber")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "facsimileTelephoneNumber", mySettings)
                End If
                sSourceStr = sSourceStr.Replace("@@facsimileTelephoneNumber", CurrentUser.FacsimileTelephoneNumber)
                sSourceStr = sSourceStr.Replace("##facsimileTelephoneNumber", CurrentUser.FacsimileTelephoneNumber)
                sSourceStr = sSourceStr.Replace("#1facsimileTelephoneNumber", CurrentUser.FacsimileTelephoneNumber)
                sSourceStr = sSourceStr.Replace("#2facsimileTelephoneNumber", CurrentUser.FacsimileTelephoneNumber)

                If CurrentUser.otherFacsimileTelephoneNumber = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherFacsimileTelephoneNumber ", CurrentUser.otherFacsimileTelephoneNumber)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherFacsimileTelephoneNumber")
                End If
                sSourceStr = sSourceStr.Replace("@@otherFacsimileTelephoneNumber", CurrentUser.otherFacsimileTelephoneNumber)
                sSourceStr = sSourceStr.Replace("##otherFacsimileTelephoneNumber", CurrentUser.otherFacsimileTelephoneNumber)

                If CurrentUser.ipPhone = "" Then
                    sSourceStr = sSourceStr.Replace("@@ipPhone ", CurrentUser.ipPhone)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##ipPhone")
                End If
                sSourceStr = sSourceStr.Replace("@@ipPhone", CurrentUser.ipPhone)
                sSourceStr = sSourceStr.Replace("##ipPhone", CurrentUser.ipPhone)

                If CurrentUser.otherIpPhone = "" Then
                    sSourceStr = sSourceStr.Replace("@@otherIpPhone ", CurrentUser.otherIpPhone)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##otherIpPhone")
                End If
                sSourceStr = sSourceStr.Replace("@@otherIpPhone", CurrentUser.otherIpPhone)
                sSourceStr = sSourceStr.Replace("##otherIpPhone", CurrentUser.otherIpPhone)

                ' When InfoArr was never allocated, ReDim Preserve creates ten slots, indices 0 to
                ' 9, which are then set to empty strings, so the loop below can read all of them.
                If CurrentUser.InfoArr Is Nothing Then
                    ReDim Preserve CurrentUser.InfoArr(9)
                    For i = 0 To 9
                        If CurrentUser.InfoArr(i) Is Nothing Then
                            CurrentUser.InfoArr(i) = String.Empty
                        End If
                    Next
                End If
                ' The slots are filled as @@info00 to @@info09, with Nothing entries treated as
                ' empty. This has to happen before @@info, which is a prefix of all of them.
                For i = 9 To 0 Step -1
                    If CurrentUser.InfoArr(i) Is Nothing Then
                        CurrentUser.InfoArr(i) = String.Empty
                    End If
                    If CurrentUser.InfoArr(i) = "" Then
                        sSourceStr = sSourceStr.Replace("@@info0" & i.ToString() & " ", CurrentUser.InfoArr(i))
                        sSourceStr = ReplaceByType(myExtension, sSourceStr, "##info0" & i.ToString())
                    End If
                    sSourceStr = sSourceStr.Replace("@@info0" & i.ToString(), CurrentUser.InfoArr(i))
                    sSourceStr = sSourceStr.Replace("##info0" & i.ToString(), CurrentUser.InfoArr(i))
                Next

                Dim tInfo As String = String.Empty
                Select Case myExtension
                    Case myFormat.htm
                        ' @@info_Enter carries the info text with line breaks converted for the
                        ' format, while @@info inserts it unchanged. @@info_Enter is replaced
                        ' first because @@info is its prefix.
                        tInfo = CurrentUser.info.Replace(Environment.NewLine, "<br>")
                        tInfo = tInfo.Replace("\r\n", "<br>")
                    Case myFormat.rtf
                        tInfo = CurrentUser.info.Replace(Environment.NewLine, RtfTag & " ")
                        tInfo = tInfo.Replace("\r\n", RtfTag & " ")
                    Case Else
                        tInfo = CurrentUser.info
                        tInfo = tInfo.Replace("\r\n", Environment.NewLine)
                End Select
                If CurrentUser.info = "" Then
                    sSourceStr = sSourceStr.Replace("@@info_Enter ", CurrentUser.info)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##info_Enter")
                    sSourceStr = sSourceStr.Replace("@@info ", CurrentUser.info)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##info")
                End If

                sSourceStr = sSourceStr.Replace("@@info_Enter", tInfo)
                sSourceStr = sSourceStr.Replace("##info_Enter", tInfo)
                sSourceStr = sSourceStr.Replace("@@info", CurrentUser.info)
                sSourceStr = sSourceStr.Replace("##info", CurrentUser.info)

                If CurrentUser.title = "" Then
                    sSourceStr = sSourceStr.Replace("@@title ", CurrentUser.title)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##title")
                End If
                sSourceStr = sSourceStr.Replace("@@title", CurrentUser.title)
                sSourceStr = sSourceStr.Replace("##title", CurrentUser.title)


                If CurrentUser.preferredLanguage = "" Then
                    sSourceStr = sSourceStr.Replace("@@preferredLanguage ", CurrentUser.preferredLanguage)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##preferredLanguage")
                End If
                sSourceStr = sSourceStr.Replace("@@preferredLanguage", CurrentUser.preferredLanguage)
                sSourceStr = sSourceStr.Replace("##preferredLanguage", CurrentUser.preferredLanguage)

                If CurrentUser.departmentNumber = "" Then
                    sSourceStr = sSourceStr.Replace("@@departmentNumber ", CurrentUser.departmentNumber)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##departmentNumber")
                End If
                sSourceStr = sSourceStr.Replace("@@departmentNumber", CurrentUser.departmentNumber)
                sSourceStr = sSourceStr.Replace("##departmentNumber", CurrentUser.departmentNumber)

                If CurrentUser.destinationIndicator = "" Then
                    sSourceStr = sSourceStr.Replace("@@destinationIndicator ", CurrentUser.destinationIndicator)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##destinationIndicator")
                End If
                sSourceStr = sSourceStr.Replace("@@destinationIndicator", CurrentUser.destinationIndicator)
                sSourceStr = sSourceStr.Replace("##destinationIndicator", CurrentUser.destinationIndicator)

                ' The department is split on INI_SepArray with a case-insensitive match, and each
                ' part is trimmed: with separator /, "Sales / North" gives Sales and North.
                ' Splitting an empty department still returns one empty element, so lDivisions(0)
                ' exists for department0.
                Dim lDivisions() As String = Split(CurrentUser.department, mySettings.INI_SepArray, , CompareMethod.Text)
                For i = 0 To lDivisions.Length - 1
                    lDivisions(i) = lDivisions(i).Trim()
                Next
                If CurrentUser.department = "" Then
                    sSourceStr = sSourceStr.Replace("@@department0 ", CurrentUser.department)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##department0")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "department0", mySettings)
                    sSourceStr = sSourceStr.Replace("@@department1 ", CurrentUser.department)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##department1")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "department1", mySettings)
                    sSourceStr = sSourceStr.Replace("@@department ", CurrentUser.department)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##department")
                    sSourceStr = ReplaceHashNumber(sSourceStr, "department", mySettings)
                End If
                Try
                    ' department1 gets the second part; no placeholder here uses any part after
                    ' the second. With a single part, the department1 placeholders are emptied.
                    If lDivisions.Length > 1 Then
                        sSourceStr = sSourceStr.Replace("@@department1", lDivisions(1))
                        sSourceStr = sSourceStr.Replace("##department1", lDivisions(1))
                    Else
                        sSourceStr = sSourceStr.Replace("@@department1 ", "")
                        sSourceStr = ReplaceByType(myExtension, sSourceStr, "##department1")
                        sSourceStr = ReplaceHashNumber(sSourceStr, "department1", mySettings)
                    End If
                Catch ex As Exception
                End Try

                ' Any department1 placeholder still left, for example after an exception above, is
                ' emptied first. After that come department0 and the whole department, since
                ' @@department is the prefix of both numbered forms.
                sSourceStr = sSourceStr.Replace("@@department1", "")
                sSourceStr = sSourceStr.Replace("##department1", "")
                sSourceStr = sSourceStr.Replace("@@department0", lDivisions(0))
                sSourceStr = sSourceStr.Replace("##department0", lDivisions(0))
                sSourceStr = sSourceStr.Replace("@@department", CurrentUser.department)
                sSourceStr = sSourceStr.Replace("##department", CurrentUser.department)
                sSourceStr = sSourceStr.Replace("#1department", CurrentUser.department)
                sSourceStr = sSourceStr.Replace("#2department", CurrentUser.department)

                If CurrentUser.company = "" Then
                    sSourceStr = sSourceStr.Replace("@@company ", CurrentUser.company)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##company")
                End If
                sSourceStr = sSourceStr.Replace("@@company", CurrentUser.company)
                sSourceStr = sSourceStr.Replace("##company", CurrentUser.company)

                If CurrentUser.CO = "" Then
                    sSourceStr = sSourceStr.Replace("@@CO ", CurrentUser.CO)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##CO")
                End If
                sSourceStr = sSourceStr.Replace("@@CO", CurrentUser.CO)
                sSourceStr = sSourceStr.Replace("##CO", CurrentUser.CO)

                If CurrentUser.manager = "" Then
                    sSourceStr = sSourceStr.Replace("@@manager ", CurrentUser.manager)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##manager")
                End If
                sSourceStr = sSourceStr.Replace("@@manager", CurrentUser.manager)
                sSourceStr = sSourceStr.Replace("##manager", CurrentUser.manager)

                If CurrentUser.cn = "" Then
                    sSourceStr = sSourceStr.Replace("@@cn ", CurrentUser.cn)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##cn")
                End If
                sSourceStr = sSourceStr.Replace("@@cn", CurrentUser.cn)
                sSourceStr = sSourceStr.Replace("##cn", CurrentUser.cn)

                If CurrentUser.C = "" Then
                    sSourceStr = sSourceStr.Replace("@@c ", CurrentUser.C)
                    ' The hash form is written with a capital C and the at-form with a small c.
                    ' String.Replace is case-sensitive, so @@C and ##c stay untouched.
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##C")
                End If
                ' @@c comes after @@cn and @@company, whose prefix it is.
                sSourceStr = sSourceStr.Replace("@@c", CurrentUser.C)
                sSourceStr = sSourceStr.Replace("##C", CurrentUser.C)


                If CurrentUser.DistinguishedName = "" Then
                    sSourceStr = sSourceStr.Replace("@@distinguishedName ", CurrentUser.DistinguishedName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##distinguishedName")
                End If
                sSourceStr = sSourceStr.Replace("@@distinguishedName", CurrentUser.DistinguishedName)
                sSourceStr = sSourceStr.Replace("##distinguishedName", CurrentUser.DistinguishedName)

                If CurrentUser.personalTitle = "" Then
                    sSourceStr = sSourceStr.Replace("@@personalTitle ", CurrentUser.personalTitle)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##personalTitle")
                End If
                sSourceStr = sSourceStr.Replace("@@personalTitle", CurrentUser.personalTitle)
                sSourceStr = sSourceStr.Replace("##personalTitle", CurrentUser.personalTitle)

                If CurrentUser.extensionName = "" Then
                    sSourceStr = sSourceStr.Replace("@@extensionName ", CurrentUser.extensionName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##extensionName")
                End If
                sSourceStr = sSourceStr.Replace("@@extensionName", CurrentUser.extensionName)
                sSourceStr = sSourceStr.Replace("##extensionName", CurrentUser.extensionName)

                If CurrentUser.employeeType = "" Then
                    sSourceStr = sSourceStr.Replace("@@employeeType ", CurrentUser.employeeType)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##employeeType")
                End If
                sSourceStr = sSourceStr.Replace("@@employeeType", CurrentUser.employeeType)
                sSourceStr = sSourceStr.Replace("##employeeType", CurrentUser.employeeType)

                If CurrentUser.msExchAssistantName = "" Then
                    sSourceStr = sSourceStr.Replace("@@msExchAssistantName ", CurrentUser.msExchAssistantName)
                    sSourceStr = ReplaceByType(myExtension, sSourceStr, "##msExchAssistantName")
                End If
                sSourceStr = sSourceStr.Replace("@@msExchAssistantName", CurrentUser.msExchAssistantName)
                sSourceStr = sSourceStr.Replace("##msExchAssistantName", CurrentUser.msExchAssistantName)

                ' @@Profile becomes the save folder written as a URL-style path: spaces become %20
                ' and backslashes become forward slashes, so C:\Sig Files\x gives
                ' C:/Sig%20Files/x.
                Dim tmpPath As String = PathForSave
                tmpPath = tmpPath.Replace(" ", "%20").Replace("\", "/")

                sSourceStr = sSourceStr.Replace("@@Profile", tmpPath)
                sSourceStr = sSourceStr.Replace("##Profile", tmpPath)

                ' The free data fields xData1 to xData30 are handled from 30 down to 1, so
                ' @@xData30 is replaced before @@xData3. In ascending order, @@xData3 would take
                ' the start of @@xData30 and leave a stray 0.
                For IAD = 30 To 1 Step -1
                    If CurrentUser.Item(IAD) = "" Then
                        ' Fields 2 to 9 can also be addressed in parts: the value is split on
                        ' semicolons, and the x0, x1 and x2 forms take the first three pieces.
                        If IAD = 2 OrElse IAD = 3 OrElse IAD = 4 OrElse
                        IAD = 5 OrElse IAD = 6 OrElse IAD = 7 OrElse
                        IAD = 8 OrElse IAD = 9 Then
                            Dim aSP As String() = CurrentUser.Item(IAD).Split(";")
                            ' ReDim Preserve forces exactly three slots. a;b leaves x2 as Nothing,
                            ' which the loop turns into an empty string, and a;b;c;d drops d.
                            ReDim Preserve aSP(2)
                            For i = 0 To aSP.Length - 1
                                If aSP(i) Is Nothing Then
                                    aSP(i) = String.Empty
                                End If
                            Next
                            ' The suffixed forms are replaced from x2 down to x0, before the bare
                            ' @@xData name that is their prefix. This first block only runs when
                            ' the whole field is empty.
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x2 ", aSP(2))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x2")
                            sSourceStr = ReplaceHashNumber(sSourceStr, "xData" & IAD.ToString() & "x2", mySettings)
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x2", aSP(2))

                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x1 ", aSP(1))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x1")
                            sSourceStr = ReplaceHashNumber(sSourceStr, "xData" & IAD.ToString() & "x1", mySettings)
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x1", aSP(1))

                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x0 ", aSP(0))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x0")
                            sSourceStr = ReplaceHashNumber(sSourceStr, "xData" & IAD.ToString() & "x0", mySettings)
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x0", aSP(0))
                        End If
                        sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & " ", CurrentUser.Item(IAD))
                        sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString())
                        sSourceStr = ReplaceHashNumber(sSourceStr, "xData" & IAD.ToString(), mySettings)
                    End If
                    ' This second block runs for fields 2 to 9 whatever their content, and applies
                    ' the empty-value handling to each part on its own. For field 3 holding a;;c,
                    ' a spaced @@xData3x1 form is removed together with its space.
                    If IAD = 2 OrElse IAD = 3 OrElse IAD = 4 OrElse
                       IAD = 5 OrElse IAD = 6 OrElse IAD = 7 OrElse
                       IAD = 8 OrElse IAD = 9 Then
                        Dim aSP As String() = CurrentUser.Item(IAD).Split(";")
                        ReDim Preserve aSP(2)
                        For i = 0 To aSP.Length - 1
                            If aSP(i) Is Nothing Then
                                aSP(i) = String.Empty
                            End If
                        Next
                        If String.IsNullOrEmpty(aSP(2)) Then
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x2 ", aSP(2))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x2")
                        End If
                        sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x2", aSP(2))
                        sSourceStr = sSourceStr.Replace("##xData" & IAD.ToString() & "x2", aSP(2))

                        If String.IsNullOrEmpty(aSP(1)) Then
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x1 ", aSP(1))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x1")
                        End If
                        sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x1", aSP(1))
                        sSourceStr = sSourceStr.Replace("##xData" & IAD.ToString() & "x1", aSP(1))

                        If String.IsNullOrEmpty(aSP(0)) Then
                            sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x0 ", aSP(0))
                            sSourceStr = ReplaceByType(myExtension, sSourceStr, "##xData" & IAD.ToString() & "x0")
                        End If
                        sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString() & "x0", aSP(0))
                        sSourceStr = sSourceStr.Replace("##xData" & IAD.ToString() & "x0", aSP(0))
                    End If
                    sSourceStr = sSourceStr.Replace("@@xData" & IAD.ToString(), CurrentUser.Item(IAD))
                    sSourceStr = sSourceStr.Replace("##xData" & IAD.ToString(), CurrentUser.Item(IAD))

                    ' The #1 and #2 forms receive the unchanged whole value, after
                    ' ReplaceHashNumber has had its turn on empty fields.
                    sSourceStr = sSourceStr.Replace("#1xData" & IAD.ToString(), CurrentUser.Item(IAD))
                    sSourceStr = sSourceStr.Replace("#2xData" & IAD.ToString(), CurrentUser.Item(IAD))
                Next

                Try
                    If Not IgnoreSpecialVariables Then
                        If mySettings.INI_ProcessBaseUser Then
                            ' This repeats the earlier base-user swap, without setting the mail
                            ' address, for the case where BaseUser is still Nothing at this point.
                            If mySettings.INI_UseActiveDirectory AndAlso BaseUser Is Nothing AndAlso Not String.IsNullOrEmpty(sBaseUserName) Then
                                If DebugMode Then WriteToEventLog("Process baseuser: " & sBaseUserName, EventLogEntryType.Information)

                                Dim tmpBaseUser As New CIUser
                                tmpBaseUser = CType(CurrentUser.Clone(), CIUser)
                                Dim lGroups As New List(Of String)
                                For i = 0 To CurrentUser.MemberOf.Count - 1
                                    lGroups.Add(CurrentUser.MemberOf.Item(i))
                                Next
                                Dim sBaseDisplayName = sBaseUserName
                                CurrentUser.sAMAccountName = sBaseUserName
                                GetActiveDirectoryData()
                                BaseUser = CType(CurrentUser.Clone(), CIUser)
                                CurrentUser = tmpBaseUser
                                CurrentUser.MemberOf = lGroups
                            End If

                            ' EditFileAssist fills the base user's placeholders and is called even
                            ' when BaseUser stayed Nothing. If it throws, the assignment does not
                            ' happen, and the text keeps the state it had before the call.
                            sSourceStr = EditFileAssist(sSourceStr, BaseUser, myExtension, True, True)
                        Else
                            If DebugMode Then WriteToEventLog("baseuser process = FALSE", EventLogEntryType.Information)
                        End If
                    End If
                Catch ex As Exception
                    WriteToEventLog("EditFile Error ProcessOtherUserRecursive: " & ex.Message, EventLogEntryType.Error)
                End Try


                '-------------------------------------------------------------------------
                If FreeDemo Then
                    ' A Demoversion switched off earlier for a template with the demo marker is
                    ' restored here, before the SpecialVariables check below. That check and the
                    ' demo notice therefore see the original mode.
                    FreeDemo = False
                    Demoversion = True
                End If
                If Not IgnoreSpecialVariables Then
                    ' SpecialVariables runs only in registered mode and receives the format as the
                    ' text htm, rtf or txt.
                    If Not Demoversion Then
                        Select Case myExtension
                            Case myFormat.htm
                                sSourceStr = SpecialVariables(sSourceStr, "htm")
                            Case myFormat.rtf
                                sSourceStr = SpecialVariables(sSourceStr, "rtf")
                            Case Else
                                sSourceStr = SpecialVariables(sSourceStr, "txt")
                        End Select
                    End If
                    ' After-conversion stages run in a fixed order, each working on the output of
                    ' the one before: rule replacements, format replacements, file-name rules,
                    ' file-name-and-group rules, translation files and finally the plain pairs.
                    sSourceStr = ReplaceByRACfG(sSourceStr, sDirectory, CurrentUser, mySettings)
                    sSourceStr = ReplaceFormatRac(sSourceStr, sDirectory, CType(myExtension, clsReplacements.myFormat), CurrentUser, mySettings)
                    '@@ReplaceAfterConversion
                    If Not ReplaceAfterConversionFileName = String.Empty Then
                        ' ReplaceAfterConversionFileName holds groups of three: file-name pattern,
                        ' search text and replacement. The loop steps by three up to the upper
                        ' bound minus one.
                        Dim s2() As String = ReplaceAfterConversionFileName.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 3
                            If s2(i).StartsWith("*") And s2(i).EndsWith("*") Then
                                If sDirectory.ToLower.IndexOf(s2(i).ToLower.Replace("*", "")) > -1 Then
                                    If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                        sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                    End If
                                End If
                            ElseIf s2(i).StartsWith("*") Then
                                If sDirectory.ToLower.EndsWith(s2(i).ToLower.Replace("*", "")) Then
                                    If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                        sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                    End If
                                End If
                            ElseIf s2(i).EndsWith("*") Then
                                If sDirectory.ToLower.StartsWith(s2(i).ToLower.Replace("*", "")) Then
                                    If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                        sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                    End If
                                End If
                            ElseIf sDirectory.ToLower.EndsWith(s2(i).ToLower) Then
                                If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                    sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                End If
                            End If
                        Next

                    End If
                    If Not ReplaceAfterConversionFileNameGroup = String.Empty Then
                        ' Each group of four holds a pattern, a search text, a replacement and a
                        ' group name. A group applies only when FoundUserInGroup reports the
                        ' current user, not the base user, as a member.
                        Dim s2() As String = ReplaceAfterConversionFileNameGroup.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 4
                            If clsReplacements.FoundUserInGroup(s2(i + 3), CurrentUser, mySettings) Then
                                If s2(i).StartsWith("*") And s2(i).EndsWith("*") Then
                                    If sDirectory.ToLower.IndexOf(s2(i).ToLower.Replace("*", "")) > -1 Then
                                        If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                            sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                        End If
                                    End If
                                ElseIf s2(i).StartsWith("*") Then
                                    If sDirectory.ToLower.EndsWith(s2(i).ToLower.Replace("*", "")) Then
                                        If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                            sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                        End If
                                    End If
                                ElseIf s2(i).EndsWith("*") Then
                                    If sDirectory.ToLower.StartsWith(s2(i).ToLower.Replace("*", "")) Then
                                        If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                            sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                        End If
                                    End If
                                ElseIf sDirectory.ToLower.EndsWith(s2(i).ToLower) Then
                                    If Not String.IsNullOrEmpty(s2(i + 1)) Then
                                        sSourceStr = sSourceStr.Replace(s2(i + 1), s2(i + 2))
                                    End If
                                End If

                            End If
                        Next
                    End If

                    If Not ReplaceAfterConversionTranslationFile = String.Empty Then
                        ' This uses the same four-part layout and pattern forms as the translation
                        ' files before conversion, now on the converted text. The file-name parts
                        ' come from the values left by the cuts above.
                        Dim s2() As String = ReplaceAfterConversionTranslationFile.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 4
                            Dim myCanCalcDyn As Boolean = False
                            Try
                                s2(i + 0) = s2(i + 0).Replace("@@xPsOfFile", sPsOF).Replace("@@xPcOfFile", sPcOF).Replace("@@xPeOfFile", sPeOF)
                                s2(i + 3) = s2(i + 3).Replace("@@xPsOfFile", sPsOF).Replace("@@xPcOfFile", sPcOF).Replace("@@xPeOfFile", sPeOF)
                                If Not IsNumeric(s2(i + 3)) Then
                                    If myExtension = myFormat.htm Then
                                        s2(i + 3) = ParseCSVForFindCol(Path.Combine(PathForOpen, s2(i + 1)), s2(i + 3)).ToString()
                                    Else
                                        s2(i + 3) = ParseCSVForFindCol(Path.Combine(PathForOpen, s2(i + 1)), s2(i + 3)).ToString()
                                    End If
                                    myCanCalcDyn = True
                                End If
                                If s2(i + 3) = "-1" Then
                                    WriteToEventLog("ERROR astr = -1 use 1", EventLogEntryType.Error)
                                    s2(i + 3) = "1"
                                End If
                            Catch ex As Exception
                                WriteToEventLog("ERROR astr EX: " & ex.Message, EventLogEntryType.Error)
                                s2(i + 3) = "1"
                            End Try
                            Dim FndList As List(Of garbeLor.Replacement)
                            If myExtension = myFormat.htm Then
                                FndList = ParseCSV(Path.Combine(PathForOpen, s2(i + 1)), True, s2(i + 2), s2(i + 3), myCanCalcDyn)
                            Else
                                FndList = ParseCSV(Path.Combine(PathForOpen, s2(i + 1)), False, s2(i + 2), s2(i + 3), myCanCalcDyn)
                            End If
                            If s2(i).StartsWith("*") And s2(i).EndsWith("*") Then
                                If sDirectory.ToLower.IndexOf(s2(i).ToLower.Replace("*", "")) > -1 Then
                                    For i2 = 0 To FndList.Count - 1
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If
                            ElseIf s2(i).StartsWith("*") Then
                                If sDirectory.ToLower.EndsWith(s2(i).ToLower.Replace("*", "")) Then
                                    For i2 = 0 To FndList.Count - 1
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If
                            ElseIf s2(i).EndsWith("*") Then
                                If DebugMode Then WriteToEventLog("RACFTT 3c: Ends *")
                                If sDirectory.ToLower.StartsWith(s2(i).ToLower.Replace("*", "")) Then
                                    For i2 = 0 To FndList.Count - 1
                                        sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                    Next
                                End If
                            ElseIf sDirectory.ToLower = s2(i).ToLower Then
                                If DebugMode Then WriteToEventLog("RACFTT Filename direct")
                                For i2 = 0 To FndList.Count - 1
                                    sSourceStr = sSourceStr.Replace(FndList(i2).OriginalValue, FndList(i2).NewValue)
                                Next
                            End If
                        Next
                    End If
                    If Not ReplaceAfterConversion = String.Empty Then
                        ' Plain search;replacement pairs after conversion follow the same pairing
                        ' and skip rules as the pairs before conversion. They form the last rule
                        ' stage.
                        Dim s2() As String = ReplaceAfterConversion.Split(";")
                        For i = 0 To s2.GetUpperBound(0) - 1 Step 2
                            If Not String.IsNullOrEmpty(s2(i)) Then
                                sSourceStr = sSourceStr.Replace(s2(i), s2(i + 1))
                            End If
                        Next
                    End If

                End If

                If myExtension = myFormat.txt Then
                    ' Plain-text output only: ReplaceFillVarInTXT is called until InStr finds no
                    ' @@Fill( left, and InStr is case-insensitive under Option Compare Text. Each
                    ' call therefore has to remove at least one occurrence for the loop to end.
                    Do Until InStr(sSourceStr, "@@Fill(") = 0
                        sSourceStr = ReplaceFillVarInTXT(sSourceStr)
                    Loop
                End If

                ' The demo notice is added only in demo mode for templates without the marker. RTF
                ' gets nothing, HTML gets it in front of the closing body tag through ReplaceCI,
                ' and other formats get it at the end.
                If Not FlagDemo And Demoversion Then
                    Select Case myExtension
                        Case myFormat.rtf
                        Case myFormat.htm
                            sDemoReplacements = "<br><font face=Arial, size=2><strong>Diese Email-Signatur ist erstellt mit CylaVik, Bestellung und weitere Informationen unter: " &
                            "<a href=" & Chr(34) & "https://www.signature-vendor.example" & Chr(34) & ">https://www.signature-vendor.example</a><br>"
                            sDemoReplacements &= "<br><strong>Email signature created with CylaVik. Enter license key to remove this message. More information: " &
                            "<a href=" & Chr(34) & "https://www.signature-vendor.example" & Chr(34) & ">https://www.signature-vendor.example</a></strong></font>"

                            sSourceStr = ReplaceCI(sSourceStr, "</body", sDemoReplacements & "</body", 1, -1, False)
                        Case Else
                            sDemoReplacements = "Diese Email-Signatur ist erstellt mit CylaVik, Bestellung und weitere Informationen unter: " &
                            "https://www.signature-vendor.example"
                            sDemoReplacements &= Environment.NewLine
                            sDemoReplacements &= "Email signature created with CylaVik. Enter license key to remove this message. More information: " & "" &
                           "https://www.signature-vendor.example"
                            ' Two newlines after the existing text leave one blank line before the
                            ' notice.
                            sSourceStr = sSourceStr & Environment.NewLine & Environment.NewLine & sDemoReplacements
                    End Select
                End If
                ' @@empty is removed after every rule stage, so an @@empty produced by a rule or a
                ' translation also disappears. The spaced form goes first so its trailing space
                ' goes with it.
                sSourceStr = sSourceStr.Replace("@@empty ", "")
                sSourceStr = sSourceStr.Replace("@@empty", "")
                sSourceStr = ReplaceByType(myExtension, sSourceStr, "##empty")

                ' Lower-casing happens before the entities are restored and affects markup as
                ' well. Because Ä, Ö and Ü are lowered first, they come back as the lower-case
                ' entities.
                If LowerCaseSignature Then sSourceStr = sSourceStr.ToLower

                If myExtension = myFormat.htm Then
                    ' This mirrors the decoding at the start: every ß, ä, Ä, ö, Ö, ü and Ü becomes
                    ' its HTML entity again, including letters inserted from user data.
                    sSourceStr = sSourceStr.Replace("ß", "&szlig;")
                    sSourceStr = sSourceStr.Replace("ä", "&auml;")
                    sSourceStr = sSourceStr.Replace("Ä", "&Auml;")
                    sSourceStr = sSourceStr.Replace("ö", "&ouml;")
                    sSourceStr = sSourceStr.Replace("Ö", "&Ouml;")
                    sSourceStr = sSourceStr.Replace("ü", "&uuml;")
                    sSourceStr = sSourceStr.Replace("Ü", "&Uuml;")
                    sSourceStr = sSourceStr.Replace("src=" & Chr(34) & "www.", "src=" & Chr(34) & "http://www.")
                    ' Output names beginning with __ skip several steps. They get no marker divs,
                    ' no version text and no QR file name, and later no bAdd365Mode renaming, no
                    ' deletion of an existing file and no read-only handling.
                    If Not sDirectory.StartsWith("__") Then
                        ' The first <body tag is found case-sensitively, and an empty start marker
                        ' div is placed right after its closing >. An empty end marker div goes in
                        ' front of </body>. Replace changes every identical copy of the tag text.
                        Dim i0 As Integer = sSourceStr.IndexOf("<body")
                        If i0 > -1 Then
                            Dim iE As Integer = sSourceStr.IndexOf(">", i0)
                            Dim sN As String = sSourceStr.Substring(i0, iE - i0 + 1)
                            sSourceStr = sSourceStr.Replace(sN, sN & "<div id=" & Chr(34) & "cylavik_start_x" & Chr(34) & "></div>")
                            sSourceStr = sSourceStr.Replace("</body>", "<div id=" & Chr(34) & "cylavik_end_x" & Chr(34) & "></div></body>")
                        End If

                        If mySettings.INI_AddSignatureVersion Then
                            ' The version text is placed in a <!...> tag in front of </html>. It
                            ' is built from INI_AddSignatureVText, the current time from CStr(Now)
                            ' and, if enabled, strComputerName.
                            Dim sVName As String = "CylaVik www.signature-vendor.example Signatur-Version:" & mySettings.INI_AddSignatureVText & ", erzeugt am " & CStr(Now())
                            If mySettings.INI_AddSignatureVComputername Then
                                sVName &= " at " & strComputerName
                            End If
                            sSourceStr = sSourceStr.Replace("</html>", "<!" & sVName & "></html>")

                        End If

                        If Not String.IsNullOrEmpty(qrFileName) Then
                            ' References to /qrcode.jpg are pointed at qrFileName when one is set.
                            sSourceStr = sSourceStr.Replace("/qrcode.jpg", "/" & qrFileName)
                        End If
                    End If

                End If

                If Not IgnoreSpecialVariables Then
                    ' ReplacePictureInHTM is called for every output format, not only HTML,
                    ' whenever CreateSignaturesInAzureAsService is set.
                    If CreateSignaturesInAzureAsService Then
                        sSourceStr = ReplacePictureInHTM(sSourceStr)
                    End If
                End If
                Dim myWriter As StreamWriter = Nothing
                If Not sDirectory.StartsWith("__") Then
                    ' In bAdd365Mode the mail address goes in parentheses before the extension,
                    ' taken from BaseUser when one exists: Sales.htm becomes Sales (address).htm.
                    ' Replace acts on every occurrence of the extension text in the full path,
                    ' folder names included.
                    If bAdd365Mode Then
                        Dim sMAddr As String = CurrentUser.Mail
                        If BaseUser IsNot Nothing Then
                            sMAddr = BaseUser.Mail
                        End If
                        Select Case myExtension
                            Case myFormat.htm
                                FilenameSave = FilenameSave.Replace(".htm", " (" & sMAddr & ").htm")
                            Case myFormat.rtf
                                FilenameSave = FilenameSave.Replace(".rtf", " (" & sMAddr & ").rtf")
                            Case Else
                                FilenameSave = FilenameSave.Replace(".txt", " (" & sMAddr & ").txt")
                        End Select
                    End If
                End If

                Try
                    If Not sDirectory.StartsWith("__") Then ' -- für signaturen von anderen benutzern.
                        ' An existing output file is made writable if needed and then deleted. If
                        ' the delete fails, it is logged and the call ends, so the old file
                        ' remains and nothing new is written.
                        If File.Exists(FilenameSave) Then
                            Try
                                Dim file0 As New FileInfo(FilenameSave)
                                If file0.IsReadOnly Then
                                    If DebugMode Then WriteToEventLog("Set FileAttributes to normal for: " & FilenameSave, EventLogEntryType.Information)
                                    File.SetAttributes(FilenameSave, FileAttributes.Normal)
                                Else
                                    If DebugMode Then WriteToEventLog("FileAttributes is not ReadOnly for: " & FilenameSave, EventLogEntryType.Information)
                                End If
                            Catch exSA0 As Exception
                                If DebugMode Then WriteToEventLog("Set FileAttributes Ex: " & FilenameSave & Environment.NewLine & " " & exSA0.ToString, EventLogEntryType.Warning)
                            End Try
                            File.Delete(FilenameSave)
                        End If
                    End If
                Catch ex As Exception
                    WriteToEventLog("EditFile-Delete Error! " & FilenameSave & " " & ex.ToString(), EventLogEntryType.Error)
                    Exit Sub
                End Try

                Try
                    If fUni Then
                        ' The writer opens in append mode. After the delete above this normally
                        ' creates a new file, but for names starting with __ an existing file is
                        ' kept and the new text is added to its end. Any / in the file-name part
                        ' becomes - before the file is opened.
                        myWriter = New StreamWriter(FilenameSave.Substring(0, FilenameSave.LastIndexOf(Path.DirectorySeparatorChar) + 1) & FilenameSave.Substring(FilenameSave.LastIndexOf(Path.DirectorySeparatorChar) + 1).Replace("/", "-"), True, System.Text.Encoding.Unicode)
                    Else
                        myWriter = New StreamWriter(FilenameSave.Substring(0, FilenameSave.LastIndexOf(Path.DirectorySeparatorChar) + 1) & FilenameSave.Substring(FilenameSave.LastIndexOf(Path.DirectorySeparatorChar) + 1).Replace("/", "-"), True, System.Text.Encoding.Default)
                    End If
                    myWriter.Write(sSourceStr)
                    'StreamWriter adds the content from variable "sSourceStr" to the file in "FileNameSave" 
                    myWriter.Close()
                    ' so is the signature ready to work!!! 
                    ' With "Close()" we close the StreamWriter
                    If Not sDirectory.StartsWith("__") Then
                        ' Only names without the __ prefix are recorded in the module's list of
                        ' generated files, as the bare name without extension.
                        FilesGeneratedbyCylaVik.Add(sDirectory)

                        ' INI_SignaturesReadonly marks the new file read-only. If that fails, it
                        ' is only logged in debug mode, and the file stays writable.
                        If mySettings.INI_SignaturesReadonly Then
                            Try
                                If DebugMode Then WriteToEventLog("Set FileAttributes to ReadOnly for: " & FilenameSave, EventLogEntryType.Information)
                                File.SetAttributes(FilenameSave, FileAttributes.ReadOnly)
                            Catch ex3 As Exception
                                If DebugMode Then WriteToEventLog("Set FileAttribute to ReadOnly Ex: " & FilenameSave & Environment.NewLine & " " & ex3.ToString, EventLogEntryType.Warning)
                            End Try
                        End If
                    End If
                Catch ex2 As Exception
                    ' A failed create or write is logged, the writer is closed if it was opened,
                    ' and the call ends. By then an earlier output file with this name has already
                    ' been deleted.
                    WriteToEventLog("EditFile FileCreate-Error! " & FilenameSave & " " & ex2.ToString(), EventLogEntryType.Error)
                    If myWriter IsNot Nothing Then myWriter.Close()
                    Exit Sub
                End Try

            Else
                ' A missing template is logged as Information rather than as an error.
                WriteToEventLog("EditFile Template File " & FilenameOpen & " not found.", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            ' The outer handler logs only the exception message together with the intended save
            ' path, for failures that no inner handler caught.
            WriteToEventLog("EditFile Error: " & FilenameSave & " " & ex.Message, EventLogEntryType.Error)
            'Simple error control to avoid hangs of the system 
        End Try
    End Sub

End Module
