' Shows a grid of special variables and edits the selected one in formSpecialVar's HTML editor,
' keeping the editor, the grid's Value cell and formSpecialVar.SVars in step. Each selection
' change does two things. First it writes the editor's body and the two optional dates back into
' the previously selected row as a tagged string. Then it parses the newly selected row's tagged
' value to fill the date pickers and the editor. formSpecialVar.mylastSelIndex and mylastSelRow
' carry state between those two halves, and an index of -1 means the next change has nothing to
' save. Descriptions sit in their own column, rebuilt from the list that cDescription returns, and
' Option Compare Text makes the = string comparisons here case-insensitive.
Option Compare Text
Imports System.Text.RegularExpressions
Public Class SpezVarList

    ''' <summary>
    ''' Sets the captions first, then applies the grid's German built-in texts only when the user
    ''' language starts with "de".
    ''' </summary>
    Public Sub Init()
        Me.SetLanguage()

        If gSettings.UserLanguage.ToLower.StartsWith("de") Then
            StartMod.SetGridExLanguage2German(Me.GridEX2)
        End If

    End Sub
    ''' <summary>
    ''' Writes the English captions unconditionally and then overwrites them for German, so any
    ''' language other than German keeps the English texts.
    ''' </summary>
    Private Sub SetLanguage()

        Me.Text = "SpezVarList"

        Me.GridEX2.RootTable.Columns("Variable").Caption = "Variable"
        Me.GridEX2.RootTable.Columns("Value").Caption = "Value"


        Me.GridEX2.RootTable.Columns("Start").Caption = "Start"
        Me.GridEX2.RootTable.Columns("End").Caption = "End"
        Me.GridEX2.RootTable.Columns("Description").Caption = "Description"
        Me.DescriptionToolStripMenuItem.Text = "Description..."



        If Not gSettings.UserLanguage.ToLower.StartsWith("en") Then

            If gSettings.UserLanguage.ToLower.StartsWith("de") Then

                Me.GridEX2.RootTable.Columns("Variable").Caption = "Variable"
                Me.GridEX2.RootTable.Columns("Value").Caption = "Value"

                Me.GridEX2.RootTable.Columns("Start").Caption = "Start"
                Me.GridEX2.RootTable.Columns("End").Caption = "Ende"
                Me.GridEX2.RootTable.Columns("Description").Caption = "Beschreibung"
                Me.DescriptionToolStripMenuItem.Text = "Beschreibung..."

            End If

        End If
    End Sub
    Sub HandleSelectedItem()
        Try
            Trace.WriteLine(formSpecialVar.mylastSelIndex.ToString)
            ' speichern Sie den letzten bearbeiteten Wert
            If formSpecialVar.mylastSelIndex > -1 Then
                ' The stored value has the form {##Name}{dats dd.MM.yyyy}{date dd.MM.yyyy}body{end
                ' ##Name}, and both date tags are optional. The row written to is the previously
                ' selected one, because mylastSelRow is updated only further down.
                Dim myValue As String = "{##" & formSpecialVar.mylastSelRow.Cells("Variable").Value.ToString & "}"
                If formSpecialVar.DateTimePicker1.Checked Then
                    myValue = myValue & "{dats " & formSpecialVar.DateTimePicker1.Value.ToString("dd.MM.yyyy") & "}"
                End If

                myValue = myValue & ""
                If formSpecialVar.DateTimePicker2.Checked Then
                    myValue = myValue & "{date " & formSpecialVar.DateTimePicker2.Value.ToString("dd.MM.yyyy") & "}"
                End If

                ' The editor holds a whole HTML document. Cutting at the first "<body" and then
                ' after the next ">" drops the head and the body tag with any attributes. Without
                ' "<body", IndexOf returns -1 and Substring throws, so the catch shows the error
                ' and the new selection is not loaded.
                Dim tempText As String = formSpecialVar.Editor.Text
                tempText = tempText.Substring(tempText.IndexOf("<body"))
                tempText = tempText.Substring(tempText.IndexOf(">") + 1)

                ' Only the exact closing sequence "</body></html>" is stripped, so a line break
                ' between those two tags would keep them in the stored value.
                myValue = myValue & tempText.Replace("<body>", "").Replace("</body></html>", "")
                myValue = myValue & "{end ##" & formSpecialVar.mylastSelRow.Cells("Variable").Value.ToString & "}"
                Dim gridRow As Janus.Windows.GridEX.GridEXRow = formSpecialVar.mylastSelRow

                ' The Value cell is changed inside BeginEdit/EndEdit so the edit is committed to
                ' the grid row.
                gridRow.BeginEdit()
                gridRow.Cells("Value").Value = myValue
                gridRow.EndEdit()
                ' The save takes a row that the filter row hides from SVars, so it is kept there too.
                formSpecialVar.SVars(gridRow.Cells("Variable").Value.ToString).Content = DefaultReplacementForHtm(myValue)

            End If

            ' With nothing selected, the index is cleared so the next call has nothing to save.
            ' This early exit also leaves startUpComplete unchanged.
            If Me.GridEX2.SelectedItems.Count = 0 Then
                formSpecialVar.mylastSelIndex = -1
                Exit Sub
            End If

            ' The row itself is stored so the next selection change saves the editor back into
            ' this row, even when a filter typed meanwhile has moved the positions.
            formSpecialVar.mylastSelIndex = Me.GridEX2.SelectedItems(0).Position
            formSpecialVar.mylastSelRow = Me.GridEX2.SelectedItems(0).GetRow
            ' zeige den content der selektierten Position im Editor an
            Dim html As String = CStr(Me.GridEX2.SelectedItems(0).GetRow.Cells("Value").Value)

            ' A row without a value is shown disabled and marked -1, so its empty editor is never
            ' written back over it on the next change.
            If html Is Nothing Then
                formSpecialVar.mylastSelIndex = -1
                formSpecialVar.Editor.Enabled = False
                Exit Sub
            End If


            formSpecialVar.lblVarDesc.Text = Me.GridEX2.SelectedItems(0).GetRow.Cells("Variable").Value
            formSpecialVar.TextBox1.Text = Me.GridEX2.SelectedItems(0).GetRow.Cells("Description").Value
            ' Both pickers are reset to today's date before parsing, so a picker whose tag is
            ' missing shows today and is left unchecked.
            formSpecialVar.DateTimePicker1.Value = DateSerial(Today.Year, Today.Month, Today.Day)
            formSpecialVar.DateTimePicker2.Value = DateSerial(Today.Year, Today.Month, Today.Day)
            ' suche das Datum zur Validierung
            Dim matchdats = Regex.Match(html, "(?<={dats).*?(?=})")
            Dim match = Regex.Match(html, "(?<={date).*?(?=})")
            Dim MyDat As DateTime
            If matchdats.Success Then
                formSpecialVar.DateTimePicker1.Checked = True
                Dim tempDatum As String = Trim(matchdats.ToString)
                ' Positions follow dd.MM.yyyy: characters 6-9 are the year, 3-4 the month and 0-1
                ' the day. A shorter or non-numeric text throws and ends in the catch, leaving the
                ' editor unloaded.
                MyDat = DateSerial(CInt(tempDatum.Substring(6, 4)), CInt(tempDatum.Substring(3, 2)), CInt(tempDatum.Substring(0, 2)))
                formSpecialVar.DateTimePicker1.Value = MyDat
            Else
                formSpecialVar.DateTimePicker1.Checked = False
            End If

            If match.Success Then
                formSpecialVar.DateTimePicker2.Checked = True
                Dim tempDatum As String = Trim(match.ToString)
                MyDat = DateSerial(CInt(tempDatum.Substring(6, 4)), CInt(tempDatum.Substring(3, 2)), CInt(tempDatum.Substring(0, 2)))
                formSpecialVar.DateTimePicker2.Value = MyDat
            Else
                formSpecialVar.DateTimePicker2.Checked = False
            End If

            Dim basepath As String = "file:///" & MyProjectPath.Replace("\", "/") & "/"
            formSpecialVar.Editor.BaseReferenceImage = basepath

            ' suche den Text der Anzeige/Druck
            Dim matchText = Regex.Match(html, "(?<=}).*?(?={end)", RegexOptions.Singleline)
            If matchText.Success Then
                formSpecialVar.Editor.Enabled = True
                Dim i As String = matchText.ToString
                i = Regex.Replace(i, "{date.*?}", "")
                i = Regex.Replace(i, "{dats.*?}", "")

                formSpecialVar.Editor.Text = i
            Else
                ' A value lacking the {end tag is treated like an empty one: editing is disabled
                ' and nothing will be saved back into that row.
                formSpecialVar.mylastSelIndex = -1
                formSpecialVar.Editor.Enabled = False
            End If

        Catch ex As Exception
            ' The load failure is recognised by its type name anywhere in the exception text, and
            ' the user may then run the redistributable from PathForOpen. Launching it exits
            ' before startUpComplete is set.
            If ex.ToString.ToLower.IndexOf("system.io.fileloadexception") > -1 Then
                Dim myFile As String = IO.Path.Combine(PathForOpen, "vs90_piaredist.exe")
                If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA1) & Environment.NewLine & _
                clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RestartAfterUpdate) & Environment.NewLine & _
                clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA2), _
                clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAHeader), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    If IO.File.Exists(myFile) Then
                        Shell(myFile, AppWinStyle.NormalFocus)
                        Exit Sub
                    Else
                        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & myFile & Environment.NewLine & _
                         clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactSupport) & Environment.NewLine & _
                         clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & _
                         clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAFile), _
                                               clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & "'" & myFile & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirElraVel), _
                         clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Else
                ' Any other exception is shown in full with its stack trace.
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        ' Reached only when the method does not leave through one of its Exit Sub statements,
        ' including those inside the Try block.
        formSpecialVar.startUpComplete = True
    End Sub
    Private Sub GridEX2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX2.SelectionChanged
        HandleSelectedItem()
    End Sub


    Private Sub GridEX2_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX2.FormattingRow
        ' Only rows whose RowType is 0 get an image: index 1 when Valid is False, otherwise 0.
        ' Errors such as a missing Valid column are swallowed, leaving the row's image as it was.
        If e.Row.RowType = 0 Then
            Try
                If e.Row.Cells("Valid").Value = False Then
                    e.Row.Cells("Variable").ImageIndex = 1
                Else
                    e.Row.Cells("Variable").ImageIndex = 0
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Clears every Description cell first so rows without an entry end blank. Then each row takes
    ''' the first list item whose Name equals "##" plus its variable name, a case-insensitive match
    ''' under Option Compare Text, found by a linear search per row.
    ''' </summary>
    Sub ShowDescription(ByVal myDescription As List(Of Description))


        For i = 0 To Me.GridEX2.RowCount - 1
            With Me.GridEX2.GetRow(i)
                .BeginEdit()
                .Cells("Description").Value = ""
                .EndEdit()
            End With
        Next

        For i = 0 To Me.GridEX2.RowCount - 1
            With Me.GridEX2.GetRow(i)
                Dim myName As String = .Cells("Variable").Value.ToString
                ' Suche die Beschreibung
                For t = 0 To myDescription.Count - 1
                    If myDescription(t).Name = "##" & myName Then
                        .BeginEdit()
                        .Cells("Description").Value = myDescription(t).Description
                        .EndEdit()
                        Exit For
                    End If
                Next
            End With
        Next
    End Sub

    Private Sub DescriptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionToolStripMenuItem.Click
        Try
            If Me.GridEX2.SelectedItems.Count > 0 Then
                Dim gridrow As Janus.Windows.GridEX.GridEXRow = Me.GridEX2.SelectedItems(0).GetRow
                ' Both guards exit quietly when the selected item has no row or the row has no
                ' variable name.
                If gridrow Is Nothing Then Exit Sub
                If gridrow.Cells("Variable").Value Is Nothing Then Exit Sub

                Dim myVar As String = gridrow.Cells("Variable").Value.ToString
                Dim myDescription As String = gridrow.Cells("Description").Value.ToString

                Dim newDescription As String = String.Empty
                If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                    newDescription = InputBox("Beschreibung:", "Beschreibung" & " (" & myVar & ")", myDescription)
                Else
                    newDescription = InputBox("Description:", "Description" & " (" & myVar & ")", myDescription)
                End If

                ' InputBox returns an empty string both on Cancel and on empty input, so either
                ' one leaves the description unchanged, and a description cannot be cleared here.
                If newDescription = String.Empty Then Exit Sub
                ' Semicolons are replaced so none reaches SaveDescription. The list it returns is
                ' then shown across the whole grid, not only in this row.
                newDescription = newDescription.Replace(";", "-")
                Dim actualList As List(Of Description) = cDescription.SaveDescription("##" & myVar, newDescription)
                Me.ShowDescription(actualList)
            End If
        Catch ex As Exception
            ' Failures from the input, the save or the refresh are reported in full and leave the
            ' grid as it was before the save attempt.
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
End Class
