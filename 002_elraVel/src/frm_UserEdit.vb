' Shows ten directory attributes of the selected user side by side with pending edits and writes
' the changed ones back. RefreshXMLData compares each pending value in SelectedUserNewValue with
' the stored value in SelectedUserValue and colours the differing rows with Label3's colour.
' UpdateData later uses that same colour to decide which attributes to send through _adController.
' Double-clicking a row opens frm_Edit on that row's value. Because of Option Compare Text, every
' string comparison here ignores case, including the value check in AddLvItem and the tag matching
' in UpdateData.
Option Compare Text

Imports System.Xml
Imports System.Data.OleDb
Imports Microsoft.Win32

Public Class frm_UserEdit

    Private Sub frm_UserEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sprache berücksichtigen ...
        Me.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.EditUser) & ": " & SelectedUserValue.Login & " (" & SelectedUserValue.DisplayName & ")"
        ' Label3's colour is the only marker for a changed row: AddLvItem assigns it, and
        ' SetButton and UpdateData compare colour names against it, so it must be set before
        ' RefreshXMLData runs.
        Label3.ForeColor = Color.Blue

        ' ListView vorbereiten ...
        lvwValues.View = View.Details
        lvwValues.Columns.Clear()
        lvwValues.MultiSelect = False
        lvwValues.GridLines = True
        lvwValues.FullRowSelect = True
        lvwValues.Columns.Add("Bezeichner", 200, HorizontalAlignment.Left)
        lvwValues.Columns.Add("Wert", 200, HorizontalAlignment.Left)

        RefreshXMLData()
    End Sub


    Public Sub RefreshXMLData()
        ' The list is cleared first so that repeated refreshes after Apply rebuild it rather than
        ' appending duplicate rows.
        lvwValues.Items.Clear()
        ' Each call passes the caption, a key stored in the row's Tag that must match a Case in
        ' UpdateData, the pending value and the stored directory value.
        AddLvItem("Büro", "INI_USER_PhysicalDeliveryOfficeName", SelectedUserNewValue.PhysicalDeliveryOfficeName, SelectedUserValue.PhysicalDeliveryOfficeName)
        AddLvItem("Rufnummer", "INI_USER_telephoneNumber", SelectedUserNewValue.TelephoneNumber, SelectedUserValue.TelephoneNumber)
        AddLvItem("Webseite", "INI_USER_wWWHomepage", SelectedUserNewValue.wWWHomepage, SelectedUserValue.wWWHomepage)
        AddLvItem("Privat", "INI_USER_homePhone", SelectedUserNewValue.homePhone, SelectedUserValue.homePhone)
        AddLvItem("Funkruf", "INI_USER_pager", SelectedUserNewValue.pager, SelectedUserValue.pager)
        AddLvItem("Mobil", "INI_USER_mobile", SelectedUserNewValue.mobile, SelectedUserValue.mobile)
        AddLvItem("Fax", "INI_USER_facsimileTelephoneNumber", SelectedUserNewValue.FacsimileTelephoneNumber, SelectedUserValue.FacsimileTelephoneNumber)
        AddLvItem("IP-Telefon", "INI_USER_ipPhone", SelectedUserNewValue.ipPhone, SelectedUserValue.ipPhone)
        AddLvItem("Anrede / Titel", "INI_USER_title", SelectedUserNewValue.title, SelectedUserValue.title)
        AddLvItem("Abteilung", "INI_USER_department", SelectedUserNewValue.department, SelectedUserValue.department)

        SetButton()
    End Sub

    Private Sub SetButton()
        ' Überprüfen ob, editiert wurde ...
        If lvwValues.SelectedItems.Count > 0 Then
            ' Colours are compared by Name, so Color.Blue matches only a colour whose name is also
            ' "Blue".
            If lvwValues.SelectedItems(0).ForeColor.Name = Label3.ForeColor.Name Then
            End If
        End If
    End Sub

    Private Sub AddLvItem(ByVal description As String, ByVal strxmlField As String, ByVal strXMLvalue As String, ByVal strADvalue As String)
        Dim lvi As ListViewItem

        lvi = lvwValues.Items.Add(description)
        ' The key stored in Tag is used by UpdateData to pick the attribute and is shown in
        ' frm_Edit's status bar.
        lvi.Tag = strxmlField

        ' Text comparison means values differing only in case count as equal: "Mobil" vs "MOBIL"
        ' gives a black row showing the stored value, and that attribute is not written.
        If strXMLvalue = strADvalue Then
            lvi.ForeColor = Color.Black
            lvi.SubItems.Add(strADvalue)
        Else
            ' When the values differ, the row shows the pending value in the marker colour so that
            ' UpdateData will send it.
            lvi.ForeColor = Label3.ForeColor
            lvi.SubItems.Add(strXMLvalue)
        End If

    End Sub

    Private Sub lvwValues_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwValues.DoubleClick
        ' Edit-Fenster öffnen ...
        Dim i_frm_Edit As New frm_Edit()
        i_frm_Edit.lblDescription.Text = lvwValues.SelectedItems(0).Text
        i_frm_Edit.UiStatusBar1.Panels(0).Text = lvwValues.SelectedItems(0).Tag.ToString
        ' Column 1 holds the stored value for unchanged rows and the pending value for changed
        ' ones, so the dialog starts from whichever value is displayed.
        i_frm_Edit.txtValue.Text = lvwValues.SelectedItems(0).SubItems(1).Text
        i_frm_Edit.ShowDialog()
        ' ShowDialog does not dispose the form on close, so it is disposed explicitly.
        i_frm_Edit.Dispose()
    End Sub


    Private Sub lvwValues_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwValues.SelectedIndexChanged
        SetButton()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Closing here sends nothing to the directory.
        Me.Close()
    End Sub

    Private Sub btApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btApply.Click
        ' Writing first and then refreshing makes written rows turn black, because UpdateData
        ' reloads SelectedUserValue from the directory.
        UpdateData()
        RefreshXMLData()
    End Sub

    ''' <summary>
    ''' Sends each marker-coloured row's pending value to the directory, then re-reads the user by
    ''' SelectedUserNewValue.Login into SelectedUserValue, so later comparisons use the stored
    ''' state.
    ''' </summary>
    Public Sub UpdateData()
        Dim i As Integer

        ' Alle Items durchlaufen und auf Farbe prüfen, ggf. aktualisieren
        For i = 0 To lvwValues.Items.Count - 1
            Console.WriteLine(lvwValues.Items(i).Text)

            ' Wenn die Farbe vom Label3 ist, dann wurde der Wert geändert ...
            If lvwValues.Items(i).ForeColor.Name = Label3.ForeColor.Name Then
                ' Each Tag key maps to one directory attribute name; a key with no matching Case
                ' is skipped without any write.
                Select Case lvwValues.Items.Item(i).Tag.ToString

                    Case "INI_USER_PhysicalDeliveryOfficeName"
                        _adController.SetActiveDirectoryData("PhysicalDeliveryOfficeName", SelectedUserNewValue.PhysicalDeliveryOfficeName)
                    Case "INI_USER_telephoneNumber"
                        _adController.SetActiveDirectoryData("telephoneNumber", SelectedUserNewValue.TelephoneNumber)
                    Case "INI_USER_wWWHomepage"
                        _adController.SetActiveDirectoryData("wWWHomepage", SelectedUserNewValue.wWWHomepage)
                    Case "INI_USER_homePhone"
                        _adController.SetActiveDirectoryData("homePhone", SelectedUserNewValue.homePhone)
                    Case "INI_USER_pager"
                        _adController.SetActiveDirectoryData("pager", SelectedUserNewValue.pager)
                    Case "INI_USER_mobile"
                        _adController.SetActiveDirectoryData("mobile", SelectedUserNewValue.mobile)
                    Case "INI_USER_facsimileTelephoneNumber"
                        _adController.SetActiveDirectoryData("facsimileTelephoneNumber", SelectedUserNewValue.FacsimileTelephoneNumber)
                    Case "INI_USER_ipPhone"
                        _adController.SetActiveDirectoryData("ipPhone", SelectedUserNewValue.ipPhone)
                    Case "INI_USER_title"
                        _adController.SetActiveDirectoryData("title", SelectedUserNewValue.title)
                    Case "INI_USER_department"
                        _adController.SetActiveDirectoryData("department", SelectedUserNewValue.department)

                End Select
            End If
        Next

        ' Update langzeitspeicher:
        SelectedUserValue = _adController.GetUserBysAMAccountName(SelectedUserNewValue.Login)

    End Sub

    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        ' Same sequence as Apply before closing, so changes are written and the list is rebuilt
        ' before the form goes away.
        UpdateData()
        RefreshXMLData()
        Me.Close()
    End Sub

    Private Sub SetLanguage()
        ' Allgemein vorbereiten, Englisch ...
        Me.Text = "Edit"
        btApply.Text = "Apply"
        btCancel.Text = "Cancel"
        btOk.Text = "Ok"
        Label1.Text = "Doubleclick for Edit selected Entry..."
        Label2.Text = "Active-Directory (original Entry)"
        Label3.Text = "XML-Entry (changed Entry)"
        Label4.Text = "Color-Scheme"

        ' Wenn UserLanguage nicht definiert dann "en" annehmen
        If gSettings.UserLanguage.ToLower.StartsWith("en") OrElse Not gSettings.UserLanguage.ToLower.StartsWith("de") Then
            Exit Sub
        End If

        ' The Ok button keeps its English caption in the German branch.
        Me.Text = "Bearbeiten"
        btApply.Text = "Übernehmen"
        btCancel.Text = "Abbrechen"
        Label1.Text = "Zum Bearbeiten doppelklicken..."
        Label2.Text = "Active-Directory (Original Eintrag)"
        Label3.Text = "XML-Eintrag (geänderter Eintrag)"
        Label4.Text = "Farbschema"
    End Sub

End Class
