' Hosts an HTML editor control for editing a single file and mirrors unsaved edits as a trailing
' asterisk on the main form's editor caption. Form load configures the control, and Init then
' fills it from a file and clears the changed flag. Key presses and paste set that flag. Toolbar
' custom actions open help text, an image dialog or switch views. Option Compare Text makes the
' "=" string comparisons here, such as the language check in the form's Load, case-insensitive.
Option Compare Text
Imports Pintexx.Components.Desktop.pinEdit

Public Class Editor_frm
    Dim _ChangesDone As Boolean = False
    
    ''' <summary>
    ''' Setting True appends "*" to the caption once, because EndsWith stops a second one. Setting
    ''' False removes every "*" from the caption, not only the trailing one.
    ''' </summary>
    Public Property ChangesDone() As Boolean
        Get
            Return _ChangesDone
        End Get
        Set(ByVal Value As Boolean)
            _ChangesDone = Value
            If ChangesDone = True Then
                If Not myMainForm.uipEditor.Text.EndsWith("*") Then
                    myMainForm.uipEditor.Text = myMainForm.uipEditor.Text + "*"
                End If
            Else
                myMainForm.uipEditor.Text = myMainForm.uipEditor.Text.Replace("*", "")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads the whole file, points relative images at baseReferencePath and keeps the file name in
    ''' the editor's Tag and in status-bar panel 3. A load failure shows a message instead of
    ''' throwing.
    ''' </summary>
    Public Sub Init(ByVal filename As String, ByVal baseReferencePath As String)
        Dim m_sr As System.IO.StreamReader = Nothing
        Try
            m_sr = New System.IO.StreamReader(filename)
            Dim s_FileText As String = m_sr.ReadToEnd
            Dim BasePath As String = "file:///" + baseReferencePath.Replace("\", "/") + "/"
            Editor.BaseReferenceImage = BasePath
            Me.Editor.Tag = filename
            ' A marker file in PathForOpen switches document view off; without it the control
            ' keeps its current setting.
            If System.IO.File.Exists(System.IO.Path.Combine(PathForOpen, "nodv.txt")) Then
                Editor.DocumentView = False
            End If
            If Not String.IsNullOrEmpty(s_FileText) Then
                ' Drops an XML declaration only when it directly precedes "<!", so the text starts
                ' with the doctype. String.Replace is case-sensitive here despite Option Compare
                ' Text.
                Editor.Text = s_FileText.Replace("<?xml version=""1.0""?><!", "<!")
            Else
                Editor.Text = String.Empty
                Editor.Text = Editor.Text.Replace("<?xml version=""1.0""?><!", "<!")
            End If
            m_sr.Close()
            myMainForm.UiStatusBar1.Panels(3).Text = filename
            ' The text now matches the file, so the flag is cleared and the caption loses its
            ' asterisk.
            ChangesDone = False
        Catch ex As Exception
            ' The exception text is lower-cased so the type name matches whatever its casing.
            If ex.ToString.ToLower.IndexOf("system.io.fileloadexception") > -1 Then
                Dim setupFilePath As String = System.IO.Path.Combine(PathForOpen, "vs90_piaredist.exe")
                If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA1) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RestartAfterUpdate) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA2), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAHeader), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    If System.IO.File.Exists(setupFilePath) Then
                        ' Starts the setup without waiting and leaves. Finally still closes the
                        ' reader.
                        Shell(setupFilePath, AppWinStyle.NormalFocus, False)
                        Exit Sub
                    Else
                        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & setupFilePath & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactSupport) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAFile), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & Environment.NewLine & "'" & setupFilePath & "'" & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirElraVel), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            ' Also covers the paths where an exception skipped the explicit Close; closing a
            ' StreamReader twice does no harm.
            If m_sr IsNot Nothing Then m_sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Key is lower-cased, so toolbar action names match regardless of case.
    ''' </summary>
    Private Sub Editor_CustomAction(ByVal sender As Object, ByVal Key As String) Handles Editor.CustomAction
        Select Case LCase(Key)
            Case "otherfont"
                Dim str As String = ""
                str &= "Hintergrund: Wir verwenden für die Formatierung sog. Font Tags. Die Schriftgröße wird auf den Standard 1-6 formatiert. Die 1 hat Schriftgröße 8, 2 hat 10, 3 hat 12 usw. das entspricht dem HTML Standard." & Environment.NewLine
                str &= "Damit erzeugen wir kompatible Signaturen für Outlook und OWA, weil wir eben festgestellt haben, dass die mit dem Style-Tag erzeugten Signaturen für OWA oft nicht funktionieren." & Environment.NewLine & Environment.NewLine
                str &= "Sie können die Schriftgröße 11 (oder eine beiliebige Zwischengröße) einstellen, indem Sie den Text markieren und über rechte Maustaste... Zeichen... gehen." & Environment.NewLine & Environment.NewLine
                str &= "Hier können Sie nun jede Schriftgröße explizit einstellen." & Environment.NewLine & Environment.NewLine
                str &= "Verwenden Sie möglichst den 'Standard'. Überlegen Sie sich, falls Sie abweichende Tags verwenden, dass es außerhalb Ihres Unternehmens verschiedene Betriebssysteme und E-Mail Clients gibt. Abweichende Tags werden ggf. " & Environment.NewLine
                str &= "wieder 'umgerechnet', und führen zusätzlich zu einem unerwünschten Erscheinungsbild in Ihren E-Mails."
                ' Languages other than German and English fall back to the German text.
                If Not gSettings.UserLanguage.ToLower.StartsWith("de") Then
                    If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                        str = String.Empty
                        str &= "Background: We use Font tags for formatting size will to the standard 1-6 The 1 has font size 8, 2 has 10, 3 has 12, etc. corresponding to the HTML standard...." & Environment.NewLine
                        str &= "We produce compatible signatures for Outlook and OWA, because we have found that the generated with the style tag signatures for OWA often do not correct work." & Environment.NewLine & Environment.NewLine
                        str &= "You can adjust the font size 11 (or intermediate size) Adjust by highlighting the text and right click ... characters... ." & Environment.NewLine & Environment.NewLine
                        str &= "You can now explicitly set any font size." & Environment.NewLine & Environment.NewLine
                        str &= "If possible, use the 'Default'. Think about if you use different tags that there are different operating systems and email clients outside your organization. Differing tags are possibly" & Environment.NewLine
                        str &= "again 'converted', in addition to creating an undesirable appearance in your e-mails."
                    End If
                End If
                MessageBox.Show(str, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' fiE is kept in a field declared outside this file and shown modally.
            Case "insertlocalpicture"
                fiE = New elraVel.ImageEdit
                fiE.ShowDialog()
            Case "edit"
                ' "edit" passes True; "html" and "preview" both pass False.
                SwapVisibleTo(True)
            Case "html"
                SwapVisibleTo(False)
            Case "preview"
                SwapVisibleTo(False)
        End Select
    End Sub

    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Editor.KeyDown
        ' Any key pressed without Control alone counts as a change, including navigation keys and
        ' keys combined with Shift or Alt.
        If e.Modifiers <> Keys.Control Then
            ChangesDone = True
        End If
        ' Ctrl+V is taken over so only plain clipboard text is inserted, never formatted content.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' The explanation appears only while the shared flag is still unset, so it is shown
            ' once rather than on every paste.
            If Not CopyMessageAlreadyShown Then
                CopyMessageAlreadyShown = True
                Dim str As String = "Um Darstellungsprobleme zu vermeiden, wird die Formatierung von Texten beim Einfügen automatisch entfernt. Diese treten inbesondere beim Einfügen von Texten aus Word oder Outlook auf. Bitte formatieren Sie den Text im ElraVel."
                If Not gSettings.UserLanguage.ToLower.StartsWith("de") Then
                    If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                        str = String.Empty
                        str = "To prevent your signature's formatting from getting messed up, especially when you cut and paste text from Word or Outlook, formatting is being removed. Please use ElraVel for formatting."
                    End If
                End If
                MessageBox.Show(str, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Marking the event handled stops the control's own paste, which would otherwise
            ' insert the text a second time with formatting.
            e.Handled = True
            Dim str2 As String = System.Windows.Forms.Clipboard.GetText
            ' "&" is escaped first so the entities added next are not escaped again, e.g. "a<b &
            ' c" becomes "a&lt;b &amp; c".
            str2 = str2.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
            ' Only the Environment.NewLine sequence becomes "<br>"; a lone line feed stays as it
            ' is.
            str2 = str2.Replace(Environment.NewLine, "<br>")
            Editor.EditInsertHtml(str2)
            ChangesDone = True
        End If
    End Sub

    Private Sub Editor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor.Load
        If Debug_Mode Then MessageBox.Show("Editor LOAD")
        clsmodEventLog.WriteToEventLog("Editor Load", EventLogEntryType.Information)

    End Sub

    Private Sub Editor_Ready(ByVal sender As Object) Handles Editor.Ready
        If Debug_Mode Then MessageBox.Show("Editor READY")
        clsmodEventLog.WriteToEventLog("Editor Ready", EventLogEntryType.Information)
        ' The editor is usable only when the autotext grid has rows. In that case the first row is
        ' selected, otherwise the control is disabled.
        If formAutotext.GridEX2.RowCount > 0 Then
            Me.Editor.Enabled = True
            formAutotext.GridEX2.Row = 0
        Else
            Me.Editor.Enabled = False
        End If
    End Sub

    Private Sub Editor_frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sets a default image base from MyProjectPath; Init later replaces it with the folder it
        ' is given.
        Dim BasePath As String = "file:///" + MyProjectPath.Replace("\", "/") + "/"
        Editor.BaseReferenceImage = BasePath
        ' With Option Compare Text, "DE" or "De" also select German. Any other value selects
        ' English.
        If gSettings.UserLanguage = "de" Then
            Me.Editor.Language = "DE"
        Else
            Me.Editor.Language = "EN"
        End If
        Me.Editor.Design = pinEditWinFormControl.enStyle.Silver
        Me.Editor.Ruler = False
        Me.Editor.Menu = False
        Me.Editor.SideBar = False
        Me.Editor.DebugMode = True
        ' Font-tag formatting is on and style-only formatting is off, which matches the font-size
        ' help text shown for "otherfont".
        Me.Editor.UseFontTagFormatting = True
        Me.Editor.UseOnlyStyleFormatting = False
        Me.Editor.ModeToolbar = pinEditWinFormControl.enToolbarConfiguration.XMLFileWithDotNetSSI_Bottom_To_Ruler_User
        ' The toolbar layout comes from an XML file under the startup folder and is needed by the
        ' chosen toolbar mode.
        Me.Editor.ToolbarXMLPath = Application.StartupPath + "\editor\config\xml-toolbar\bralaria-toolbar-2013.xml"
        Me.Editor.AttributeArea = False
        Me.Editor.TextMode = pinEditWinFormControl.enTextMode.HTMLEdit
        Me.Editor.UserMode = pinEditWinFormControl.enUserMode.Manager
        Me.Editor.ReturnMode = pinEditWinFormControl.enReturnMode.HTML
        Me.Editor.EditorDirectory = Application.StartupPath
        ' Application.StartupPath normally has no trailing backslash, so one is added to make the
        ' value end in a separator.
        If Not Me.Editor.EditorDirectory.EndsWith("\") Then
            Me.Editor.EditorDirectory += "\"
        End If
        If Debug_Mode Then MessageBox.Show("Editor SUP: " & Me.Editor.EditorDirectory)
        clsmodEventLog.WriteToEventLog("Editor SUP: " & Me.Editor.EditorDirectory, EventLogEntryType.Information)
    End Sub

End Class
