' Edits named blocks kept together in one HTML file in the project folder. Each block starts with
' {##name}, may carry {dats dd.MM.yyyy} and {date dd.MM.yyyy} validity markers, and ends with {end
' ##...}. ReadSpecialVariables parses the file into SVars and fills the shared list form's grid,
' showing only blocks that match the logged-in user's pattern. SaveSpecialVarsAndCreateRtfTxt
' writes the editor text into the selected grid row, rewrites the file from SVars with grid values
' taking precedence, and then derives RTF and text files through an HTML-to-RTF converter. New,
' Copy and Delete change SVars, then save, and New and Copy also reload; lblFileName holds the
' file that every save overwrites. Option Compare Text makes = and <> on strings case-insensitive,
' while String methods such as EndsWith, Contains and IndexOf stay case-sensitive.
Option Compare Text
Imports binarymission.WinFormControls
Imports Binarymission.WinFormControls.PopupControls
Imports System.Windows.Forms
Imports Pintexx.Components.Desktop.pinEdit
Imports Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution
Imports System.Text.RegularExpressions
Imports System.IO
Public Class SpezVar

    ''' <summary>
    ''' Holds every parsed block by name, including blocks hidden from the grid. Save iterates this
    ''' dictionary, so the rewritten file lists blocks in key order rather than in the order they
    ''' were read.
    ''' </summary>
    Public SVars As New SortedDictionary(Of String, clsSpecialVariables)
    ''' <summary>
    ''' Both date picker ValueChanged handlers do nothing until this is True.
    ''' </summary>
    Public startUpComplete As Boolean = False

    Private _ChangesDone As Boolean = False
    ''' <summary>
    ''' Setting True appends a single "*" to the main form's uipSpecial caption; the EndsWith check
    ''' stops repeated sets from stacking asterisks. Setting False removes every "*" in the caption,
    ''' not only a trailing one.
    ''' </summary>
    Public Property ChangesDone() As Boolean
        Get
            Return _ChangesDone
        End Get
        Set(ByVal value As Boolean)
            _ChangesDone = value
            If ChangesDone = True Then
                If StartMod.myMainForm.uipSpecial.Text.EndsWith("*") = False Then
                    StartMod.myMainForm.uipSpecial.Text &= "*"
                End If
            Else
                StartMod.myMainForm.uipSpecial.Text = StartMod.myMainForm.uipSpecial.Text.Replace("*", "")
            End If
        End Set
    End Property
    ''' <summary>
    ''' -1 means no remembered selection; ReadSpecialVariables and the delete handler reset it to
    ''' that.
    ''' </summary>
    Public mylastSelIndex As Integer = -1
    Public mylastSelRow As Janus.Windows.GridEX.GridEXRow

    ''' <summary>
    ''' Called from the Load handler after the editor is configured. It loads the current template
    ''' and then sets the New, Copy and Delete buttons from lock files and user rights.
    ''' </summary>
    Public Sub Init()
        WriteToEventLog("SInit1", EventLogEntryType.Information)
        Dim EditorBasePath As String = "file:///" & StartMod.MyProjectPath.Replace("\", "/") & "/"
        Me.Editor.BaseReferenceImage = EditorBasePath
        WriteToEventLog("SInit2: " & EditorBasePath, EventLogEntryType.Information)
        Call ReadSpecialVariables(StartMod.MyProjectPath)
        WriteToEventLog("SInit3: " & StartMod.MyProjectPath, EventLogEntryType.Information)
        'Security
        Dim FileName As String = Path.Combine(Application.StartupPath, "lockn.txt")
        Dim NewIsLocked As Boolean = False
        If File.Exists(FileName) = True Then
            NewIsLocked = True
        End If
        If StartMod.cLoggedInUser IsNot Nothing Then
            If StartMod.cLoggedInUser.svNew = "-" Then
                NewIsLocked = True
            End If
        End If
        btnNew.Enabled = Not NewIsLocked
        ' Copy also creates a new block, so it follows the same lock as New.
        btnCopy.Enabled = btnNew.Enabled

        'Security
        Dim FileName2 As String = Path.Combine(Application.StartupPath, "lockd.txt")
        Dim DeleteIsLocked As Boolean = False
        If File.Exists(FileName2) = True Then
            DeleteIsLocked = True
        End If
        If StartMod.cLoggedInUser IsNot Nothing Then
            If StartMod.cLoggedInUser.svDelete = "-" Then
                DeleteIsLocked = True
            End If
        End If
        btnDelete.Enabled = Not DeleteIsLocked
        WriteToEventLog("SInit4", EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Rebuilds SVars and the grid from the template file. A failure is shown (when a file is
    ''' chosen) and clears lblFileName, so that a save cannot write the part loaded up to that
    ''' point over the file.
    ''' </summary>
    Public Function ReadSpecialVariables(ByVal sPath As String) As String
        ' Repeated here so that callers other than Init, such as New and Copy, also get the image
        ' base path.
        Dim EditorBasePath As String = "file:///" & StartMod.MyProjectPath.Replace("\", "/") & "/"
        Me.Editor.BaseReferenceImage = EditorBasePath
        SVars.Clear()
        mylastSelIndex = -1

        Dim returnValue As String = String.Empty
        Try
            StartMod.formSpecialVarList.GridEX2.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
            StartMod.formSpecialVarList.GridEX2.ClearItems()
            StartMod.formSpecialVarList.GridEX2.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
            ' The file is the main form's combo text joined to sPath. With an empty combo the path
            ' names a folder, the StreamReader throws, and the Catch stays silent because the
            ' combo text is "".
            Dim strFilePath As String = Path.Combine(sPath, StartMod.myMainForm.cbcSpecialVar.Text)
            lblFileName.Text = strFilePath
            ' Read as the system default ANSI encoding. This StreamReader constructor still
            ' honours a byte order mark, so a file saved as UTF-16 when INI_ManagerUnicodeAuto is
            ' set reads back correctly.
            Dim sr As New StreamReader(strFilePath, System.Text.Encoding.Default)
            ' Turns paragraphs into line breaks, so "<p>Hi</p>" becomes "Hi<br>". Only bare
            ' <P>/<p> openers are removed; a tag such as <p class=x> stays.
            Dim rtfText As String = sr.ReadToEnd.Replace("<P>", "").Replace("<p>", "").Replace("</P>", "<br>").Replace("</p>", "<br>")
            sr.Close()
            ' Lazy and Singleline: each match runs from "{##" across newlines to the first
            ' following "{end" and its closing "}". The end tag's name is not compared with the
            ' block's name.
            Dim mvar As MatchCollection = Regex.Matches(rtfText, _
             "{\#\#.*?{end.*?}", CInt(RegexOptions.IgnoreCase Or RegexOptions.Singleline))

            For Each varMatch As Match In mvar
                Dim visibility As Boolean = True
                ' The name is the text between "{##" and the first "}", so "{##Greeting}{dats
                ' ...}" yields "Greeting". The content is the whole match, markers included.
                Dim sv As New clsSpecialVariables(Regex.Match(varMatch.ToString, "(?<={\#\#).*?(?=})").ToString, varMatch.ToString, visibility)

                ' With no logged-in user, or an empty SvPattern, every block is visible.
                If Not StartMod.cLoggedInUser Is Nothing Then
                    If Not String.IsNullOrEmpty(StartMod.cLoggedInUser.SvPattern) Then
                        ' A block starts hidden and becomes visible if any "|"-separated piece
                        ' matches: "*x*" contains x, "*x" ends with x, "x*" starts with x, and
                        ' anything else must equal the name. Comparisons are case-insensitive. For
                        ' example, "sig*|*_en" shows "Signature" and "Footer_en".
                        visibility = False
                        StartMod.myMainForm.UiStatusBar1.Panels(1).Text = StartMod.cLoggedInUser.SvPattern
                        Dim Arrcstm As String() = StartMod.cLoggedInUser.SvPattern.Split(CChar("|"))
                        For a1 = 0 To Arrcstm.Length - 1
                            ' Length > 1 keeps a lone "*" out of this branch, where trimming both
                            ' ends would call Substring(0, -1). A lone "*" falls into the next
                            ' branch, where Substring(1) is "" and EndsWith("") is true.
                            If Arrcstm(a1).Length > 1 And Arrcstm(a1).StartsWith("*") And Arrcstm(a1).EndsWith("*") Then
                                Dim tmp As String = Arrcstm(a1).Substring(1).ToLower()
                                tmp = tmp.Substring(0, tmp.Length - 1).ToLower()
                                If sv.Name.ToLower().Contains(tmp) Then
                                    visibility = True
                                End If
                            ElseIf Arrcstm(a1).StartsWith("*") Then
                                Dim tmp As String = Arrcstm(a1).Substring(1).ToLower()
                                If sv.Name.ToLower().EndsWith(tmp) Then
                                    visibility = True
                                End If
                            ElseIf Arrcstm(a1).EndsWith("*") Then
                                ' "abc*" becomes "abc" for the prefix test.
                                Dim tmp As String = Arrcstm(a1).Substring(0, Arrcstm(a1).Length - 1).ToLower()
                                If sv.Name.ToLower().StartsWith(tmp) Then
                                    visibility = True
                                End If
                            Else
                                If Arrcstm(a1) = "*" Then
                                    visibility = True
                                Else
                                    Dim tmp As String = Arrcstm(a1).ToLower()
                                    If sv.Name.ToLower().ToLower() = tmp Then
                                        visibility = True
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                ' Hidden blocks still go into SVars, so a save writes them back from their stored
                ' Content even though they have no grid row.
                sv.visibility = visibility
                ' A second block with a name already in SVars makes Add throw. The Catch then
                ' ends loading, so the blocks after it are neither listed nor kept in SVars.
                SVars.Add(sv.Name, sv)

                ' Only visible blocks get a grid row. This is why the save loop falls back to
                ' Content for names it cannot find in the grid.
                If sv.visibility = True Then
                    Dim x As Janus.Windows.GridEX.GridEXRow = StartMod.formSpecialVarList.GridEX2.AddItem
                    x.BeginEdit()
                    x.Cells("Variable").Value = sv.Name

                    Dim strValue As String = sv.Content
                    x.Cells("Value").Value = strValue

                    ' Each lookbehind captures the text after "{dats" or "{date" up to the next
                    ' "}", including the leading space that Trim removes.
                    Dim matchValueD As Match = Regex.Match(strValue, "(?<={dats).*?(?=})")
                    Dim matchValue As Match = Regex.Match(strValue, "(?<={date).*?(?=})")

                    If matchValueD.Success Then
                        Dim str As String = Trim(matchValueD.ToString)
                        ' DateSerial takes the year from characters 6-9, the month from 3-4 and
                        ' the day from 0-1, which is the dd.MM.yyyy layout that Save writes.
                        ' Shorter or non-numeric text throws, and the Catch ends loading.
                        Dim d As Date = DateSerial(CInt(str.Substring(6, 4)), CInt(str.Substring(3, 2)), CInt(str.Substring(0, 2)))
                        x.Cells("Start").Value = d
                    Else
                        ' Without a marker the cell gets an empty string instead of a date,
                        ' leaving the column blank.
                        x.Cells("Start").Value = ""
                    End If

                    If matchValue.Success Then
                        Dim str As String = Trim(matchValue.ToString)
                        Dim d As Date = DateSerial(CInt(str.Substring(6, 4)), CInt(str.Substring(3, 2)), CInt(str.Substring(0, 2)))
                        x.Cells("End").Value = d
                    Else
                        x.Cells("End").Value = ""
                    End If

                    x.Cells("Valid").Value = CheckSpezialVarValid(strValue)
                    x.EndEdit()
                End If
            Next
            ' Descriptions are loaded after all rows exist, so the list form can show them beside
            ' the grid.
            Dim colList As List(Of Description) = StartMod.cDescription.LoadDescription()
            StartMod.formSpecialVarList.ShowDescription(colList)
        Catch ex As Exception
            lblFileName.Text = String.Empty
            If StartMod.myMainForm.cbcSpecialVar.Text <> "" Then MessageBox.Show(ex.ToString, StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' returnValue is never reassigned, so the function returns String.Empty after both success
        ' and failure.
        Return returnValue
    End Function

    ''' <summary>
    ''' The reference date is today, or the main form's calendar value when its box is checked. Both
    ''' bounds are inclusive; a missing bound is open, and a block with no markers is always valid.
    ''' </summary>
    Private Function CheckSpezialVarValid(ByVal str_Value As String) As Boolean
        Try
            Dim value As String = str_Value
            Dim matchValueD As Match = Regex.Match(value, "(?<={dats).*?(?=})")
            Dim matchValue As Match = Regex.Match(value, "(?<={date).*?(?=})")

            Dim d1 As Date
            Dim d2 As Date
            Dim strDateSer As String = String.Empty
            Dim strDateSer2 As String = String.Empty

            Dim myDate As Date = Today
            If StartMod.myMainForm.CalendarCombo1.Checked = True Then
                myDate = StartMod.myMainForm.CalendarCombo1.Value
            End If

            ' With both markers present: a start on the 10th, an end on the 20th and a reference
            ' date of the 20th give True.
            If matchValueD.Success And matchValue.Success Then
                strDateSer = matchValueD.Value.Trim
                strDateSer2 = matchValue.Value.Trim
                d1 = DateSerial(CInt(strDateSer.Substring(6, 4)), CInt(strDateSer.Substring(3, 2)), CInt(strDateSer.Substring(0, 2)))
                d2 = DateSerial(CInt(strDateSer2.Substring(6, 4)), CInt(strDateSer2.Substring(3, 2)), CInt(strDateSer2.Substring(0, 2)))

                If myDate >= d1 And myDate <= d2 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf matchValueD.Success Then
                strDateSer = matchValueD.Value.Trim
                d1 = DateSerial(CInt(strDateSer.Substring(6, 4)), CInt(strDateSer.Substring(3, 2)), CInt(strDateSer.Substring(0, 2)))

                If myDate >= d1 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf matchValue.Success Then
                strDateSer2 = matchValue.Value.Trim
                d2 = DateSerial(CInt(strDateSer2.Substring(6, 4)), CInt(strDateSer2.Substring(3, 2)), CInt(strDateSer2.Substring(0, 2)))

                If myDate <= d2 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            ' After the message the function reaches its end without a Return, so it yields the
            ' Boolean default False and the row shows as not valid.
            MessageBox.Show("SpecialVariableValidCheck Error: " & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Saving first keeps the current editor text, because the reload below rebuilds the grid from
    ''' the file.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        SaveSpecialVarsAndCreateRtfTxt()
        Dim nVar As New frmNewVariable
        nVar.Init()
        If nVar.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            StartMod.SpecialvarChanged = True
            ' The new block holds only a line break between its start and end tags.
            Dim newVar As String = "{##" & nVar.Variable & "}" & Environment.NewLine & "{end ##" & nVar.Variable & "}"
            Dim sV As New clsSpecialVariables(nVar.Variable, newVar, True)
            ' SVars.Add throws ArgumentException if the name is already a key, and hidden blocks
            ' count because they are in SVars too.
            SVars.Add(sV.Name, sV)
            ' Moves the list's current row to the first row before the save, which writes the
            ' editor text into the selected row.
            If StartMod.formSpecialVarList.GridEX2.RowCount > 0 Then
                StartMod.formSpecialVarList.GridEX2.Row = 0
            End If
            SaveSpecialVarsAndCreateRtfTxt()
            ' After the reload the new block sits at its sorted position. The loop finds it by
            ' case-insensitive name and selects it, and Exit Try leaves the loop. A failure while
            ' scanning, such as an empty cell, is ignored.
            ReadSpecialVariables(StartMod.MyProjectPath)
            Try
                For rowIndex As Integer = 0 To StartMod.formSpecialVarList.GridEX2.RowCount - 1
                    Dim strVar As String = StartMod.formSpecialVarList.GridEX2.GetRow(rowIndex).Cells("Variable").Value.ToString()
                    If nVar.Variable.ToLower() = strVar.ToLower() Then
                        StartMod.formSpecialVarList.GridEX2.Row = rowIndex
                        Exit Try
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Acts on the first selected row only and only after a Yes answer.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If StartMod.formSpecialVarList.GridEX2.SelectedItems.Count > 0 Then
            If MessageBox.Show(StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DeleteVariable), _
                StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim r As Janus.Windows.GridEX.GridEXRow = StartMod.formSpecialVarList.GridEX2.SelectedItems(0).GetRow()
                If r IsNot Nothing Then
                    ' The keys are compared with =, which is case-insensitive here. Exit For right
                    ' after Remove matters, because continuing to enumerate a dictionary that has
                    ' just been changed would throw.
                    For Each var As KeyValuePair(Of String, clsSpecialVariables) In SVars
                        If var.Key = r.Cells("Variable").Value.ToString() Then
                            SVars.Remove(r.Cells("Variable").Value.ToString())
                            ' Clears the remembered index on the shared form instance.
                            StartMod.formSpecialVar.mylastSelIndex = -1
                            r.Delete()
                            Exit For
                        End If
                    Next
                    ' The file is rewritten even if no key matched, so the written file always
                    ' reflects SVars.
                    StartMod.SpecialvarChanged = True
                    SaveSpecialVarsAndCreateRtfTxt()
                    If StartMod.formSpecialVarList.GridEX2.RowCount > 0 Then
                        Editor.Enabled = True
                        StartMod.formSpecialVarList.GridEX2.Row = 0
                    Else
                        ' With no rows left, the editor is disabled so there is no row for a save
                        ' to target.
                        Editor.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveSpecialVarsAndCreateRtfTxt()
    End Sub

    Public Sub SaveSpecialVarsAndCreateRtfTxt()
        'SpezialVars speichern und RTF und TXT aktualisieren
        Try
            ' Forces editor mode 0 and pumps messages so the editor can apply the switch before
            ' Editor.Text is read below.
            If Editor.Mode <> 0 Then
                Editor.Mode = 0
                Application.DoEvents()
            End If
            StartMod.SpecialvarChanged = False
            ' Drops the extension, so "C:\P\sig.htm" becomes "C:\P\sig". An empty label, left by a
            ' failed read, makes LastIndexOf return -1, and Substring throws into the outer Catch
            ' before anything is written.
            Dim strRTFFileName As String = lblFileName.Text.Substring(0, lblFileName.Text.LastIndexOf("."))
            Dim strVorlage As String = StartMod.myMainForm.cbcSpecialVar.Text
            ' The combo text without its extension, for example "sig". It names the replacement
            ' files beside the executable ("sig_htm.txt", "sig_rtf.txt", "sig_txt.txt") and the
            ' outputs in the project folder.
            Dim fileTO As String = strVorlage.Substring(0, strVorlage.LastIndexOf("."))
            If StartMod.formSpecialVarList.GridEX2.SelectedItems.Count > 0 Then
                Dim row As Janus.Windows.GridEX.GridEXRow = StartMod.formSpecialVarList.GridEX2.SelectedItems(0).GetRow()

                ' A missing row or a non-record row, such as a group header, ends the whole save.
                ' No file is written and ChangesDone keeps its value.
                If row Is Nothing Then
                    Exit Sub
                Else
                    If row.RowType <> Janus.Windows.GridEX.RowType.Record Then
                        Exit Sub
                    End If
                End If

                Dim rPosition As Integer = row.Position()

                ' Rebuilds the block from the row name, the checked date markers and the editor
                ' body. The dd.MM.yyyy format matches the fixed positions the parsers read.
                Dim value As String = "{##" & row.Cells("Variable").Value.ToString & "}"

                If Me.DateTimePicker1.Checked Then
                    value &= "{dats " & Me.DateTimePicker1.Value.ToString("dd.MM.yyyy") & "}"
                End If
                If Me.DateTimePicker2.Checked Then
                    value &= "{date " & Me.DateTimePicker2.Value.ToString("dd.MM.yyyy") & "}"
                End If

                ' Requires a <body tag in the editor text, written as "<body" or "<BODY". Without
                ' one, IndexOf returns -1 and Substring throws into the outer Catch.
                strVorlage = Editor.Text

                strVorlage = strVorlage.Replace("<BODY", "<body")
                strVorlage = strVorlage.Substring(strVorlage.IndexOf("<body"))
                Dim strBodyToRemove As String = strVorlage.Substring(0, strVorlage.IndexOf(">") + 1)

                ' For example, "...<body class=x>Hi</body></html>" gives strBodyToRemove "<body
                ' class=x>" and the body "Hi". The closing text is removed only when it appears
                ' exactly as "</body></html>".
                value &= strVorlage.Replace(strBodyToRemove, "").Replace("</body></html>", "")
                value = StartMod.DefaultReplacementForHtm(value)
                value &= "{end ##" & row.Cells("Variable").Value.ToString() & "}"
                row.BeginEdit()
                ' The edited text lives only in the grid cell and SVars Content is not updated.
                ' The write loop below therefore prefers grid values over Content.
                row.Cells("Value").Value = value

                Dim strValue As String = value

                Dim matchValueD As Match = Regex.Match(strValue, "(?<={dats).*?(?=})")
                Dim matchValue As Match = Regex.Match(strValue, "(?<={date).*?(?=})")

                If matchValueD.Success Then
                    Dim str As String = Trim(matchValueD.ToString)
                    Dim d As Date = DateSerial(CInt(str.Substring(6, 4)), CInt(str.Substring(3, 2)), CInt(str.Substring(0, 2)))
                    row.Cells("Start").Value = d
                Else
                    row.Cells("Start").Value = ""
                End If

                If matchValue.Success Then
                    Dim str As String = Trim(matchValue.ToString)
                    Dim d As Date = DateSerial(CInt(str.Substring(6, 4)), CInt(str.Substring(3, 2)), CInt(str.Substring(0, 2)))
                    ' The parsed end date is also pushed back into the shared form's end picker.
                    StartMod.formSpecialVar.DateTimePicker2.Value = d
                    row.Cells("End").Value = d
                Else
                    row.Cells("End").Value = ""
                End If
                row.Cells("Valid").Value = CheckSpezialVarValid(strValue)
                row.EndEdit()
            End If

            ' ANSI by default, or UTF-16 when INI_ManagerUnicodeAuto is set. The same choice is
            ' reused for the temporary file and the text-file character replacement.
            Dim encodingUnicodeCheck As Text.Encoding = System.Text.Encoding.Default
            If INI_ManagerUnicodeAuto = True Then encodingUnicodeCheck = System.Text.Encoding.Unicode
            'Neue Specials speichern
            Dim sw As New StreamWriter(lblFileName.Text, False, encodingUnicodeCheck)

            System.Threading.Thread.Sleep(100)
            ' An optional file beside the executable whose lines alternate between search and
            ' replacement text. With lines A, B, C, D, every block gets A→B and then C→D. An odd
            ' last line, including the empty one left by a trailing newline, is unused because the
            ' loop stops at Length - 2.
            Dim strFileReplaceConfig As String = Path.Combine(Application.StartupPath, fileTO & "_htm.txt")
            Dim replacements() As String = Nothing
            If File.Exists(strFileReplaceConfig) Then
                Dim srReplacements As IO.StreamReader
                ' IsUnicode's result picks whether the replacement file is read as UTF-16 or ANSI.
                If IsUnicode(strFileReplaceConfig) = True Then
                    srReplacements = New StreamReader(strFileReplaceConfig, System.Text.Encoding.Unicode)
                Else
                    srReplacements = New StreamReader(strFileReplaceConfig, System.Text.Encoding.Default)
                End If
                Dim strTextReplacementsAll As String = srReplacements.ReadToEnd
                srReplacements.Close()
                replacements = Split(strTextReplacementsAll, Environment.NewLine)
            End If
            sw.WriteLine("<html><head></head><body>")
            ' A block's value comes from its grid row when a row with the same name
            ' (case-insensitive) exists, otherwise from its stored Content. Every block is
            ' followed by "<br><br>".
            For Each item As KeyValuePair(Of String, clsSpecialVariables) In SVars
                Dim strValue As String = item.Value.Content
                For y As Integer = 0 To StartMod.formSpecialVarList.GridEX2.RowCount - 1
                    Dim r As Janus.Windows.GridEX.GridEXRow = StartMod.formSpecialVarList.GridEX2.GetRow(y)
                    If item.Key = r.Cells("Variable").Value.ToString() Then
                        strValue = r.Cells("Value").Value.ToString()
                        strValue = StartMod.DefaultReplacementForHtm(strValue)
                        Exit For
                    End If
                Next
                If File.Exists(strFileReplaceConfig) Then
                    If Not replacements Is Nothing Then
                        If replacements.Length > 1 Then
                            For i As Integer = 0 To replacements.Length - 2 Step 2
                                strValue = strValue.Replace(replacements(i), replacements(i + 1))
                            Next
                        End If
                    End If
                End If
                sw.WriteLine(strValue & "<br><br>")
            Next
            sw.WriteLine("</body></html>")
            sw.Close()

            System.Threading.Thread.Sleep(100)

            ' A second, temporary copy named after the target plus "1" (for example "sig.htm1").
            ' It gets the same replacements, has pictures swapped through
            ' ReplacePictureInHTMForTxtFile and has "& " escaped, and serves only as input for the
            ' text conversion.
            Dim sw2 As New StreamWriter(lblFileName.Text & "1", False, encodingUnicodeCheck)
            Dim ms As Integer = StartMod.formSpecialVarList.GridEX2.RowCount - 1
            sw2.WriteLine("<html><head></head><body>")
            For Each item As KeyValuePair(Of String, clsSpecialVariables) In SVars
                Dim strValue As String = item.Value.Content
                For y As Integer = 0 To StartMod.formSpecialVarList.GridEX2.RowCount - 1
                    Dim r As Janus.Windows.GridEX.GridEXRow = StartMod.formSpecialVarList.GridEX2.GetRow(y)
                    If item.Key = r.Cells("Variable").Value Then
                        strValue = r.Cells("Value").Value.ToString()
                        strValue = StartMod.DefaultReplacementForHtm(strValue)
                        Exit For
                    End If
                Next
                If File.Exists(strFileReplaceConfig) Then
                    If Not replacements Is Nothing Then
                        If replacements.Length > 1 Then
                            For i As Integer = 0 To replacements.Length - 2 Step 2
                                strValue = strValue.Replace(replacements(i), replacements(i + 1))
                            Next
                        End If
                    End If
                End If
                strValue = ReplacePictureInHTMForTxtFile(strValue)
                sw2.WriteLine(strValue.Replace("& ", "&amp; ") & "<br><br>")
            Next
            sw2.WriteLine("</body></html>")
            sw2.Close()

            System.Threading.Thread.Sleep(100)
            'Html to Rtf------------------------------------------------------------------------
            Dim htmlToRtf1 As New SautinSoft.HtmlToRtf
            If Not htmlToRtf1 Is Nothing Then
                htmlToRtf1.Serial = "YOUR_HTMLTORTF_SERIAL"
                htmlToRtf1.PreserveHyperlinks = True
                ' The configured font face number is cast to the converter's font enumeration.
                htmlToRtf1.FontFace = CType(INI_ManagerRTFFontFace, SautinSoft.HtmlToRtf.eFontFace)
                htmlToRtf1.FontSize = INI_ManagerRTFFontSize
                htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Rtf
                ' The main form's checkbox switches the converter to its alternative image
                ' compatibility mode.
                If StartMod.myMainForm.bcwpcompatible.Checked = True Then
                    htmlToRtf1.ImageCompatible = SautinSoft.HtmlToRtf.eImageCompatible.WordPad
                End If
                htmlToRtf1.ConvertFile(IO.Path.Combine(StartMod.MyProjectPath, StartMod.myMainForm.cbcSpecialVar.Text), _
                       IO.Path.Combine(StartMod.MyProjectPath, fileTO & ".rtf")) 'separate
                ' After conversion the RTF gets the known-problem corrections and then the
                ' character replacements from "<fileTO>_rtf.txt" beside the executable.
                StartMod.ReplaceKnownRTFProblem(strRTFFileName & ".rtf")
                StartMod.FileCharReplace(IO.Path.Combine(Application.StartupPath, fileTO & "_rtf.txt"), strRTFFileName & ".rtf", System.Text.Encoding.Default)
                ' Second pass: the temporary copy becomes a Unicode or plain text file, matching
                ' the encoding chosen for the HTML.
                If INI_ManagerUnicodeAuto Then
                    htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Unicode
                Else
                    htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Text
                End If
                htmlToRtf1.ConvertFile(IO.Path.Combine(StartMod.MyProjectPath, StartMod.myMainForm.cbcSpecialVar.Text & "1"), _
                        IO.Path.Combine(StartMod.MyProjectPath, fileTO & ".txt")) 'separate
                StartMod.FileCharReplace(IO.Path.Combine(Application.StartupPath, fileTO & "_txt.txt"), strRTFFileName & ".txt", encodingUnicodeCheck)
                'Delete temporary document---------------------------------------------------------------------
                Try
                    ' Removes the temporary "1" copy; a failed delete is ignored.
                    File.Delete(IO.Path.Combine(StartMod.MyProjectPath, StartMod.myMainForm.cbcSpecialVar.Text & "1"))
                Catch ex As Exception

                End Try
            End If

            If INI_ManagerUnicodeAuto Then
                ' In Unicode mode, Unicode copies of the .htm and .txt files are also written.
                CreateUnicodeSpecialFiles(IO.Path.Combine(StartMod.MyProjectPath, StartMod.myMainForm.cbcSpecialVar.Text))
            End If

            Try
                Dim objPopup As New BinaryAlertPopup
                objPopup.AlertPopupStyle = BinaryAlertPopupStyle.Information
                objPopup.Show("Information", StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RTFTxtCreated), animationWhileStarting_Duration, durationToShowAlertPopupValue, animationWhileClosing_Duration)
            Catch ex As Exception

            End Try

            ' Reached only when the whole save succeeds, which clears the asterisk from the main
            ' form caption.
            ChangesDone = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString, StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Derives sibling names by replacing the extension, so "C:\P\sig.htm" gives "C:\P\sig.htm" and
    ''' "C:\P\sig.txt", and passes each to WriteOutUnicode.
    ''' </summary>
    Public Sub CreateUnicodeSpecialFiles(ByVal FileName As String)
        Dim tmp As String = FileName
        Select Case tmp
            ' VB string comparison treats Nothing as "", so a Nothing argument also shows the
            ' message and returns.
            Case ""
                MessageBox.Show(StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), _
                    StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
        End Select
        Dim fileTO As String = tmp.Substring(0, tmp.LastIndexOf("."))
        Dim strHTMFileName As String = fileTO & ".htm"
        Dim strRTFFileName As String = fileTO & ".rtf"
        Dim strTXTFileName As String = fileTO & ".txt"

        StartMod.WriteOutUnicode(strHTMFileName)
        StartMod.WriteOutUnicode(strTXTFileName)
        Dim p As New BinaryAlertPopup
        p.AlertPopupStyle = BinaryAlertPopupStyle.Information
        Dim popupLocation As New Point
        ' The popup is placed by fixed offsets from the right and bottom edges of the primary
        ' screen's working area.
        popupLocation.X = Screen.PrimaryScreen.WorkingArea.Right - 347
        popupLocation.Y = Screen.PrimaryScreen.WorkingArea.Bottom - 75
        p.Show("Information", StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UnicodeCreated), animationWhileStarting_Duration, durationToShowAlertPopupValue, animationWhileClosing_Duration, popupLocation)
    End Sub

    ''' <summary>
    ''' Captions are set first. Editor setup failures are only logged, and Init runs in every case,
    ''' so the template is still loaded.
    ''' </summary>
    Private Sub SpezVar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WriteToEventLog("SLoad1", EventLogEntryType.Information)
        SetLanguage()
        Try
            WriteToEventLog("SLoad2", EventLogEntryType.Information)
            Dim BasePath As String = "file:///" & StartMod.MyProjectPath.Replace("\", "/") & "/"
            Me.Editor.BaseReferenceImage = BasePath

            ' Unlike SetLanguage, this needs the whole code to equal "de", case-insensitively.
            ' "DE" gets the German editor, while "de-DE" gets German captions but the English
            ' editor.
            If StartMod.gSettings.UserLanguage = "de" Then
                Me.Editor.Language = "DE"
            Else
                Me.Editor.Language = "EN"
            End If
            WriteToEventLog("SLoad3: " & BasePath, EventLogEntryType.Information)

            Me.Editor.Ruler = False
            Me.Editor.Design = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle.OpenOffice
            Me.Editor.Menu = False
            Me.Editor.SideBar = False

            Me.Editor.DebugMode = True

            Me.Editor.UseFontTagFormatting = True
            Me.Editor.UseOnlyStyleFormatting = False
            Me.Editor.ModeToolbar = pinEditWinFormControl.enToolbarConfiguration.FullFunctional
            WriteToEventLog("SLoad4", EventLogEntryType.Information)
            Me.Editor.ToolbarXMLPath = Application.StartupPath & "\editor\config\xml-toolbar\bralaria-toolbar-2013.xml"
            WriteToEventLog("SLoad5: " & Editor.ToolbarXMLPath, EventLogEntryType.Information)
            Editor.AttributeArea = False
            Editor.TextMode = pinEditWinFormControl.enTextMode.XHTML
            Editor.UserMode = pinEditWinFormControl.enUserMode.FullFeatured
            Editor.ReturnMode = pinEditWinFormControl.enReturnMode.RawContent

            Editor.EditorDirectory = Application.StartupPath
            WriteToEventLog("SLoad6", EventLogEntryType.Information)
            ' Guarantees a trailing backslash on the editor directory.
            If Not Editor.EditorDirectory.EndsWith("\") Then Editor.EditorDirectory &= "\"
            WriteToEventLog("SLoad7: " & Editor.EditorDirectory, EventLogEntryType.Information)
        Catch ex As Exception
            WriteToEventLog("Ex SLoad: " & ex.Message, EventLogEntryType.Information)
        End Try
        WriteToEventLog("SLoad8", EventLogEntryType.Information)
        Me.Init()
        WriteToEventLog("SLoad9", EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Captions default to English and switch to German only when the language code starts with
    ''' "de". Every other language keeps English.
    ''' </summary>
    Private Sub SetLanguage()
        Me.Text = "Specialvariables"
        Me.btnCopy.Text = "&Copy"
        Me.btnDelete.Text = "&Delete"
        Me.btnNew.Text = "&New"
        Me.btnSave.Text = "&Save"
        Me.Label1.Text = "valid from:"
        Me.Label2.Text = "valid to:"
        Me.Label3.Text = "Description"
        Me.GroupBox1.Text = "Variable"
        If Not StartMod.gSettings.UserLanguage.ToLower().StartsWith("en") Then
            If StartMod.gSettings.UserLanguage.ToLower().StartsWith("de") Then
                Me.Text = "Spezialvariablen"
                Me.btnCopy.Text = "&Kopieren"
                Me.btnDelete.Text = "&Löschen"
                Me.btnNew.Text = "&Neu"
                Me.btnSave.Text = "&Speichern"
                Me.Label1.Text = "gültig ab:"
                Me.Label2.Text = "gültig bis:"
                Me.Label3.Text = "Beschreibung"
                Me.GroupBox1.Text = "Variable"
            End If
        End If
    End Sub

    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Editor.KeyDown
        'Änderungen erkennen
        If e.Modifiers <> Keys.Control Then
            ChangesDone = True
        End If

        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' The hint is shown once while the flag stays set. It is German unless the language
            ' starts with "en", so other languages also see German.
            If CopyMessageAlreadyShown = False Then
                CopyMessageAlreadyShown = True
                Dim msg As String = "Um Darstellungsprobleme zu vermeiden, wird die Formatierung von Texten beim Einfügen automatisch entfernt. Diese treten inbesondere beim Einfügen von Texten aus Word oder Outlook auf. Bitte formatieren Sie den Text im ElraVel."
                If Not StartMod.gSettings.UserLanguage.ToLower().StartsWith("de") Then
                    If StartMod.gSettings.UserLanguage.ToLower().StartsWith("en") Then
                        msg = "To prevent your signature's formatting from getting messed up, especially when you cut and paste text from Word or Outlook, formatting is being removed. Please use ElraVel for formatting."
                    End If
                End If
                MessageBox.Show(msg, _
                    StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Handled stops the editor's own paste, so only plain clipboard text is inserted.
            e.Handled = True

            Dim t As String = Clipboard.GetText()
            ' "&" is escaped first so the entities added next are not escaped again. For example,
            ' "a<b" + CRLF + "c" becomes "a&lt;b<br>c". Only Environment.NewLine pairs become
            ' <br>.
            t = t.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
            t = t.Replace(Environment.NewLine, "<br>")

            Editor.EditInsertHtml(t)
            ChangesDone = True
        End If
    End Sub

    ''' <summary>
    ''' Once the editor is ready, it is enabled and the first grid row is selected when rows exist.
    ''' Otherwise it stays disabled.
    ''' </summary>
    Private Sub Editor_Ready(ByVal sender As Object) Handles Editor.Ready
        If Debug_Mode Then MessageBox.Show("SV Editor READY")
        WriteToEventLog("SV Editor Ready", EventLogEntryType.Information)
        If StartMod.formSpecialVarList.GridEX2.RowCount > 0 Then
            Editor.Enabled = True
            StartMod.formSpecialVarList.GridEX2.Row = 0
        Else
            Editor.Enabled = False
        End If
    End Sub

    Private Sub Editor_CustomAction(ByVal sender As Object, ByVal Key As String) Handles Editor.CustomAction
        ' Keys are matched in lower case, and unknown keys are ignored. The font help text is
        ' always German.
        Select Case LCase(Key)
            Case "otherfont"
                MessageBox.Show("" & _
"Hintergrund: Wir verwenden für die Formatierung sog. Font Tags. Die Schriftgröße wird auf den Standard 1-6 formatiert. Die 1 hat Schriftgröße 8, 2 hat 10, 3 hat 12 usw. das entspricht dem HTML Standard." & _
Environment.NewLine & "Damit erzeugen wir kompatible Signaturen für Outlook und OWA, weil wir eben festgestellt haben, dass die mit dem Style-Tag erzeugten Signaturen für OWA oft nicht funktionieren." & Environment.NewLine & Environment.NewLine & _
"Sie können die Schriftgröße 11 (oder eine beiliebige Zwischengröße) einstellen, indem Sie den Text markieren und über rechte Maustaste... Zeichen... gehen." & Environment.NewLine & Environment.NewLine & _
"Hier können Sie nun jede Schriftgröße explizit einstellen." & Environment.NewLine & Environment.NewLine & _
"Verwenden Sie möglichst den 'Standard'. Überlegen Sie sich, falls Sie abweichende Tags verwenden, dass es außerhalb Ihres Unternehmens verschiedene Betriebssysteme und E-Mail Clients gibt. Abweichende Tags werden ggf. " & Environment.NewLine & "wieder 'umgerechnet', und führen zusätzlich zu einem unerwünschten Erscheinungsbild in Ihren E-Mails." _
                    , StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case "insertlocalpicture"
                StartMod.fiE = New ImageEdit
                StartMod.fiE.ShowDialog()
            Case "edit"
                ' "edit" calls SwapVisibleTo(True), while "html" and "preview" both call
                ' SwapVisibleTo(False).
                StartMod.SwapVisibleTo(True)
            Case "html"
                StartMod.SwapVisibleTo(False)
            Case "preview"
                StartMod.SwapVisibleTo(False)
        End Select
    End Sub

    ''' <summary>
    ''' Unlike New, nothing is saved before the dialog opens. The dialog is prefilled from
    ''' lblVarDesc, and the copy takes the editor body and the checked date markers.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim nVar As New frmNewVariable
        nVar.ModeCopy = True
        nVar.Init()
        nVar.txtVariable.Text = lblVarDesc.Text

        If nVar.ShowDialog() = Windows.Forms.DialogResult.OK Then
            StartMod.SpecialvarChanged = True

            Dim v As String = Me.Editor.Text
            Dim x As String = v
            x = x.Replace("<BODY", "<body")
            x = x.Substring(x.IndexOf("<body"))
            Dim strBodyToRemove As String = x.Substring(0, x.IndexOf(">") + 1)

            ' Cuts the text after the body tag and before "</body>". Each cut happens only when
            ' its tag is found past position 0. The search runs on lower-cased text with the tag
            ' as found, so a tag with other upper-case letters is not cut.
            Dim l As Integer = v.ToLower.IndexOf(strBodyToRemove)
            If l > 0 Then
                v = v.Substring(l + strBodyToRemove.Length)
            End If

            l = v.ToLower.IndexOf("</body>")
            If l > 0 Then
                v = v.Substring(0, l)
            End If

            Dim newVar As String = ""
            Dim d1 As String = ""
            Dim d2 As String = ""

            If Me.DateTimePicker1.Checked Then
                d1 = "{dats " & Me.DateTimePicker1.Value.ToString("dd.MM.yyyy") & "}"
            End If
            If Me.DateTimePicker2.Checked Then
                d2 = "{date " & Me.DateTimePicker2.Value.ToString("dd.MM.yyyy") & "}"
            End If
            Try
                newVar = "{##" & nVar.Variable & "}" & d1 & d2 & v & "{end ##" & nVar.Variable & "}"
            Catch ex As Exception
                MessageBox.Show(ex.ToString, StartMod.clr(StartMod.gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                newVar = "{##" & nVar.Variable & "}" & Environment.NewLine & "{end ##" & nVar.Variable & "}"
            End Try

            newVar = StartMod.DefaultReplacementForHtm(newVar)
            Dim sV As New clsSpecialVariables(nVar.Variable, newVar, True)
            ' The name must not already be a key of SVars, or Add throws before anything is saved.
            SVars.Add(sV.Name, sV)

            Dim colList As List(Of Description) = StartMod.cDescription.LoadDescription()
            Dim str As String = String.Empty

            ' Copies the source's description, stored under "##" plus the name, to the new name.
            For i As Integer = 0 To colList.Count - 1
                If colList(i).Name = "##" & lblVarDesc.Text Then
                    str = colList(i).Description
                    colList = StartMod.cDescription.SaveDescription("##" & sV.Name, str)
                    Exit For
                End If
            Next

            ' The save writes the editor text into the selected source row and writes the new
            ' block from SVars. The reload then lists the new block, and the loop below selects
            ' it.
            SaveSpecialVarsAndCreateRtfTxt()

            ReadSpecialVariables(StartMod.MyProjectPath)

            Try
                Dim ms As Integer = StartMod.formSpecialVarList.GridEX2.RowCount - 1
                For rowIndex As Integer = 0 To ms
                    Dim strVar As String = StartMod.formSpecialVarList.GridEX2.GetRow(rowIndex).Cells("Variable").Value.ToString()
                    If nVar.Variable.ToLower() = strVar.ToLower() Then
                        StartMod.formSpecialVarList.GridEX2.Row = rowIndex
                        Exit Try
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Editor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor.Load
        If Debug_Mode Then MessageBox.Show("SV Editor LOAD")
        WriteToEventLog("SV Editor Load", EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Keeps start ≤ end: moving the start to the 15th while the end is on the 10th moves the end
    ''' to the 15th. The end's Checked state is saved and restored so this adjustment does not
    ''' change whether that picker is checked. The change fires the other handler, whose condition
    ''' is then false.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If startUpComplete = True Then
            Try
                If Me.DateTimePicker1.Value > Me.DateTimePicker2.Value Then
                    Dim d As Boolean = Me.DateTimePicker2.Checked
                    Me.DateTimePicker2.Value = Me.DateTimePicker1.Value
                    Me.DateTimePicker2.Checked = d
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the start handler: an end earlier than the start pulls the start back to it, while
    ''' keeping the start picker's Checked state.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        If startUpComplete = True Then
            Try
                If Me.DateTimePicker2.Value < Me.DateTimePicker1.Value Then
                    Dim d As Boolean = Me.DateTimePicker1.Checked
                    Me.DateTimePicker1.Value = Me.DateTimePicker2.Value
                    Me.DateTimePicker1.Checked = d
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
