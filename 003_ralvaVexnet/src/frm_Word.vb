Option Compare Text

Imports System.IO

''' <summary>
''' The Word interface (/word): makes a document for the current user from a Word template of
''' the template path (INI_TemplatePath). The user variables in the document, its headers and
''' footers are filled as in the signatures (EditFileAssist), and the new document is opened.
''' </summary>
Public Class frm_Word

    ''' <summary>
    ''' When the language setting starts with "de" in any case, the captions switch to German. Only
    ''' files ending in .docx, .dotx, .docm or .dotm are listed, by file name alone. If the template
    ''' path is empty or missing, the list stays empty and the result label shows the configured
    ''' path.
    ''' </summary>
    Private Sub frm_Word_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            lblTemplates.Text = "Word-Vorlagen:"
            bnCreate.Text = "Dokument erstellen"
            bnClose.Text = "Schließen"
        End If
        ' The display name is shown when set; otherwise the account name is shown.
        Dim sName As String = CurrentUser.DisplayName
        If String.IsNullOrEmpty(sName) Then sName = CurrentUser.sAMAccountName
        lblUser.Text = sName

        lstTemplates.Items.Clear()
        If Not String.IsNullOrEmpty(mySettings.INI_TemplatePath) AndAlso Directory.Exists(mySettings.INI_TemplatePath) Then
            For Each sFile As String In Directory.GetFiles(mySettings.INI_TemplatePath)
                Dim sExt As String = Path.GetExtension(sFile).ToLower
                If sExt = ".docx" OrElse sExt = ".dotx" OrElse sExt = ".docm" OrElse sExt = ".dotm" Then
                    lstTemplates.Items.Add(Path.GetFileName(sFile))
                End If
            Next
        Else
            lblResult.Text = mySettings.INI_TemplatePath
        End If
        ' The first template is preselected, and Create is disabled for an empty list, so
        ' bnCreate_Click normally has a selection.
        If lstTemplates.Items.Count > 0 Then lstTemplates.SelectedIndex = 0
        bnCreate.Enabled = lstTemplates.Items.Count > 0
    End Sub

    Private Sub bnCreate_Click(sender As Object, e As EventArgs) Handles bnCreate.Click
        If lstTemplates.SelectedItem Is Nothing Then Return
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim sTemplate As String = Path.Combine(mySettings.INI_TemplatePath, lstTemplates.SelectedItem.ToString)
            ' The copy goes to the temp folder as template name, "_", account name and always
            ' ".docx". Example: "Letter.dotx" for account "abc" gives "Letter_abc.docx".
            Dim sTarget As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(sTemplate) & "_" & CurrentUser.sAMAccountName & ".docx")
            CreateDocument(sTemplate, sTarget)
            lblResult.Text = sTarget
            WriteToEventLog("Word document: " & sTarget)
            ' A failure to open the file only logs a warning, because the document already exists
            ' and its path is shown. Creation errors go to the outer catch, and the cursor is
            ' reset in Finally in both cases.
            Try
                Process.Start(sTarget)
            Catch ex As Exception
                WriteToEventLog("Word document not opened: " & ex.Message, EventLogEntryType.Warning)
            End Try
        Catch ex As Exception
            lblResult.Text = ex.Message
            WriteToEventLog("Word document: " & ex.Message, EventLogEntryType.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the template package and fills the variables in its body, header and footer parts.
    ''' </summary>
    Public Shared Sub CreateDocument(ByVal sTemplate As String, ByVal sTarget As String)
        ' Overwrite is on, so creating from the same template again for the same user replaces the
        ' earlier file.
        File.Copy(sTemplate, sTarget, True)
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sTarget)
            ' Entry names are compared lower-cased. Example: "word/document.xml",
            ' "word/header1.xml" and "word/footer2.xml" all match, while "word/styles.xml" does
            ' not.
            Dim lstParts As New List(Of Ionic.Zip.ZipEntry)
            For Each entry As Ionic.Zip.ZipEntry In zip.Entries
                Dim sName As String = entry.FileName.ToLower
                If sName = "word/document.xml" OrElse (sName.StartsWith("word/header") AndAlso sName.EndsWith(".xml")) OrElse (sName.StartsWith("word/footer") AndAlso sName.EndsWith(".xml")) Then
                    lstParts.Add(entry)
                End If
            Next
            ' With False, the encoder writes no byte-order mark. Each part is decoded and written
            ' back with this same encoding.
            Dim utf8 As New System.Text.UTF8Encoding(False)
            For Each entry As Ionic.Zip.ZipEntry In lstParts
                Dim sXml As String
                Using ms As New MemoryStream()
                    entry.Extract(ms)
                    sXml = utf8.GetString(ms.ToArray())
                End Using
                Dim sFilled As String = EditFileAssist(sXml, CurrentUser, myFormat.txt, False, False)
                ' A part is rewritten only if the fill changed its text. Save then writes the
                ' archive back to sTarget.
                If sFilled <> sXml Then zip.UpdateEntry(entry.FileName, sFilled, utf8)
            Next
            zip.Save()
        End Using
    End Sub

    Private Sub bnClose_Click(sender As Object, e As EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

End Class
