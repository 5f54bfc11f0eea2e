' Runs a dialog for picking an entry from the global address list and keeps Option Compare Text so
' that = and other string comparisons in this file ignore case. A search first fills the list view
' through a service call gated by EWSServiceInitComplete. A BackgroundWorker then looks up each
' listed mail address in Active Directory, and every control access from the worker goes through
' Me.Invoke. When the worker finishes, UpdateSearch selects the first row, re-enables the buttons
' and reports the count and elapsed time. Column widths come from an eight-part setting, and all
' captions switch on whether INI_Language starts with "de".
Option Compare Text

Imports System.DirectoryServices
Imports System.ComponentModel

Public Class AdressList
    Dim m_Sort As SortOrder = SortOrder.Descending
    Dim sortColumn As Integer = 0
    ''' <summary>
    ''' Search root for GetUserByEmailAddress; bgw1_DoWork rebuilds it from the domain's default
    ''' naming context before the first lookup, so that method must not run before the worker sets
    ''' it.
    ''' </summary>
    Private m_entryOrgBase As DirectoryEntry

    'Suche 
    Dim startTime As DateTime = DateTime.Now
    Dim EndTime As DateTime = DateTime.Now
    Dim elapsedTicks As Long = 0
    Dim elapsedSpan As New TimeSpan

    ''' <summary>
    ''' Turns the busy display on or off: the list is disabled while the spinner shows, and DoEvents
    ''' lets the change paint at once, before the blocking call that follows.
    ''' </summary>
    Private Sub ShowProgressState(ByVal ShowCircle As Boolean)
        lvDetails.Enabled = Not (ShowCircle)
        LoadingCircle1.Active = ShowCircle
        LoadingCircle1.Visible = ShowCircle
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Builds the columns before the captions are set, then attaches the column-click handler in
    ''' code rather than through Handles.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadingCircle1.StylePreset = LoadingCircle.StylePresets.IE7
        ' Turns off the runtime check that throws when a control is touched from a thread other
        ' than the one that created it.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ShowProgressState(False)
        InitListView()
        InitLanguage()
        'Wenn Spaltenname angeklickt wurde
        AddHandler lvDetails.ColumnClick, AddressOf listView1_ColumnClick
    End Sub
    ''' <summary>
    ''' Adds eight columns in the same order as the eight fields
    ''' GetAllUsers_And_Groups_From_GlobalAdressList returns and the eight widths ResizeListView
    ''' expects; any language not starting with "de" gets the English headers.
    ''' </summary>
    Private Sub InitListView()
        Try


            With lvDetails
                If mySettings.INI_Language.ToLower.StartsWith("de") = True Then
                    .View = View.Details
                    .Columns.Add("Name")
                    .Columns.Add("E-Mail Adresse")
                    .Columns.Add("Position")
                    .Columns.Add("Telefon geschäftlich")
                    .Columns.Add("Büro")
                    .Columns.Add("Abteilung")
                    .Columns.Add("Firma")
                    .Columns.Add("Alias")
                Else
                    .View = View.Details
                    .Columns.Add("Name")
                    .Columns.Add("E-Mail Address")
                    .Columns.Add("Position")
                    .Columns.Add("Business Telephone ")
                    .Columns.Add("Office")
                    .Columns.Add("Department")
                    .Columns.Add("Company")
                    .Columns.Add("Alias")
                End If

                ' Column widths depend on the column count, so they can only be applied after all
                ' eight headers exist.
                ResizeListView()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the list contents with one row per string array: element 0 becomes the item text,
    ''' and the remaining elements become subitems in order. A Nothing list just clears the view.
    ''' </summary>
    Private Sub AddLvItem(ByVal lv As ListView, ByVal lvItemList As List(Of String()))
        Try
            If lvItemList Is Nothing Then
                lv.Items.Clear()
                Exit Sub
            End If
            lv.Items.Clear()

            lv.SmallImageList = ImageList1

            ' Header image 0 marks an unsorted column; image 1 on column 0 marks Name as the
            ' starting order.
            For i As Integer = 0 To Me.lvDetails.Columns.Count - 1
                Me.lvDetails.Columns(i).ImageIndex = 0
            Next

            lv.Columns(0).ImageIndex = 1
            ' Sorting None keeps the rows in the order the results arrive, and it also means the
            ' first header click toggles from this state (see listView1_ColumnClick).
            lv.Sorting = SortOrder.None
            Dim oItem As ListViewItem
            For i As Integer = 0 To lvItemList.Count - 1
                oItem = lv.Items.Add(lvItemList(i)(0))
                ' Rows are added from an empty list, so index i is the item just added, and every
                ' row gets image 3.
                lv.Items(i).ImageIndex = 3
                For j As Integer = 1 To lvItemList(i).Length - 1
                    oItem.SubItems.Add(lvItemList(i)(j))
                Next
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Reads column widths as percentages of the list width from INI_GALDisplay, separated by
    ''' semicolons. Any other part count, an empty setting or a conversion error falls back to equal
    ''' widths.
    ''' </summary>
    Private Sub ResizeListView()
        If lvDetails.Columns.Count <> 0 Then
            Try
                If Not String.IsNullOrEmpty(mySettings.INI_GALDisplay) Then

                    Dim arrWidth() As String = Split(mySettings.INI_GALDisplay, ";")
                    ' The setting must have exactly one part per column; for example
                    ' "30;20;10;10;10;10;10" has seven parts and falls back to defaults.
                    If arrWidth.Length <> 8 Then
                        If DebugMode = True Then
                            WriteToEventLog("FEHLER in ResizeListView 1: Lenght <> 8: Length: " & arrWidth.Length.ToString, EventLogEntryType.Information)
                        End If
                        ResizeListViewToDefaultValues()
                        Exit Sub
                    End If
                    For i As Integer = 0 To arrWidth.Length - 1
                        ' The string part is compared numerically, so "0" or any value below 1
                        ' hides that column by giving it zero width.
                        If arrWidth(i) < 1 Then
                            lvDetails.Columns(i).Width = 0
                        Else
                            ' Width is percent of the list width minus 2 pixels; with a list 800
                            ' wide and a part "15", 800 / 100 * 15 - 2 = 118.
                            lvDetails.Columns(i).Width = (lvDetails.Width / 100 * arrWidth(i)) - 2
                        End If
                    Next
                Else
                    ResizeListViewToDefaultValues()
                End If
            Catch ex As Exception
                If DebugMode = True Then
                    WriteToEventLog("FEHLER in ResizeListView: " & ex.ToString, EventLogEntryType.Information)
                End If
                ResizeListViewToDefaultValues()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Splits the list width evenly over the columns and takes 2 pixels off each; a list 800 wide
    ''' gives 800 / 8 = 100, then 98 per column.
    ''' </summary>
    Private Sub ResizeListViewToDefaultValues()
        For i As Integer = 0 To lvDetails.Columns.Count - 1
            lvDetails.Columns(i).Width = lvDetails.Width / 8
            lvDetails.Columns(i).Width = lvDetails.Columns(i).Width - 2
        Next
    End Sub
    Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeListView()
    End Sub
    ''' <summary>
    ''' Resets every header to image 0, then marks the clicked column with image 1 for ascending or
    ''' image 2 for descending.
    ''' </summary>
    Private Sub listView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)

        For i As Integer = 0 To Me.lvDetails.Columns.Count - 1
            Me.lvDetails.Columns(i).ImageIndex = 0
        Next


        ' sortColumn starts at 0 and Sorting is None after AddLvItem, so the first click on Name
        ' goes to the else branch and becomes Descending with image 2. A click on any other column
        ' starts Ascending.
        If e.Column <> sortColumn Then
            sortColumn = e.Column
            lvDetails.Sorting = SortOrder.Ascending
            Me.lvDetails.Columns(e.Column).ImageIndex = 1

        Else
            ' Reverse the current sort direction for this column. 
            If (lvDetails.Sorting = SortOrder.Descending) Then
                lvDetails.Sorting = SortOrder.Ascending
                Me.lvDetails.Columns(e.Column).ImageIndex = 1
            Else
                lvDetails.Sorting = SortOrder.Descending
                Me.lvDetails.Columns(e.Column).ImageIndex = 2
            End If
        End If

        ' Sort runs before the comparer is replaced; assigning ListViewItemSorter in WinForms
        ' sorts again, this time with the comparer for the clicked column and direction.
        Me.lvDetails.Sort()
        lvDetails.ListViewItemSorter = New ListViewItemComparer(e.Column, _
                                                          lvDetails.Sorting)


    End Sub

    ''' <summary>
    ''' Needs at least two characters and otherwise shows the lbInfo hint. The search button stays
    ''' disabled until bgw1 completes, or is re-enabled here if initialisation or the call fails.
    ''' </summary>
    Private Sub bnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSearch.Click
        Try
            If tbSearchFor.Text.Length < 2 Then
                MessageBox.Show(lbInfo.Text, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If mySettings.INI_Language.ToLower.StartsWith("de") = True Then
                    lbSearchInfo.Text = "Suche läuft..."
                Else
                    lbSearchInfo.Text = "Searching..."
                End If
                Application.DoEvents()

                LoadingCircle1.StylePreset = LoadingCircle.StylePresets.IE7
                ShowProgressState(True)

                bnSearch.Enabled = False

                startTime = DateTime.Now
                Application.DoEvents()
                ' Rows from the service call appear first; the worker started next overwrites them
                ' with directory data looked up by their mail address.
                If EWSServiceInitComplete() = True Then
                    Dim results As List(Of String()) = cWServiceMailbox.GetGALUsers(nuMaxResults.Value, tbSearchFor.Text)
                    AddLvItem(lvDetails, results)
                    bgw1.RunWorkerAsync()
                Else
                    ' Without a ready service no worker runs, so the busy display and button must
                    ' be restored here or the dialog would stay locked.
                    ShowProgressState(False)
                    bnSearch.Enabled = True
                End If
            End If
        Catch ex As Exception
            ' Any exception from the search path is shown as a network failure in the current
            ' language, after the controls are unlocked again.
            ShowProgressState(False)
            bnSearch.Enabled = True
            If mySettings.INI_Language.ToLower.StartsWith("de") = True Then
                MessageBox.Show("Die Suche nach dem Stellvertreter konnte nicht durchgeführt werden. Es besteht keine Netzwerkverbindung." & Environment.NewLine & "Bitte kontaktieren Sie Ihren zuständigen IT Service Desk.", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("The search for the deputy was failed. The network is not available." & Environment.NewLine & "Please contact your responsible IT Service Desk.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Escapes the LDAP filter metacharacters as backslash plus hex code, so user input is matched
    ''' literally. The backslash is replaced first so that the backslashes added for *, ( and ) are
    ''' not escaped a second time; "a*(b" becomes "a\2a\28b". Nothing passes through as Nothing.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    ''' <summary>
    ''' Looks up one entry by exact mail below m_entryOrgBase and returns seven strings: display
    ''' name, title, phone, office, department, company and LDAP path. An empty or Nothing address
    ''' returns Nothing. No match returns seven empty strings, and with several matches the last one
    ''' wins because the array is reset for each result.
    ''' </summary>
    Function GetUserByEmailAddress(ByVal email As String) As String()
        Dim result As String()

        If String.IsNullOrEmpty(email) = True Then
            Return Nothing
        End If

        result = New String(6) {}

        Dim dirsearcher As DirectorySearcher = New DirectorySearcher()
        dirsearcher.PageSize = 10
        dirsearcher.SearchRoot = m_entryOrgBase

        Dim ldapfilter As String = "(mail=" & EscapeLdapFilterValue(email) & ")"
        dirsearcher.Filter = ldapfilter

        dirsearcher.SearchScope = SearchScope.Subtree

        dirsearcher.PropertiesToLoad.Clear()
        dirsearcher.PropertiesToLoad.Add("displayName")
        dirsearcher.PropertiesToLoad.Add("title")
        dirsearcher.PropertiesToLoad.Add("telephoneNumber")
        dirsearcher.PropertiesToLoad.Add("PhysicalDeliveryOfficeName")
        dirsearcher.PropertiesToLoad.Add("department")
        dirsearcher.PropertiesToLoad.Add("company")
        dirsearcher.PropertiesToLoad.Add("distinguishedName")

        Dim srcResCollection As SearchResultCollection = dirsearcher.FindAll()

        If srcResCollection.Count > 0 Then

            For Each src As SearchResult In srcResCollection

                For i As Integer = 0 To result.Length - 1
                    result(i) = String.Empty
                Next

                If src.Properties("displayName")?.Count > 0 Then
                    result(0) = src.Properties("displayName")(0)
                End If
                If src.Properties("title")?.Count > 0 Then
                    result(1) = src.Properties("title")(0)
                End If
                If src.Properties("telephoneNumber")?.Count > 0 Then
                    result(2) = src.Properties("telephoneNumber")(0)
                End If
                If src.Properties("PhysicalDeliveryOfficeName")?.Count > 0 Then
                    result(3) = src.Properties("PhysicalDeliveryOfficeName")(0)
                End If
                If src.Properties("department")?.Count > 0 Then
                    result(4) = src.Properties("department")(0)
                End If
                If src.Properties("company")?.Count > 0 Then
                    result(5) = src.Properties("company")(0)
                End If
                result(6) = "LDAP://" & CStr(IIf(String.IsNullOrEmpty(s_adcontroller) = True, "", s_adcontroller & "/")) & src.Properties("distinguishedName")(0)
            Next
        End If
        srcResCollection.Dispose()
        dirsearcher.Dispose()

        ' Replaces any Nothing left in the array, so callers can read every element as text.
        For i As Integer = 0 To result.Length - 1
            If result(i) Is Nothing Then
                result(i) = String.Empty
            End If
        Next

        Return result
    End Function
    ''' <summary>
    ''' Runs on the worker thread. It resolves the default naming context, rebuilds m_entryOrgBase,
    ''' and then for each listed row reads the mail address, queries the directory and writes the
    ''' result back. Every ListView access is marshalled to the UI thread with Me.Invoke.
    ''' </summary>
    Private Sub bgw1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw1.DoWork
        Dim strActiveDirectoryPath As String = String.Empty

        Dim directoryRootDSE As DirectoryEntry = New DirectoryEntry

        If DebugMode = True Then
            WriteToEventLog("Set RootDSE", EventLogEntryType.Information)
        End If

        Try
            'First connect to the RootDSE object 
            directoryRootDSE = New DirectoryEntry("LDAP://RootDSE")

        Catch Exp As Exception
            WriteToEventLog("GetGroupMembers - Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & Exp.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            ' The value is read only to find out whether the naming context is reachable; on
            ' failure the worker logs the problem and ends, leaving the rows as the service
            ' returned them.
            Dim getAdPath As String = directoryRootDSE.Properties("DefaultNamingContext").Value.ToString()
        Catch ex As Exception
            WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
            Exit Sub
        End Try

        Dim rootDSE As DirectoryEntry = New DirectoryEntry("LDAP://RootDSE")
        m_entryOrgBase = New DirectoryEntry(String.Format("{0}{1}", "LDAP://", rootDSE.Properties("defaultNamingContext").Value.ToString()))

        ' Invoke returns Object, so each result is converted back to the type its delegate
        ' returns.
        Dim itemCount As Integer = CInt(Me.Invoke(New Func(Of Integer)(AddressOf GetListedCount)))
        For i As Integer = 0 To itemCount - 1
            Dim lvItem As ListViewItem = CType(Me.Invoke(New Func(Of Integer, ListViewItem)(AddressOf GetListedItem), i), ListViewItem)
            Try
                ' Subitem 1 holds the mail address, as in the column order from InitListView.
                Dim strFromLDAP() As String = GetUserByEmailAddress(CStr(Me.Invoke(New Func(Of ListViewItem, String)(AddressOf GetListedMail), lvItem)))

                ' A failure for one row, for example a Nothing result for an empty address, is
                ' swallowed so the remaining rows are still processed.
                Me.Invoke(New Action(Of ListViewItem, String())(AddressOf ApplyLdapRow), lvItem, strFromLDAP)
            Catch ex As Exception

            End Try
        Next
        Me.Invoke(New Action(Of Boolean)(AddressOf ShowProgressState), False)

    End Sub
    Private Function GetListedCount() As Integer
        Return lvDetails.Items.Count
    End Function
    Private Function GetListedItem(ByVal i As Integer) As ListViewItem
        Return lvDetails.Items.Item(i)
    End Function
    Private Function GetListedMail(ByVal lvItem As ListViewItem) As String
        Return lvItem.SubItems(1).Text
    End Function
    ''' <summary>
    ''' Sets the row text to the directory display name and appends fields 1 to 6 as new subitems
    ''' after the ones the item already has.
    ''' </summary>
    Private Sub ApplyLdapRow(ByVal lvItem As ListViewItem, ByVal strFromLDAP() As String)
        lvItem.Text = strFromLDAP(0)
        For j As Integer = 1 To strFromLDAP.Length - 1
            lvItem.SubItems.Add(strFromLDAP(j))
        Next
    End Sub
    ''' <summary>
    ''' Searches the directory for people with a mail address whose display name contains the
    ''' phrase, sorted by surname on the server. Returns up to MaxCountOfResults rows of eight
    ''' strings in the list view's column order. It returns Nothing when the naming context can't be
    ''' reached or an exception is logged.
    ''' </summary>
    Public Function GetAllUsers_And_Groups_From_GlobalAdressList(ByVal MaxCountOfResults As Integer, ByVal searchphrase As String) As List(Of String())
        Try

            If DebugMode = True Then
                WriteToEventLog("Searchfor GAL 2003: " & searchphrase, EventLogEntryType.Information)


            End If

            Dim iCounter As Integer = 0

            Dim liMailCheck As New List(Of String)

            ' A non-empty OtherDomain is used directly as the search base; only an empty value
            ' triggers the RootDSE lookup below.
            Dim strActiveDirectoryPath As String = OtherDomain
            Dim directoryRootDSE As DirectoryEntry = New DirectoryEntry

            If strActiveDirectoryPath = "" Then
                If DebugMode = True Then
                    WriteToEventLog("GlobalAdressList Set RootDSE", EventLogEntryType.Information)
                End If
                Try
                    'First connect to the RootDSE object 
                    directoryRootDSE = New DirectoryEntry("LDAP://RootDSE")

                Catch Exp As Exception
                    WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & Exp.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                    Return Nothing
                End Try

                Try
                    strActiveDirectoryPath = directoryRootDSE.Properties("DefaultNamingContext").Value.ToString()
                Catch Exp As Exception
                    WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & Exp.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                    Return Nothing
                End Try

            End If

            'Liste der Suchergebnisse
            Dim lResults As New List(Of String())


            '//Einsteig in dein AD 

            Dim directoryUserBase As DirectoryEntry = New DirectoryEntry("LDAP://" & strActiveDirectoryPath)
            Dim userSuche As DirectorySearcher = New _
                DirectorySearcher()
            ' The large page size lets FindAll page through big result sets instead of stopping at
            ' the server's per-page limit.
            userSuche.PageSize = 9000
            userSuche.SearchRoot = directoryUserBase
            userSuche.Sort.PropertyName = "sn"
            userSuche.Sort.Direction = DirectoryServices.SortDirection.Ascending

            For i As Integer = 0 To 0

                Select Case i
                    Case 0 'Suche durchführen
                        If DebugMode = True Then
                            WriteToEventLog("GlobalAdressList 1", EventLogEntryType.Information)
                        End If
                        ' The escaped phrase sits between wildcards, so it matches anywhere in
                        ' displayName; entries without a mail attribute are excluded by the filter
                        ' itself.
                        userSuche.Filter = "(&(objectCategory=person)(mail=*)(displayName= *" & EscapeLdapFilterValue(searchphrase) & "*))"
                    Case 1
                        If DebugMode = True Then
                            WriteToEventLog("GlobalAdressList 2", EventLogEntryType.Information)
                        End If
                        userSuche.Filter = "(&" & _
                        " (sn= *" & EscapeLdapFilterValue(searchphrase) & "*)" & _
                        " (| (&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))" & _
                        "(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))" & _
                        "(&(objectCategory=person)(objectClass=contact))(objectCategory=group)" & _
                        "(objectCategory=publicFolder)(objectCategory=msExchDynamicDistributionList) " & _
                        ")" & _
                        ")"
                    Case 2
                        If DebugMode = True Then
                            WriteToEventLog("GlobalAdressList 3", EventLogEntryType.Information)
                        End If
                        userSuche.Filter = "(&" & _
                       " (givenname= *" & EscapeLdapFilterValue(searchphrase) & "*)" & _
                       " (| (&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))" & _
                       "(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))" & _
                       "(&(objectCategory=person)(objectClass=contact))(objectCategory=group)" & _
                       "(objectCategory=publicFolder)(objectCategory=msExchDynamicDistributionList) " & _
                       ")" & _
                       ")"
                End Select

                userSuche.SearchScope = DirectoryServices.SearchScope.Subtree
                userSuche.PropertiesToLoad.Clear()
                userSuche.PropertiesToLoad.Add("displayName")
                userSuche.PropertiesToLoad.Add("mail")
                userSuche.PropertiesToLoad.Add("title")
                userSuche.PropertiesToLoad.Add("telephoneNumber")
                userSuche.PropertiesToLoad.Add("PhysicalDeliveryOfficeName")
                userSuche.PropertiesToLoad.Add("department")
                userSuche.PropertiesToLoad.Add("company")
                userSuche.PropertiesToLoad.Add("distinguishedName")

                Dim users As SearchResultCollection = userSuche.FindAll()
                If DebugMode = True Then
                    WriteToEventLog("GlobalAdressList 4", EventLogEntryType.Information)
                End If
                'Durchsuche alle gefunden Elemente in AD
                If users.Count > 0 Then
                    For Each find As SearchResult In users


                        Dim bAdd As Boolean = True

                        ' Eight slots are pre-filled with empty strings, so a missing attribute
                        ' leaves an empty cell rather than Nothing.
                        Dim aryResult() As String = New String(7) {}
                        'Erzeuge Platz für alle Propertys
                        For j As Integer = 0 To aryResult.Length - 1
                            aryResult(j) = String.Empty
                        Next

                        If find.Properties("displayName").Count > 0 Then
                            aryResult(0) = find.Properties("displayName")(0)
                        End If
                        'Systempostfächer ausschließen
                        If String.IsNullOrEmpty(aryResult(0)) = False Then
                            If aryResult(0).ToLower.StartsWith("systemmailbox") = True Then
                                bAdd = False
                            End If
                            If aryResult(0).ToLower.StartsWith("discovery") = True Then
                                bAdd = False
                            End If
                            If aryResult(0).ToLower.StartsWith("offlinea") = True Then
                                bAdd = False
                            End If
                        End If


                        If find.Properties("mail").Count > 0 Then
                            aryResult(1) = find.Properties("mail")(0)
                        End If

                        ' A row without a mail address is dropped even if the filter let it
                        ' through.
                        If String.IsNullOrEmpty(aryResult(1)) = True Then
                            bAdd = False
                        End If

                        If find.Properties("title").Count > 0 Then
                            aryResult(2) = find.Properties("title")(0)
                        End If
                        If find.Properties("telephoneNumber").Count > 0 Then
                            aryResult(3) = find.Properties("telephoneNumber")(0)
                        End If
                        If find.Properties("PhysicalDeliveryOfficeName").Count > 0 Then
                            aryResult(4) = find.Properties("PhysicalDeliveryOfficeName")(0)
                        End If
                        If find.Properties("department").Count > 0 Then
                            aryResult(5) = find.Properties("department")(0)
                        End If
                        If find.Properties("company").Count > 0 Then
                            aryResult(6) = find.Properties("company")(0)
                        End If

                        aryResult(7) = "LDAP://" & CStr(IIf(String.IsNullOrEmpty(s_adcontroller) = True, "", s_adcontroller & "/")) & find.Properties("distinguishedName")(0)

                        If String.IsNullOrEmpty(aryResult(7)) = False Then
                            If liMailCheck.Contains(aryResult(7)) = False Then
                                liMailCheck.Add(aryResult(7))
                            Else
                                bAdd = False
                            End If
                        End If

                        For j As Integer = 0 To aryResult.Length - 1
                            If aryResult(j) Is Nothing Then
                                aryResult(j) = String.Empty
                            End If
                        Next

                        ' Only kept rows count toward the limit. With MaxCountOfResults 5, the
                        ' fifth kept row returns at once after the directory objects are released;
                        ' a limit of 0 or less is never equalled, so every kept row is returned.
                        If bAdd = True Then
                            iCounter = iCounter + 1
                            lResults.Add(aryResult)
                            If iCounter = MaxCountOfResults Then
                                directoryRootDSE.Close()
                                users.Dispose()
                                userSuche.Dispose()
                                directoryUserBase.Dispose()
                                Return lResults
                            End If
                        End If
                    Next
                End If
                users.Dispose()
            Next
            userSuche.Dispose()
            directoryUserBase.Dispose()

            If DebugMode = True Then
                WriteToEventLog("GlobalAdressList 5", EventLogEntryType.Information)
            End If
            directoryRootDSE.Close()

            If DebugMode = True Then
                WriteToEventLog("GlobalAdressList 6", EventLogEntryType.Information)
            End If

            Return lResults

        Catch ex As Exception
            ' After logging, the function falls through without a Return and so yields Nothing,
            ' which AddLvItem treats as an empty list.
            WriteToEventLog("Can't found and add User!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
        End Try


    End Function

    ''' <summary>
    ''' Setting DialogResult closes a dialog shown with ShowDialog and reports OK, just as bnOK
    ''' does.
    ''' </summary>
    Private Sub lvDetails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDetails.DoubleClick
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub lvDetails_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDetails.SelectedIndexChanged
        Try

            Dim iLast As Integer = lvDetails.SelectedItems.Count - 1
            Dim i As Integer = 0
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub bnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub


    ''' <summary>
    ''' Raised on the UI thread after the worker ends, including when it exits early, so the busy
    ''' display is always cleared and the search button re-enabled.
    ''' </summary>
    Private Sub bgw1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw1.RunWorkerCompleted
        ShowProgressState(False)
        UpdateSearch()
    End Sub

    ''' <summary>
    ''' Selects the first row and enables OK only when there are results, then shows the count and
    ''' the time since startTime with two decimals. For example, three rows after 1.234 seconds show
    ''' "3 items found (1.23 seconds)".
    ''' </summary>
    Private Sub UpdateSearch()
        If lvDetails.Items.Count > 0 Then
            lvDetails.Items(0).Selected = True
            lvDetails.Focus()
            bnOK.Enabled = True
        Else
            bnOK.Enabled = False
        End If

        bnSearch.Enabled = True

        EndTime = DateTime.Now

        ' Difference in ticks.
        elapsedTicks = EndTime.Ticks - startTime.Ticks

        ' TimeSpan.
        elapsedSpan = New TimeSpan(elapsedTicks)

        If mySettings.INI_Language.ToLower.StartsWith("de") = True Then


            If lvDetails.Items.Count > 0 Then
                If lvDetails.Items.Count = 1 Then
                    lbSearchInfo.Text = lvDetails.Items.Count & " Ergebniss" & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " Sekunden)"
                Else
                    lbSearchInfo.Text = lvDetails.Items.Count & " Ergebnisse" & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " Sekunden)"
                End If
            Else
                lbSearchInfo.Text = tbSearchFor.Text & " konnte nicht gefunden werden" & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " Sekunden)"
            End If
        Else
            If lvDetails.Items.Count > 0 Then
                If lvDetails.Items.Count = 1 Then
                    lbSearchInfo.Text = lvDetails.Items.Count & " item found" & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " seconds)"
                Else
                    lbSearchInfo.Text = lvDetails.Items.Count & " items found" & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " seconds)"
                End If
            Else
                lbSearchInfo.Text = "No results for " & tbSearchFor.Text & " (" & String.Format("{0:F}", elapsedSpan.TotalSeconds) & " seconds)"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter in the search box runs the same path as the search button, including the two-character
    ''' check.
    ''' </summary>
    Private Sub tbSearchFor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbSearchFor.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            bnSearch.PerformClick()
        End If
    End Sub

    Private Sub tbSearchFor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSearchFor.TextChanged
    End Sub

    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
    ''' <summary>
    ''' Sets the window title, hint and button captions from the same "de" prefix test the column
    ''' headers use; lbInfo's text is also what bnSearch_Click shows for too short input.
    ''' </summary>
    Private Sub InitLanguage()

        If mySettings.INI_Language.ToLower.StartsWith("de") = True Then
            Me.Text = "Namen auswählen aus Globaler Adressliste"

            lbInfo.Text = "Für eine Suche geben Sie mindestens 2 Zeichen ein und klicken Sie auf Suche starten"
            lbSearch.Text = "Suche:"
            bnSearch.Text = "Suche starten"
            lbMaxResults.Text = "Max Ergebnisse:"
            bnClose.Text = "Abbrechen"

        Else
            Me.Text = "Select name from Global Address List"

            lbInfo.Text = "For a search, enter at least 2 characters and click Start search"
            lbSearch.Text = "Search:"
            bnSearch.Text = "Start search"
            lbMaxResults.Text = "Max results:"
            bnClose.Text = "Cancel"

        End If

    End Sub
End Class
