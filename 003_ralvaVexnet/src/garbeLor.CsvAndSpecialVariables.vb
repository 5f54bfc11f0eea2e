' Loads replacement pairs from delimited text files and resolves "{##name}" placeholders in TXT,
' RTF or HTM text from a per-format definitions file, with blocks that can be limited by date and
' picked at random from numbered variants. SpecialVariables drives the placeholder work: it reads
' the definitions once through SpecialFileReader, finds each block's body between the placeholder
' and its "{end ...}" marker, and passes that body to CheckSpezialVarValid. CheckSpezialVarValid
' passes the usable text back through the shared SpecialVarVauleAfterCheckValid, using
' ClearSpecialVarString to drop the date tags. Option Compare Text makes every "=" string
' comparison here case-insensitive.
Option Compare Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Linq
Imports System.Text

Partial Module garbeLor

    ''' <summary>
    ''' Returns one Replacement per non-blank line, taking the original value from column
    ''' intReadOvFromCol and the new value from column intReadNvFromCol. Example with SplitByTab:
    ''' lines "Key\tDE\tEN" and "a\tb\tc" with columns 0 and 2 skip the header and yield one pair, a
    ''' to c.
    ''' </summary>
    Public Function ParseCSV(Filepath As String, HTML As Boolean, intReadOvFromCol As Integer, intReadNvFromCol As Integer, SplitByTab As Boolean) As List(Of Replacement)
        ' A missing file gives an empty list rather than an exception, so callers only need to
        ' check the count.
        If Not System.IO.File.Exists(Filepath) Then
            WriteToEventLog("Replacement File " & Filepath & " not found.", EventLogEntryType.Error)
            Return New List(Of Replacement)
        End If

        Try
            Dim res As New List(Of Replacement)
            Dim fileread As String = String.Empty
            ' UTF-16 is used only when IsUnicode reports the file as Unicode; otherwise the system
            ' ANSI code page is used.
            If IsUnicode(Filepath) Then
                fileread = System.IO.File.ReadAllText(Filepath, System.Text.Encoding.Unicode)
            Else
                fileread = System.IO.File.ReadAllText(Filepath, System.Text.Encoding.Default)
            End If
            ' vbCrLf is listed first so a CRLF pair counts as one break and does not leave an
            ' empty line between its two characters.
            Dim myLines As String() = fileread.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)

            Dim line As String
            Dim myLine As String()

            Dim cntSkipLineOnSplitByTab = 0
            If SplitByTab Then cntSkipLineOnSplitByTab = 1

            Dim cntEmptyLines As Integer = 0
            For i = cntSkipLineOnSplitByTab To myLines.Length - 1
                line = myLines(i)
                If Not String.IsNullOrEmpty(line.Trim) Then
                    Dim x As New Replacement
                    ' Only the first data line decides the delimiter. If it has no tab but has a
                    ' semicolon, every later line is split on ";". If that line is blank, no check
                    ' is made.
                    If i = cntSkipLineOnSplitByTab Then
                        'Prüfe bei Tab aufteilung 1. Zeile auf Tab getrennt ist.
                        If SplitByTab AndAlso Not line.Contains(vbTab) AndAlso line.Contains(";") Then
                            SplitByTab = False
                        End If
                    End If

                    If SplitByTab Then
                        myLine = line.Split(vbTab)
                    Else
                        myLine = line.Split(";")
                    End If
                    ' A line with fewer columns than the requested indexes throws here, and the
                    ' catch below then discards the whole file's result.
                    If HTML Then
                        x.OriginalValue = myLine(intReadOvFromCol)
                        x.NewValue = (myLine(intReadNvFromCol))
                    Else
                        x.OriginalValue = (myLine(intReadOvFromCol))
                        x.NewValue = (myLine(intReadNvFromCol))
                    End If
                    res.Add(x)
                Else
                    ' Whitespace-only lines, including the one left after a final newline, are
                    ' counted and reported once rather than turned into empty pairs.
                    cntEmptyLines = cntEmptyLines + 1
                End If
            Next

            If cntEmptyLines > 0 Then
                WriteToEventLog("ParseCSV <" & cntEmptyLines.ToString & "> Empty Lines! File: " & Filepath, EventLogEntryType.Information)
            End If

            Return res
        Catch ex As Exception
            WriteToEventLog("Error in Replacement: " & ex.ToString, EventLogEntryType.Error)
            Return New List(Of Replacement)
        End Try
    End Function

    ''' <summary>
    ''' Finds the tab-separated header column whose name equals sReadNvFromCol, ignoring case, and
    ''' returns its index, or -1 if it is absent or on any error. Example: header "Key\tDE\tEN" with
    ''' "en" returns 2.
    ''' </summary>
    Public Function ParseCSVForFindCol(Filepath As String, sReadNvFromCol As String) As Integer
        If Not System.IO.File.Exists(Filepath) Then
            WriteToEventLog("Replacement File " & Filepath & " not found.", EventLogEntryType.Error)
            Return -1
        End If

        Try
            Dim fileread As String = String.Empty
            If IsUnicode(Filepath) Then
                fileread = System.IO.File.ReadAllText(Filepath, System.Text.Encoding.Unicode)
            Else
                fileread = System.IO.File.ReadAllText(Filepath, System.Text.Encoding.Default)
            End If
            ' An empty file still splits into one empty element, so index 0 below exists.
            Dim myLines As String() = fileread.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)

            Dim line As String
            Dim myLine As String()

            Dim cntEmptyLines As Integer = 0

            'Diese funktion dient nur zum finden der ReadNVCol
            line = myLines(0)
            If Not String.IsNullOrEmpty(line.Trim) Then
                myLine = line.Split(vbTab)
                ' The search starts at column 1, so the first column is never returned.
                For j = 1 To myLine.Length - 1
                    If myLine(j).ToLower = sReadNvFromCol.ToLower Then
                        Return j
                    End If
                Next
            Else
                cntEmptyLines = cntEmptyLines + 1
            End If

            If cntEmptyLines > 0 Then
                WriteToEventLog("ParseCSV in CSV <" & cntEmptyLines.ToString & "> Empty Lines! File: " & Filepath, EventLogEntryType.Information)
            End If

            Return -1
        Catch ex As Exception
            WriteToEventLog("Error in Replacement: " & ex.ToString, EventLogEntryType.Error)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' replaces the first Count occurences of Find with Replacement in the input string. Like the VB6 Replace function only case insensitive (if needed).
    ''' </summary>
    ''' <param name="Text">The string in which the Replacement should be carried out.</param>
    ''' <param name="Find">The string to be replaced.</param>
    ''' <param name="Replacement">The string which is inserted where Find is found.</param>
    ''' <param name="Start">The character position in Text to begin the search.</param>
    ''' <param name="Count">The number of replacements to be made, default is all (-1).</param>
    ''' <param name="CaseSensitive">If false, search is case insensitive.</param>
    ''' <returns>Text with Find replaced with Replacement the first Count time.</returns>
    ''' <remarks></remarks>
    Public Function ReplaceCI(Text As String, Find As String, ByRef Replacement As String, _
                            Optional Start As Integer = 1, Optional Count As Integer = -1, _
                            Optional CaseSensitive As Boolean = True) As String

        ' get substring to work with
        If Not Start = 1 Then Text = Text.Substring(Start - 1)

        ' Returns Nothing when either string is Nothing. When Start is not 1, Text is cut before
        ' this check, so the text before Start is not part of the result.
        If Text IsNot Nothing AndAlso Find IsNot Nothing Then
            If CaseSensitive Then
                Dim intFound As Integer

                Dim fCount As Integer = 1
                Do
                    ' intFound starts at 0 and is moved past each inserted Replacement, so
                    ' inserted text is not searched again.
                    intFound = Text.IndexOf(Find, intFound)
                    If intFound = -1 Then Exit Do

                    Text = Text.Substring(0, intFound) & Replacement & Text.Substring(intFound + Find.Length)

                    If Not Count = -1 Then     'not all? ...
                        If Count = fCount Then Exit Do     ' ... then return if Count replacements have been done
                    End If

                    fCount += 1
                    ' Example: "aXa", Find "a", Replacement "bb": the match at 0 gives "bbXa", the
                    ' search resumes at 2, and the match at 3 gives "bbXbb".
                    intFound += Math.Max(Replacement.Length, 1)
                Loop

                Return Text
            Else
                Dim intFound As Integer
                Dim lenDiff As Integer

                Dim stAdded As Integer = 0
                Dim replLen As Integer
                Dim strLC As String

                Find = Find.ToLower                       'Conversion only needed once
                lenDiff = Replacement.Length - Find.Length    'Length difference - needed only once
                ' All searching happens in this lowered copy, which is never changed, so positions
                ' found in it are positions in the original text.
                strLC = Text.ToLower

                Dim fCount As Integer = 1
                Do
                    intFound = strLC.IndexOf(Find, intFound)
                    If intFound = -1 Then Exit Do

                    ' stAdded adds up the length change of earlier replacements, which maps a
                    ' position in the unchanged copy to the edited Text. Example: "Ab ab", Find
                    ' "AB", Replacement "xyz": lenDiff is 1. The second match at 3 maps to 4 after
                    ' the first edit, giving "xyz xyz".
                    replLen = intFound + stAdded

                    Text = Text.Substring(0, replLen) & Replacement & Text.Substring(replLen + Find.Length)

                    stAdded += lenDiff

                    If Not Count = -1 Then     'not all? ...
                        If Count = fCount Then Exit Do     ' ... then return if Count replacements have been done
                    End If

                    fCount += 1
                    ' Resumes searching one character after the start of the previous match in the
                    ' lowered copy.
                    intFound += 1
                Loop

                Return Text
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the file's text read with the system ANSI code page, with the German umlaut and
    ''' sharp-s HTML entities turned into literal characters. A missing or unreadable file gives an
    ''' empty string.
    ''' </summary>
    Public Function SpecialFileReader(FilenameOpen As String) As String
        Try
            If System.IO.File.Exists(FilenameOpen) Then

                Dim myStreamReader As New System.IO.StreamReader(FilenameOpen, System.Text.Encoding.Default)
                Dim COMPLETEVar As String = myStreamReader.ReadToEnd()
                myStreamReader.Close()

                Return COMPLETEVar.Replace("&auml;", "ä").Replace("&Auml;", "Ä").Replace("&ouml;", "ö").Replace("&Ouml;", "Ö").Replace("&uuml;", "ü").Replace("&Uuml;", "Ü").Replace("&szlig;", "ß")
            Else
                If DebugMode Then
                    WriteToEventLog("SpecialHTMFileReader " & FilenameOpen & " not found.", EventLogEntryType.Error)
                End If
                ' A missing file is logged only in DebugMode, since the definitions file may be
                ' absent.
                Return String.Empty
            End If
        Catch ex As Exception
            WriteToEventLog("ERROR SpecialHTMFileReader " & ex.ToString, EventLogEntryType.Error)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Repeatedly resolves the first "{##...}" placeholder in g for the given format ("txt", "rtf",
    ''' or anything else treated as htm) until none is left. Each pass must remove or rewrite that
    ''' placeholder, otherwise the next pass finds it again.
    ''' </summary>
    Function SpecialVariables(g As String, format As String) As String
        ' Under VB string rules this is also true for an empty g, not just Nothing.
        If g = Nothing Then
            WriteToEventLog("SPECIALVARIABLES g=nothing --- Format: " & format, EventLogEntryType.Error)
            Return String.Empty
        End If

        ' Guards the definitions file so it is read from disk only once per call.
        Dim alreadychecked As Boolean = False
        Dim COMPLETEVar As String = String.Empty
        Dim posStart As Integer
        Dim posEnd As Integer
        Dim _tempOV As String
        Dim _tempNV As String
        Dim cntLoop As Integer = 0
        Dim sRandomValues As String = String.Empty
        Dim TempOVEnd As String


        Do ' WHILE NO END
            cntLoop = cntLoop + 1
            ' The cap returns g with any placeholders still unresolved, so a placeholder that a
            ' pass cannot remove ends the call instead of looping forever.
            If cntLoop = 199 Then 'SAME AS MAX COMBINE FOR SIG
                If DebugMode Then
                    WriteToEventLog("Maxloop! > Cancel Function HTM ", EventLogEntryType.Error)
                End If
                Return g
            End If


            posStart = (g.IndexOf("{##"))

            If posStart < 0 Then
                If DebugMode Then
                    WriteToEventLog("SpecialVariables(1) " & format & " found...", EventLogEntryType.Information)
                End If
                Return g
            End If

            ' The placeholder runs to the first "}" after "{##", so a name cannot contain a
            ' closing brace.
            posEnd = (g.IndexOf("}", posStart))

            If posEnd < 0 Then
                If DebugMode Then
                    WriteToEventLog("SpecialVariables " & format & " found a {##variable, but no End.", EventLogEntryType.Error)
                End If
                Return g
            End If

            ' Example: in "Hi {##Greeting}!" this takes "{##Greeting}" including both braces.
            _tempOV = g.Substring(posStart, (posEnd + 1) - posStart)
            If DebugMode Then
                WriteToEventLog("FoundAnyNewVariable(1): " & _tempOV, EventLogEntryType.Information)
            End If

            If alreadychecked = False Then

                ' Definitions live in PathForSave as "__intern." plus the format, so each output
                ' format has its own file.
                COMPLETEVar = SpecialFileReader(Path.Combine(PathForSave, "__intern." & format))

                If COMPLETEVar Is Nothing Then 'NO UNSIGNED FILE OR SIGNED FILE - NOTHING SPECIAL THERE
                    If DebugMode Then
                        WriteToEventLog("COMPLETEVar is Nothing - Clear Specialvariables", EventLogEntryType.Error)
                    End If

                    If format.ToLower = "txt" Then
                        g = clsReplacements.ReplaceInTXT(g, _tempOV)
                    ElseIf format.ToLower = "rtf" Then
                        g = clsReplacements.ReplaceInRTF(g, _tempOV)
                    Else
                        g = clsReplacements.ReplaceInHTM(g, _tempOV)
                    End If
                    Continue Do
                End If

                alreadychecked = True

            End If

            ' In RTF, ß appears as the escape \'df and the closing brace as "\}", so the
            ' placeholder is brought into that form before matching. A random placeholder there
            ' reuses the current MyValue instead of probing numbered entries.
            If format.ToLower = "rtf" Then
                _tempOV = _tempOV.Replace("ß", "\'df")
                If _tempOV.ToLower.EndsWith("_random\}") Then
                    Dim oldTempOV As String = _tempOV
                    ' Cuts the 8 characters of "random\}" and appends MyValue and "\}".
                    _tempOV = _tempOV.Substring(0, _tempOV.Length - 8) & MyValue.ToString & "\}"
                    g = g.Replace(oldTempOV, _tempOV)
                End If
            Else
                ' A name ending in "_random" is rewritten to a numbered variant. Entries
                ' "{##X_1}", "{##X_2}" and so on are probed until one is missing, and each one
                ' whose block passes the date check adds its number to sRandomValues.
                If _tempOV.ToLower.EndsWith("_random}") Then
                    Dim oldTempOV As String = _tempOV
                    ' Removes "random}" and keeps the trailing underscore, so "{##Tip_random}"
                    ' becomes "{##Tip_".
                    Dim OHNE As String = _tempOV.Substring(0, _tempOV.Length - 7)
                    Dim cnt As Integer = 1
                    Dim sTempEndOV As String
                    Dim RandomTempOVEnd As String
                    Do
                        If COMPLETEVar.Length > 0 Then
                            posStart = (COMPLETEVar.IndexOf(OHNE & cnt.ToString & "}", 0))
                        Else
                            posStart = -1
                        End If

                        If DebugMode Then
                            WriteToEventLog("FoundAnyNewVariable(z): " & OHNE & cnt.ToString, EventLogEntryType.Information)
                        End If

                        If posStart < 0 Then
                            If MyValue = 0 Then
                                If sRandomValues IsNot Nothing Then
                                    ' Drops the trailing comma before splitting. Example: Tip_1
                                    ' and Tip_3 valid, Tip_2 expired, Tip_4 absent gives "1,3".
                                    ' Int(2 * Rnd()) is 0 or 1, so MyValue becomes 1 or 3.
                                    If Len(sRandomValues) > 0 Then sRandomValues = sRandomValues.Substring(0, sRandomValues.Length - 1)
                                    Dim aryRandomValues() As String
                                    aryRandomValues = Split(sRandomValues, ",", -1, CompareMethod.Text)

                                    If aryRandomValues.Length = 1 Then
                                        If Not String.IsNullOrEmpty(aryRandomValues(0)) Then
                                            MyValue = aryRandomValues(0)
                                        End If
                                    Else
                                        Randomize()
                                        Dim start As Integer = Int((aryRandomValues.Length * Rnd()))
                                        MyValue = aryRandomValues(start)
                                        If DebugMode Then WriteToEventLog("MyValue=x: " & MyValue, EventLogEntryType.Information)
                                    End If
                                Else
                                    sRandomValues = "1"
                                    MyValue = 1
                                    If DebugMode Then WriteToEventLog("MyValue=1", EventLogEntryType.Information)
                                End If
                            End If

                            Try
                                _tempOV = OHNE & MyValue.ToString & "}"
                            Catch ex As Exception
                                _tempOV = OHNE & "1}"
                            End Try

                            ' Rewrites the placeholder in g to the chosen numbered name. The
                            ' general lookup below then resolves that name like any other
                            ' variable.
                            g = g.Replace(oldTempOV, _tempOV)
                            Exit Do
                        Else
                            _tempOV = OHNE & cnt.ToString & "}"

                            Try
                                posStart = (COMPLETEVar.IndexOf(_tempOV))
                            Catch ex As Exception
                                WriteToEventLog("Random SpecialVariable: " & _tempOV & " not found in List.", EventLogEntryType.Information)
                            End Try

                            If posStart < 0 Then
                                If DebugMode Then
                                    WriteToEventLog("Random SpecialHTMVariables: " & _tempOV & " not found in List.", EventLogEntryType.Information)
                                End If
                            End If
                            ' The end marker is "{end " plus the placeholder without its opening
                            ' brace, e.g. "{end ##Tip_1}".
                            sTempEndOV = _tempOV.Substring(1)
                            sTempEndOV = "{end " & sTempEndOV

                            posEnd = (COMPLETEVar.IndexOf(sTempEndOV, posStart))
                            ' A numbered entry without its end marker stops all processing and
                            ' returns g as it stands.
                            If posEnd < 1 Then Return g

                            RandomTempOVEnd = COMPLETEVar.Substring(posStart, posEnd - (posStart))

                            RandomTempOVEnd = RandomTempOVEnd.Substring(_tempOV.Length)
                            ' Only the true/false result matters here; the cleaned value this call
                            ' also stores is not used.
                            If CheckSpezialVarValid(RandomTempOVEnd) Then
                                sRandomValues = sRandomValues & cnt & ","
                            End If
                        End If
                        cnt = cnt + 1
                    Loop While cnt <= 199
                End If
            End If

            Try
                ' Looks up the placeholder in the definitions, ignoring case, so "{##greeting}" in
                ' g matches "{##Greeting}" in the file.
                posStart = (COMPLETEVar.IndexOf(_tempOV, StringComparison.OrdinalIgnoreCase))
            Catch ex As Exception
                WriteToEventLog("SpecialVariable: " & _tempOV & " not found in List.", EventLogEntryType.Information)
                Continue Do
            End Try

            ' A placeholder with no definition is handed to the format-specific routine, so the
            ' loop can move past it.
            If posStart < 0 Then
                If DebugMode Then
                    WriteToEventLog("SpecialHTMVariables: " & _tempOV & " not found in List.", EventLogEntryType.Information)
                End If
                If format.ToLower = "txt" Then
                    g = clsReplacements.ReplaceInTXT(g, _tempOV)
                Else
                    If format.ToLower = "rtf" Then
                        ' Brings the ß back from its RTF escape before handing the placeholder on.
                        _tempOV = _tempOV.Replace("\'df", "ß")
                        g = clsReplacements.ReplaceInRTF(g, _tempOV)
                    Else
                        g = clsReplacements.ReplaceInHTM(g, _tempOV)
                    End If
                End If
            Else

                TempOVEnd = _tempOV.Substring(1)
                TempOVEnd = "{end " & TempOVEnd

                ' Example: definitions "{##Greeting}Hello{end ##Greeting}" give the end marker
                ' "{end ##Greeting}", and the body between them is "Hello".
                posEnd = (COMPLETEVar.IndexOf(TempOVEnd, posStart, StringComparison.OrdinalIgnoreCase))

                ' A missing end marker stops the whole call, leaving later placeholders
                ' unresolved.
                If posEnd < 1 Then
                    WriteToEventLog("SpecialHTMVariables: " & _tempOV & " Exit while End not Found.", EventLogEntryType.Error)
                    Return g
                End If

                _tempNV = COMPLETEVar.Substring(posStart, posEnd - (posStart))

                'special for RTF
                'default RTF End = }
                _tempNV = _tempNV.Substring(_tempOV.Length)
                ' In RTF the opening brace of the end marker is escaped as "\{", so the body ends
                ' with that backslash, which is removed here.
                If format.ToLower = "rtf" Then
                    If _tempNV.EndsWith("\") Then
                        _tempNV = _tempNV.Substring(0, _tempNV.Length - 1)
                    End If
                End If

                ' An out-of-date block resolves to empty, which sends the placeholder to the
                ' format routine below.
                If CheckSpezialVarValid(_tempNV) = False Then
                    _tempNV = ""
                Else
                    ' Takes the text with its date tags removed, which CheckSpezialVarValid stores
                    ' in this shared field.
                    _tempNV = SpecialVarVauleAfterCheckValid
                    If format.ToLower = "rtf" Then
                        _tempOV = _tempOV.Replace("\'df", "ß")
                        If _tempNV.StartsWith("}") Then
                            _tempNV = _tempNV.Substring(1)
                        End If
                    End If
                End If

                If _tempNV = String.Empty Then
                    If format.ToLower = "htm" Then
                        g = clsReplacements.ReplaceInHTM(g, _tempOV)
                    End If
                    If format.ToLower = "rtf" Then
                        g = clsReplacements.ReplaceInRTF(g, _tempOV)
                    End If
                    If format.ToLower = "txt" Then
                        g = clsReplacements.ReplaceInTXT(g, _tempOV)
                    End If
                Else

                    If format.ToLower = "rtf" Then
                        If _tempNV.StartsWith("\") Then
                            Dim bOK As Boolean = True
                            If Not _tempNV.StartsWith("\b") Then bOK = False
                            If Not _tempNV.StartsWith("\i") Then bOK = False

                            If bOK Then
                                If DebugMode Then WriteToEventLog("Fix RTF String FROM: " & _tempNV, EventLogEntryType.Information)
                                _tempNV = _tempNV.Substring(1)
                                If DebugMode Then WriteToEventLog("Fix RTF String TO: " & _tempNV, EventLogEntryType.Information)
                            End If

                        End If
                        ' The backslash-prefixed form goes first so that an escaping backslash in
                        ' front of the placeholder is replaced with it. The bare form follows.
                        g = g.Replace("\" & _tempOV, _tempNV)
                        g = g.Replace(_tempOV, _tempNV)

                        ' Removes a backslash left directly in front of RtfTag by the
                        ' substitutions above.
                        g = g.Replace("\" & RtfTag, RtfTag)
                    Else
                        g = g.Replace(_tempOV, _tempNV)
                    End If
                End If

                ' Clears the random state so the next "_random" placeholder picks its own number.
                ' MyValue is not local, so it otherwise persists between passes and calls.
                sRandomValues = String.Empty
                MyValue = 0
            End If

        Loop

    End Function

    ''' <summary>
    ''' Returns whether a block's text is valid on the reference date and stores the usable text in
    ''' SpecialVarVauleAfterCheckValid. The text after a "{dats" tag is the earliest valid date and
    ''' the text after a "{date" tag is the latest. Both bounds are inclusive, and text without
    ''' either tag is always valid.
    ''' </summary>
    Public Function CheckSpezialVarValid(str_Value As String) As Boolean
        Dim str_ValueCheck As String = str_Value

        Try
            Dim str_RegExDateTo As String = str_ValueCheck 'nach {date
            ' The lazy match stops at the first "}", so the captured value is only the date text
            ' inside the tag.
            Dim m_RegExDateTo As Match = Regex.Match(str_RegExDateTo, "(?<={dats).*?(?=})")

            Dim str_RegExDateFrom As String = str_ValueCheck 'nach {date
            Dim m_RegExDateFrom As Match = Regex.Match(str_RegExDateFrom, "(?<={date).*?(?=})")

            Dim dt_DateFrom As Date
            Dim dt_DateTo As Date
            Dim MyDateFrom As String = String.Empty
            Dim MyDateTo As String = String.Empty
            ' The reference date is today unless a simulation date has been set and parses as a
            ' date.
            Dim dt_MyDate As Date = Today 'Current Date

            If str_mySimulateOnDate <> String.Empty Then
                If IsDate(date_mySimulateOnDate) Then
                    dt_MyDate = date_mySimulateOnDate
                Else
                    If DebugMode Then
                        WriteToEventLog("date_mySimulateOnDate IS INVALID", EventLogEntryType.Error)
                    End If
                End If
            End If

            ' Despite the variable names, the "{dats" match is used as the start date and the
            ' "{date" match as the end date.
            If m_RegExDateTo.Success = True And m_RegExDateFrom.Success = True Then
                MyDateFrom = m_RegExDateTo.Value.Trim
                MyDateTo = m_RegExDateFrom.Value.Trim

                ' Reads the trimmed value by fixed position: day from characters 0–1, month from
                ' 3–4, year from 6–9. Any shorter or non-numeric value throws and is caught below,
                ' giving False.
                dt_DateFrom = DateSerial(CInt(MyDateFrom.Substring(6, 4)), MyDateFrom.Substring(3, 2), MyDateFrom.Substring(0, 2))
                dt_DateTo = DateSerial(CInt(MyDateTo.Substring(6, 4)), MyDateTo.Substring(3, 2), MyDateTo.Substring(0, 2))

                If dt_MyDate >= dt_DateFrom And dt_MyDate <= dt_DateTo Then
                    'valid
                    SpecialVarVauleAfterCheckValid = ClearSpecialVarString(str_Value)
                    Return True
                Else
                    Return False
                End If
            ElseIf m_RegExDateTo.Success = True Then
                ' Only a start bound is present: the block is valid from that day onward.
                MyDateFrom = m_RegExDateTo.Value.Trim
                dt_DateFrom = DateSerial(CInt(MyDateFrom.Substring(6, 4)), MyDateFrom.Substring(3, 2), MyDateFrom.Substring(0, 2))

                If dt_MyDate >= dt_DateFrom Then
                    SpecialVarVauleAfterCheckValid = ClearSpecialVarString(str_Value)
                    Return True
                Else
                    Return False
                End If

            ElseIf m_RegExDateFrom.Success = True Then
                ' Only an end bound is present: the block is valid up to and including that day.
                MyDateTo = m_RegExDateFrom.Value.Trim
                dt_DateTo = DateSerial(CInt(MyDateTo.Substring(6, 4)), MyDateTo.Substring(3, 2), MyDateTo.Substring(0, 2))

                If dt_MyDate <= dt_DateTo Then
                    SpecialVarVauleAfterCheckValid = ClearSpecialVarString(str_Value)
                    Return True
                Else
                    Return False
                End If

            Else 'all ok
                ' With no date tags the text is used unchanged.
                SpecialVarVauleAfterCheckValid = str_Value
                Return True
            End If

        Catch ex As Exception
            ' Any parse failure marks the block invalid but still stores the raw text.
            SpecialVarVauleAfterCheckValid = str_Value
            WriteToEventLog("SpecialVariableValidCheck Error: " & ex.ToString, EventLogEntryType.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the text after the closing "}" of whichever date tag starts later, which drops both
    ''' tags and anything before them. Example: "{dats D1}{date D2}Hello" returns "Hello".
    ''' </summary>
    Public Function ClearSpecialVarString(str_value As String) As String
        Try
            If str_value.Length > 0 Then
                Dim iPosTo As Integer = str_value.IndexOf("{dats")
                Dim iPosFrom As Integer = str_value.IndexOf("{date")
                ' Whichever of the two tags starts later is the one whose closing brace marks the
                ' start of the content.
                If iPosTo > iPosFrom Then iPosFrom = iPosTo

                Dim TempPostEnd As Integer = str_value.IndexOf("}", iPosFrom)

                ' If no "}" follows the tag, TempPostEnd is -1 and the whole string is returned.
                Return str_value.Substring(TempPostEnd + 1)
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            WriteToEventLog("ClearSpecialVarString Error: " & ex.ToString, EventLogEntryType.Error)
            Return str_value
        End Try
    End Function

End Module
