Option Compare Text

Imports System.IO

''' <summary>
''' The user's personal data (/edit, and the admin list): each field shows the directory value
''' and the value of the user's own data file. OK writes the data file with
''' ModUserXML.XMLUserWriter (or into the service mailbox when EWS keeps the files); a field left
''' at "NoValueSet" keeps the directory value at the next run.
''' </summary>
Public Class frm_UserEdit6

    ''' <summary>
    ''' One editable field: its name in the data file (USER_ + name), the directory attribute and
    ''' the German label.
    ''' </summary>
    Private Class UserField
        Public Name As String
        Public ADAttribute As String
        Public LabelDE As String
        Public Sub New(sName As String, sADAttribute As String, sLabelDE As String)
            Name = sName
            ADAttribute = sADAttribute
            LabelDE = sLabelDE
        End Sub
    End Class

    Private Shared ReadOnly Fields As New List(Of UserField) From {
        New UserField("PhysicalDeliveryOfficeName", "physicalDeliveryOfficeName", "Büro"),
        New UserField("telephoneNumber", "telephoneNumber", "Rufnummer"),
        New UserField("wWWHomepage", "wWWHomePage", "Webseite"),
        New UserField("homePhone", "homePhone", "Privat"),
        New UserField("pager", "pager", "Funkruf"),
        New UserField("mobile", "mobile", "Mobil"),
        New UserField("facsimileTelephoneNumber", "facsimileTelephoneNumber", "Fax"),
        New UserField("ipPhone", "ipPhone", "IP-Telefon"),
        New UserField("title", "title", "Anrede / Titel"),
        New UserField("department", "department", "Abteilung"),
        New UserField("company", "company", "Firma"),
        New UserField("initials", "initials", "Initialien"),
        New UserField("postofficebox", "postOfficeBox", "Postfach"),
        New UserField("streetAdress", "streetAddress", "Strasse"),
        New UserField("postalcode", "postalCode", "PLZ"),
        New UserField("l", "l", "Ort"),
        New UserField("extensionAttribute1", "extensionAttribute1", "Benutzerdefiniert 1"),
        New UserField("extensionAttribute2", "extensionAttribute2", "Benutzerdefiniert 2"),
        New UserField("extensionAttribute3", "extensionAttribute3", "Benutzerdefiniert 3"),
        New UserField("extensionAttribute4", "extensionAttribute4", "Benutzerdefiniert 4"),
        New UserField("extensionAttribute5", "extensionAttribute5", "Benutzerdefiniert 5"),
        New UserField("extensionAttribute6", "extensionAttribute6", "Benutzerdefiniert 6"),
        New UserField("extensionAttribute7", "extensionAttribute7", "Benutzerdefiniert 7"),
        New UserField("extensionAttribute8", "extensionAttribute8", "Benutzerdefiniert 8"),
        New UserField("extensionAttribute9", "extensionAttribute9", "Benutzerdefiniert 9"),
        New UserField("extensionAttribute10", "extensionAttribute10", "Benutzerdefiniert 10"),
        New UserField("extensionAttribute11", "extensionAttribute11", "Benutzerdefiniert 11"),
        New UserField("extensionAttribute12", "extensionAttribute12", "Benutzerdefiniert 12"),
        New UserField("extensionAttribute13", "extensionAttribute13", "Benutzerdefiniert 13"),
        New UserField("extensionAttribute14", "extensionAttribute14", "Benutzerdefiniert 14"),
        New UserField("Description", "description", "Beschreibung"),
        New UserField("personalTitle", "personalTitle", "Titel"),
        New UserField("employeeType", "employeeType", "Mitarbeitertyp"),
        New UserField("st", "st", "Bundesland / Kanton"),
        New UserField("CO", "co", "Land / Region"),
        New UserField("C", "c", "Länderkürzel"),
        New UserField("info", "info", "Anmerkung")}

    ''' <summary>
    ''' The values of the data file by field name; "NoValueSet" for a field the file leaves out.
    ''' </summary>
    Private Values As New Dictionary(Of String, String)

    Private Sub frm_UserEdit6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bGerman As Boolean = mySettings.INI_Language.ToLower.StartsWith("de")
        SetLanguage(bGerman)
        bnWriteAD.Visible = ciadmin AndAlso mySettings.INI_UseActiveDirectory

        Dim sName As String = CurrentUser.DisplayName
        If String.IsNullOrEmpty(sName) Then sName = CurrentUser.sAMAccountName
        lblHeader.Text = lblHeader.Text & " " & sName

        Values.Clear()
        lvwValues.Items.Clear()
        For Each f As UserField In Fields
            Values(f.Name) = GetUserXmlValue(f.Name)
            Dim lvi As New ListViewItem(If(bGerman, f.LabelDE, f.Name))
            lvi.Tag = f
            lvi.SubItems.Add(GetADValue(f.Name))
            lvi.SubItems.Add(ShownValue(Values(f.Name)))
            lvwValues.Items.Add(lvi)
        Next
        CheckButtonState()
    End Sub

    Private Sub SetLanguage(ByVal bGerman As Boolean)
        If bGerman Then
            Me.Text = "CylaVik - Bearbeiten"
            lblHeader.Text = "Bearbeiten:"
            lblInfo.Text = "Doppelklicken um einen Eintrag zu bearbeiten..."
            chDescription.Text = "Bezeichner"
            chADValue.Text = "Active-Directory (original Eintrag)"
            chXMLValue.Text = "XML-Eintrag (geänderter Eintrag)"
            lblEdit.Text = "Eintrag Bearbeiten:"
            bnSet.Text = "Übernehmen"
            bnReset.Text = "Zurücksetzen"
            cbRerun.Text = "OK führt CylaVik aus zur Aktualisierung der Signaturen (rerun)"
            bnWriteAD.Text = "AD-Schreiben"
            bnOK.Text = "OK"
            bnCancel.Text = "Abbrechen"
        Else
            Me.Text = "CylaVik - Edit"
            lblHeader.Text = "Edit:"
            lblInfo.Text = "Doubleclick for edit entry..."
            chDescription.Text = "Description"
            chADValue.Text = "Active-Directory (original entry)"
            chXMLValue.Text = "XML-Entry (changed entry)"
            lblEdit.Text = "Edit entry:"
            bnSet.Text = "Apply"
            bnReset.Text = "Reset"
            cbRerun.Text = "OK runs CylaVik for refresh Signatures (rerun)"
            bnWriteAD.Text = "Write to AD"
            bnOK.Text = "OK"
            bnCancel.Text = "Cancel"
        End If
    End Sub

    Private Shared Function ShownValue(ByVal sValue As String) As String
        If sValue = "NoValueSet" Then Return String.Empty
        Return sValue
    End Function

    Private Function SelectedField() As UserField
        If lvwValues.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lvwValues.SelectedItems(0).Tag, UserField)
    End Function

    Private Sub CheckButtonState()
        Dim f As UserField = SelectedField()
        tbValue.Enabled = f IsNot Nothing
        bnSet.Enabled = f IsNot Nothing
        bnReset.Enabled = f IsNot Nothing AndAlso Values(f.Name) <> "NoValueSet"
    End Sub

    Private Sub lvwValues_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwValues.SelectedIndexChanged
        Dim f As UserField = SelectedField()
        If f IsNot Nothing Then
            If Values(f.Name) <> "NoValueSet" Then
                tbValue.Text = Values(f.Name)
            Else
                tbValue.Text = lvwValues.SelectedItems(0).SubItems(1).Text
            End If
        End If
        CheckButtonState()
    End Sub

    Private Sub lvwValues_DoubleClick(sender As Object, e As EventArgs) Handles lvwValues.DoubleClick
        If SelectedField() Is Nothing Then Return
        tbValue.Focus()
        tbValue.SelectAll()
    End Sub

    ''' <summary>
    ''' The typed value becomes the field's own value; an empty one clears the field for the
    ''' signatures.
    ''' </summary>
    Private Sub bnSet_Click(sender As Object, e As EventArgs) Handles bnSet.Click
        Dim f As UserField = SelectedField()
        If f Is Nothing Then Return
        Values(f.Name) = tbValue.Text
        lvwValues.SelectedItems(0).SubItems(2).Text = tbValue.Text
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' Enter in the value box is the box's own key, not the form's AcceptButton (OK).
    ''' </summary>
    Private Sub tbValue_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles tbValue.PreviewKeyDown
        If e.KeyCode = Keys.Enter Then e.IsInputKey = True
    End Sub

    Private Sub tbValue_KeyDown(sender As Object, e As KeyEventArgs) Handles tbValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            bnSet.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' The field goes back to the directory value.
    ''' </summary>
    Private Sub bnReset_Click(sender As Object, e As EventArgs) Handles bnReset.Click
        Dim f As UserField = SelectedField()
        If f Is Nothing Then Return
        Values(f.Name) = "NoValueSet"
        lvwValues.SelectedItems(0).SubItems(2).Text = String.Empty
        tbValue.Text = lvwValues.SelectedItems(0).SubItems(1).Text
        CheckButtonState()
    End Sub

    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click
        For Each f As UserField In Fields
            SetUserXmlValue(f.Name, Values(f.Name))
        Next
        If SaveUserData() Then
            If cbRerun.Checked Then
                Try
                    Process.Start(Application.ExecutablePath, "/rerun")
                Catch ex As Exception
                    WriteToEventLog("Rerun: " & ex.Message, EventLogEntryType.Error)
                End Try
            End If
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the data file of CurrentUser: into the service mailbox when EWS keeps the files,
    ''' otherwise to UserFile, which is made from the user data folder when it is still empty.
    ''' </summary>
    Private Function SaveUserData() As Boolean
        Try
            If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                Dim sTempFile As String = Path.Combine(Path.GetTempPath(), CurrentUser.sAMAccountName & ".xml")
                XMLUserWriter(sTempFile)
                If Not EWSServiceInitComplete() Then Return False
                Dim sContent As String = String.Empty
                If File.Exists(sTempFile) Then
                    sContent = OpenFile(sTempFile)
                    File.Delete(sTempFile)
                End If
                cWServiceMailbox.Service_Template_Delete_Single("_cylavik-uxml_", CurrentUser.sAMAccountName & ".xml")
                If sContent <> "" Then cWServiceMailbox.Service_Template_Create("_cylavik-uxml_", CurrentUser.sAMAccountName & ".xml", sContent)
            Else
                If String.IsNullOrEmpty(UserFile) Then
                    Dim sPath As String = mySettings.INI_UserDataPath
                    If String.IsNullOrEmpty(sPath) Then sPath = Path.GetTempPath()
                    sPath = sPath.Replace("%sAMAccountName%", CurrentUser.sAMAccountName)
                    sPath = sPath.Replace("%homeDirectory%", CurrentUser.homeDirectory)
                    UserFile = Path.Combine(sPath, CurrentUser.sAMAccountName & ".xml")
                End If
                Dim sFolder As String = Path.GetDirectoryName(UserFile)
                If Not String.IsNullOrEmpty(sFolder) AndAlso Not Directory.Exists(sFolder) Then Directory.CreateDirectory(sFolder)
                XMLUserWriter(UserFile)
            End If
            WriteToEventLog("User data saved: " & CurrentUser.sAMAccountName)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub bnWriteAD_Click(sender As Object, e As EventArgs) Handles bnWriteAD.Click
        For Each f As UserField In Fields
            SetUserXmlValue(f.Name, Values(f.Name))
        Next
        Dim iCount As Integer = WriteUserDataToAD()
        MessageBox.Show(iCount.ToString & " AD", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub bnCancel_Click(sender As Object, e As EventArgs) Handles bnCancel.Click
        Me.Close()
    End Sub

#Region "Shared"

    ''' <summary>
    ''' Writes every field of the data file that holds a value into the directory entry of
    ''' CurrentUser, and returns how many were written.
    ''' </summary>
    Public Shared Function WriteUserDataToAD() As Integer
        Dim iCount As Integer = 0
        For Each f As UserField In Fields
            Dim sValue As String = GetUserXmlValue(f.Name)
            If sValue <> "NoValueSet" Then
                SetActiveDirectoryData(f.ADAttribute, sValue)
                iCount += 1
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' The value of CurrentUser for a field, as the directory gave it.
    ''' </summary>
    Private Shared Function GetADValue(ByVal sName As String) As String
        Dim u As CIUser = CurrentUser
        Dim sValue As String = Nothing
        If sName.StartsWith("extensionAttribute") Then
            sValue = u(CInt(sName.Substring(18)))
        Else
            Select Case sName
                Case "PhysicalDeliveryOfficeName" : sValue = u.PhysicalDeliveryOfficeName
                Case "telephoneNumber" : sValue = u.TelephoneNumber
                Case "wWWHomepage" : sValue = u.wWWHomepage
                Case "homePhone" : sValue = u.homePhone
                Case "pager" : sValue = u.pager
                Case "mobile" : sValue = u.mobile
                Case "facsimileTelephoneNumber" : sValue = u.FacsimileTelephoneNumber
                Case "ipPhone" : sValue = u.ipPhone
                Case "title" : sValue = u.title
                Case "department" : sValue = u.department
                Case "company" : sValue = u.company
                Case "initials" : sValue = u.initials
                Case "postofficebox" : sValue = u.postOfficeBox
                Case "streetAdress" : sValue = u.streetAdress
                Case "postalcode" : sValue = u.postalCode
                Case "l" : sValue = u.l
                Case "Description" : sValue = u.Description
                Case "personalTitle" : sValue = u.personalTitle
                Case "employeeType" : sValue = u.employeeType
                Case "st" : sValue = u.st
                Case "CO" : sValue = u.CO
                Case "C" : sValue = u.C
                Case "info" : sValue = u.info
            End Select
        End If
        If sValue Is Nothing Then sValue = String.Empty
        Return sValue
    End Function

    Private Shared Function GetUserXmlValue(ByVal sName As String) As String
        Select Case sName
            Case "PhysicalDeliveryOfficeName" : Return INI_USER_PhysicalDeliveryOfficeName
            Case "telephoneNumber" : Return INI_USER_telephoneNumber
            Case "wWWHomepage" : Return INI_USER_wWWHomepage
            Case "homePhone" : Return INI_USER_homePhone
            Case "pager" : Return INI_USER_pager
            Case "mobile" : Return INI_USER_mobile
            Case "facsimileTelephoneNumber" : Return INI_USER_facsimileTelephoneNumber
            Case "ipPhone" : Return INI_USER_ipPhone
            Case "title" : Return INI_USER_title
            Case "department" : Return INI_USER_department
            Case "company" : Return INI_USER_company
            Case "initials" : Return INI_USER_initials
            Case "postofficebox" : Return INI_USER_postofficebox
            Case "streetAdress" : Return INI_USER_streetAdress
            Case "postalcode" : Return INI_USER_postalcode
            Case "l" : Return INI_USER_l
            Case "extensionAttribute1" : Return INI_USER_extensionAttribute1
            Case "extensionAttribute2" : Return INI_USER_extensionAttribute2
            Case "extensionAttribute3" : Return INI_USER_extensionAttribute3
            Case "extensionAttribute4" : Return INI_USER_extensionAttribute4
            Case "extensionAttribute5" : Return INI_USER_extensionAttribute5
            Case "extensionAttribute6" : Return INI_USER_extensionAttribute6
            Case "extensionAttribute7" : Return INI_USER_extensionAttribute7
            Case "extensionAttribute8" : Return INI_USER_extensionAttribute8
            Case "extensionAttribute9" : Return INI_USER_extensionAttribute9
            Case "extensionAttribute10" : Return INI_USER_extensionAttribute10
            Case "extensionAttribute11" : Return INI_USER_extensionAttribute11
            Case "extensionAttribute12" : Return INI_USER_extensionAttribute12
            Case "extensionAttribute13" : Return INI_USER_extensionAttribute13
            Case "extensionAttribute14" : Return INI_USER_extensionAttribute14
            Case "Description" : Return INI_USER_Description
            Case "personalTitle" : Return INI_USER_personalTitle
            Case "employeeType" : Return INI_USER_employeeType
            Case "st" : Return INI_USER_st
            Case "CO" : Return INI_USER_CO
            Case "C" : Return INI_USER_C
            Case "info" : Return INI_USER_info
        End Select
        Return "NoValueSet"
    End Function

    Private Shared Sub SetUserXmlValue(ByVal sName As String, ByVal sValue As String)
        Select Case sName
            Case "PhysicalDeliveryOfficeName" : INI_USER_PhysicalDeliveryOfficeName = sValue
            Case "telephoneNumber" : INI_USER_telephoneNumber = sValue
            Case "wWWHomepage" : INI_USER_wWWHomepage = sValue
            Case "homePhone" : INI_USER_homePhone = sValue
            Case "pager" : INI_USER_pager = sValue
            Case "mobile" : INI_USER_mobile = sValue
            Case "facsimileTelephoneNumber" : INI_USER_facsimileTelephoneNumber = sValue
            Case "ipPhone" : INI_USER_ipPhone = sValue
            Case "title" : INI_USER_title = sValue
            Case "department" : INI_USER_department = sValue
            Case "company" : INI_USER_company = sValue
            Case "initials" : INI_USER_initials = sValue
            Case "postofficebox" : INI_USER_postofficebox = sValue
            Case "streetAdress" : INI_USER_streetAdress = sValue
            Case "postalcode" : INI_USER_postalcode = sValue
            Case "l" : INI_USER_l = sValue
            Case "extensionAttribute1" : INI_USER_extensionAttribute1 = sValue
            Case "extensionAttribute2" : INI_USER_extensionAttribute2 = sValue
            Case "extensionAttribute3" : INI_USER_extensionAttribute3 = sValue
            Case "extensionAttribute4" : INI_USER_extensionAttribute4 = sValue
            Case "extensionAttribute5" : INI_USER_extensionAttribute5 = sValue
            Case "extensionAttribute6" : INI_USER_extensionAttribute6 = sValue
            Case "extensionAttribute7" : INI_USER_extensionAttribute7 = sValue
            Case "extensionAttribute8" : INI_USER_extensionAttribute8 = sValue
            Case "extensionAttribute9" : INI_USER_extensionAttribute9 = sValue
            Case "extensionAttribute10" : INI_USER_extensionAttribute10 = sValue
            Case "extensionAttribute11" : INI_USER_extensionAttribute11 = sValue
            Case "extensionAttribute12" : INI_USER_extensionAttribute12 = sValue
            Case "extensionAttribute13" : INI_USER_extensionAttribute13 = sValue
            Case "extensionAttribute14" : INI_USER_extensionAttribute14 = sValue
            Case "Description" : INI_USER_Description = sValue
            Case "personalTitle" : INI_USER_personalTitle = sValue
            Case "employeeType" : INI_USER_employeeType = sValue
            Case "st" : INI_USER_st = sValue
            Case "CO" : INI_USER_CO = sValue
            Case "C" : INI_USER_C = sValue
            Case "info" : INI_USER_info = sValue
        End Select
    End Sub

#End Region

End Class
