''' <summary>
''' A dialog for editing OWA and out-of-office options held in mySettings. Load calls Init, which
''' copies the settings into the controls, fills the template combo from .htm files and then sets
''' StartupComplete. After that, each checkbox, text box and combo handler sets SomeChanged and
''' calls CheckButtonState, which enables Apply and keeps the template-dependent checkboxes
''' consistent. ApplySettings copies the controls back through CheckSaving and writes them with
''' clsCylaVikXML; BackButton offers to do this before closing. Labels are German when
''' cf.cboLanguage starts with "de" and English otherwise.
''' </summary>
Public Class frm_OWAExtend
    ''' <summary>
    ''' True while the controls hold edits not yet written. It enables Apply and makes BackButton
    ''' ask before closing.
    ''' </summary>
    Dim SomeChanged As Boolean = False
    ''' <summary>
    ''' Keeps the change handlers from marking edits while Init fills the controls.
    ''' </summary>
    Dim StartupComplete As Boolean = False

    Private Sub bnCancel_Click(sender As Object, e As EventArgs) Handles bnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the same fifteen values that Init loads, in the other direction. It returns True
    ''' unconditionally, so ApplySettings always writes the file.
    ''' </summary>
    Private Function CheckSaving() As Boolean
        mySettings.INI_UserExchangeAccount = txtExAccount.Text
        mySettings.INI_ExchangeLanguage = tbOWALang.Text
        mySettings.INI_NoExchAdd = cbNoExchAdd.Checked
        mySettings.INI_UseExchHSN = cbUseExchHSN.Checked
        mySettings.INI_RemovePictureInOwa = cbRemovePictureInOwa.Checked
        mySettings.INI_DoNotDeleteOWASig = cbDoNotDeleteOWASig.Checked
        mySettings.INI_LSSTemplate = cBoxLss.Text
        mySettings.INI_OWAJustForGroup = tbOwaJustGroup.Text
        mySettings.INI_UseTxtforOWAStartTag = tbStartTag.Text
        mySettings.INI_UseTxtforOWAEndTag = tbEndTag.Text
        mySettings.INI_LSSTemplateForOwaOnly = cbLSSTemplateForOwaOnly.Checked
        mySettings.INI_UseTxtforOWA = cbUseTxtForOWA.Checked

        mySettings.INI_4_UpdateOoF = cbUpdateOOF.Checked
        mySettings.INI_4_UseTxtforOOF = cbUseTxtForOOF.Checked
        mySettings.INI_4_UpdateOoFHeader = tbOoFHeader.Text

        Return True
    End Function

    Private Sub bnApply_Click(sender As Object, e As EventArgs) Handles bnApply.Click
        Call ApplySettings()
    End Sub

    Private Sub ApplySettings()
        If CheckSaving() Then
            clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)
        End If
        ' Cleared after the write so that Apply greys out and BackButton no longer prompts.
        SomeChanged = False
        Call CheckButtonState()
    End Sub

    Sub Init()
        Try
            ' These assignments run while StartupComplete is still False, so the TextChanged and
            ' CheckedChanged handlers they raise do not set SomeChanged.
            cbNoExchAdd.Checked = mySettings.INI_NoExchAdd
            cbUseExchHSN.Checked = mySettings.INI_UseExchHSN
            cbRemovePictureInOwa.Checked = mySettings.INI_RemovePictureInOwa
            cbDoNotDeleteOWASig.Checked = mySettings.INI_DoNotDeleteOWASig
            cbLSSTemplateForOwaOnly.Checked = mySettings.INI_LSSTemplateForOwaOnly
            cbUseTxtForOWA.Checked = mySettings.INI_UseTxtforOWA
            tbOwaJustGroup.Text = mySettings.INI_OWAJustForGroup
            cBoxLss.Text = mySettings.INI_LSSTemplate
            txtExAccount.Text = mySettings.INI_UserExchangeAccount
            tbOWALang.Text = mySettings.INI_ExchangeLanguage
            tbStartTag.Text = mySettings.INI_UseTxtforOWAStartTag
            tbEndTag.Text = mySettings.INI_UseTxtforOWAEndTag
            cbUpdateOOF.Checked = mySettings.INI_4_UpdateOoF
            cbUseTxtForOOF.Checked = mySettings.INI_4_UseTxtforOOF
            tbOoFHeader.Text = mySettings.INI_4_UpdateOoFHeader

            ' The list is rebuilt on every Init. The blank first entry lets the user choose no
            ' template, which CheckButtonState treats as turning off the OWA-only options.
            cBoxLss.Items.Clear()
            cBoxLss.Items.Add("")

            Dim filenames() As IO.FileInfo

            filenames = GetFileNamesList(PathForOpen, "*.htm")

            ' With no files, GetUpperBound(0) is -1, so this makes a zero-length array, the loop
            ' is skipped and the combo holds only the blank entry.
            Dim Files(filenames.GetUpperBound(0)) As String

            Dim i As Integer
            Dim l As Integer
            Dim L2 As Integer

            For i = 0 To filenames.GetUpperBound(0)
                L2 = filenames(i).Extension.Length
                l = filenames(i).Name.Length
                ' The extension length is taken off the name, e.g. "Sig.htm" has length 7 and
                ' ".htm" has length 4, which leaves "Sig".
                l = l - L2
                Files(i) = filenames(i).Name.Substring(0, l)
                ' Templates whose names start with "__" are kept out of the choices.
                If Not Files(i).ToLower.StartsWith("__") Then
                    cBoxLss.Items.Add(Files(i))
                End If
            Next
            SomeChanged = False
            Call SetLanguage()
            ' This may uncheck dependent boxes, but StartupComplete is still False here, so that
            ' does not count as a user change.
            Call CheckButtonState()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' This is set outside the Try, so the handlers become live even after an error was shown.
        StartupComplete = True
    End Sub

    Private Sub CheckButtonState()
        If Not SomeChanged Then
            bnApply.Enabled = False
        Else
            bnApply.Enabled = True
        End If

        ' The title and group text follow cf.cboLanguage only when cf.cbUpdateOWA is checked;
        ' otherwise they keep their current text.
        If cf.cbUpdateOWA.Checked Then
            Call SetLanguageGB5(cf.cboLanguage.Text)
        End If

        ' The order matters: this block may uncheck cbLSSTemplateForOwaOnly, and the next block
        ' reads that box to decide whether cbDoNotDeleteOWASig stays available. An empty or blank
        ' template therefore disables both.
        If String.IsNullOrEmpty(cBoxLss.Text.Trim) Then
            cbLSSTemplateForOwaOnly.Checked = False
            cbLSSTemplateForOwaOnly.Enabled = False
        Else
            cbLSSTemplateForOwaOnly.Enabled = True
        End If
        If cbLSSTemplateForOwaOnly.Checked = True Then
            cbDoNotDeleteOWASig.Enabled = True
        Else
            ' After startup, unchecking raises CheckedChanged, which calls CheckButtonState again
            ' through myCheckBoxHandleCheckedChanged. The second pass finds the boxes already
            ' settled.
            cbDoNotDeleteOWASig.Checked = False
            cbDoNotDeleteOWASig.Enabled = False
        End If
    End Sub

    Private Sub frm_OWAExtend_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Init normally sets the flag already, so this only matters if Activated fires first.
        If Not StartupComplete Then
            StartupComplete = True
        End If
    End Sub

    Private Sub SetLanguageGB5(language As String)
        ' The match on the prefix ignores case, so both "Deutsch" and "de-DE" select German.
        If language.ToLower.StartsWith("de") Then
            Me.Text = "OWA - Erweiterte Optionen"
            lblConfigInfo.Text = Me.Text
            gbOWAExtend.Text = "Erweiterte Optionen"

        Else
            Me.Text = "OWA - Extended options"
            lblConfigInfo.Text = Me.Text
            gbOWAExtend.Text = "Extended Options"

        End If

    End Sub

    Private Sub SetLanguage()
        ' SetLanguage reads the same cf.cboLanguage prefix as SetLanguageGB5 but relabels the
        ' option controls and buttons.
        If cf.cboLanguage.Text.ToLower.StartsWith("de") Then
            lblExAccountSample.Text = "Beispiel: @@mail"
            cbNoExchAdd.Text = "Bei OWA-Verbindung kein '/Exchange' oder '/owa' anfügen (noexchadd)"
            cbUseExchHSN.Text = "Exchange-Server automatisch ermitteln (useexchhsn)"
            Label33.Text = "OWA Vorlage"
            cbRemovePictureInOwa.Text = "Bilder entfernen"
            cbLSSTemplateForOwaOnly.Text = "Vorlage nur für OWA"
            cbDoNotDeleteOWASig.Text = "Vorlage nicht löschen, nach Ausführung"
            cbUseTxtForOWA.Text = "Verwende Txt Vorlage"
            lblOwaJustGroup.Text = "nur diese Gruppe:"
            bnCancel.Text = "Abbrechen"
            bnApply.Text = "Übernehmen"
            gbOOF.Text = "Out-of-Office Nachricht"
            cbUpdateOOF.Text = "Aktualisiere Out-of-Office (Abwesenheiten für Exchange 2010-2019)"
            cbUseTxtForOOF.Text = "Verwende Text Vorlage für Abwesenheitsnachrichten"

        Else
            lblExAccountSample.Text = "Example: @@mail"
            cbNoExchAdd.Text = "At OWA-Connectionstring no '/Exchange' or '/owa' add (noexchadd)"
            cbUseExchHSN.Text = "Find Exchange-Server automaticly (useexchhsn)"
            Label33.Text = "OWA Template"
            cbRemovePictureInOwa.Text = "Remove pictures"
            cbLSSTemplateForOwaOnly.Text = "Template only for OWA"
            cbDoNotDeleteOWASig.Text = "Do not delete template, after process"
            cbUseTxtForOWA.Text = "Use Txt Template"
            lblOwaJustGroup.Text = "Limit to group:"
            bnCancel.Text = "Cancel"
            bnApply.Text = "Apply"
            gbOOF.Text = "Out-of-Office Message"
            cbUpdateOOF.Text = "Update Out-of-Office (Exchange 2010-2019)"
            cbUseTxtForOOF.Text = "Use Text template for absence message"

        End If
    End Sub
 
    Private Sub cBoxLss_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cBoxLss.SelectedIndexChanged
        ' A change of selection counts as an edit only after Init has finished filling the list.
        If StartupComplete Then
            SomeChanged = True
            Call CheckButtonState()
        End If
    End Sub

    Private Sub myHandleTextchanged(sender As Object, e As EventArgs) Handles txtExAccount.TextChanged, tbOwaJustGroup.TextChanged, tbOWALang.TextChanged, tbStartTag.TextChanged, tbEndTag.TextChanged, tbOoFHeader.TextChanged
        ' One handler covers all six text boxes. Any keystroke after startup enables Apply.
        If StartupComplete Then
            SomeChanged = True
            Call CheckButtonState()
        End If
    End Sub

    Private Sub myCheckBoxHandleCheckedChanged(sender As Object, e As EventArgs) Handles cbUseExchHSN.CheckedChanged, cbNoExchAdd.CheckedChanged, cbRemovePictureInOwa.CheckedChanged, cbDoNotDeleteOWASig.CheckedChanged, cbLSSTemplateForOwaOnly.CheckedChanged, cbUseTxtForOWA.CheckedChanged, cbUseTxtForOOF.CheckedChanged, cbUpdateOOF.CheckedChanged
        ' Any toggle counts, including the unchecking that CheckButtonState itself does.
        If StartupComplete Then
            SomeChanged = True
            Call CheckButtonState()
        End If
    End Sub


    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LlblOwaLang.LinkClicked
        ' Opens a reference page in the default browser through the shell.
        Process.Start("http://technet.microsoft.com/en-us/library/aa997435.aspx")
    End Sub

    Private Sub frm_OWAExtend_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Hides cf.pnlConfig however this form is closed, whether by Cancel, Back or the window.
        If cf.pnlConfig.Visible Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

    Private Sub frm_OWAExtend_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Init()
    End Sub

    Private Sub bnBack_Click(sender As Object, e As EventArgs) Handles bnBack.Click
        BackButton()
    End Sub

    Public Sub BackButton()
        Dim xAnswer As DialogResult
        ' The prompt language comes from mySettings.INI_Language, not from cf.cboLanguage, which
        ' the labels use.
        If SomeChanged Then
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                xAnswer = MessageBox.Show("Sollen die Änderungen gespeichert werden?", "Frage", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                xAnswer = MessageBox.Show("Save the changes you made?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If xAnswer = Windows.Forms.DialogResult.Yes Then
                Call ApplySettings()
            End If
        End If
        ' The form closes whatever the answer. On No, mySettings is left untouched, because
        ' CheckSaving never ran.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Typing in cBoxLss does not raise SelectedIndexChanged and has no TextChanged handler.
    ''' Leaving the box re-evaluates which options are enabled and sets SomeChanged when the text
    ''' differs from the stored template.
    ''' </summary>
    Private Sub cBoxLss_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cBoxLss.Validating
        If StartupComplete Then
            ' The comparison is exact and case-sensitive, so a typed change that is only in case
            ' still marks the form as changed.
            If cBoxLss.Text <> mySettings.INI_LSSTemplate Then
                SomeChanged = True
            End If
            Call CheckButtonState()
        End If
    End Sub
End Class
