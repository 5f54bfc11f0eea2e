Option Compare Text

''' <summary>
''' Lists, shows, adds, saves and deletes the signature text of other users, either as .txt files
''' under myPath or as templates in the "_cylavik-otherusers_" mailbox folder when EWS is active.
''' </summary>
Public Class frm_OUsersEdit
    ''' <summary>
    ''' Full name of the entry last shown; path-mode delete removes this file.
    ''' </summary>
    Dim sEditfile As String = String.Empty
    Dim myPath As String = String.Empty
    Dim Templates As List(Of String)
    Private isModified As Boolean = False
    Private selectedIndex As Integer = -1
    Private StartupComplete As Boolean = False

    Public Property isEWSActive As Boolean

    ''' <summary>
    ''' Call before showing the form. Returns False only in path mode, when the folder is empty or
    ''' does not exist.
    ''' </summary>
    Public Function Init(ByVal Path As String, ByVal bEWSActive As Boolean) As Boolean
        'Static Translate und Static Language
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            'Static Language als Deutsch (de)
            Me.Text = "Andere Benutzer verwalten..."
            Me.Label1.Text = "Wählen Sie einen Eintrag zum bearbeiten..."
        Else
            'Static Language als English
            Me.Text = "Administrate other users..."
            Me.Label1.Text = "Select a entry for edit..."
        End If

        myPath = Path
        ' The whole path is lowercased so the placeholders match in any case; the Windows file
        ' system ignores case, so the folder still resolves.
        myPath = myPath.ToLower.Replace("%temp%", System.IO.Path.GetTempPath)
        myPath = myPath.ToLower.Replace("%logonserver%", Environ("logonserver"))
        ' Entry names are appended directly, so the folder must end in a backslash.
        If Not myPath.EndsWith("\") Then myPath &= "\"

        isEWSActive = bEWSActive

        Dim bResult As Boolean = Me.Refreshlist()

        ' Set only after the first load, so the selection made inside Refreshlist does not run the
        ' change handler or the save prompt.
        StartupComplete = True

        Return bResult
    End Function

    ''' <summary>
    ''' Rebuilds columns and rows from scratch on every call, so it can run again after an entry is
    ''' added.
    ''' </summary>
    Private Function Refreshlist() As Boolean
        Me.lvwFiles.View = View.Details
        Me.lvwFiles.Items.Clear()
        Me.lvwFiles.Columns.Clear()

        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            lvwFiles.Columns.Add("Benutzer", 160, HorizontalAlignment.Left)
            lvwFiles.Columns.Add("Art", 45, HorizontalAlignment.Center)
            lvwFiles.Columns.Add("Größe (KB)", 70, HorizontalAlignment.Center)
            lvwFiles.Columns.Add("Erstellt am", 120, HorizontalAlignment.Center)
        Else
            lvwFiles.Columns.Add("User", 160, HorizontalAlignment.Left)
            lvwFiles.Columns.Add("Typ", 45, HorizontalAlignment.Center)
            lvwFiles.Columns.Add("Size (KB)", 70, HorizontalAlignment.Center)
            lvwFiles.Columns.Add("Created", 120, HorizontalAlignment.Center)
        End If

        ' In EWS mode myPath is replaced by the local temp folder, and later names built from
        ' myPath carry that prefix.
        If mySettings.INI_EWSIsConfigured AndAlso isEWSActive Then
            'EWS Dateien laden
            PictureBox1.Image = My.Resources.server_earth
            'für das temporäre CI_Sign Verzeichnis im Benutzerprofil
            myPath = System.IO.Path.GetTempPath
            If Not (myPath.EndsWith("\")) Then myPath &= "\"
            If EWSServiceInitComplete() Then
                ' EWS rows fill only name and type, and no row is selected automatically.
                Templates = cWServiceMailbox.Service_Template_List_All("_cylavik-otherusers_")
                For n As Integer = 0 To Templates.Count - 1
                    With lvwFiles
                        ' Each template name must contain a dot; LastIndexOf returns -1 otherwise
                        ' and Substring throws.
                        Dim lvItem As ListViewItem = .Items.Add(Templates(n).Substring(0, Templates(n).LastIndexOf(".")))
                        lvItem.SubItems.Add("txt")
                    End With
                Next n
            End If
        Else
            'Classic Path Mode
            'Benutzer-Signaturen einlesen...
            If String.IsNullOrEmpty(myPath) Then
                If mySettings.INI_Language.ToLower.StartsWith("de") Then
                    MessageBox.Show("Es wurde kein Verzeichnis für die Signaturen anderer Benutzer angegeben", "Kein Verzeichnis angegeben", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("No Path defined for other Users Signatures", "No Path defined", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return False
            Else
                If Not IO.Directory.Exists(myPath) Then
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        MessageBox.Show(myPath, "Ungültiges Verzeichnis", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show(myPath, "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                Else
                    If Not myPath.EndsWith("\") Then myPath &= "\"
                    Dim di As New IO.DirectoryInfo(myPath)
                    For Each f As IO.FileInfo In di.GetFiles()
                        With lvwFiles
                            ' Files of any extension are listed, but selecting one always opens
                            ' name & ".txt".
                            Dim lvItem As ListViewItem = .Items.Add(f.Name.Substring(0, f.Name.Length - f.Extension.Length))
                            lvItem.SubItems.Add(f.Extension)
                            ' Integer division plus one: 0 bytes shows 1, 1023 shows 1, 1500 shows
                            ' 2.
                            lvItem.SubItems.Add(f.Length \ 1024 + 1)
                            lvItem.SubItems.Add(f.CreationTime)
                        End With
                    Next f
                    'Select first item in Listview
                    If Me.lvwFiles.Items.Count > 0 Then
                        Me.lvwFiles.Items(0).Selected = True
                    End If
                End If
            End If
        End If

        Me.lblEntrys.Text = Me.lvwFiles.Items.Count.ToString

        Return True
    End Function

    Public Sub ShowSelectedUser()
        If Me.lvwFiles.SelectedItems.Count > 0 Then
            ' Kept for cmdDelete, which removes the row at this index.
            selectedIndex = lvwFiles.SelectedItems(0).Index
            'CylaVik dem Benutzer zuwiesen, welcher editiert werden soll...
            CurrentUser.sAMAccountName = lvwFiles.SelectedItems(0).Text
            If DebugMode Then
                WriteToEventLog("CurrentUser.sAMAccountName List Data for User: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)
            End If

            If mySettings.INI_EWSIsConfigured AndAlso isEWSActive Then
                'EWS Dateien anzeigen
                If EWSServiceInitComplete() Then
                    sEditfile = myPath & CurrentUser.sAMAccountName & ".txt"
                    Dim bt As String = cWServiceMailbox.Service_Template_Read("_cylavik-otherusers_", sEditfile)
                    'Show selected File in Textbox
                    Me.tbContent.Text = bt
                End If
            Else
                'Classic Path Dateien anzeigen...
                Try
                    ' A read error empties the textbox, so the previous entry's text is not shown
                    ' or saved under this name.
                    sEditfile = myPath & CurrentUser.sAMAccountName & ".txt"
                    If IsUnicode(sEditfile) Then
                        Me.tbContent.Text = System.IO.File.ReadAllText(sEditfile, System.Text.Encoding.Unicode)
                    Else
                        Me.tbContent.Text = System.IO.File.ReadAllText(sEditfile, System.Text.Encoding.Default)
                    End If
                Catch ex As Exception
                    Me.tbContent.Text = String.Empty
                End Try

            End If
        End If
    End Sub

    Private Sub lvwFiles_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvwFiles.SelectedIndexChanged
        If Me.StartupComplete Then
            'Änderungen speichern? - Antrag:
            ' Unsaved edits are asked for while their entry is still loaded: a click on another entry
            ' first leaves nothing selected, and CheckButtonState then empties the textbox.
            If Me.lvwFiles.SelectedItems.Count = 0 AndAlso Not isModified Then
                CheckButtonState()
                Exit Sub
            Else
                If isModified Then
                    Dim DlgResult As DialogResult
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        'Static Language als Deutsch (de)
                        DlgResult = MessageBox.Show("Sollen die Änderungen gespeichert werden?", "Frage?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Else
                        'Static Language als English
                        DlgResult = MessageBox.Show("Save the changes you made?", "Question?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    End If
                    If DlgResult = Windows.Forms.DialogResult.Yes Then
                        'Daten des aktuellen Temlates speichern...
                        Me.bnSave.PerformClick()
                    End If
                    ' Cleared on No as well, so declining discards the edits.
                    isModified = False
                End If
            End If

            ShowSelectedUser()
            CheckButtonState()
        End If
    End Sub

    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click
        Try
            'Einen neuen Benutzer anlegen...
            Dim sName As String = InputBox("Name:")
            ' InputBox returns an empty string on Cancel, so nothing is added.
            If Not String.IsNullOrEmpty(sName) Then
                'Prüfen ob der Benutzer noch nicht seine Signatur abgelegt hat...
                For n As Integer = 0 To lvwFiles.Items.Count - 1
                    ' Names compare without case; an existing name leaves without selecting it.
                    If sName.Replace(" ", "-").ToLower = lvwFiles.Items(n).Text.ToLower Then
                        'Die Datei existiert bereits!!!
                        Exit Sub
                    End If
                Next

                'CylaVik dem Benutzer zuwiesen, der hinzugefügt werden soll...
                CurrentUser.sAMAccountName = sName
                'Save Template and create Filename => Name + .txt
                SaveTemplateManager(String.Empty, True)
                'Show new User in View
                For n As Integer = 0 To lvwFiles.Items.Count - 1
                    ' The list was rebuilt by the save, so the new row is searched again;
                    ' selecting it raises SelectedIndexChanged, which loads the entry.
                    If lvwFiles.Items(n).Text.ToLower = sName.Replace(" ", "-").ToLower Then
                        'Select Item in List
                        lvwFiles.Items(n).Selected = True
                        'Focus Textbox
                        tbContent.Focus()
                        'Exit For...
                        Exit For
                    End If
                Next n
            End If

        Catch ex As Exception
        End Try
        CheckButtonState()
    End Sub

    Private Sub CheckButtonState()
        'Benutzer löschen Button
        Me.cmdDelete.Enabled = Me.lvwFiles.SelectedItems.Count > 0
        'Daten bearbeiten Button
        Me.pnlEdit.Enabled = Me.lvwFiles.SelectedItems.Count > 0
        'Speichern Button
        Me.bnSave.Enabled = Me.isModified

        ' With no selection the textbox is cleared so old text cannot be saved under another name.
        If Me.lvwFiles.SelectedItems.Count = 0 Then
            tbContent.Text = String.Empty
        End If
    End Sub

    Private Sub bnSave_Click(sender As System.Object, e As System.EventArgs) Handles bnSave.Click
        SaveTemplateManager(tbContent.Text, False)
        ' Save errors are shown inside SaveTemplateManager, so the flag is cleared even when
        ' saving failed.
        isModified = False
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' An empty sContent creates an empty file or template, which is how cmdAdd adds a user. Files
    ''' are written as Unicode (UTF-16).
    ''' </summary>
    Private Sub SaveTemplateManager(ByVal sContent As String, ByVal refresh As Boolean)
        Try
            If mySettings.INI_EWSIsConfigured AndAlso isEWSActive Then
                'Daten speichern via EWS
                Dim t As String = CurrentUser.sAMAccountName.Replace(" ", "-") & ".txt"
                If EWSServiceInitComplete() Then
                    cWServiceMailbox.Service_Template_Create("_cylavik-otherusers_", t, sContent)
                End If
            Else
                'Daten speichern auf Fileserver
                System.IO.File.WriteAllText(myPath & CurrentUser.sAMAccountName.Replace(" ", "-") & ".txt", sContent, System.Text.Encoding.Unicode)
            End If
        Catch ex As Exception
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                'Static Language als Deutsch (de)
                MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'Static Language als English
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        ' The list is refreshed even after a failed save.
        If refresh Then
            Me.Refreshlist()
        End If
    End Sub

    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelect.Click
        SelectOtherUser()
    End Sub

    Private Sub SelectOtherUser()
        Try
            Dim AdrMgr As New AdressList
            If AdrMgr.ShowDialog() = DialogResult.OK Then
                For Each lvi As ListViewItem In AdrMgr.lvDetails.SelectedItems
                    tbContent.AppendText(lvi.SubItems(1).Text & Environment.NewLine)
                Next
            End If
            Cursor = Windows.Forms.Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The row at selectedIndex is removed even when deleting the file or template failed, since
    ''' errors are only shown.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelete.Click
        'Wird verwendet um zum einen die Ansicht der ListView wieder herzustellen,
        'aber auch um die Editdatei vom Server zu entfernen.
        Try
            ' EWS deletes by the current account name, path mode by sEditfile; ShowSelectedUser
            ' sets both.
            If mySettings.INI_EWSIsConfigured AndAlso isEWSActive Then
                'sEditFile muss neu ermittelt werden
                Dim t As String = CurrentUser.sAMAccountName & ".txt"
                If EWSServiceInitComplete() Then
                    cWServiceMailbox.Service_Template_Delete_Single("_cylavik-otherusers_", t)
                End If
            Else
                Try
                    System.IO.File.Delete(sEditfile)
                Catch ex As Exception
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        'Static Language als Deutsch (de)
                        MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        'Static Language als English
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End Try
            End If
        Catch ex As Exception
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                'Static Language als Deutsch (de)
                MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'Static Language als English
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        'Selektierter Eintrag aus der ListView entfernen
        ' Edits of the deleted entry are dropped, so removing its row does not offer to save them.
        isModified = False
        lvwFiles.Items(selectedIndex).Remove()

        'Lösch Button lässt sich nur ausführen, wenn ein Item in der ListView ausgewählt ist, daher nur prüfen...
        CheckButtonState()
    End Sub

    Private Sub frm_OUsersEdit_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        ' Covers a form shown without Init, so selection changes are still handled.
        If Not Me.StartupComplete Then
            Me.StartupComplete = True
        End If
    End Sub

    Private Sub frm_OUsersEdit_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        If cf.pnlConfig.Visible = True Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

    Private Sub frm_OUsersEdit_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        'Titelleisten Label belegen...
        lblConfigInfo.Text = Me.Text

        'Select first item in listview
        If Me.lvwFiles.Items.Count > 0 Then
            'Select first item in Listview
            Me.lvwFiles.Items(0).Selected = True
            ShowSelectedUser()
        End If

        CheckButtonState()
    End Sub

    Private Sub tbContent_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tbContent.KeyPress
        ' KeyPress fires only for character keys, so Delete or a context-menu paste does not mark
        ' the entry modified.
        isModified = True
        CheckButtonState()
    End Sub

    Private Sub bnBack_Click(sender As System.Object, e As System.EventArgs) Handles bnBack.Click
        BackButton()
    End Sub

    Public Sub BackButton()
        If isModified Then
            Dim DlgResult As DialogResult
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                'Static Language als Deutsch (de)
                DlgResult = MessageBox.Show("Sollen die Änderungen gespeichert werden?", "Frage", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                'Static Language als English
                DlgResult = MessageBox.Show("Save the changes you made?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If DlgResult = Windows.Forms.DialogResult.Yes Then
                'Daten des aktuellen Temlates speichern...
                SaveTemplateManager(tbContent.Text, False)
                isModified = False
            End If
        End If
        Me.Close()
        ' Runs after Close, so the exit is logged even though the form is already closed.
        WriteToEventLog("CylaVik EditOtherUser Exit", EventLogEntryType.Information)
    End Sub

End Class
