' Loads an HTML template file into a rich HTML editor control, configures that control when the
' form loads, and reacts to the editor's toolbar actions and keystrokes. The form's Load handler
' sets the editor's language, toolbar and formatting mode; init then reads a file into it and
' resets the public ChangesDone flag, which key handling later sets again. Ctrl+V is intercepted
' so clipboard text is inserted as escaped plain text with line breaks. Shared state lives in
' StartMod: the main form's status bar, the template grid, the image dialog and a once-only paste
' notice flag.
Option Compare Text

Imports Pintexx.Components.Desktop
Imports Pintexx.Components.Desktop.pinEdit

Public Class TemplateEditor_frm

    ''' <summary>
    ''' False right after a successful init; set to True by any key pressed without exactly the Ctrl
    ''' modifier, and by every intercepted paste.
    ''' </summary>
    Public ChangesDone As Boolean = False

    Public Sub init(ByVal filename As String, ByVal BaseReferencePath As String)
        Dim fi As IO.StreamReader = Nothing
        Try
            ' If opening or reading fails, the Catch below reports it and the Finally still closes
            ' the reader; closing it twice on the success path is harmless.
            fi = New IO.StreamReader(filename)
            Dim sHTML As String = fi.ReadToEnd()

            ' Tag keeps the source path alongside the loaded text.
            Me.Editor.Tag = filename
            If Not String.IsNullOrEmpty(sHTML) Then
                ' Strips the XML declaration only where "<!" follows it directly, so "<?xml
                ' version=""1.0""?><!DOCTYPE html>" becomes "<!DOCTYPE html>"; the match is exact
                ' and case-sensitive.
                Editor.Text = sHTML.Replace("<?xml version=""1.0""?><!", "<!")
            Else
                Editor.Text = String.Empty
                Editor.Text = Editor.Text.Replace("<?xml version=""1.0""?><!", "<!")
            End If

            ' SET BASEREFERENCEPATH
            Dim bp As String
            bp = ("file:///" & BaseReferencePath.Replace("\", "/") & "/")
            Editor.BaseReferenceImage = bp

            fi.Close()


            ' The third status bar panel shows the loaded file, updated only when loading
            ' succeeds.
            StartMod.myMainForm.UiStatusBar1.Panels(2).Text = filename

            ChangesDone = False
        Catch ex As Exception
            ' ex.ToString() includes the type names of inner exceptions too, so a nested
            ' FileLoadException also takes this branch.
            If ex.ToString().ToLower().IndexOf("system.io.fileloadexception") > -1 Then
                Dim pia2 As String = System.IO.Path.Combine(PathForOpen, "vs90_piaredist.exe")
                If MessageBox.Show(StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA1) & System.Environment.NewLine & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.RestartAfterUpdate) & System.Environment.NewLine & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA2), StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAHeader), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    If System.IO.File.Exists(pia2) Then
                        ' Shell starts the installer and returns without waiting for it to finish.
                        Shell(pia2, AppWinStyle.NormalFocus)
                    Else
                        MessageBox.Show(StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & pia2 & System.Environment.NewLine & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactSupport) & System.Environment.NewLine & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & System.Environment.NewLine & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAFile), StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) & System.Environment.NewLine & "'" & pia2 & StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirElraVel), StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(ex.ToString(), StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            If fi IsNot Nothing Then
                fi.Close()
            End If
        End Try
    End Sub


    Private Sub Editor_CustomAction(ByVal sender As Object, ByVal Key As String) Handles Editor.CustomAction

        ' Keys come from the custom toolbar; "html" and "preview" both call SwapVisibleTo(False),
        ' and unknown keys do nothing.
        Select Case LCase(Key)
            Case "otherfont"
                ' The body text is fixed German regardless of UserLanguage; only the title is
                ' localized. It explains why sizes use font tags 1 to 6, matching
                ' UseFontTagFormatting in the Load handler.
                MessageBox.Show("" & _
                                "Hintergrund: Wir verwenden für die Formatierung sog. Font Tags. Die Schriftgröße wird auf den Standard 1-6 formatiert. Die 1 hat Schriftgröße 8, 2 hat 10, 3 hat 12 usw. das entspricht dem HTML Standard." & Environment.NewLine & _
                                "Damit erzeugen wir kompatible Signaturen für Outlook und OWA, weil wir eben festgestellt haben, dass die mit dem Style-Tag erzeugten Signaturen für OWA oft nicht funktionieren." & Environment.NewLine & Environment.NewLine & _
                                "Sie können die Schriftgröße 11 (oder eine beiliebige Zwischengröße) einstellen, indem Sie den Text markieren und über rechte Maustaste... Zeichen... gehen." & Environment.NewLine & Environment.NewLine & _
                                "Hier können Sie nun jede Schriftgröße explizit einstellen." & Environment.NewLine & Environment.NewLine & _
                                "Verwenden Sie möglichst den 'Standard'. Überlegen Sie sich, falls Sie abweichende Tags verwenden, dass es außerhalb Ihres Unternehmens verschiedene Betriebssysteme und E-Mail Clients gibt. Abweichende Tags werden ggf. " & Environment.NewLine & "wieder 'umgerechnet', und führen zusätzlich zu einem unerwünschten Erscheinungsbild in Ihren E-Mails.", _
                                StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)

            Case "insertlocalpicture"
                ' A new ImageEdit is created on every request and kept in StartMod.fiE; ShowDialog
                ' blocks until it closes.
                StartMod.fiE = New ImageEdit
                StartMod.fiE.ShowDialog()
            Case "edit"
                StartMod.SwapVisibleTo(True)
            Case "html"
                StartMod.SwapVisibleTo(False)
            Case "preview"
                StartMod.SwapVisibleTo(False)
        End Select

    End Sub

    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Editor.KeyDown


        ' Any other key, including arrows or Shift combinations, counts as a change; Ctrl
        ' combinations other than Ctrl+V are not counted.
        If Not e.Modifiers = Keys.Control Then
            ChangesDone = True
        End If


        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then

            ' The flag lives in StartMod, so the notice appears once per run, not once per form.
            If Not StartMod.CopyMessageAlreadyShown Then
                StartMod.CopyMessageAlreadyShown = True
                Dim txt As String = "Um Darstellungsprobleme zu vermeiden, wird die Formatierung von Texten beim Einfügen automatisch entfernt. Diese treten inbesondere beim Einfügen von Texten aus Word oder Outlook auf. Bitte formatieren Sie den Text im ElraVel."
                ' Taken together the two tests pick the English text only when the language starts
                ' with "en"; every other language keeps the German text.
                If Not StartMod.gSettings.UserLanguage.ToLower().StartsWith("de") _
                    AndAlso StartMod.gSettings.UserLanguage.ToLower().StartsWith("en") Then
                    txt = "To prevent your signature's formatting from getting messed up, especially when you cut and paste text from Word or Outlook, formatting is being removed. Please use ElraVel for formatting."
                End If
                MessageBox.Show(txt, StartMod.clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            e.Handled = True
            ' CTRL-V : Remove formatting when pasting text
            ' from word or outlook
            Dim cbt As String = Clipboard.GetText()
            ' Ampersands are escaped first so the entities produced next are not escaped twice:
            ' "a<b & c" becomes "a&lt;b &amp; c".
            cbt = cbt.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
            ' Only full Environment.NewLine pairs become <br>; a lone line feed stays as it is.
            cbt = cbt.Replace(Environment.NewLine, "<br>")
            Editor.EditInsertHtml(cbt)

            ChangesDone = True

        End If

    End Sub

    Private Sub Editor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor.Load

        If Debug_Mode = True Then
            MessageBox.Show("TE Editor LOAD")
        End If
        clsmodEventLog.WriteToEventLog("TE Editor Load", EventLogEntryType.Information)

    End Sub

    Private Sub Editor_Ready(ByVal sender As Object) Handles Editor.Ready
        If Debug_Mode = True Then
            MessageBox.Show("TE Editor READY")
        End If
        clsmodEventLog.WriteToEventLog("TE Editor Ready", EventLogEntryType.Information)
        ' The editor is usable only while the template list has rows, and the first row is then
        ' selected.
        If StartMod.templateformAutotext.GridEX2.RowCount > 0 Then
            Editor.Enabled = True
            StartMod.templateformAutotext.GridEX2.Row = 0
        Else
            Editor.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' init sets BaseReferenceImage again from its own argument, so whichever of the two runs last
    ''' decides the image base.
    ''' </summary>
    Private Sub Editor_frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bp As String

        ' SET BASEREFERENCEPATH
        bp = ("file:///" & MyTemplatesPath.Replace("\", "/") & "/")

        Editor.BaseReferenceImage = bp

        ' Any language starting with "de", such as "de-AT", gets the German editor UI; all others
        ' get English.
        If StartMod.gSettings.UserLanguage.ToLower().StartsWith("de") Then
            Editor.Language = "DE"
        Else
            Editor.Language = "EN"
        End If
        Editor.Design = pinEdit.pinEditWinFormControl.enStyle.default_d
        Editor.Ruler = False
        Editor.Menu = False
        Editor.SideBar = False
        Editor.DebugMode = True
        ' Font tags rather than style-only formatting, matching the explanation given for the
        ' "otherfont" action.
        Editor.UseFontTagFormatting = True
        Editor.UseOnlyStyleFormatting = False
        Editor.ModeToolbar = pinEdit.pinEditWinFormControl.enToolbarConfiguration.custom
        ' The custom toolbar, whose keys reach Editor_CustomAction, is read from a fixed path
        ' below the program folder.
        Editor.ToolbarXMLPath = Application.StartupPath & "\editor\config\xml-toolbar\bralaria-toolbar-2013.xml"
        Editor.AttributeArea = False
        Editor.TextMode = pinEditWinFormControl.enTextMode.simple
        Editor.UserMode = pinEditWinFormControl.enUserMode.standard
        Editor.ReturnMode = pinEdit.pinEditWinFormControl.enReturnMode.Body
        Editor.EditorDirectory = Application.StartupPath
        ' The editor directory is forced to end with a backslash, so the value always takes the
        ' form folder\.
        If Not Editor.EditorDirectory.EndsWith("\") Then
            Editor.EditorDirectory = Editor.EditorDirectory & "\"
        End If

        If Debug_Mode = True Then
            MessageBox.Show("TE SUP: " & Editor.EditorDirectory)
        End If
        ' Written to the event log on every load; the message box above appears only in debug
        ' mode.
        clsmodEventLog.WriteToEventLog("TE SUP: " & Editor.EditorDirectory, EventLogEntryType.Information)

    End Sub

End Class
