Option Compare Text
Imports System.IO
Imports System.ComponentModel
Imports SautinSoft

Partial Public Class Mainform

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The version line of the web server's info file (ci-web-info.txt) that the last update check
    ''' found newer than the project's cylavik.exe; empty when there is none.
    ''' </summary>
    Private sUpdateLine As String = String.Empty

    ''' <summary>
    ''' Called by Sub Main once the window is made, before it is shown. The splash is closed here
    ''' when no login has closed it already. The forms of the navigation panels are made and
    ''' hosted, the special-variable box is filled and the language applied.
    ''' </summary>
    Public Sub init()
        ' The splash is closed before anything is built, so an error dialog raised by the hosting
        ' below appears without the splash above it.
        If mySplash IsNot Nothing AndAlso Not mySplash.IsDisposed Then
            mySplash.Close()
        End If
        WriteToEventLog("Mainform init", EventLogEntryType.Information)
        ' One Try covers all hosted forms. If one constructor or read throws, the forms after it
        ' stay Nothing, which is why later handlers test formSpecialVar, formAutotext, htmlEd and
        ' formBrowser for Nothing before using them.
        Try
            ' Signaturen: Liste links, Editor rechts
            htmlEd = New Editor_frm
            formAutotext = New AutoTextfrm
            HostForm(formAutotext, uipneditorContainer)
            HostForm(htmlEd, uiPanel2Container)
            ' The list can only be read once it is hosted. ReadHTMFiles fills the left-hand list
            ' with the project folder's templates; the editor is then filled from that list.
            formAutotext.ReadHTMFiles(MyProjectPath)

            ' Vorlagen
            TemplatehtmlEd = New TemplateEditor_frm
            templateformAutotext = New TemplateAutoTextfrm
            HostForm(templateformAutotext, uipnTemplateContainer)
            HostForm(TemplatehtmlEd, uipTemplateContainer)
            ' Templates come from MyTemplatesPath, not the project folder. Changing the project
            ' directory later does not re-read this list (see RefreshProject).
            templateformAutotext.ReadHTMFiles(MyTemplatesPath)

            ' Spezialvariablen: the box holds the file SpezVar reads, so it is filled first.
            formAutotext.ReadSpecialVariables(MyProjectPath)
            formSpecialVarList = New SpezVarList
            formSpecialVar = New SpezVar
            HostForm(formSpecialVarList, uipnSpecialContainer)
            ' Init is called after hosting, so the list control already has its parent and size
            ' when it fills itself.
            formSpecialVarList.Init()
            HostForm(formSpecialVar, uipSpecialContainer)

            ' Gruppen
            formGrouptext = New frmGroup
            formGManager = New frmGroupManager
            HostForm(formGrouptext, uipnGroupsContainer)
            HostForm(formGManager, uipGroupsContainer)

            ' Statistik
            formNavStatistic = New frmNavStatistic
            formStatistic = New frmStatistic
            HostForm(formNavStatistic, uipnStatisticContainer)
            HostForm(formStatistic, uiPStatisticContainer)

            ' Support
            formNavBrowser = New frmNavBrowser
            formBrowser = New frmBrowser
            HostForm(formNavBrowser, uipnSupportContainer)
            HostForm(formBrowser, uipSupportContainer)

            ' Web-Interface
            formNavFTPi = New frmNavFTPint
            formFTPi = New Forms.FrmFTPint
            HostForm(formNavFTPi, uiPnFtpContainer)
            HostForm(formFTPi, uiPFTPContainer)
            ' The web-interface form is the only pair whose content form gets an Init call after
            ' hosting.
            formFTPi.Init()
        Catch ex As Exception
            WriteToEventLog("Mainform init: " & ex.ToString, EventLogEntryType.Error)
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' These run even when the Try above failed, so the ribbon checks and status bar always
        ' reflect the loaded settings.
        cbRtfTxtAuto.Checked = INI_ManagerRTFTextAuto
        cbUnicodeAuto.Checked = INI_ManagerUnicodeAuto
        UiStatusBar1.Panels(0).Text = MyProjectPath
        ' Panel 1 shows the user only when a login before this point succeeded; DoLogin fills it
        ' later otherwise.
        If blnAuthenticated Then UiStatusBar1.Panels(1).Text = strLoggedInUser
        ' FillLanguages comes before SetLanguage so the further-languages group is already shown
        ' or hidden when the captions are set.
        FillLanguages()
        SetLanguage()

        If Debug_Mode Then
            Dim fDebug As New frmDebugStat
            ' A missing log file still opens the debug window, just with an empty text box.
            If File.Exists(InternLogFile) Then fDebug.TextBox1.Text = File.ReadAllText(InternLogFile)
            fDebug.Show()
        End If
    End Sub

    ''' <summary>
    ''' Puts a form without its frame into a panel's container, filling it.
    ''' </summary>
    Private Sub HostForm(ByVal frm As Form, ByVal container As Control)
        ' A Form that is still top-level cannot be added to another control's Controls collection.
        ' TopLevel must therefore be switched off before the Add below.
        frm.TopLevel = False
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frm.Dock = DockStyle.Fill
        container.Controls.Add(frm)
        ' A child form stays invisible after Add until Show is called.
        frm.Show()
    End Sub

    Private Sub Mainform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' IsLoaded is set before the check box is read. The CheckedChanged that the next line may
        ' raise then writes the value it just read back to the same setting.
        IsLoaded = True
        ' The cloud information shows at the start until "never display" is chosen.
        cbNeverShowCloud.Checked = CBool(GetSetting(Application.ProductName, Application.ProductName, "NeverShowCloud", False))
        uiPanelCloud.Closed = cbNeverShowCloud.Checked
        uiPError.Closed = True
        ' The Groups panels (navigation and group manager) open when ElraVel.xml says so.
        uipnGroups.Closed = Not INI_ManagerGroupPanelVisible
        uipGroups.Closed = Not INI_ManagerGroupPanelVisible
        ctUpdate.Visible = False
        ' The start-up check runs only when it is switched on, a web server is configured and the
        ' worker is idle. RunWorkerAsync on a busy worker throws InvalidOperationException.
        If INI_UpdateCheckAuto AndAlso Not String.IsNullOrEmpty(INI_ManagerWebServerUrl) AndAlso Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub SetLanguage()
        ' Any language code beginning with "de" (for example "de-AT") gets the German captions.
        ' Every other language, including the further ones, gets the English captions here.
        If gSettings.UserLanguage.ToLower.StartsWith("de") Then
            rcmdlogin.Text = "Einloggen"
            rcmdstartcisign.Text = "Starten"
            rcmdconfigcisign.Text = "CylaVik Konfiguration"
            cmdDirectory.Text = "Verzeichnis..."
            rcmdeditrtf.Text = "RTF bearbeiten..."
            rcmdedittxt.Text = "TXT bearbeiten..."
            ddcRtfAndText.Text = "RTF und TXT erstellen"
            ddcRtfOnly.Text = "nur RTF erstellen"
            ddcTxtOnly.Text = "nur TXT erstellen"
            rcmdhelp.Text = "Hilfe"
            bcOptions.Text = "Optionen..."
            bcExit.Text = "Beenden"
            rbexit.Text = "Beenden"
            uibGerman.Text = "Deutsch"
            uibEnglish.Text = "Englisch"
            lblLanguages.Text = "Weitere Sprachen"
            uibAcceptOther.Text = "Übernehmen"
            lblLngInfo.Text = "Die Sprache gilt ab dem nächsten Start vollständig."
            cbNeverShowCloud.Text = "Diesen Dialog nicht mehr anzeigen"
            bnCloseCloudInfo.Text = "&Schließen"
        Else
            rcmdlogin.Text = "Log in"
            rcmdstartcisign.Text = "Run"
            rcmdconfigcisign.Text = "CylaVik Configuration"
            cmdDirectory.Text = "Directory..."
            rcmdeditrtf.Text = "RTF edit..."
            rcmdedittxt.Text = "TXT edit..."
            ddcRtfAndText.Text = "create RTF and TXT"
            ddcRtfOnly.Text = "create RTF only"
            ddcTxtOnly.Text = "create TXT only"
            rcmdhelp.Text = "Help"
            bcOptions.Text = "Options..."
            bcExit.Text = "Exit"
            rbexit.Text = "Exit"
            uibGerman.Text = "German"
            uibEnglish.Text = "English"
            lblLanguages.Text = "Further Languages"
            uibAcceptOther.Text = "Accept"
            lblLngInfo.Text = "The language applies in full from the next start."
            cbNeverShowCloud.Text = "Never display this dialog in future"
            bnCloseCloudInfo.Text = "&Close"
        End If
    End Sub

    ''' <summary>
    ''' The further languages are those with a language file (&lt;lang&gt;-base.xml) beside the
    ''' program other than German and English.
    ''' </summary>
    Private Sub FillLanguages()
        cboLanguages.Items.Clear()
        Try
            ' Language files are looked for next to the executable, not in the project folder. A
            ' folder that cannot be read leaves the list empty and only logs the error.
            For Each sFile As String In Directory.GetFiles(Application.StartupPath, "*-base.xml")
                Dim sLng As String = Path.GetFileName(sFile)
                ' The suffix is cut off by length: "fr-base.xml" (11 characters) minus "-base.xml"
                ' (9) leaves "fr".
                sLng = sLng.Substring(0, sLng.Length - "-base.xml".Length)
                ' German and English have their own buttons, so they are left out of the combo
                ' box. Option Compare Text already makes these <> tests ignore case.
                If sLng.ToLower <> "de" AndAlso sLng.ToLower <> "en" Then cboLanguages.Items.Add(sLng)
            Next
        Catch ex As Exception
            WriteToEventLog("Languages: " & ex.Message, EventLogEntryType.Information)
        End Try
        ' With no further language file the whole group is hidden, not just disabled.
        gbLanguages.Enabled = cboLanguages.Items.Count > 0
        gbLanguages.Visible = gbLanguages.Enabled
        If cboLanguages.Items.Count > 0 Then cboLanguages.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Stores the language as StartupLanguage in ElraVel.xml and uses it from now on.
    ''' </summary>
    Private Sub ChangeLanguage(ByVal sLanguage As String)
        ' An empty combo text (nothing chosen) changes nothing and writes nothing.
        If String.IsNullOrEmpty(sLanguage) Then Exit Sub
        INI_ManagerStartUp_Language = sLanguage
        ' The choice is written to the settings file before it is applied. A failure further down
        ' still leaves it stored for the next start.
        XMLManagerWriter(IniManagerFile)
        gSettings.UserLanguage = sLanguage
        ' Each language's string container is built at most once and kept in clr. CheckLngFiles is
        ' called first with the same folder and language, so the files are in place before the
        ' container reads them.
        If Not clr.ContainsKey(sLanguage) Then
            CheckLngFiles(PathForOpen, "base", sLanguage)
            clr.Add(sLanguage, New clsLanguageStringContainer(PathForOpen, sLanguage))
        End If
        If sLanguage.ToLower.StartsWith("de") Then
            ' Only "de" and "en" are passed as UI culture; every other language runs with the
            ' English culture until the next start.
            My.Application.ChangeUICulture("de")
        Else
            My.Application.ChangeUICulture("en")
        End If
        SetLanguage()
        ' Status panel 2 shows the language code that was just stored.
        UiStatusBar1.Panels(2).Text = sLanguage
    End Sub

    Private Sub uibGerman_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uibGerman.Click
        ChangeLanguage("de")
    End Sub

    Private Sub uibEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uibEnglish.Click
        ChangeLanguage("en")
    End Sub

    Private Sub uibAcceptOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uibAcceptOther.Click
        ChangeLanguage(cboLanguages.Text)
    End Sub

    ''' <summary>
    ''' Commands without a handler of their own, by their key.
    ''' </summary>
    Private Sub Ribbon1_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles Ribbon1.CommandClick
        ' Under Option Compare Text these key matches ignore case. A key not listed here does
        ' nothing in this handler.
        Select Case e.Command.Key
            Case "rcmddeploy"
                Dim fDeploy As New Deploy
                fDeploy.ShowDialog(Me)
            Case "rcmdimport"
                Dim fImport As New Import
                fImport.ShowDialog(Me)
            Case "rcmdlogin"
                DoLogin()
            Case "rcmdeditrtf"
                OpenVariant(".rtf")
            Case "rcmdedittxt"
                OpenVariant(".txt")
            Case "cmdDirectory"
                ChooseProjectDirectory()
            Case "rcmdConvertToUnicode"
                ' Runs only when the editor exists. CurrentTemplate may still return an empty
                ' string, which CreateUnicodeFilesManually receives as it is.
                If htmlEd IsNot Nothing Then CreateUnicodeFilesManually(CurrentTemplate(), False)
            Case "cbUnicodeAuto"
                ' The ribbon check has already toggled when this runs. Its new state is stored and
                ' written out at once, and CreateRtfTxt reads it on its next call.
                INI_ManagerUnicodeAuto = cbUnicodeAuto.Checked
                XMLManagerWriter(IniManagerFile)
            Case "cbCylaVikMode"
                SetViewMode(myCurrentViewModeEnum.CylaVik)
            Case "rcmdpreviewhtmcisign"
                PreviewCylaVik(String.Empty, ".htm")
            Case "rcmdpreviewrtfcisign"
                PreviewCylaVik(String.Empty, ".rtf")
            Case "rcmdpreviewtxtcisign"
                PreviewCylaVik(String.Empty, ".txt")
            Case "rcmdimportpicture"
                fiE = New ImageEdit
                fiE.ShowDialog(Me)
            Case "rcmdparamstartcisign"
                StartCylaVik(TextBoxCommand1.TextBox.Text, False)
            Case "rcmdupdate"
                ' The manual check uses its own worker, so it can run while the start-up check on
                ' BackgroundWorker1 is still busy. A second click during a check is ignored.
                If Not BackgroundWorker2.IsBusy Then BackgroundWorker2.RunWorkerAsync()
            Case "rcmdupdate2"
                ' DownloadUpdate does nothing until a check has found a newer line.
                DownloadUpdate()
            Case "rcmdhelp", "HelpButton"
                ShowSupport()
            Case "rcbexit"
                Me.Close()
        End Select
    End Sub

    ' ---- Anmelden -------------------------------------------------------------------------------

    Private Sub DoLogin()
        Dim myLogin As New frmLogin
        myLogin.allowOnlyAdminLogin = False
        ' frmLogin sets blnAuthenticated and strLoggedInUser, which are read after the dialog
        ' returns. A cancelled login leaves the status bar and rights as they were.
        myLogin.ShowDialog(Me)
        myLogin.Close()
        If blnAuthenticated Then
            UiStatusBar1.Panels(1).Text = strLoggedInUser
            ' The rights of the new user: locked mode and the special-variable buttons.
            CheckLock()
            ' The special-variable form is re-initialised so its buttons follow the new user's
            ' rights.
            If formSpecialVar IsNot Nothing Then formSpecialVar.Init()
        End If
    End Sub

    ' ---- Projektverzeichnis ---------------------------------------------------------------------

    Private Sub ChooseProjectDirectory()
        Dim Dlg As New FolderBrowserDialog()
        ' The dialog opens at the current project folder. Cancel leaves the folder, the settings
        ' file and the lists unchanged.
        Dlg.SelectedPath = MyProjectPath
        If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The runtime path and the stored start-up folder are both set, so the choice holds
            ' now and after a restart.
            MyProjectPath = Dlg.SelectedPath
            INI_ManagerStartUpDir = Dlg.SelectedPath
            XMLManagerWriter(IniManagerFile)
            RefreshProject()
        End If
    End Sub

    ''' <summary>
    ''' Reads the lists of the project folder again.
    ''' </summary>
    Public Sub RefreshProject()
        ' The status bar is updated first, so it shows the new folder even if the forms below are
        ' missing.
        UiStatusBar1.Panels(0).Text = MyProjectPath
        If formAutotext IsNot Nothing Then
            formAutotext.ReadHTMFiles(MyProjectPath)
            formAutotext.ReadSpecialVariables(MyProjectPath)
        End If
        If formSpecialVar IsNot Nothing Then formSpecialVar.ReadSpecialVariables(MyProjectPath)
    End Sub

    Private Sub cbcSpecialVar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbcSpecialVar.SelectedIndexChanged
        If formSpecialVar Is Nothing OrElse formSpecialVarList Is Nothing Then Exit Sub
        ' Pending edits are saved (including their .rtf/.txt) before the re-read, because the
        ' re-read would otherwise replace them with the file's content.
        If formSpecialVar.ChangesDone Then formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()
        formSpecialVar.ReadSpecialVariables(MyProjectPath)
    End Sub

    ''' <summary>
    ''' The other date of the Testcenter: the special variables show their validity on it.
    ''' </summary>
    Private Sub CalendarCombo1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarCombo1.ValueChanged
        ' Both forms must exist, as in cbcSpecialVar_SelectedIndexChanged. The re-read is what
        ' makes SpezVar pick up the new date.
        If formSpecialVar IsNot Nothing AndAlso formSpecialVarList IsNot Nothing Then formSpecialVar.ReadSpecialVariables(MyProjectPath)
    End Sub

    ''' <summary>
    ''' The box's check (use the other date or today) changes without a new value.
    ''' </summary>
    Private Sub CalendarCombo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarCombo1.Click
        If formSpecialVar IsNot Nothing AndAlso formSpecialVarList IsNot Nothing Then formSpecialVar.ReadSpecialVariables(MyProjectPath)
    End Sub

    ' ---- RTF / TXT / Unicode --------------------------------------------------------------------

    ''' <summary>
    ''' The template open in the HTML editor; empty when none is.
    ''' </summary>
    Private Function CurrentTemplate() As String
        ' The editor keeps the full path of the open template in its Tag, so no Tag means no
        ' template is loaded.
        If htmlEd Is Nothing OrElse htmlEd.Editor.Tag Is Nothing Then Return String.Empty
        Return CStr(htmlEd.Editor.Tag)
    End Function

    ''' <summary>
    ''' Writes the .rtf and/or .txt beside the template open in the editor, as the special
    ''' variables' save does: font from ElraVel.xml, WordPad compatible from the Tools tab, the
    ''' replacement files &lt;name&gt;_rtf.txt / _txt.txt beside the program, Unicode text when
    ''' UnicodeAuto is on.
    ''' </summary>
    Public Sub CreateRtfTxt(ByVal sFile As String, ByVal bRtf As Boolean, ByVal bTxt As Boolean)
        ' With no template open, nothing is converted.
        If String.IsNullOrEmpty(sFile) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Conversion reads the file on disk, so unsaved editor changes would be missing from the
        ' output. The user must save first.
        If htmlEd IsNot Nothing AndAlso htmlEd.ChangesDone Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.SaveFirst), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            ' The output sits beside the template with a new extension: proj\a.htm gives sBase
            ' proj\a, fileTO a, and outputs proj\a.rtf and proj\a.txt. A path with no dot makes
            ' LastIndexOf return -1, Substring throws, and the Catch below shows the error.
            Dim sBase As String = sFile.Substring(0, sFile.LastIndexOf("."))
            Dim fileTO As String = Path.GetFileNameWithoutExtension(sFile)
            Dim encodingUnicodeCheck As Text.Encoding = System.Text.Encoding.Default
            ' One encoding serves both the temporary HTML copy and the .txt replacement pass, so
            ' both match the Unicode or plain-text output format chosen below.
            If INI_ManagerUnicodeAuto = True Then encodingUnicodeCheck = System.Text.Encoding.Unicode

            Dim htmlToRtf1 As New SautinSoft.HtmlToRtf
            htmlToRtf1.Serial = "YOUR_HTMLTORTF_SERIAL"
            htmlToRtf1.PreserveHyperlinks = True
            ' The font setting is an integer cast straight to the converter's font enum.
            htmlToRtf1.FontFace = CType(INI_ManagerRTFFontFace, SautinSoft.HtmlToRtf.eFontFace)
            htmlToRtf1.FontSize = INI_ManagerRTFFontSize
            ' When the WordPad option is unchecked the converter keeps its default image mode.
            If bcwpcompatible.Checked = True Then
                htmlToRtf1.ImageCompatible = SautinSoft.HtmlToRtf.eImageCompatible.WordPad
            End If
            If bRtf Then
                htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Rtf
                htmlToRtf1.ConvertFile(sFile, sBase & ".rtf")
                ' The fixes run in order on the written .rtf: ReplaceKnownRTFProblem first, then
                ' the character replacements from a_rtf.txt beside the program. The RTF pass
                ' always uses the default code page.
                ReplaceKnownRTFProblem(sBase & ".rtf")
                FileCharReplace(Path.Combine(Application.StartupPath, fileTO & "_rtf.txt"), sBase & ".rtf", System.Text.Encoding.Default)
            End If
            If bTxt Then
                ' The text is made from a copy whose pictures are replaced by their alternative text.
                Dim sText As String
                ' The template's own encoding is detected so the text reads correctly whatever the
                ' editor saved.
                If IsUnicode(sFile) Then
                    sText = File.ReadAllText(sFile, System.Text.Encoding.Unicode)
                Else
                    sText = File.ReadAllText(sFile, System.Text.Encoding.Default)
                End If
                ' The copy is written to the template path plus "1" (a.htm becomes a.htm1). A bare
                ' "& " becomes "&amp; " so the converter sees a valid entity.
                File.WriteAllText(sFile & "1", ReplacePictureInHTMForTxtFile(sText).Replace("& ", "&amp; "), encodingUnicodeCheck)
                If INI_ManagerUnicodeAuto Then
                    htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Unicode
                Else
                    htmlToRtf1.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Text
                End If
                htmlToRtf1.ConvertFile(sFile & "1", sBase & ".txt")
                ' The _txt.txt replacement file is applied with the same encoding the .txt was
                ' produced in.
                FileCharReplace(Path.Combine(Application.StartupPath, fileTO & "_txt.txt"), sBase & ".txt", encodingUnicodeCheck)
                ' A copy that cannot be deleted is left in place; it does not stop the success
                ' popup.
                Try
                    File.Delete(sFile & "1")
                Catch ex As Exception

                End Try
            End If
            ' The popup is reached only when every requested output was written without an
            ' exception.
            Dim objPopup As New Binarymission.WinFormControls.PopupControls.BinaryAlertPopup
            objPopup.AlertPopupStyle = Binarymission.WinFormControls.PopupControls.BinaryAlertPopupStyle.Information
            objPopup.Show("Information", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RTFTxtCreated), animationWhileStarting_Duration, durationToShowAlertPopupValue, animationWhileClosing_Duration)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ddcRtfAndText_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcRtfAndText.Click
        CreateRtfTxt(CurrentTemplate(), True, True)
    End Sub

    Private Sub ddcRtfOnly_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcRtfOnly.Click
        CreateRtfTxt(CurrentTemplate(), True, False)
    End Sub

    Private Sub ddcTxtOnly_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcTxtOnly.Click
        CreateRtfTxt(CurrentTemplate(), False, True)
    End Sub

    ''' <summary>
    ''' RTF/TXT auto: stored as RTFTextAuto in ElraVel.xml.
    ''' </summary>
    Private Sub cbRtfTxtAuto_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles cbRtfTxtAuto.Click
        INI_ManagerRTFTextAuto = cbRtfTxtAuto.Checked
        XMLManagerWriter(IniManagerFile)
    End Sub

    Private Sub bcwpcompatible_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcwpcompatible.Click
        ' Read by the next RTF made (special variables' save, RTF/TXT commands).
        UiStatusBar1.Panels(4).Text = If(bcwpcompatible.Checked, "WordPad", String.Empty)
    End Sub

    ''' <summary>
    ''' Opens the .rtf or .txt beside the current template with the program the system has for it.
    ''' </summary>
    Private Sub OpenVariant(ByVal sExtension As String)
        Dim sFile As String = CurrentTemplate()
        If String.IsNullOrEmpty(sFile) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The extension is swapped after the last dot, so proj\a.htm with ".rtf" opens proj\a.rtf.
        ' The file must have been made before, for example by CreateRtfTxt.
        sFile = sFile.Substring(0, sFile.LastIndexOf(".")) & sExtension
        OpenFile(sFile)
    End Sub

    Private Sub OpenFile(ByVal sFile As String)
        ' File.Exists is False for a folder as well as for a missing file, so only existing files
        ' get past this check.
        If Not File.Exists(sFile) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & sFile, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            ' Process.Start on a document path opens it with the program associated with its
            ' extension.
            Process.Start(sFile)
        Catch ex As Exception
            MessageBox.Show(ex.Message & Environment.NewLine & sFile, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' ---- CylaVik --------------------------------------------------------------------------------

    ''' <summary>
    ''' Starts the project's cylavik.exe with the given parameters; returns False when it is
    ''' missing or could not start.
    ''' </summary>
    Public Function StartCylaVik(ByVal sParameter As String, ByVal bWait As Boolean) As Boolean
        ' The executable is always taken from the current project folder, so changing the folder
        ' changes which cylavik.exe runs and which version the update check compares.
        Dim sExe As String = Path.Combine(MyProjectPath, "cylavik.exe")
        If Not File.Exists(sExe) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & sExe, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Try
            WriteToEventLog("Start: " & sExe & " " & sParameter, EventLogEntryType.Information)
            ' The path is quoted so folders with spaces work. When bWait is True, Shell blocks
            ' until the program exits; PreviewCylaVik relies on this so the files exist before it
            ' lists them.
            Shell(Chr(34) & sExe & Chr(34) & " " & sParameter, AppWinStyle.NormalFocus, bWait)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Testcenter's parameters: the other user and, when checked, the other date.
    ''' </summary>
    Private Function TestParameter() As String
        Dim sParameter As String = String.Empty
        ' Quotes are removed from the user name so it cannot close the quoted /user: argument
        ' early. An empty or blank box adds nothing.
        If ebOtherUser.Text.Trim <> String.Empty Then sParameter &= " /user:" & Chr(34) & ebOtherUser.Text.Trim.Replace(Chr(34), "") & Chr(34)
        ' The date is passed as dd.MM.yyyy only when the box's check is on. The final Trim drops
        ' the leading space, giving "/user:"x" /refdate:..." or an empty string.
        If CalendarCombo1.Checked Then sParameter &= " /refdate:" & CalendarCombo1.Value.ToString("dd.MM.yyyy")
        Return sParameter.Trim
    End Function

    ''' <summary>
    ''' Lets cylavik.exe write the signatures into the Preview folder beside the program (deleted
    ''' at the end) and opens the first of them with the given extension; without an extension the
    ''' folder is opened.
    ''' </summary>
    Private Sub PreviewCylaVik(ByVal sParameter As String, ByVal sExtension As String)
        ' cylavik.exe writes to its /output: path lower-cased.
        Dim sPrevPath As String = Path.Combine(PathForOpen, "Preview").ToLower
        Try
            ' The old preview is removed so only the files of this run are found. A failure here
            ' is only logged, and the run continues into whatever folder exists.
            If Directory.Exists(sPrevPath) Then Directory.Delete(sPrevPath, True)
            Directory.CreateDirectory(sPrevPath)
        Catch ex As Exception
            WriteToEventLog("Preview: " & ex.Message, EventLogEntryType.Information)
        End Try
        ' The call waits for cylavik.exe to exit. A missing or failed start returns False, so
        ' nothing is listed or opened.
        If Not StartCylaVik("/preview /ioc /output:" & Chr(34) & sPrevPath & Chr(34) & " " & sParameter, True) Then Exit Sub
        If String.IsNullOrEmpty(sExtension) Then
            OpenFile(sPrevPath)
            Exit Sub
        End If
        ' A pattern with a three-letter extension such as "*.htm" also matches longer extensions
        ' like .html. The first file returned is the one opened.
        Dim sFiles() As String = Directory.GetFiles(sPrevPath, "*" & sExtension)
        If sFiles.Length = 0 Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & Path.Combine(sPrevPath, "*" & sExtension), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        OpenFile(sFiles(0))
    End Sub

    Private Sub rcmdstartcisign_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles rcmdstartcisign.Click
        StartCylaVik(String.Empty, False)
    End Sub

    Private Sub rcmdconfigcisign_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles rcmdconfigcisign.Click
        ' Both configuration commands, and the cloud import below, start the same /config call.
        StartCylaVik("/config", False)
    End Sub

    Private Sub rcmdconfigcisign2_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles rcmdconfigcisign2.Click
        StartCylaVik("/config", False)
    End Sub

    Private Sub bcRun2_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcRun2.Click
        ' Run and preview from the Testcenter both take their parameters from TestParameter, so
        ' they use the same other user and date.
        StartCylaVik(TestParameter(), False)
    End Sub

    Private Sub bcPrevMgr_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcPrevMgr.Click
        PreviewCylaVik(TestParameter(), ".htm")
    End Sub

    Private Sub bcUserAdmin_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcUserAdmin.Click
        StartCylaVik("/admin", False)
    End Sub

    ''' <summary>
    ''' The cloud portal's connection and import are in CylaVik's configuration.
    ''' </summary>
    Private Sub bcCloudImport_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcCloudImport.Click
        StartCylaVik("/config", False)
    End Sub

    ' ---- Testcenter: CI-Edit --------------------------------------------------------------------

    ''' <summary>
    ''' Picks a user from the address list, loads him from AD and opens his fields for editing.
    ''' </summary>
    Private Sub bcUserEdit_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcUserEdit.Click
        Try
            Dim fList As New AdressListAD
            ' Cancelling, or confirming with no user selected, ends here before any directory
            ' connection is made.
            If fList.ShowDialog(Me) <> Windows.Forms.DialogResult.OK OrElse fList.SelectedUser Is Nothing Then Exit Sub
            ' The controller is created on first use with the Exchange domain, user and password
            ' from the settings, then kept for later edits.
            If _adController Is Nothing Then
                _adController = New ADController(INI_ManagerExchangeServerDomain, INI_MangerExchangeServerUser, INI_ManagerExchangeServerPass, "")
            End If
            ' The lookup is by the sAMAccountName that the list calls UserAlias. Nothing found
            ' means an error message and no edit form.
            Dim uValue As User = _adController.GetUserBysAMAccountName(fList.SelectedUser.UserAlias)
            If uValue Is Nothing Then
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoValidValue) & " " & fList.SelectedUser.UserAlias, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Both globals are set before frm_UserEdit is created. SelectedUserNewValue is filled
            ' by its own second lookup rather than from uValue.
            SelectedUserValue = uValue
            SelectedUserNewValue = _adController.GetUserBysAMAccountName(fList.SelectedUser.UserAlias)
            cue = New frm_UserEdit
            cue.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' ---- Vergleich ------------------------------------------------------------------------------

    Private Sub bcComapre_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcComapre.Click
        Dim fCompare As New frmCompare
        ' The left side is filled from the project folder before the modal dialog opens.
        fCompare.FillLeftSide(MyProjectPath)
        fCompare.ShowDialog(Me)
    End Sub

    ' ---- Modus ----------------------------------------------------------------------------------

    ''' <summary>
    ''' CI-Mail-Policy mode hides what runs CylaVik on this computer.
    ''' </summary>
    Private Sub SetViewMode(ByVal mode As myCurrentViewModeEnum)
        myCurrentViewMode = mode
        ' The preview group follows the same rule as the CylaVik group: both are visible only in
        ' CylaVik mode.
        rgCylaVik.Visible = (mode = myCurrentViewModeEnum.CylaVik)
        rgrpPreview.Visible = (mode = myCurrentViewModeEnum.CylaVik)
    End Sub

    Private Sub cbCIMPMode_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles cbCIMPMode.Click
        SetViewMode(myCurrentViewModeEnum.CIMailPolicy)
    End Sub

    ' ---- Cloud-Info -----------------------------------------------------------------------------

    Private Sub bcCloud_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcCloud.Click
        ' The panel is reopened even when "never display" is checked; that setting only affects
        ' the panel at start.
        uiPanelCloud.Closed = False
        uiPanelCloud.Activate()
    End Sub

    Private Sub bnCloseCloudInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCloseCloudInfo.Click
        uiPanelCloud.Closed = True
    End Sub

    Private Sub cbNeverShowCloud_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNeverShowCloud.CheckedChanged
        ' The setting is stored through SaveSetting under the product name and read back by
        ' Mainform_Load on the next start.
        If Not IsLoaded Then Exit Sub
        SaveSetting(Application.ProductName, Application.ProductName, "NeverShowCloud", cbNeverShowCloud.Checked.ToString)
    End Sub

    ' ---- Hilfe / Support ------------------------------------------------------------------------

    Private Sub ShowSupport()
        ' Both support panels are brought forward before the page loads, so the browser is visible
        ' when the page appears.
        uipnSupport.Activate()
        uipSupport.Activate()
        If formBrowser IsNot Nothing Then formBrowser.ShowSupportPage()
    End Sub

    Private Sub rcmdSupport_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles rcmdSupport.Click
        ShowSupport()
    End Sub

    Private Sub bcHowTo_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcHowTo.Click
        ShowSupport()
    End Sub

    ' ---- Optionen / Beenden ---------------------------------------------------------------------

    ''' <summary>
    ''' ElraVel.xml opens in the system's editor; once it is closed the settings are read again.
    ''' </summary>
    Private Sub bcOptions_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcOptions.Click
        Try
            ' Process.Start returns Nothing when no new process is started (for example, when a
            ' running editor takes the file). Then there is no wait, and the file is read back at
            ' once.
            Dim p As Process = Process.Start(IniManagerFile)
            If p IsNot Nothing Then p.WaitForExit()
            ' Only the two ribbon checks are refreshed here. OptionsChanged is left set for other
            ' code to react to the rest.
            XMLManagerReader(IniManagerFile)
            cbRtfTxtAuto.Checked = INI_ManagerRTFTextAuto
            cbUnicodeAuto.Checked = INI_ManagerUnicodeAuto
            OptionsChanged = True
        Catch ex As Exception
            MessageBox.Show(ex.Message & Environment.NewLine & IniManagerFile, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bcExit_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcExit.Click
        Me.Close()
    End Sub

    ' ---- Internet Update ------------------------------------------------------------------------

    ''' <summary>
    ''' Reads the info file at the configured web server (lines "version;url") and returns its
    ''' cylavik line (cic.zip) when that version is newer than the project's cylavik.exe, else "".
    ''' </summary>
    Public Function CheckForUpdate() As String
        ' A trailing slash in the configured address is trimmed so exactly one "/" precedes the
        ' file name. Download errors are not caught here; each caller handles them.
        Dim sUrl As String = INI_ManagerWebServerUrl.TrimEnd("/"c) & "/ci-web-info.txt"
        Dim sInfo As String = WebClient1.DownloadString(sUrl)
        Dim sCurrent As String = "0.0.0.0"
        Dim sExe As String = Path.Combine(MyProjectPath, "cylavik.exe")
        If File.Exists(sExe) Then sCurrent = FileVersionInfo.GetVersionInfo(sExe).ProductVersion
        ' Both CRLF and LF line ends are accepted and blank lines dropped. The first line that
        ' qualifies is returned.
        For Each sLine As String In sInfo.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If sLine.ToLower.EndsWith("cic.zip") AndAlso sLine.Contains(";") Then
                Dim vWeb As Version = Nothing
                Dim vCurrent As Version = Nothing
                If Version.TryParse(sLine.Substring(0, sLine.IndexOf(";")), vWeb) AndAlso Version.TryParse(sCurrent, vCurrent) AndAlso vWeb > vCurrent Then
                    Return sLine
                End If
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' The check at the start (UpdateCheckAuto): shows the update tab only when there is one.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim sLine As String = CheckForUpdate()
            ' DoWork runs off the UI thread, so the labels are updated through BeginInvoke. No
            ' update, or a failed check, is only logged and shows nothing.
            If sLine <> String.Empty Then Me.BeginInvoke(New Action(Of String)(AddressOf ShowUpdate), sLine)
        Catch ex As Exception
            WriteToEventLog("Update check: " & ex.Message, EventLogEntryType.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The check asked for with Internet Update: tells the result either way.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        Dim sLine As String
        Try
            sLine = CheckForUpdate()
        Catch ex As Exception
            ' Unlike the start-up check, a failure is reported to the user, again on the UI
            ' thread.
            Me.BeginInvoke(New Action(Of String)(AddressOf ShowUpdateError), ex.Message)
            Exit Sub
        End Try
        If sLine <> String.Empty Then
            Me.BeginInvoke(New Action(Of String)(AddressOf ShowUpdate), sLine)
        Else
            Me.BeginInvoke(New Action(Of String)(AddressOf ShowNoUpdate), String.Empty)
        End If
    End Sub

    Private Sub ShowUpdate(ByVal sLine As String)
        sUpdateLine = sLine
        lblcmdUpdate1.Text = If(gSettings.UserLanguage.ToLower.StartsWith("de"), "Neue Version: ", "New version: ") & sLine.Substring(0, sLine.IndexOf(";"))
        lblcmdUpdate2.Text = sLine.Substring(sLine.IndexOf(";") + 1)
        lblcmdUpdate3.Text = INI_ManagerWebServerUrl
        lblcmdUpdate4.Text = String.Empty
        ' The update tab, hidden at load, appears only from here.
        ctUpdate.Visible = True
    End Sub

    Private Sub ShowNoUpdate(ByVal sText As String)
        If gSettings.UserLanguage.ToLower.StartsWith("de") Then
            MessageBox.Show("Es ist keine neuere Version vorhanden.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("There is no newer version.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ShowUpdateError(ByVal sText As String)
        MessageBox.Show(sText & Environment.NewLine & INI_ManagerWebServerUrl, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Fetches the newer package named in the info file into the Update folder beside the program.
    ''' </summary>
    Private Sub DownloadUpdate()
        ' Without a successful check there is no line, and the command does nothing.
        If sUpdateLine = String.Empty Then Exit Sub
        Try
            Dim sUrl As String = sUpdateLine.Substring(sUpdateLine.IndexOf(";") + 1)
            Dim sUpdatePath As String = Path.Combine(PathForOpen, "Update")
            Directory.CreateDirectory(sUpdatePath)
            ' The file name is the part after the last "/", so a path ending in /cic.zip is saved
            ' as Update\cic.zip beside the program.
            Dim sTarget As String = Path.Combine(sUpdatePath, sUrl.Substring(sUrl.LastIndexOf("/") + 1))
            ' DownloadFile runs synchronously on the UI thread, so the window does not respond
            ' until the download ends. An existing file of the same name is overwritten.
            WebClient1.DownloadFile(sUrl, sTarget)
            MessageBox.Show(sTarget & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RestartAfterUpdate), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Download and folder errors are shown through the same message as failed checks, with
            ' the configured server address.
            ShowUpdateError(ex.Message)
        End Try
    End Sub

End Class
