' Applies the configuration dialog's settings and rebuilds its grids from the in-memory settings.
' ApplySettings saves through clsCylaVikXML when CheckSaving returns True, then sets the view
' mode. Unless the cloud-portal licence checkbox is ticked, it checks the typed serial and sets
' Demoversion. Last, it calls every InitGrid method. Each InitGrid method sizes a grid from one
' mySettings list, picks German or English headers, attaches template lists to columns and fills
' one row per semicolon-separated entry. Option Compare Text makes the string "=" tests here,
' including the serial match, ignore case.
Option Compare Text

Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Apply keeps the dialog open; the full apply logic is in ApplySettings so it can run without
    ''' a button event.
    ''' </summary>
    Private Sub bnApply_Click(sender As System.Object, e As System.EventArgs) Handles bnApply.Click
        ApplySettings()
    End Sub
    ''' <summary>
    ''' Saves, applies the view mode, checks the licence and rebuilds all grids, so the dialog shows
    ''' mySettings as it is after the apply.
    ''' </summary>
    Private Sub ApplySettings()

        ' The XML file is written only when CheckSaving returns True; the steps below run either
        ' way.
        If CheckSaving() = True Then
            Call clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)

        End If

        ' Only the value 1 selects the expert view; any other value, including 0, falls back to
        ' the default view.
        If mySettings.INI_ViewMode = 1 Then
            MyMenu1.ViewMode = MyMenu.myViewMode.ExpertView
            CurrentviewView = cview.ExpertView
        Else
            MyMenu1.ViewMode = MyMenu.myViewMode.DefaultView
            CurrentviewView = cview.DefaultView
        End If
        ' The pending-changes flag is cleared whether or not the save above ran.
        SomeChanged = False

        ' When the licence comes from the portal checkbox, this block is skipped and Demoversion
        ' keeps its current value.
        If cbLicenceFromCICloudPortal.Checked = False Then

            Dim SerNo As String
            ' The day, month and year are padded to a fixed width, so a picker date of 5 March
            ' 2021 becomes "05.03.2021".
            Dim myDateVal As String = Format(DateTimePicker1.Value.Day, "00") & "." & Format(DateTimePicker1.Value.Month, "00") & "." & Format(DateTimePicker1.Value.Year, "0000")
            Dim myNumberOfUsers As String = Convert.ToString(NumericUpDown1.Value)
            ' The first candidate serial comes from the form's text boxes, the formatted date and
            ' the NumericUpDown value joined into one string with no separator.
            SerNo = KeyGen(TextBoxName.Text & TextBoxUsers.Text & myDateVal & myNumberOfUsers, 101, 202, 305, 404)
            Dim SerNo2018 As String
            ' The second candidate serial is built from the values already stored in mySettings,
            ' not from the text boxes, so either source can make the serial pass.
            SerNo2018 = KeyGen2018(mySettings.INI_Username, mySettings.INI_Quantity, mySettings.INI_MaintenanceDate, mySettings.INI_MaintenanceDuration, 101, 202, 305, 404)
            ' VB reads this as ((Serial = SerNo) = True) Or ((Serial = SerNo2018) = True), and
            ' under Option Compare Text a serial typed in lower case still matches.
            If TextBoxSerial.Text = SerNo = True Or TextBoxSerial.Text = SerNo2018 = True Then
                'only make sence if username and Serial Code are OK
                Dim cgvdat As Date = DateAdd(DateInterval.Year, CInt(myNumberOfUsers), Me.DateTimePicker1.Value)
                ' CompDate is the date the running executable file was last written, with the time
                ' dropped. It is compared with cgvdat, the picker date plus NumericUpDown1 years:
                ' picker 01.03.2020 with value 2 gives 01.03.2022, so an executable written on
                ' 02.03.2022 counts as expired.
                Dim CompDate As Date = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).LastWriteTime.Date

                ' A licence date later than the current moment is refused before the expiry test
                ' is reached.
                If Me.DateTimePicker1.Value > Now() Then
                    Demoversion = True
                    ' These trial values are set after the XML write above, so this call's save
                    ' does not contain them.
                    mySettings.INI_Username = "Trial User"
                    mySettings.INI_Quantity = 10
                    mySettings.INI_Serial = "@@@@@-@@@@@-@@@@@-@@@@@"
                    MessageBox.Show("DATE ERROR in LICENCE - Check your Licence" & Environment.NewLine & "Datum-Fehler in der Lizenz - Prüfen Sie Ihre Lizenz", "ERROR - Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf CompDate > cgvdat Then
                    ' Same trial values as the future-date case, but with a message that says the
                    ' licence has expired.
                    Demoversion = True
                    mySettings.INI_Username = "Trial User"
                    mySettings.INI_Quantity = 10
                    mySettings.INI_Serial = "@@@@@-@@@@@-@@@@@-@@@@@"
                    MessageBox.Show("DATE ERROR CompileTime in LICENCE / expired licence - Check your Licence" & Environment.NewLine & "Datum-Fehler in der Lizenz / Abgelaufene Lizenz - Prüfen Sie Ihre Lizenz", "ERROR - Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' Only a matching serial with a date neither in the future nor past the expiry
                    ' date clears demo mode.
                    Demoversion = False
                End If
            Else
                ' A serial that matches neither candidate switches to trial values without showing
                ' a message.
                Demoversion = True
                mySettings.INI_Username = "Trial User"
                mySettings.INI_Quantity = 10
                mySettings.INI_Serial = "@@@@@-@@@@@-@@@@@-@@@@@"
            End If
        End If
        ' The grids are rebuilt after CurrentviewView is set, because InitGridAccount reads it to
        ' decide whether to offer the expert-only account templates.
        InitGridAccount()
        InitGridDeleteIfEmpty()
        InitGridreplaceInVariables()
        InitGridgvReplaceByDay()
        InitGridDefDomainValues()
        InitGridMemberOforOU()
        InitGridAutoGroup()
        InitGridRbCfG()
        InitGridRACfG()
        InitGridExChangeServers()
        InitGridExceptions()
        InitGridRBCFormat()
        InitGridRACFormat()
        InitGridCopyFiles()
        ' Runs after every grid is rebuilt, so the button state reflects the fresh contents.
        CheckButtonState()

    End Sub
    ''' <summary>
    ''' Builds the two-column grid of NetBIOS and LDAP domain pairs from INI_3_DefDomainValues, one
    ''' row per stored entry.
    ''' </summary>
    Private Sub InitGridDefDomainValues()

        Try
            Dim numberOfColumns As Integer = 2

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefDomainValues.Count
            ' The combo box decides the language once the form has started; during start-up the
            ' combo may not be filled yet, so the stored language is used instead.
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            ' The row count is the number of stored entries; the third argument differs for each
            ' grid in this file and the language string is passed on lower-cased.
            gvDefDomainValues.InitializeGrid(numberOfRows, numberOfColumns, 2, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvDefDomainValues.SetColumnNames(New String() {"Netbios-Domäne", "LDAP-Domäne"})
            Else
                gvDefDomainValues.SetColumnNames(New String() {"Netbiso-Domain", "Ladp-Domain"})
            End If
            ' Widths use 1-based column numbers, and CInt rounds halves to even: a width of 601
            ' gives 300.5, which becomes 300, minus 5 gives 295.
            gvDefDomainValues.SetColumnWidth(1, CInt(gvDefDomainValues.Width / numberOfColumns) - 5)
            ' Domänenwert
            gvDefDomainValues.SetColumnWidth(2, CInt(gvDefDomainValues.Width / numberOfColumns) - 5)

            Dim MyFileName As New List(Of String) From {"<Text>"}
            ' Content takes a zero-based column index, unlike SetColumnWidth, so index 0 here is
            ' the column SetColumnWidth calls 1.
            gvDefDomainValues.Content(MyFileName, 0)

            Dim MyFormat As New List(Of String) From {"<Text>"}
            gvDefDomainValues.Content(MyFormat, 1)

            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefDomainValues.Count - 1
                ' Grid rows are filled from row 1 while the list is zero-based, and each entry is
                ' split on ";" into cells, so "A;B" fills both columns of row i + 1.
                gvDefDomainValues.SetFullRow(i + 1, Split(mySettings.INI_3_DefDomainValues.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvDefDomainValues.CILayout()

            ' Layout is applied first and the grid is resized afterwards to fit the filled rows.
            gvDefDomainValues.ResizeMe()

        Catch ex As Exception
            ' Any failure shows the full exception text and ends this grid's setup early; the
            ' other InitGrid calls still run because each has its own Try.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the mail-server grid from INI_3_DefmyMailServers, with password mode switched on
    ''' before the grid is initialised.
    ''' </summary>
    Private Sub InitGridExChangeServers()

        Try
            Dim numberOfColumns As Integer = 7

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefmyMailServers.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvExServer.PasswordMode = True
            gvExServer.InitializeGrid(numberOfRows, numberOfColumns, 15, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvExServer.SetColumnNames(New String() {"Konto", "Server oder IP", "Benutzer", "Passwort", "Von", "An", "Betreff", "SSL"})
                ' Konto, Server,Benutzer,Passwort,Von,An, Betreff, SSL                           
            Else
                gvExServer.SetColumnNames(New String() {"Account", "Server or IP", "User", "Password", "From", "To", "Subject", "SSL"})
                ' Account, Server,User,Password,From,To, Subject, SSL
            End If
            ' Account gets a tenth of the width and Server half of it; the remaining six columns
            ' get width 0. A width of 1000 gives 95 and 495.
            gvExServer.SetColumnWidth(1, CInt(gvExServer.Width / 10) - 5)
            ' Account
            gvExServer.SetColumnWidth(2, CInt(gvExServer.Width / 2) - 5)
            ' Server
            gvExServer.SetColumnWidth(3, 0)
            ' 'User
            gvExServer.SetColumnWidth(4, 0)
            ' 'Password
            gvExServer.SetColumnWidth(5, 0)
            ' 'From
            gvExServer.SetColumnWidth(6, 0)
            ' To
            gvExServer.SetColumnWidth(7, 0)
            ' 'Subject
            gvExServer.SetColumnWidth(8, 0)
            ' SSL

            Dim MyFileName As New List(Of String) From {"<Text>"}
            ' Only the server column, index 1, receives a template list; the account column gets
            ' none.
            gvExServer.Content(MyFileName, 1)

            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefmyMailServers.Count - 1
                ' Each stored server entry is split on ";" into the account, server, user,
                ' password, from, to, subject and SSL fields in header order.
                gvExServer.SetFullRow(i + 1, Split(mySettings.INI_3_DefmyMailServers.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvExServer.CILayout()

            gvExServer.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' OK saves and closes only when CheckSaving returns True; unlike Apply, it neither checks the
    ''' licence nor rebuilds the grids.
    ''' </summary>
    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click

        If CheckSaving() = True Then
            Call clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Builds the account-to-signature grid. Column 0 offers account selector templates, and
    ''' columns 1 and 2 offer the .htm signature names found in PathForOpen.
    ''' </summary>
    Private Sub InitGridAccount()
        Try
            '
            ' Create three columns.
            ' 
            Dim numberOfColumns As Integer = 3

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefAccountData.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvAccount.InitializeGrid(numberOfRows, numberOfColumns, 1, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvAccount.SetColumnNames(New String() {"Konto", "Neue Signatur", "Antwort und Weiterleiten"})
            Else
                gvAccount.SetColumnNames(New String() {"Account", "New Signature", "Reply-Forward Signature"})
            End If
            gvAccount.SetColumnWidth(1, CInt(gvAccount.Width / numberOfColumns) - 5)
            ' Account
            gvAccount.SetColumnWidth(2, CInt(gvAccount.Width / 4) - 5)
            ' New Signature
            gvAccount.SetColumnWidth(3, CInt(gvAccount.Width / 4) - 5)
            ' Reply-Forward Signature

            Dim MyAccounts As New List(Of String) From {"*", "$MemberOf=<AD-Group>"}
            ' The user, company, department, office, file-exists and IP selectors are offered only
            ' in the expert view.
            If CurrentviewView = cview.ExpertView Then
                MyAccounts.Add("$User=<Account>")
                MyAccounts.Add("$Company=<Text>")
                MyAccounts.Add("$Department=<Text>")
                MyAccounts.Add("$Office=<Text>")
                MyAccounts.Add("$FileExist=<Text>")
                MyAccounts.Add("$IP=<Text>")
            End If
            ' The OU, POP account and POP e-mail selectors are offered in both views.
            MyAccounts.Add("$OUb=<OU-Base>")
            MyAccounts.Add("$OUc=<OU-Contains>")
            MyAccounts.Add("$OUe=<OU-Exact>")
            MyAccounts.Add("$OUx=<OU-String-Contains>")
            MyAccounts.Add("<Pop-Account>")
            MyAccounts.Add("$PopEMail=<E-Mail Address>")

            If CurrentviewView = cview.ExpertView Then
                ' In the expert view a separator line is followed by the "<>" forms of the
                ' selectors.
                MyAccounts.Add("----------------------------")
                MyAccounts.Add("$MemberOf<><AD-Group>")
                MyAccounts.Add("$User<><Account>")
                MyAccounts.Add("$Company<><Text>")
                MyAccounts.Add("$Department<><Text>")
                MyAccounts.Add("$Office<><Text>")
                MyAccounts.Add("$OUb<><OU-Base>")
                MyAccounts.Add("$OUc<><OU-Contains>")
                MyAccounts.Add("$OUe<><OU-Exact>")
                MyAccounts.Add("$OUx<><OU-String-Contains>")
            End If
            ' Column 0 holds the account selector, so the whole template list is attached there.
            gvAccount.Content(MyAccounts, 0)

            ' The image combo is cleared before it is refilled, so repeated applies do not add
            ' duplicate names; its first item is a blank entry.
            cboImageFromSig.Items.Clear()
            Dim MyTasks As New List(Of String) From {"<nothing>", "<default>"}
            cboImageFromSig.Items.Add("")
            Dim myFiles() As System.IO.FileInfo = GetFileNamesList(PathForOpen, "*.htm")
            ' When no .htm file is found, GetUpperBound(0) is -1, so this declares an empty array
            ' and the loop body never runs.
            Dim MyFileList(myFiles.GetUpperBound(0)) As String
            Dim myUpperBound As Integer
            For myUpperBound = 0 To myFiles.GetUpperBound(0)
                Dim myext As Integer = myFiles(myUpperBound).Extension.Length
                Dim myLast As Integer = myFiles(myUpperBound).Name.Length
                myLast = myLast - myext
                ' The extension length is cut from the name: "Sales.htm" is 9 characters long,
                ' minus 4 for ".htm", so it becomes "Sales".
                MyFileList(myUpperBound) = myFiles(myUpperBound).Name.Substring(0, myLast)
                ' Names starting with "__" are left out of both the grid choices and the image
                ' combo.
                If MyFileList(myUpperBound).ToLower.StartsWith("__") = False Then

                    MyTasks.Add(MyFileList(myUpperBound))
                    cboImageFromSig.Items.Add(MyFileList(myUpperBound))
                End If
            Next myUpperBound


            ' The new-signature and reply-forward columns share one list that starts with
            ' "<nothing>" and "<default>", followed by the file names.
            gvAccount.Content(MyTasks, 1)

            gvAccount.Content(MyTasks, 2)

            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefAccountData.Count - 1
                ' Each stored account entry is split on ";" into the account, new-signature and
                ' reply-forward cells of row i + 1.
                gvAccount.SetFullRow(i + 1, Split(mySettings.INI_3_DefAccountData.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvAccount.CILayout()

            gvAccount.ResizeMe()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the four-column grid that replaces a searched text according to whether a user is in
    ''' a group or OU, using INI_3_DefReplaceByMemberOrOU.
    ''' </summary>
    Private Sub InitGridMemberOforOU()
        Try
            Dim numberOfColumns As Integer = 4

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefReplaceByMemberOrOU.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvReplace.InitializeGrid(numberOfRows, numberOfColumns, 9, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvReplace.SetColumnNames(New String() {"Gruppe oder OU", "Suche nach", "Ersetze, wenn Wahr", "Ersetze, wenn Falsch"})
            Else
                gvReplace.SetColumnNames(New String() {"Group or OU", "Search for", "Replace if true", "Replace if false"})
            End If
            ' The search column is made 45 pixels narrower than the others, since it takes 50 off
            ' its share instead of 5.
            gvReplace.SetColumnWidth(1, CInt((gvReplace.Width) / numberOfColumns) - 5)
            ' Gruppe oder OU
            gvReplace.SetColumnWidth(2, CInt((gvReplace.Width) / numberOfColumns) - 50)
            ' Variable
            gvReplace.SetColumnWidth(3, CInt((gvReplace.Width) / numberOfColumns) - 5)
            ' Variable
            gvReplace.SetColumnWidth(4, CInt((gvReplace.Width) / numberOfColumns) - 5)
            ' Deleted Variable


            Dim MyAD_Groups_OU As New List(Of String) From {"<AD-Group>", "$OUb=<OU-Base>", "$OUc=<OU-contains>", "$OUe=<OU-Exact>", "$OUx=<OU-String-Contains>", "$User=<sAMAccountName>", "$IP=<Text>", "$System=<Text>"}
            ' Column 0 offers a plain group and the OU, user, IP and system selectors.
            gvReplace.Content(MyAD_Groups_OU, 0)

            Dim MyVariableDeleted As New List(Of String) From {"<Text>"}
            gvReplace.Content(MyVariableDeleted, 1)

            'myVariable, myVariable o leer lassen

            Dim myVariable As New List(Of String) From {"", "@@empty", "##empty"}
            ' The true and false replacement columns share one list: an empty value and the two
            ' "empty" markers.
            gvReplace.Content(myVariable, 2)
            gvReplace.Content(myVariable, 3)

            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefReplaceByMemberOrOU.Count - 1
                gvReplace.SetFullRow(i + 1, Split(mySettings.INI_3_DefReplaceByMemberOrOU.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvReplace.CILayout()

            gvReplace.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the five-column auto-group grid from INI_4_DefAutoGroup. Column 0 names directory
    ''' attributes, column 1 the value to test, and columns 2 to 4 the groups to apply.
    ''' </summary>
    Private Sub InitGridAutoGroup()
        Try
            Dim numberOfColumns As Integer = 5

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_4_DefAutoGroup.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvAutoGroup.InitializeGrid(numberOfRows, numberOfColumns, 3, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvAutoGroup.SetColumnNames(New String() {"Variable(n)", "Wert", "Gruppe, wenn Wahr", "Gruppe, wenn Falsch", "Gruppe"})
            Else
                gvAutoGroup.SetColumnNames(New String() {"Variable(s)", "Value", "Group, if true", "Group if false", "Group"})
            End If
            ' As in the other grids, the value column (number 2) is 45 pixels narrower than the
            ' rest.
            gvAutoGroup.SetColumnWidth(1, CInt((gvAutoGroup.Width) / numberOfColumns) - 5)
            ' Nach diesen Variablen suchen
            gvAutoGroup.SetColumnWidth(2, CInt((gvAutoGroup.Width) / numberOfColumns) - 50)
            ' Variable  diese Werte
            gvAutoGroup.SetColumnWidth(3, CInt((gvAutoGroup.Width) / numberOfColumns) - 5)
            ' Keine weitere Suche 
            gvAutoGroup.SetColumnWidth(4, CInt((gvAutoGroup.Width) / numberOfColumns) - 5)
            ' einsetzen für diese Variablen 
            gvAutoGroup.SetColumnWidth(5, CInt((gvAutoGroup.Width) / numberOfColumns) - 5)
            ' Variable 5 


            ' 'wenn ungleich, Variable
            Dim MyVariableDeleted As New List(Of String) From {"", "givenName", "firstchargivenName", "initials", "sn", "displayName", "description", "PhysicalDeliveryOfficeName", "telephoneNumber", "otherTelephone", "mail", "mailNickname", "wWWHomepage", "url", "streetAdress", "postOfficeBox", "l", "st", "postalCode", "c", "CO", "UserPrincipalName", "sAMAccountName", "logonWorkstations", "profilePath", "scriptPath", "homeDirectory", "homeDrive", "homePhone", "otherHomePhone", "pager", "otherPager", "mobile", "otherMobile", "facsimileTelephoneNumber", "otherFacsimileTelephoneNumber", "ipPhone", "otherIpPhone", "info", "title", "preferredLanguage", "department", "departmentNumber", "destinationIndicator", "msExchHomeServerName", "company", "manager", "cn", "distinguishedName", "employeeType", "msExchAssistantName", "personalTitle", "extensionName", "middleName", "division", "info00", "info01", "info02", "info03", "info04", "info05", "info06", "info07", "info08", "info09", "xData1", "xData2", "xData3", "xData4", "xData5", "xData6", "xData7", "xData8", "xData9", "xData10", "xData11", "xData12", "xData13", "xData14", "xData15", "var1|var2", "FileExist=", "FileNotExist="}
            ' The attribute list starts with an empty entry and includes the "var1|var2" pattern
            ' and the FileExist/FileNotExist forms.
            gvAutoGroup.Content(MyVariableDeleted, 0)

            ' The value templates include a "|" form marked "(and)", value-present and
            ' value-absent tests, and the bracketed semicolon and space tokens.
            Dim MyReplaced As New List(Of String) From {"<Text>", "<Text>|<Text> (and)", "$HasValue", "$HasNoValue", "[semicolon]", "[space]", "<@@Variable>"}
            gvAutoGroup.Content(MyReplaced, 1)

            'myVariable, myVariable o leer lassen
            'Replaced By
            Dim myGroup As New List(Of String) From {"<AD Group>", "<><AD Group>"}
            ' All three group columns share the plain group template and its "<>" form.
            gvAutoGroup.Content(myGroup, 2)
            gvAutoGroup.Content(myGroup, 3)
            gvAutoGroup.Content(myGroup, 4)

            Dim i As Integer
            For i = 0 To mySettings.INI_4_DefAutoGroup.Count - 1
                gvAutoGroup.SetFullRow(i + 1, Split(mySettings.INI_4_DefAutoGroup.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvAutoGroup.CILayout()

            gvAutoGroup.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the file-copy grid from INI_5_DefCopyFiles, with source, target and overwrite
    ''' columns.
    ''' </summary>
    Private Sub InitGridCopyFiles()

        Try
            '
            ' Create three columns.
            ' 
            Dim numberOfColumns As Integer = 3

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_5_DefCopyFiles.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvDevCopyFiles.InitializeGrid(numberOfRows, numberOfColumns, 13, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvDevCopyFiles.SetColumnNames(New String() {"Dateiname von", "Dateiname nach", "Überschreiben"})
            Else
                gvDevCopyFiles.SetColumnNames(New String() {"File from", "File to ", "Overwrite"})
            End If
            ' Only the two file-name columns get a width here; the overwrite column keeps the
            ' width the grid was given when initialised.
            gvDevCopyFiles.SetColumnWidth(1, CInt((gvDevCopyFiles.Width) / numberOfColumns) - 5)
            ' Dateiname von
            gvDevCopyFiles.SetColumnWidth(2, CInt((gvDevCopyFiles.Width) / numberOfColumns) - 5)
            ' Dateiname nach

            Dim myFileList As New List(Of String) From {"<File>"}
            gvDevCopyFiles.Content(myFileList, 0)
            gvDevCopyFiles.Content(myFileList, 1)

            ' The overwrite column offers only Yes and No.
            Dim myYesNo As New List(Of String) From {"Yes", "No"}
            gvDevCopyFiles.Content(myYesNo, 2)

            Dim i As Integer
            For i = 0 To mySettings.INI_5_DefCopyFiles.Count - 1
                ' Each stored entry is split on ";" into source, target and overwrite cells.
                gvDevCopyFiles.SetFullRow(i + 1, Split(mySettings.INI_5_DefCopyFiles.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvDevCopyFiles.CILayout()

            gvDevCopyFiles.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the four-column file, search, replace and group grid from INI_3_DefRbcfG.
    ''' </summary>
    Private Sub InitGridRbCfG()
        Try
            Dim numberOfColumns As Integer = 4

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefRbcfG.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvRbCfG.InitializeGrid(numberOfRows, numberOfColumns, 6, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvRbCfG.SetColumnNames(New String() {"Datei", "Suche nach", "Ersetze durch", "Gruppe"})
            Else
                gvRbCfG.SetColumnNames(New String() {"File", "Search for", "Replace with", "Group"})
            End If
            gvRbCfG.SetColumnWidth(1, CInt((gvRbCfG.Width) / numberOfColumns) - 5)
            ' Nach diesen Variablen suchen
            gvRbCfG.SetColumnWidth(2, CInt((gvRbCfG.Width) / numberOfColumns) - 50)
            ' diesen Wert
            gvRbCfG.SetColumnWidth(3, CInt((gvRbCfG.Width) / numberOfColumns) - 5)
            ' einsetzen für diese Variablen 
            gvRbCfG.SetColumnWidth(4, CInt((gvRbCfG.Width) / numberOfColumns) - 5)
            ' 'wenn ungleich, Variable

            Dim myFile As New List(Of String) From {"*", "<File>", "<File>|<File>"}
            gvRbCfG.Content(myFile, 0)
            ' This group list adds two $BUser forms, one with "=" and one with "<>", that the
            ' similar InitGridRACfG list does not offer.
            Dim myGroup As New List(Of String) From {"*", "<AD-Group>", "<AD-Group>|<AD-Group>", "$User=<Account>", "$BUser=<Account>", "$BUser<><Account>"}
            gvRbCfG.Content(myGroup, 3)

            Dim myVariable As New List(Of String) From {"<Text>", "[semicolon]", "[space]"}
            gvRbCfG.Content(myVariable, 1)


            'Replaced By
            Dim myDeleted As New List(Of String) From {"", "@@empty", "##empty", "[semicolon]", "[space]", "<Text>"}
            ' The replacement choices begin with an empty value and the two "empty" markers, then
            ' the bracketed tokens and free text.
            gvRbCfG.Content(myDeleted, 2)


            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefRbcfG.Count - 1
                ' Each stored entry is split on ";" into the file, search, replace and group cells
                ' of row i + 1.
                gvRbCfG.SetFullRow(i + 1, Split(mySettings.INI_3_DefRbcfG.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvRbCfG.CILayout()

            gvRbCfG.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same layout as InitGridRbCfG, but it reads INI_3_DefRacfG, passes its own grid number and
    ''' offers a shorter group list.
    ''' </summary>
    Private Sub InitGridRACfG()

        Try
            Dim numberOfColumns As Integer = 4

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_3_DefRacfG.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvRACfG.InitializeGrid(numberOfRows, numberOfColumns, 11, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvRACfG.SetColumnNames(New String() {"Datei", "Suche nach", "Ersetze durch", "Gruppe"})
            Else
                gvRACfG.SetColumnNames(New String() {"File", "Search for", "Replace with", "Group"})
            End If
            gvRACfG.SetColumnWidth(1, CInt((gvRACfG.Width) / numberOfColumns) - 5)
            ' Nach diesen Variablen suchen
            gvRACfG.SetColumnWidth(2, CInt((gvRACfG.Width) / numberOfColumns) - 50)
            ' diesen Wert
            gvRACfG.SetColumnWidth(3, CInt((gvRACfG.Width) / numberOfColumns) - 5)
            ' einsetzen für diese Variablen 
            gvRACfG.SetColumnWidth(4, CInt((gvRACfG.Width) / numberOfColumns) - 5)
            ' 'wenn ungleich, Variable

            Dim myFile As New List(Of String) From {"*", "<File>", "<File>|<File>"}
            gvRACfG.Content(myFile, 0)
            ' Offers only "*", one or two groups, and a user account.
            Dim myGroup As New List(Of String) From {"*", "<AD-Group>", "<AD-Group>|<AD-Group>", "$User=<Account>"}
            gvRACfG.Content(myGroup, 3)

            Dim myVariable As New List(Of String) From {"<Text>", "[semicolon]", "[space]"}
            gvRACfG.Content(myVariable, 1)


            'Replaced By
            Dim myDeleted As New List(Of String) From {"", "@@empty", "##empty", "[semicolon]", "[space]", "<Text>"}
            gvRACfG.Content(myDeleted, 2)


            Dim i As Integer
            For i = 0 To mySettings.INI_3_DefRacfG.Count - 1
                ' Each stored entry is split on ";" into the file, search, replace and group cells
                ' of row i + 1.
                gvRACfG.SetFullRow(i + 1, Split(mySettings.INI_3_DefRacfG.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvRACfG.CILayout()

            gvRACfG.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the five-column format grid from INI_5_DefFormatRBC; the extra Format column sits
    ''' between the file and the search text.
    ''' </summary>
    Private Sub InitGridRBCFormat()
        Try
            Dim numberOfColumns As Integer = 5

            '
            ' Set rowCount to a number.
            ' ... This is the number of rows we want in the DataGridView.
            '
            Dim numberOfRows As Integer = mySettings.INI_5_DefFormatRBC.Count
            Dim myLanguage As String = cboLanguage.Text.ToLower
            If StartupComplete = False Then
                myLanguage = mySettings.INI_Language.ToLower
            End If
            gvRbcFormat.InitializeGrid(numberOfRows, numberOfColumns, 7, myLanguage)
            '
            ' Set column headers.
            '
            If myLanguage.StartsWith("de") Then
                gvRbcFormat.SetColumnNames(New String() {"Datei", "Format", "Suche nach", "Ersetze durch", "Gruppe"})
            Else
                gvRbcFormat.SetColumnNames(New String() {"File", "Format", "Search for", "Replace with", "Group"})
            End If
            ' The Format column (number 2) is the narrow one here, 45 pixels smaller than the
            ' rest.
            gvRbcFormat.SetColumnWidth(1, CInt((gvRbcFormat.Width) / numberOfColumns) - 5)
            ' Dateiname von
            gvRbcFormat.SetColumnWidth(2, CInt((gvRbcFormat.Width) / numberOfColumns) - 50)
            ' Nach diesen Variablen suchen
            gvRbcFormat.SetColumnWidth(3, CInt((gvRbcFormat.Width) / numberOfColumns) - 5)
            ' endthält diesen Wert
            gvRbcFormat.SetColumnWidth(4, CInt((gvRbcFormat.Width) / numberOfColumns) - 5)
            ' einsetzen für diese Variablen 
            gvRbcFormat.SetColumnWidth(5, CInt((gvRbcFormat.Width) / numberOfColumns) - 5)
            ' 'wenn ungleich, Variable
            Dim MyFile As New List(Of String) From {"<File>"}
            gvRbcFormat.Content(MyFile, 0)

            ' Format choices are limited to HTM, RTF and TXT.
            Dim MyFormat As New List(Of String) From {"HTM", "RTF", "TXT"}
            gvRbcFormat.Content(MyFormat, 1)

            Dim MyGroup As New List(Of String) From {"<AD-Group>", "$User=<Account>"}
            gvRbcFormat.Content(MyGroup, 4)
            'replaced by and new value
            Dim myVariable As New List(Of String) From {"<Text>", "[semicolon]", "[space]", "[linebreak]"}
            gvRbcFormat.Content(myVariable, 2)
            'Replaced By
            Dim myDeleted As New List(Of String) From {"<Text>", "[semicolon]", "[space]", "[linebreak]", "[newline]", "@@empty", "##empty"}
            ' The replacement list adds [newline] and the two "empty" markers to the search
            ' tokens, and puts free text first.
            gvRbcFormat.Content(myDeleted, 3)


            Dim i As Integer
            For i = 0 To mySettings.INI_5_DefFormatRBC.Count - 1
                ' Each stored entry is split on ";" into the file, format, search, replace and
                ' group cells of row i + 1.
                gvRbcFormat.SetFullRow(i + 1, Split(mySettings.INI_5_DefFormatRBC.Item(i), ";", , CompareMethod.Text))
            Next i

            ' Resize to fit everything.

            gvRbcFormat.CILayout()

            gvRbcFormat.ResizeMe()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
