' Provides a dialog that searches Active Directory for mail-enabled people and returns the chosen
' one as a GALUser through SelectedUser. A search starts from the button or the Enter key and
' needs at least two characters. GetAllUsers_And_Groups_From_GlobalAdressList then runs four LDAP
' filters one after another and collects up to the requested number of unique entries. AddLvItem
' loads those entries into GridEX2, and UpdateSearch reports the row count and the time since
' startTime. Selecting a row rebuilds SelectedUser and enables OK only when the row has a mail
' address. StartMod.gSettings.UserLanguage chooses German or English texts at load and during each
' search.
Option Compare Text

Imports Janus.Windows
Imports Janus.Data
Imports Janus.Windows.GridEX.EditControls
Imports Janus
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Color
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports [Object] = System.Object


Public Class AdressListAD

    Private m_Sort As SortOrder = SortOrder.Descending
    Private sortColumn As Integer = 0
    Private m_entryOrgBase As DirectoryEntry

    ''' <summary>
    ''' startTime is reset in bnSearch_Click just before the query, and UpdateSearch subtracts it
    ''' from EndTime, so the reported duration covers the LDAP search and grid filling only.
    ''' </summary>
    Private startTime As DateTime = DateTime.Now
    Private EndTime As DateTime = DateTime.Now
    Private elapsedTicks As Long = 0
    Private elapsedSpan As New TimeSpan

    ''' <summary>
    ''' Eight semicolon-separated percentages of the grid width, one per column in column order; 16
    ''' + 7 × 12 = 100, so Name gets the widest share and a value below 1 hides its column.
    ''' </summary>
    Private GALDisplay As String = "16;12;12;12;12;12;12;12"


    ''' <summary>
    ''' Holds the dialog's result: each selection change replaces it with a newly built GALUser, and
    ''' Cancel sets it to Nothing.
    ''' </summary>
    Private _SelectedUser As GALUser
    Public Property SelectedUser() As GALUser
        Get
            Return _SelectedUser
        End Get
        Set(ByVal value As GALUser)
            _SelectedUser = value
        End Set
    End Property


    ''' <summary>
    ''' Disables the grid while the spinner runs. DoEvents lets the form repaint before the
    ''' synchronous LDAP query blocks the UI thread.
    ''' </summary>
    Private Sub ShowProgressState(ByVal ShowCircle As Boolean)
        Me.GridEX2.Enabled = Not ShowCircle
        Me.LoadingCircle1.Active = ShowCircle
        Me.LoadingCircle1.Visible = ShowCircle
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Order matters: the spinner is hidden first, then the column widths are applied from
    ''' GALDisplay, then captions and labels are set for the configured language.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Allow own threads to access UI:
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.LoadingCircle1.StylePreset = LoadingCircle.StylePresets.IE7
        ShowProgressState(False)
        ResizeListView()
        SetLanguage()
    End Sub

    ''' <summary>
    ''' A Nothing list, which the search returns when the domain controller cannot be reached,
    ''' clears the passed grid. Otherwise GridEX2 is switched to unbound mode and cleared, so each
    ''' search replaces the earlier rows.
    ''' </summary>
    Private Sub AddLvItem(ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal lvItemList As List(Of String()))
        Try
            If lvItemList Is Nothing Then
                Grid.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
                Grid.ClearItems()
                Exit Sub
            End If

            Me.GridEX2.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
            Me.GridEX2.ClearItems()

            For i = 0 To lvItemList.Count - 1
                ' Cell keys must match the designer's column keys. Index 0 is displayName and
                ' index 1 is mail, in the same order the search fills SaveResult.
                Dim item = GridEX2.AddItem

                item.BeginEdit()
                item.Cells("Name").Value = lvItemList(i)(0)
                item.Cells("E-Mail_Adress").Value = lvItemList(i)(1)

                'Die List<String()> könnte auch andere Werte haben 
                If lvItemList(i).Length > 2 Then
                    ' An array longer than two is expected to hold all eight entries; indexes 2 to
                    ' 7 are title, telephone, office, department, company and sAMAccountName, the
                    ' last shown as Alias.
                    item.Cells("Position").Value = lvItemList(i)(2)
                    item.Cells("Business_telephone").Value = lvItemList(i)(3)
                    item.Cells("Office").Value = lvItemList(i)(4)
                    item.Cells("Department").Value = lvItemList(i)(5)
                    item.Cells("Company").Value = lvItemList(i)(6)
                    item.Cells("Alias").Value = lvItemList(i)(7)
                End If
                item.EndEdit()
            Next
        Catch ex As Exception
            ' Any exception stops the loop, so rows added before it stay in the grid and the full
            ' exception text is shown.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

   
    
    ' Diese Methode wird auf alle Spalten-Breiten angewendet und setzt das in den Settings hinterlegte Verhältnis um, falls dieses null ist oder ungültig, so wird das Default verwendet
    Private Sub ResizeListView()
        ' Without designer columns there is nothing to size.
        If Me.GridEX2.RootTable.Columns.Count = 0 Then
            Exit Sub
        End If
        Try
            If Me.GALDisplay IsNot Nothing AndAlso String.IsNullOrEmpty(Me.GALDisplay) = False Then
                ' A limit of -1 keeps every piece, so "16;12;12;12;12;12;12;12" yields eight
                ' strings and any other count falls back to equal widths.
                Dim widths = Split(Me.GALDisplay, (";"), - 1, CompareMethod.Text)

                'Die Width der Column kann, wenn die Ansicht bereits geöffnet ist, sofort gesetzt werden 
                'Wurden nicht 8 Columns definiert, so Default setzen 
                If widths.Length <> 8 Then
                    ResizeListViewToDefaultValues()
                    Exit Sub
                End If
                For i = 0 To widths.Length - 1
                    ' Columns are matched to percentages by position. A non-numeric piece makes
                    ' CInt throw, and the Catch then applies the default widths.
                    If CInt(widths(i)) < 1 Then
                        Me.GridEX2.RootTable.Columns(i).Visible = False
                    Else
                        Me.GridEX2.RootTable.Columns(i).Visible = True
                        ' Uses floating division and subtracts 2 pixels per column. With a grid
                        ' 800 pixels wide: 800 / 100 × 16 − 2 = 126 for Name and 800 / 100 × 12 −
                        ' 2 = 94 for each other column.
                        Me.GridEX2.RootTable.Columns(i).Width = ((Me.GridEX2.Width / 100) * CInt(widths(i))) - 2
                    End If
                Next
            Else
                ResizeListViewToDefaultValues()
            End If
        Catch ex As Exception
            ResizeListViewToDefaultValues()
        End Try
    End Sub

    ' Gleichmässige Verteilung der Spalten-Breiten 
    Private Sub ResizeListViewToDefaultValues()
        ' Gives every column one eighth of the grid width minus 2, e.g. 800 / 8 − 2 = 98. Visible
        ' is not touched, so a column hidden earlier stays hidden.
        For i = 0 To Me.GridEX2.RootTable.Columns.Count - 1
            Me.GridEX2.RootTable.Columns(i).Width = CInt(Me.GridEX2.Width / 8)
            Me.GridEX2.RootTable.Columns(i).Width = Me.GridEX2.RootTable.Columns(i).Width - 2
        Next
    End Sub

    Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Reapplies the percentages on every resize so the columns keep their share of the grid.
        ResizeListView()
    End Sub

   
    Private Sub GridEX2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX2.DoubleClick
        ' Closes with OK, as the OK button does, only while OK is enabled (a valid row is selected).
        If Me.bnOK.Enabled Then Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Builds a new GALUser from the first selected row only (Exit While). Name and mail are read
    ''' without a null check, so a missing value there ends up in the Catch; the other six fields
    ''' are copied only when present.
    ''' </summary>
    Private Sub GridEX2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX2.SelectionChanged
        Try
            Dim item As New GALUser
            Dim rwIndx As Integer = 0
            ' When nothing is selected the loop body never runs and SelectedUser keeps its
            ' previous value.
            While rwIndx <= (Me.GridEX2.SelectedItems.Count - 1)
                Dim row As Janus.Windows.GridEX.GridEXRow = Me.GridEX2.SelectedItems(rwIndx).GetRow

                If (row Is Nothing) Then
                    ' Leaving here skips the OK-button update below, so OK keeps its previous
                    ' state.
                    Exit Sub
                End If
                item.Name = row.Cells.Item("Name").Value.ToString()
                item.Mail = row.Cells.Item("E-Mail_Adress").Value.ToString()
                If row.Cells.Item("Position").Value IsNot Nothing Then item.Position = row.Cells.Item("Position").Value.ToString()
                If row.Cells.Item("Business_telephone").Value IsNot Nothing Then item.Businessphone = row.Cells.Item("Business_telephone").Value.ToString()
                If row.Cells.Item("Office").Value IsNot Nothing Then item.Office = row.Cells.Item("Office").Value.ToString()
                If row.Cells.Item("Department").Value IsNot Nothing Then item.Department = row.Cells.Item("Department").Value.ToString()
                If row.Cells.Item("Company").Value IsNot Nothing Then item.Company = row.Cells.Item("Company").Value.ToString()
                If row.Cells.Item("Alias").Value IsNot Nothing Then item.UserAlias = row.Cells.Item("Alias").Value.ToString()

                SelectedUser = item
                Exit While
            End While

            ' OK depends only on the mail field, because a selected entry without an address
            ' cannot be returned.
            If (String.IsNullOrEmpty(item.Mail) = False) Then
                Me.bnOK.Enabled = True
            Else
                Me.bnOK.Enabled = False
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub bnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSearch.Click
        Try
            ' Fewer than two characters shows the instruction text from lbInfo as a hint and does
            ' not query the directory.
            If Me.tbSearchFor.Text.Length < 2 Then
                MessageBox.Show(Me.lbInfo.Text, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (StartMod.gSettings.UserLanguage.ToLower.StartsWith("de")) Then
                Me.lbSearchInfo.Text = "Suche läuft..."
            Else
                Me.lbSearchInfo.Text = "Searching..."
            End If

            ' Pumps messages so the "Searching" text appears before the blocking call below.
            Application.DoEvents()
            Me.LoadingCircle1.StylePreset = LoadingCircle.StylePresets.IE7


            ShowProgressState(True)
            Me.bnSearch.Enabled = False
            ' Marks the start of the timed section read later in UpdateSearch.
            startTime = DateTime.Now

            Application.DoEvents()

            ' The search runs synchronously on the UI thread. Its list, or Nothing on a connection
            ' failure, goes straight to AddLvItem.
            Dim AllUser = GetAllUsers_And_Groups_From_GlobalAdressList(Convert.ToInt32(nuMaxResults.Value), Me.tbSearchFor.Text)
            AddLvItem(Me.GridEX2, AllUser)

            ShowProgressState(False)
            ' On success, the search button is re-enabled inside UpdateSearch.
            UpdateSearch()
        Catch ex As Exception
            ' On any exception the spinner is stopped and the button re-enabled here, because
            ' UpdateSearch is not reached.
            ShowProgressState(False)
            Me.bnSearch.Enabled = True
            If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
                MessageBox.Show("Die Suche nach dem Stellvertreter konnte nicht durchgeführt werden. Es besteht keine Netzwerkverbindung." _
                                & System.Environment.NewLine & "Bitte kontaktieren Sie Ihren zuständigen IT Service Desk.", "Fehler",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("The search for the deputy was failed. The network is not available." _
                                & System.Environment.NewLine & "Please contact your responsible IT Service Desk.", "Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Try

    End Sub

    ' Maskiert Sonderzeichen für einen LDAP-Filter (RFC 4515)
    Private Function EscapeLdapFilterValue(ByVal value As String) As String
        ' Backslash is replaced first so the escapes added afterwards are not escaped again; e.g.
        ' a*(b becomes a\2a\28b. A Nothing value is returned unchanged.
        If value Is Nothing Then Return value
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    ''' <summary>
    ''' Returns eight-element string arrays, one per accepted directory entry. It returns Nothing
    ''' when RootDSE or its naming context cannot be read. On later errors it shows a message and
    ''' returns what was collected so far.
    ''' </summary>
    Function GetAllUsers_And_Groups_From_GlobalAdressList(ByVal MaxCountOfResults As Integer, ByVal searchphrase As String) As List(Of String())
        'Durchsucht das Active Directory nach allen Benutzern mit MailAdresse
        Dim returnList As New List(Of String())

        Try
            ' Interne zügliche Anzahl, wird verwendet um das MaxResultFeld einzuhalten 
            Dim inCounter As Integer = 0
            ' Account names already seen across all four filter passes; used to drop the same
            ' person matched by several filters.
            Dim TempSearchColl As New List(Of String)
            Dim strDomain As String = ""
            Dim srrRootDSE As New System.DirectoryServices.DirectoryEntry

            ' strDomain was just set to an empty string, so the root DSE lookup always runs.
            If strDomain = "" Then
                Try
                    srrRootDSE = New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                Catch ex As Exception
                    MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number)
                    Return Nothing
                End Try

                Try
                    ' DefaultNamingContext is the distinguished name of the domain, which becomes
                    ' the search root below.
                    strDomain = srrRootDSE.Properties("DefaultNamingContext").Value.ToString()
                Catch ex As Exception
                    MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number)
                    Return Nothing
                End Try
            End If

            Dim EntryOrgBase As System.DirectoryServices.DirectoryEntry = New System.DirectoryServices.DirectoryEntry("LDAP://" & strDomain)
            Dim search As New System.DirectoryServices.DirectorySearcher()

            ' A non-zero PageSize enables paged results, so matches beyond the server's
            ' single-response limit are still returned.
            search.PageSize = 9000
            search.SearchRoot = EntryOrgBase

            ' The escaped phrase is placed between wildcards, so each filter is a substring match
            ' on its attribute.
            Dim safePhrase = EscapeLdapFilterValue(searchphrase)

            'For each LDAP Filter-Type ...do this 
            For intLDAPFilterType = 0 To 3
                'Here we check for the LDAP Filter
                If intLDAPFilterType = 0 Then
                    search.Filter = "(&(objectCategory=person)(mail=*)(displayName=*" & safePhrase & "*))"
                ElseIf intLDAPFilterType = 1 Then
                    search.Filter = "(&(objectCategory=person)(mail=*)(mail=*" & safePhrase & "*))"
                ElseIf intLDAPFilterType = 2 Then
                    search.Filter = "(&(objectCategory=person)(givenname=*" & safePhrase & "*))"
                ElseIf intLDAPFilterType = 3 Then
                    search.Filter = "(&(objectCategory=person)(sn=*" & safePhrase & "*))"
                End If

                search.SearchScope = System.DirectoryServices.SearchScope.Subtree
                ' The load list is cleared before being rebuilt so the eight attributes are not
                ' added again on each pass.
                search.PropertiesToLoad.Clear()
                search.PropertiesToLoad.Add("displayName") ' FullName
                search.PropertiesToLoad.Add("mail") 'EMail-Adress
                search.PropertiesToLoad.Add("title") 'Title of the Person..if available use it...
                search.PropertiesToLoad.Add("telephoneNumber") 'BusinessphoneNumber ... if available.
                search.PropertiesToLoad.Add("physicalDeliveryOfficeName") 'Office ... if available
                search.PropertiesToLoad.Add("department") 'Department
                search.PropertiesToLoad.Add("company") 'Company
                search.PropertiesToLoad.Add("sAMAccountName") 'The username of the user ...so you can reproof if the email is correct

                Dim results As System.DirectoryServices.SearchResultCollection = search.FindAll()

                If (results.Count > 0) Then
                    For Each result As System.DirectoryServices.SearchResult In results
                        Dim IsValid = True
                        ' Indexes 0 to 7 give eight slots, matching the eight grid columns in
                        ' AddLvItem.
                        Dim SaveResult(7) As String

                        For i = 0 To SaveResult.Length - 1
                            SaveResult(i) = String.Empty
                        Next


                        ' With ?. a missing property makes the comparison Nothing, which If treats
                        ' as False, so the slot stays empty.
                        If (result.Properties("displayName")?.Count > 0) Then SaveResult(0) = CType(result.Properties("displayName")(0), String)
  
                        If (String.IsNullOrEmpty(SaveResult(0)) = False) Then
                            ' Entries whose display name starts with systemmailbox, discovery or
                            ' offlinea, in any letter case, are excluded.
                            If (SaveResult(0).ToLower.StartsWith("systemmailbox")) Then
                                IsValid = False
                            End If

                            If (SaveResult(0).ToLower.StartsWith("discovery")) Then
                                IsValid = False
                            End If

                            If (SaveResult(0).ToLower.StartsWith("offlinea")) Then
                                IsValid = False
                            End If
                        End If

                        If (result.Properties("mail")?.Count > 0) Then SaveResult(1) = result.Properties("mail")(0).ToString()
                        ' Hier werden die Ergebnisse nach Email gefiltert, wenn keine Email, dann ist dies niemals ein Valider Benutzer
                        If String.IsNullOrEmpty(SaveResult(1)) Then IsValid = False

                        If (result.Properties("title")?.Count > 0) Then SaveResult(2) = result.Properties("title")(0).ToString()
                        If (result.Properties("telephoneNumber")?.Count > 0) Then SaveResult(3) = result.Properties("telephoneNumber")(0).ToString()
                        If (result.Properties("physicalDeliveryOfficeName")?.Count > 0) Then SaveResult(4) = result.Properties("physicalDeliveryOfficeName")(0).ToString()
                        If (result.Properties("department")?.Count > 0) Then SaveResult(5) = result.Properties("department")(0).ToString()
                        If (result.Properties("company")?.Count > 0) Then SaveResult(6) = result.Properties("company")(0).ToString()
                        If (result.Properties("sAMAccountName")?.Count > 0) Then SaveResult(7) = result.Properties("sAMAccountName")(0).ToString()

                        ' Entries without an account name are never tracked here and can pass this
                        ' check more than once. Names are recorded even when the entry is rejected
                        ' for another reason.
                        If String.IsNullOrEmpty(SaveResult(7)) = False Then
                            If TempSearchColl.Contains(SaveResult(7)) = False Then
                                TempSearchColl.Add(SaveResult(7))
                            Else
                                IsValid = False
                            End If
                        End If

                        'Just to be Sure that all Strings are empty
                        For i = 0 To SaveResult.Length - 1
                            If SaveResult(i) Is Nothing Then
                                SaveResult(i) = String.Empty
                            End If
                        Next

                        ' so, wir checken ob die Adresse nicht schon vorhanden ist .. soll ja schlussendlich vermieden werden dass wir duplikate haben.
                        For i = 0 To returnList.Count - 1
                            ' Compares mail case-insensitively with every accepted entry, so A@x
                            ' and a@x count as one address.
                            If String.Equals(returnList(i)(1), SaveResult(1), StringComparison.OrdinalIgnoreCase) Then 'Das ist die eMail 
                                IsValid = False
                            End If
                        Next

                        If IsValid = True Then
                            inCounter = inCounter + 1
                            returnList.Add(SaveResult)
                            ' Reaching the quota releases the searcher, results and directory
                            ' entries and returns at once. inCounter is at least 1 when compared,
                            ' so 0 or a negative maximum never matches and every match is
                            ' returned.
                            If inCounter = MaxCountOfResults Then
                                srrRootDSE.Close()
                                results.Dispose()
                                search.Dispose()
                                EntryOrgBase.Dispose()
                                Return returnList
                            Else
                                Continue For
                            End If
                        End If
                    Next
                End If
                ' Each pass's result collection is disposed before the next filter is run.
                results.Dispose()
            Next
            search.Dispose()
            EntryOrgBase.Dispose()

            srrRootDSE.Close()
        Catch ex As Exception
            ' The list built so far is still returned below, so partial results reach the grid.
            MessageBox.Show("Can't found and add User!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number)
        End Try
        Return returnList
    End Function

    Private Sub bnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnClose.Click
        ' Clearing the selection makes a cancelled dialog return no user even if a row was
        ' selected.
        Me.SelectedUser = Nothing
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        ' SelectedUser still holds the row set by the last selection change.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    ''' <summary>
    ''' Finishes a search: the first row is selected and focused, and OK is enabled whenever rows
    ''' exist. Every returned row carries a mail address.
    ''' </summary>
    Private Sub UpdateSearch()
        If (GridEX2.RowCount > 0) Then
            GridEX2.Row = 0
            GridEX2.Focus()
            Me.bnOK.Enabled = True
        Else
            Me.bnOK.Enabled = False
        End If

        Me.bnSearch.Enabled = True
        Me.EndTime = DateTime.Now
        Me.elapsedTicks = Me.EndTime.Ticks - Me.startTime.Ticks
        ' Elapsed time from tick difference; e.g. 1.5 s formatted with {0:F} shows as 1.50 with
        ' the current culture's decimal separator.
        Me.elapsedSpan = New TimeSpan(Me.elapsedTicks)

        ' The language prefix check matches the one in SetLanguage, so status text and captions
        ' use the same language.
        If (StartMod.gSettings.UserLanguage.ToLower.StartsWith("de")) Then
            If (GridEX2.RowCount > 0) Then
                If (GridEX2.RowCount = 1) Then
                    Me.lbSearchInfo.Text = Me.GridEX2.RowCount & " Ergebnis (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " Sekunden)"
                Else
                    Me.lbSearchInfo.Text = Me.GridEX2.RowCount & " Ergebnisse (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " Sekunden)"
                End If
            Else
                ' With no rows the typed phrase is echoed back in the status line.
                Me.lbSearchInfo.Text = Me.tbSearchFor.Text & " konnte nicht gefunden werden (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " Sekunden)"
            End If
        Else
            If (GridEX2.RowCount > 0) Then
                If (GridEX2.RowCount = 1) Then
                    Me.lbSearchInfo.Text = Me.GridEX2.RowCount & " item found (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " seconds)"
                Else
                    Me.lbSearchInfo.Text = Me.GridEX2.RowCount & " items found (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " seconds)"
                End If
            Else
                Me.lbSearchInfo.Text = "No results for " & Me.tbSearchFor.Text & " (" & String.Format("{0:F}", Me.elapsedSpan.TotalSeconds) & " seconds)"
            End If

        End If
    End Sub


    Private Sub tbSearchFor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles tbSearchFor.KeyPress
        'Enter 0r Return Press
        If (e.KeyChar = Chr(13)) Then
            Me.bnSearch.PerformClick()
        End If
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist erforderlich für den Windows Form-Designer.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub SetLanguage()
        ' Any UserLanguage beginning with "de", in any case, selects German; every other value
        ' gives English. Column keys must match the designer columns or the lookup fails.
        If (StartMod.gSettings.UserLanguage.ToLower.StartsWith("de")) Then
            Me.GridEX2.RootTable.Columns("Name").Caption = "Name"
            Me.GridEX2.RootTable.Columns("E-Mail_Adress").Caption = "E-Mail Adresse"
            Me.GridEX2.RootTable.Columns("Position").Caption = "Position"
            Me.GridEX2.RootTable.Columns("Business_telephone").Caption = "Telefon"
            Me.GridEX2.RootTable.Columns("Office").Caption = "Büro"
            Me.GridEX2.RootTable.Columns("Department").Caption = "Abteilung"
            Me.GridEX2.RootTable.Columns("Company").Caption = "Firma"
            Me.GridEX2.RootTable.Columns("Alias").Caption = "Alias"
            Me.Text = "Namen auswählen aus Active Directory"
            Me.lbInfo.Text = "Für eine Suche geben Sie mindestens 2 Zeichen ein und klicken Sie auf Suche starten"
            Me.lbSearch.Text = "Suche:"
            Me.bnSearch.Text = "Suche starten"
            Me.lbMaxResults.Text = "Max Ergebnisse:"
            Me.bnClose.Text = "Abbrechen"
        Else
            Me.GridEX2.RootTable.Columns("Name").Caption = "Name"
            Me.GridEX2.RootTable.Columns("E-Mail_Adress").Caption = "Email Adress"
            Me.GridEX2.RootTable.Columns("Position").Caption = "Position"
            Me.GridEX2.RootTable.Columns("Business_telephone").Caption = "Telephone"
            Me.GridEX2.RootTable.Columns("Office").Caption = "Office"
            Me.GridEX2.RootTable.Columns("Department").Caption = "Department"
            Me.GridEX2.RootTable.Columns("Company").Caption = "Company"
            Me.GridEX2.RootTable.Columns("Alias").Caption = "Alias"
            Me.Text = "Select name from Active Directory"
            Me.lbInfo.Text = "For a search, enter at least 2 characters and click Start search"
            Me.lbSearch.Text = "Search:"
            Me.bnSearch.Text = "Start search"
            Me.lbMaxResults.Text = "Max results:"
            Me.bnClose.Text = "Cancel"
        End If
    End Sub

    Private Sub GridEX2_FormattingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX2.FormattingRow
    End Sub
End Class
