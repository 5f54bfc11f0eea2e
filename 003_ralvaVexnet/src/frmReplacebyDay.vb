Option Compare Text

''' <summary>
''' Edits the replace-by-day rules (INI_5_DefReplaceByDate), one rule per line in the form
''' execute;day;time;range;search;replace if true;replace if false;group, the columns of the
''' dialog's grid. Opened on its own with /dd, or inside the configuration dialog's panel, whose
''' grid is rebuilt after saving.
''' </summary>
Public Class frmReplacebyDay

    Private SomeChanged As Boolean = False

    Private Sub frmReplacebyDay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opened on its own (/dd) the form is a window of its own, with a title bar.
        If Me.TopLevel Then
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        SetLanguage()
        lblConfigInfo.Text = Me.Text

        cboExecute.Items.AddRange(New String() {"Every", "First", "Second", "Third", "Fourth", "Last"})
        cboDay.Items.AddRange(New String() {"Day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        cboTime.Items.AddRange(New String() {"24Hours", "00-12", "12-24"})
        cboRange.Items.AddRange(New String() {"month", Format(Today, "dd.MM.yyyy"), Format(Today, "dd.MM.yyyy") & "-" & Format(Today.AddDays(7), "dd.MM.yyyy")})
        cboExecute.SelectedIndex = 0
        cboDay.SelectedIndex = 0
        cboTime.SelectedIndex = 0
        cboRange.Text = "month"

        lstEntries.Items.Clear()
        For Each sEntry As String In mySettings.INI_5_DefReplaceByDate
            lstEntries.Items.Add(sEntry)
        Next
        CheckButtonState()
    End Sub

    Private Sub SetLanguage()
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Me.Text = "Ersetzen nach Tag"
            lblExecute.Text = "Ausführung:"
            lblDay.Text = "Tag:"
            lblTime.Text = "Zeit:"
            lblRange.Text = "Bereich:"
            lblSearch.Text = "Suche nach:"
            lblReplaceTrue.Text = "Ersetze, wenn Wahr:"
            lblReplaceFalse.Text = "Ersetze, wenn Falsch:"
            lblGroup.Text = "Gruppe:"
            bnAdd.Text = "Hinzufügen"
            bnDelete.Text = "Löschen"
            bnSave.Text = "Speichern"
        Else
            Me.Text = "Replace by day"
            lblExecute.Text = "Execute:"
            lblDay.Text = "Day:"
            lblTime.Text = "Time:"
            lblRange.Text = "Range:"
            lblSearch.Text = "Search for:"
            lblReplaceTrue.Text = "Replace if true:"
            lblReplaceFalse.Text = "Replace if false:"
            lblGroup.Text = "Group:"
            bnAdd.Text = "Add"
            bnDelete.Text = "Delete"
            bnSave.Text = "Save"
        End If
    End Sub

    Private Sub CheckButtonState()
        bnAdd.Enabled = tbSearch.Text.Trim <> ""
        bnDelete.Enabled = lstEntries.SelectedIndex > -1
        bnSave.Enabled = SomeChanged
    End Sub

    ''' <summary>
    ''' The rule line as the settings hold it, in the order of the grid's columns.
    ''' </summary>
    Private Function BuildEntry() As String
        Dim parts As String() = {cboExecute.Text, cboDay.Text, cboTime.Text, cboRange.Text, tbSearch.Text, tbReplaceTrue.Text, tbReplaceFalse.Text, tbGroup.Text}
        Return String.Join(";", parts)
    End Function

    Private Sub bnAdd_Click(sender As Object, e As EventArgs) Handles bnAdd.Click
        lstEntries.Items.Add(BuildEntry())
        SomeChanged = True
        CheckButtonState()
    End Sub

    Private Sub bnDelete_Click(sender As Object, e As EventArgs) Handles bnDelete.Click
        If lstEntries.SelectedIndex < 0 Then Return
        lstEntries.Items.RemoveAt(lstEntries.SelectedIndex)
        SomeChanged = True
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' A selected rule is shown in the fields, so it can be taken as the start of a new one.
    ''' </summary>
    Private Sub lstEntries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstEntries.SelectedIndexChanged
        If lstEntries.SelectedIndex > -1 Then
            Dim parts As String() = Split(lstEntries.SelectedItem.ToString, ";")
            If parts.Length > 0 Then cboExecute.Text = parts(0)
            If parts.Length > 1 Then cboDay.Text = parts(1)
            If parts.Length > 2 Then cboTime.Text = parts(2)
            If parts.Length > 3 Then cboRange.Text = parts(3)
            If parts.Length > 4 Then tbSearch.Text = parts(4)
            If parts.Length > 5 Then tbReplaceTrue.Text = parts(5)
            If parts.Length > 6 Then tbReplaceFalse.Text = parts(6)
            If parts.Length > 7 Then tbGroup.Text = parts(7)
        End If
        CheckButtonState()
    End Sub

    Private Sub tbSearch_TextChanged(sender As Object, e As EventArgs) Handles tbSearch.TextChanged
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' Writes the rules into the settings and the settings file, and rebuilds the grid of the
    ''' configuration dialog when it is open.
    ''' </summary>
    Private Sub bnSave_Click(sender As Object, e As EventArgs) Handles bnSave.Click
        SaveEntries()
    End Sub

    Private Sub SaveEntries()
        mySettings.INI_5_DefReplaceByDate.Clear()
        For Each oEntry As Object In lstEntries.Items
            mySettings.INI_5_DefReplaceByDate.Add(oEntry.ToString)
        Next
        clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)
        If cf IsNot Nothing Then cf.InitGridgvReplaceByDay()
        SomeChanged = False
        CheckButtonState()
    End Sub

    Private Sub bnBack_Click(sender As Object, e As EventArgs) Handles bnBack.Click
        BackButton()
    End Sub

    ''' <summary>
    ''' Asks whether unsaved rules are to be saved, then closes.
    ''' </summary>
    Public Sub BackButton()
        If SomeChanged Then
            Dim sText As String = "Save changes?"
            If mySettings.INI_Language.ToLower.StartsWith("de") Then sText = "Änderungen speichern?"
            If MessageBox.Show(sText, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                SaveEntries()
            End If
        End If
        Me.Close()
    End Sub

    Private Sub frmReplacebyDay_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If cf IsNot Nothing AndAlso cf.pnlConfig.Visible Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

End Class
