' Drives the configuration form's tile menu, reacts to setting edits, and imports font-related
' Office mail settings from the registry. It also provides folder pickers, an OWA test form,
' auto-fill from Active Directory, and group/OU listing. Most handlers follow one pattern: act
' only once StartupComplete is true, then set SomeChanged and call CheckButtonState so the form
' reflects unsaved changes. The font import runs in a fixed order. FontReadWriteFromReg exports
' the key to cifont.reg and loads it into TextBox1. ClearFontReg then filters TextBox1 into
' TextBox2 and copies TextBox2 into mySettings.INI_3_RegFontKey. SetLngTileButtons reads the
' current state of many checkboxes and grids, so its labels are only as fresh as the moment it is
' called.
Option Compare Text
Option Explicit On
Option Strict Off

Imports System.IO
Imports System.ServiceModel
Imports System.DirectoryServices
Imports System.Drawing.Printing

Imports WF = System.Windows.Forms
Imports Independentsoft.Exchange

Partial Public Class frm_Config6

#Region "Variablen Deklarationen"
#End Region

#Region "Methoden Deklarationen"

    Private Sub SetControlsLayout()
        ' Places the textbox 10 pixels to the right of the checkbox's right edge, so it follows
        ' the checkbox whenever the checkbox width changes, for example after a caption change.
        tbDeleteIgnoreThisGroup.Left = cbDeleteOtherSignatures.Left + cbDeleteOtherSignatures.Width + 10
    End Sub


    ''' <summary>
    ''' Builds the fifteen tile captions, German when the language code starts with "de" in any case
    ''' and English otherwise. It hands them to MyMenu1.UpdateButtons keyed by button name, then
    ''' rebuilds the short status strings shown under each tile.
    ''' </summary>
    Private Sub SetLngTileButtons(ByVal language As String)
        Dim lstButtonDesc As New List(Of clsButtonDescription)

        If language.ToLower.StartsWith("de") = True Then
            lstButtonDesc.Add(New clsButtonDescription("Button1", " Allgemein"))
            ' Label1 reports the data source mode: "(AD)" when cbUseAD is checked, "(DB)"
            ' otherwise.
            If Me.cbUseAD.Checked = True Then
                MyMenu1.Label1.Text = "(AD)"
            Else
                MyMenu1.Label1.Text = "(DB)"
            End If
            MyToolTip.SetToolTip(MyMenu1.Button1, "Active-Directory + Signatureinstellungen")

            lstButtonDesc.Add(New clsButtonDescription("Button2", " Extras"))
            lstButtonDesc.Add(New clsButtonDescription("Button3", " Outlook Web Access"))
            lstButtonDesc.Add(New clsButtonDescription("Button4", " Office 365 / Cloud"))
            lstButtonDesc.Add(New clsButtonDescription("Button5", " CI-Cloud-Portal / EWS"))
            lstButtonDesc.Add(New clsButtonDescription("Button6", " Ersetzungen"))
            lstButtonDesc.Add(New clsButtonDescription("Button7", " Erzeuge / Ersetze in Datei"))

            ' Button7's tooltip is set only in this German branch; the English branch leaves the
            ' button's tooltip as it already is.
            MyToolTip.SetToolTip(MyMenu1.Button7, "innerhalb Dateien")
            lstButtonDesc.Add(New clsButtonDescription("Button8", " Auto-Gruppen / Variablen"))

            lstButtonDesc.Add(New clsButtonDescription("Button9", " Schriftart"))
            lstButtonDesc.Add(New clsButtonDescription("Button10", " Ausnahmen / Format"))
            lstButtonDesc.Add(New clsButtonDescription("Button11", " Word / Kopie"))
            lstButtonDesc.Add(New clsButtonDescription("Button12", " Parameter"))
            lstButtonDesc.Add(New clsButtonDescription("Button13", " Benutzer"))
            lstButtonDesc.Add(New clsButtonDescription("Button14", " Information / Statistik"))

            ' In demo mode the subtitle and lblSupport2 are also overwritten; in registered mode
            ' those two labels are not touched here.
            If garbeLor.Demoversion = True Then
                lstButtonDesc.Add(New clsButtonDescription("Button15", " Registrierung (Demo)"))
                MyMenu1.Label15.Text = "(Demo)"
                lblSubtitle.Text = "Unregistriert"
                lblSupport2.Text = ""
            Else
                lstButtonDesc.Add(New clsButtonDescription("Button15", " Registrierung"))
                MyMenu1.Label15.Text = " (Registriert)"
            End If
        Else
            lstButtonDesc.Add(New clsButtonDescription("Button1", " General"))
            If Me.cbUseAD.Checked = True Then
                MyMenu1.Label1.Text = "(AD)"
            Else
                MyMenu1.Label1.Text = "(DB)"
            End If
            MyToolTip.SetToolTip(MyMenu1.Button1, "Active-Directory + Signature settings")

            lstButtonDesc.Add(New clsButtonDescription("Button2", " Tools"))
            lstButtonDesc.Add(New clsButtonDescription("Button3", " Outlook Web Access"))
            lstButtonDesc.Add(New clsButtonDescription("Button4", " Office 365 / Cloud"))
            lstButtonDesc.Add(New clsButtonDescription("Button5", " CI-Cloud-Portal / EWS"))
            lstButtonDesc.Add(New clsButtonDescription("Button6", " Replacements"))
            lstButtonDesc.Add(New clsButtonDescription("Button7", " Create / Replace in File"))
            lstButtonDesc.Add(New clsButtonDescription("Button8", " Auto-Groups / Variables"))
            lstButtonDesc.Add(New clsButtonDescription("Button9", " Fonts"))
            lstButtonDesc.Add(New clsButtonDescription("Button10", " Exceptions / Format"))
            lstButtonDesc.Add(New clsButtonDescription("Button11", " Word / Copy"))
            lstButtonDesc.Add(New clsButtonDescription("Button12", " Parameter"))
            lstButtonDesc.Add(New clsButtonDescription("Button13", " Users"))
            lstButtonDesc.Add(New clsButtonDescription("Button14", " Information / Statistic"))

            If garbeLor.Demoversion = True Then
                lstButtonDesc.Add(New clsButtonDescription("Button15", " Registration (Demo)"))
                MyMenu1.Label15.Text = " (Demo)"
                lblSubtitle.Text = "Not registered"
                lblSupport2.Text = ""
            Else
                lstButtonDesc.Add(New clsButtonDescription("Button15", " Registration"))
                MyMenu1.Label15.Text = " (Registered)"
            End If
        End If

        ' All captions are applied in one call, after both language branches have filled the list
        ' completely.
        MyMenu1.UpdateButtons(lstButtonDesc)

        Try
            ' Adds NumericUpDown1.Value years to the picker date; the Decimal is converted
            ' implicitly because Option Strict is off. The label shows the start date, the year
            ' count in parentheses and the resulting year. If DateAdd leaves the DateTime range,
            ' the catch shows the start date with a localized error marker instead.
            Dim calcDate As Date = DateAdd(DateInterval.Year, NumericUpDown1.Value, DateTimePicker1.Value)
            MyMenu1.lblInfo.Text = DateTimePicker1.Value & " (" & NumericUpDown1.Value & ") = " & calcDate.Year.ToString
        Catch ex As Exception
            If language.ToLower.StartsWith("de") = True Then
                MyMenu1.lblInfo.Text = DateTimePicker1.Value.ToString & " (Fehler" & ")"
            Else
                MyMenu1.lblInfo.Text = DateTimePicker1.Value.ToString & " (Error" & ")"
            End If
        End Try

        '(Status [A|U] / Debug [0|1] / Onscreen [0|1])
        Dim str_Status As String = "A"
        If cbUnicode.Checked = True Then str_Status = "U"
        ' Status slots: "A" or "U" from cbUnicode, then the debug and on-screen debug flags as
        ' 0/1. For example, Unicode on, debug on and on-screen off gives " (U|1|0)". The following
        ' labels use the same 0/1 and row-count style; the Cloud label's second slot is the
        ' constant 0.
        MyMenu1.Label2.Text = String.Format(" ({0}|{1}|{2})", str_Status, Convert.ToInt32(cbDebug.Checked), Convert.ToInt32(cbShowOnScreenDebug.Checked))

        '(OWA)
        MyMenu1.Label3.Text = String.Format("OWA ({0})", Convert.ToInt32(cbUpdateOWA.Checked))

        '(Cloud)
        MyMenu1.Label4.Text = String.Format("({0}|{1})", Convert.ToInt32(cbUpdateCloud.Checked), 0)

        '(EWS)
        MyMenu1.Label5.Text = String.Format("EWS ({0}|{1})", Convert.ToInt32(garbeLor.mySettings.INI_IsCIPVerified), Convert.ToInt32(cbUseEWS.Checked))

        '(Replace.del / Replace.in / Replace.day)
        MyMenu1.Label6.Text = "(" & gvDeleteIfEmpty.NumberOfRows & "|" & gvReplace.NumberOfRows & "|" & gvReplaceByDay.NumberOfRows & ")"

        '(RBC / RAC)
        MyMenu1.Label7.Text = "(" & gvRbCfG.NumberOfRows & "|" & gvRACfG.NumberOfRows & ")"

        '(Autogroup / Var.Run)
        MyMenu1.Label8.Text = "(" & gvAutoGroup.NumberOfRows & "|" & gvReplaceInVarAtRuntime.NumberOfRows & ")"

        '(Fonts)
        If cbFonts.Checked = True Then
            ' Label9 only reflects whether cbFonts is checked, not how many font keys are stored.
            MyMenu1.Label9.Text = "(1)"
        Else
            MyMenu1.Label9.Text = "(0)"
        End If
        ' Label10 lists the row counts of the exceptions grid, the RBC format grid and the RAC
        ' format grid, in that order.
        MyMenu1.Label10.Text = "(" & gvExceptions.NumberOfRows & "|" & gvRbcFormat.NumberOfRows & "|" & gvRacFormat.NumberOfRows & ")"
        '(Word Kopie / Extfiles)
        MyMenu1.Label11.Text = "(" & gvDevCopyFiles.NumberOfRows & ")"
        ' Label12 shows "(1)" when tbOWAPath has any text and "(0)" when it is empty; IIf returns
        ' an Object that is concatenated as text.
        MyMenu1.Label12.Text = "(" & IIf(String.IsNullOrEmpty(tbOWAPath.Text), "0", "1") & ")"

        ' Counts enabled user features, from 0 to 3: one for a non-empty multi-user signature
        ' path, plus one each for automatic account detection and send-as-other-users. For
        ' example, a path plus automatic detection gives a first slot of 2.
        Dim i_usercount As Integer = 0
        If tbPathMultiUserSig.Text.Length > 0 Then i_usercount = 1
        If Me.cbDetectAccountAutomatic.Checked = True Then i_usercount += 1
        If Me.cbSendASotherUsers.Checked = True Then i_usercount += 1
        MyMenu1.Label13.Text = "(" & i_usercount & "|" & Convert.ToInt32(Me.cbAllowUserData.Checked) & ")"

        ' IIf returns Object, hence the ToString to obtain the "1" or "0" string.
        Dim cStat As String = IIf(chkStatisticbyMail.Checked = True, "1", "0").ToString
        Dim cSendLogs As String = IIf(chkSendLogsbyMail.Checked = True, "1", "0").ToString
        MyMenu1.Label14.Text = "(" & cStat & "|" & cSendLogs & ")"

        ' Only view mode 1 shows the labels; any other value hides them, though their text is
        ' still computed above.
        If garbeLor.mySettings.INI_ViewMode = 1 Then
            MyMenu1.LabelsShow()
        Else
            MyMenu1.LabelsHide()
        End If

    End Sub

    ''' <summary>
    ''' The StartupComplete guard keeps programmatic selection during form load from marking the
    ''' configuration as changed. After a user change, the UI language is switched, then the choice
    ''' is stored in selectedLanguage.
    ''' </summary>
    Private Sub cboLanguage_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        If StartupComplete = True Then
            Call SetLanguage(cboLanguage.Text)
            ' Set Language (if changed) and set SomeChanged = True
            selectedLanguage = cboLanguage.Text
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Same change-tracking pattern as the other handlers: ignored during startup, otherwise marks
    ''' the form changed and refreshes the button state.
    ''' </summary>
    Private Sub cBoxLss_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        If StartupComplete = True Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Any text change in the protocol box, typed or selected, counts as an unsaved change once
    ''' startup is complete.
    ''' </summary>
    Private Sub cboProtocol_TextChanged(sender As Object, e As System.EventArgs) Handles cboProtocol.TextChanged
        If StartupComplete = True Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    Private Sub cboProxyProtocol_TextChanged(sender As Object, e As System.EventArgs)
        If StartupComplete = True Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected index 0–5 to the registry version strings 10.0, 11.0, 12.0, 14.0, 15.0 and
    ''' 16.0. Any other index, such as -1 with nothing selected, skips the import but still marks
    ''' the form changed.
    ''' </summary>
    Private Sub cmdReadFonts_Click(sender As Object, e As System.EventArgs) Handles cmdReadFonts.Click
        Select Case cboWichOutlook.SelectedIndex
            Case 0
                FontReadWriteFromReg("10.0")
            Case 1
                FontReadWriteFromReg("11.0")
            Case 2
                FontReadWriteFromReg("12.0")
            Case 3
                FontReadWriteFromReg("14.0")
            Case 4
                FontReadWriteFromReg("15.0")
            Case 5
                FontReadWriteFromReg("16.0")
        End Select
        SomeChanged = True
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' Imports one version's MailSettings key. ExportSettings writes it to cifont.reg under
    ''' PathForOpen. After Delay(3) the file must exist, or a message in the cboLanguage language is
    ''' shown and the method returns with both textboxes empty. The file's text then feeds
    ''' ClearFontReg, and the filtered result is saved to a per-version text file.
    ''' </summary>
    Private Sub FontReadWriteFromReg(ByVal str_Version As String)
        Try
            Dim str_RegFile As String = Path.Combine(PathForOpen, "cifont.reg")
            TextBox1.Text = String.Empty
            TextBox2.Text = String.Empty
            ExportSettings(str_RegFile, "HKEY_CURRENT_USER\Software\Microsoft\Office\" & str_Version & "\Common\MailSettings\")
            Call Delay(3)
            If File.Exists(Path.Combine(PathForOpen, "cifont.reg")) = False Then
                If cboLanguage.Text.ToLower.StartsWith("de") = True Then
                    MessageBox.Show("Datei nicht gefunden. Richtige Outlook Version ausgewählt?", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("File not found. Did you select correct Outlook Version?", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End If

            ' TextBox1 holds the raw export; ClearFontReg reads it line by line, so it must be
            ' filled before that call.
            TextBox1.Text = File.ReadAllText(str_RegFile)

            Try
                ' The temporary export is removed; a failed delete is ignored so it does not abort
                ' the import.
                File.Delete(str_RegFile)
            Catch ex As Exception
            End Try
            ' Must run after TextBox1 is loaded, because it reads TextBox1 and produces the
            ' filtered text in TextBox2 that is written out next.
            ClearFontReg(str_Version)
            Try
                ' The file name embeds the version with dots replaced, so "16.0" gives
                ' "__reg16-0.txt". An existing file is deleted first because FileMode.CreateNew
                ' throws when the file already exists.
                Dim f_Path As String = Path.Combine(PathForOpen, "__reg" & str_Version.Replace(".", "-") & ".txt")
                If (File.Exists(f_Path)) Then
                    File.Delete(f_Path)
                End If
                Dim fs = New FileStream(f_Path, FileMode.CreateNew)
                Dim w = New StreamWriter(fs)
                ' Writes the whole filtered text with a trailing newline; closing the StreamWriter
                ' also closes the underlying FileStream.
                w.WriteLine(TextBox2.Text)
                w.Close()
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the exported registry text in TextBox1 down to header, key and font-related value
    ''' lines in TextBox2. It ticks one checkbox per recognised key version and value name, then
    ''' replaces mySettings.INI_3_RegFontKey with the kept lines. Any exception, including one from
    ''' a malformed value line, shows a message and skips the settings update.
    ''' </summary>
    Private Sub ClearFontReg(ByVal str_Version As String)
        Try
            Dim b_getKeys As Boolean = False
            TextBox2.Clear()

            ' All indicator checkboxes are cleared first, so after the loop only items actually
            ' found in this export remain ticked.
            cbComposeFontComplex.Checked = False : cbComposeFontSimple.Checked = False : cbReplyFontComplex.Checked = False : cbReplyFontSimple.Checked = False
            cbTextFontComplex.Checked = False : cbTextFontSimple.Checked = False : cbNewTheme.Checked = False : cbnewstationery.Checked = False
            cb2016reg.Checked = False : cb2013reg.Checked = False : cb2010reg.Checked = False : cb2007reg.Checked = False : cb2003reg.Checked = False : cb2000reg.Checked = False
            ' Lines matching no branch below, such as blank separator lines after the first two,
            ' are dropped.
            For pl As Integer = 0 To TextBox1.Lines.Length - 1
                ' The first two lines are always kept; in a regedit export these are the format
                ' header and the blank line after it.
                If pl <= 1 Then
                    TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                End If

                ' Key header lines are always kept, and the matching version checkbox is ticked by
                ' path prefix. For example,
                ' "[HKEY_CURRENT_USER\Software\Microsoft\Office\14.0\Common\MailSettings]" ticks
                ' cb2010reg.
                If TextBox1.Lines(pl).StartsWith("[") Then                 '### Wert, $sKey und Somekey übernehmen
                    TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)  'TextBox1.Lines(pl) hier wichtig!
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\16.0") Then cb2016reg.Checked = True
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\15.0") Then cb2013reg.Checked = True
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\14.0") Then cb2010reg.Checked = True
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\12.0") Then cb2007reg.Checked = True
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\11.0") Then cb2003reg.Checked = True
                    If TextBox1.Lines(pl).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\10.0") Then cb2000reg.Checked = True
                ElseIf TextBox1.Lines(pl).EndsWith("]") Then
                    TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)  'TextBox1.Lines(pl) hier wichtig!
                ElseIf TextBox1.Lines(pl).StartsWith("""") Then
                    ' Extracts the quoted value name, including its opening quote, by cutting at
                    ' the next quote searched from index 2. For example, "ComposeFontSimple"=hex:…
                    ' yields "ComposeFontSimple preceded by a quote. A line with no closing quote
                    ' there makes Substring throw.
                    Dim str_tstVal As String = TextBox1.Lines(pl).Substring(0, TextBox1.Lines(pl).IndexOf(""""c, 2))

                    ' Any value name containing "font" is kept, even when none of the six specific
                    ' checkboxes match. b_getKeys is set so the value's continuation lines are
                    ' kept too.
                    If str_tstVal.ToLower.Contains("font") = True Then
                        If str_tstVal.ToLower.Contains("composefontcomplex") = True Then cbComposeFontComplex.Checked = True
                        If str_tstVal.ToLower.Contains("composefontsimple") = True Then cbComposeFontSimple.Checked = True
                        If str_tstVal.ToLower.Contains("replyfontcomplex") = True Then cbReplyFontComplex.Checked = True
                        If str_tstVal.ToLower.Contains("replyfontsimple") = True Then cbReplyFontSimple.Checked = True

                        If str_tstVal.ToLower.Contains("textfontcomplex") = True Then cbTextFontComplex.Checked = True
                        If str_tstVal.ToLower.Contains("textfontsimple") = True Then cbTextFontSimple.Checked = True
                        b_getKeys = True
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    ElseIf str_tstVal.ToLower.Contains("newstationery") = True Then
                        cbnewstationery.Checked = True
                        b_getKeys = True
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    ElseIf str_tstVal.ToLower.Contains("newtheme") = True Then
                        cbNewTheme.Checked = True
                        b_getKeys = True
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    ElseIf str_tstVal.ToLower.Contains("usecssinhtml") = True Then
                        '"UseCssInHTML"=dword:00000001
                        b_getKeys = True
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    ElseIf str_tstVal.ToLower.Contains("filterhtmlonsend") = True Then
                        '"FilterHTMLOnSend"=dword:00000000
                        b_getKeys = True
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    Else
                        ' Any other value clears b_getKeys, so its indented continuation lines are
                        ' dropped as well.
                        b_getKeys = False
                    End If
                ElseIf TextBox1.Lines(pl).StartsWith(" ") Then               '#### nachfolgende Keys nur übernehmen
                    If b_getKeys = True Then
                        TextBox2.AppendText(TextBox1.Lines(pl) & Environment.NewLine)
                    End If
                End If
            Next
            ' The settings list is replaced wholesale. Because every appended line ends with a
            ' newline, TextBox2.Lines ends with an empty entry, which is stored too.
            mySettings.INI_3_RegFontKey.Clear()
            For d As Integer = 0 To TextBox2.Lines.Length - 1
                mySettings.INI_3_RegFontKey.Add(TextBox2.Lines(d))
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimePicker1.ValueChanged
        If StartupComplete = True Then
            ' Stores the maintenance date as day.month.year, with day and month padded to two
            ' digits and the year to four, independent of the picker's display format. For
            ' example, day 5 of month 3 starts with "05.03.".
            mySettings.INI_MaintenanceDate = Format(DateTimePicker1.Value.Day, "00") & "." & Format(DateTimePicker1.Value.Month, "00") & "." & Format(DateTimePicker1.Value.Year, "0000")
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Both the value change and key presses route to the same handler, so typing also marks the
    ''' form changed.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        NumericChanged()
    End Sub

    Private Sub NumericUpDown1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        NumericChanged()
    End Sub

    ''' <summary>
    ''' A value of 0 is raised to 1, so this handler never stores a duration below 1. Assigning
    ''' Value raises ValueChanged again, which re-enters this method once with 1 before the outer
    ''' call stores the same value. Convert.ToInt32 rounds any fractional Decimal to the nearest
    ''' integer.
    ''' </summary>
    Private Sub NumericChanged()
        If StartupComplete = True Then
            If Convert.ToString(NumericUpDown1.Value) = "" Then
                NumericUpDown1.Value = 1
            End If
            If Convert.ToString(NumericUpDown1.Value) = "0" Then
                NumericUpDown1.Value = 1
            End If
            mySettings.INI_MaintenanceDuration = Convert.ToInt32(NumericUpDown1.Value)
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    Private Sub bnSelectxmlUNC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnSelectxmlUNC.Click
        GetFolder(tbPath)
    End Sub

    Private Sub bnSelDBPath_Click(sender As Object, e As System.EventArgs) Handles bnSelDBPath.Click
        GetFolder(tbDBPath)
    End Sub

    ''' <summary>
    ''' The chosen path reaches callers through cTextBox.Text; cancelling the dialog leaves the text
    ''' unchanged. The shown callers ignore the return value, and the dialog description is always
    ''' German.
    ''' </summary>
    Private Function GetFolder(ByVal cTextBox As TextBox) As String
        Dim fBrowse = New System.Windows.Forms.FolderBrowserDialog()
        fBrowse.Description = "Wählen Sie einen Ordner."
        fBrowse.RootFolder = Environment.SpecialFolder.Desktop
        fBrowse.ShowNewFolderButton = True
        If (fBrowse.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            'Pfad übertragen
            cTextBox.Text = fBrowse.SelectedPath
        End If
    End Function

    Private Sub bnTestForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnTestForm.Click
        ' False routes the test form into the configuration panel rather than a separate window.
        OpenOWATestform(False)
    End Sub

    Private Sub OpenOWATestform(ByVal bModal As Boolean)

        ' Neues Form für OWA Testform
        pf_Test_OWA = New frmTest_OWA()
        pf_Test_OWA.tbServer.Text = TxtServerIP.Text
        If cboProtocol.Text.ToLower = "https://" Then pf_Test_OWA.cbUseSSL.Checked = True
        pf_Test_OWA.tbUser.Text = TxtUser.Text
        pf_Test_OWA.tbPassword.Text = TxtPassword.Text
        pf_Test_OWA.tbDomain.Text = TxtDomain.Text
        pf_Test_OWA.tbMailbox.Text = "Mailbox@company.com"

        pf_Test_OWA.rbUseWinBasic.Checked = Me.rbUseWinBasic.Checked
        pf_Test_OWA.rbUseWinIntegrated.Checked = Me.rbUseWinIntegrated.Checked
        pf_Test_OWA.rbUseFBAUser.Checked = Me.rbUseFBAUser.Checked
        pf_Test_OWA.rbUseFBADomainUser.Checked = Me.rbUseFBADomainUser.Checked

        If bModal Then
            pf_Test_OWA.Show(Me)
            pf_Test_OWA.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Else
            garbeLor.ShowConfigFormInPanel(pf_Test_OWA)
        End If

    End Sub

    Private Sub bnGetServerName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnGetServerName.Click

        ' Credentials are requested only when user, password and domain are all empty; if any one
        ' is filled, the existing values are used unchanged.
        If String.IsNullOrEmpty(Me.TxtUser.Text) = True _
           AndAlso String.IsNullOrEmpty(Me.TxtPassword.Text) = True _
           AndAlso String.IsNullOrEmpty(Me.TxtDomain.Text) = True Then
            Dim teststring As New frm_UserInput()
            If teststring.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.TxtUser.Text = teststring.TxtUser.Text : Me.TxtUser.BackColor = ColChangedByAuto
                Me.TxtPassword.Text = teststring.TxtPassword.Text : Me.TxtPassword.BackColor = ColChangedByAuto
                Me.TxtDomain.Text = teststring.TxtDomain.Text : Me.TxtDomain.BackColor = ColChangedByAuto
            End If
        End If

        ' LoadData runs whether or not the credential dialog was confirmed.
        LoadData()
        CheckButtonState()
    End Sub

    Private Sub LoadData()
        ' The current flag is saved and restored after the Try, because the catch does not
        ' rethrow. The temporary True therefore never persists, while garbeLor.SetOWA stays True
        ' afterwards.
        Dim use_homeserver As Boolean = use_msExchHomeServerName
        Try
            use_msExchHomeServerName = True
            garbeLor.SetOWA = True
            ' On success the OWA fields are filled with preset choices, and each changed control
            ' is coloured ColChangedByAuto to mark it as auto-filled.
            If GetActiveDirectoryData() = True Then
                TxtServerIP.Text = garbeLor.CurrentUser.msExchHomeServerName
                TxtServerIP.BackColor = ColChangedByAuto
                cbUpdateOWA.Checked = True : cbUpdateOWA.BackColor = ColChangedByAuto
                cbExchangeImpersonate.Checked = True : cbExchangeImpersonate.BackColor = ColChangedByAuto
                rbUseFBADomainUser.Checked = True : rbUseFBADomainUser.BackColor = ColChangedByAuto
                cboProtocol.Text = "https://" : cboProtocol.BackColor = ColChangedByAuto
                tbCmdlet.BackColor = ColChangedByAuto
            Else
                MessageBox.Show("GetActiveDirectoryData = False")
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.ToString)
        End Try
        use_msExchHomeServerName = use_homeserver
    End Sub

    Private Sub bnSelectWordPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnSelectWordPath.Click
        GetFolder(txtWordPath)
    End Sub

    Private Sub bnListGroups_Click(sender As Object, e As System.EventArgs) Handles bnListGroups.Click

        Try
            ' The button is disabled during the query and re-enabled on both the success and the
            ' exception path.
            bnListGroups.Enabled = False
            ' CheckBox1 chooses the source: organisational units from the directory, or local
            ' groups via WMI on the local machine ("." in the scope path).
            If CheckBox1.Checked = True Then
                Dim alloous = GetAllOUs()
                ListBox1.Items.Clear()
                For i = 0 To alloous.Count - 1
                    ListBox1.Items.Add(alloous(i))
                Next
            Else

                Dim scope As System.Management.ManagementScope
                Dim sHost As String = "."
                scope = New System.Management.ManagementScope("\\" & sHost & "\root\cimv2")
                scope.Connect()

                If Not scope.IsConnected Then
                    ' On a failed WMI connection the message is appended without clearing earlier
                    ' list entries.
                    ListBox1.Items.Add("Could not connect to WMI namespace")
                Else
                    Dim searcher As New System.Management.ManagementObjectSearcher(scope.Path.ToString(), "Select * From Win32_Group")
                    Dim queryCollection As System.Management.ManagementObjectCollection = searcher.Get()
                    ListBox1.Items.Clear()
                    For Each m As System.Management.ManagementObject In queryCollection
                        ListBox1.Items.Add(m.GetPropertyValue("Name"))
                    Next
                    ' Setting Sorted after filling sorts the WMI group names; the OU path branch
                    ' is not sorted here.
                    ListBox1.Sorted = True
                End If
            End If

            If ListBox1.Items.Count > 0 Then
                ListBox1.SelectedIndex = 0
            End If
            bnListGroups.Enabled = True
        Catch ex As Exception
            bnListGroups.Enabled = True
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ADsPath strings of all organizationalUnit objects below a root. The root is
    ''' taken from tbRoot; when that is empty it comes from garbeLor.OtherDomain, or failing that
    ''' from RootDSE's DefaultNamingContext. The resolved root is written back into tbRoot, so later
    ''' calls reuse it. Connection errors show a message and return an empty list.
    ''' </summary>
    Public Function GetAllOUs() As List(Of String)
        Dim retOU As New List(Of String)
        Dim isRootDSE As New DirectoryEntry
        Dim sPath As String = String.Empty
        If String.IsNullOrEmpty(tbRoot.Text) Then
            sPath = garbeLor.OtherDomain
            If sPath = "" Then
                If DebugMode Then WriteToEventLog("Set RootDSE", EventLogEntryType.Information)
                Try
                    ' Creating a DirectoryEntry does not bind to the server, so connection
                    ' failures usually surface when DefaultNamingContext is read below.
                    isRootDSE = New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                Catch ex As Exception
                    MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine _
                                  & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number, "Error (0)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return retOU
                End Try

                Try
                    sPath = isRootDSE.Properties("DefaultNamingContext").Value.ToString
                Catch ex As Exception
                    MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine _
                                  & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, "Error (1)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return retOU
                End Try
            End If
            tbRoot.Text = sPath : tbRoot.Visible = True
        End If

        sPath = tbRoot.Text
        Dim root As DirectoryEntry = isRootDSE
        root = New DirectoryEntry("LDAP://" & sPath)
        ' A non-zero PageSize enables paged searching, so results beyond a server's size limit are
        ' still returned; the subtree scope includes nested OUs.
        Dim ldapDirSearcher As New DirectorySearcher() With { _
                                .PageSize = 9000, _
                                .SearchScope = DirectoryServices.SearchScope.Subtree, _
                                .SearchRoot = root, _
                                .Filter = "(objectClass=organizationalUnit)" _
        }
        Try
            Using ouResults = ldapDirSearcher.FindAll()
                If ouResults.Count > 0 Then
                    Dim oDir As DirectoryEntry
                    For Each oContainer As SearchResult In ouResults
                        ' Each entry is closed right after its path is read, so directory
                        ' connections are not held for the whole result set.
                        oDir = oContainer.GetDirectoryEntry()
                        retOU.Add(oDir.Path)
                        oDir.Close()
                    Next
                End If
            End Using
        Finally
            ' The searcher and root are released even when FindAll throws. The exception itself
            ' still propagates to the caller, where bnListGroups_Click shows it.
            ldapDirSearcher.Dispose()
            root.Close()
        End Try

        Return retOU
    End Function

#End Region

    ''' <summary>
    ''' Merely entering any of these grids marks the configuration as changed, even when nothing is
    ''' edited.
    ''' </summary>
    Private Sub myGrid_Enter(sender As Object, e As EventArgs) Handles _
        gvReplace.Enter, gvDeleteIfEmpty.Enter, gvReplaceByDay.Enter, _
        gvExceptions.Enter, gvRbcFormat.Enter, gvRacFormat.Enter, gvReplaceInVarAtRuntime.Enter, _
        gvDevCopyFiles.Enter, gvExServer.Enter, gvAccount.Enter, gvRbCfG.Enter, gvRACfG.Enter

        SomeChanged = True
        CheckButtonState()
    End Sub

End Class
