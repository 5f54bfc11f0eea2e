Imports System.IO

''' <summary>
''' The list beside the template editor: the .htm files of the templates folder
''' (MyTemplatesPath). Choosing a row loads that file into the template editor (TemplatehtmlEd);
''' Save writes the editor's HTML back to the file.
''' </summary>
Public Class TemplateAutoTextfrm

    Private _readingFiles As Boolean = False

    Private Sub TemplateAutoTextfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
    End Sub

    Private Sub SetLanguage()
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            GridEX2.RootTable.Columns("FileName").Caption = "Vorlage"
            btnSave.Text = "Speichern"
        Else
            GridEX2.RootTable.Columns("FileName").Caption = "Template"
            btnSave.Text = "Save"
        End If
    End Sub

    ''' <summary>
    ''' Lists the .htm files of sPath (top level, by name).
    ''' </summary>
    Public Sub ReadHTMFiles(ByVal sPath As String)
        _readingFiles = True
        Try
            AutoTextfrm.ListHtmFiles(GridEX2, sPath)
        Finally
            _readingFiles = False
        End Try
    End Sub

    ''' <summary>
    ''' The full path of the file in the current row; empty when there is none.
    ''' </summary>
    Public Function SelectedFile() As String
        If GridEX2.RowCount = 0 OrElse GridEX2.Row < 0 Then Return String.Empty
        Return CStr(GridEX2.GetRow(GridEX2.Row).Cells("FullPath").Value)
    End Function

    Private Sub GridEX2_SelectionChanged(sender As Object, e As EventArgs) Handles GridEX2.SelectionChanged
        If _readingFiles Then Exit Sub
        Dim sFile As String = SelectedFile()
        If String.IsNullOrEmpty(sFile) OrElse TemplatehtmlEd Is Nothing Then Exit Sub
        If String.Equals(CStr(TemplatehtmlEd.Editor.Tag), sFile, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        TemplatehtmlEd.init(sFile, MyTemplatesPath)
    End Sub

    ''' <summary>
    ''' Writes the template editor's HTML back to the file it was loaded from, keeping the file's
    ''' Unicode or ANSI encoding.
    ''' </summary>
    Public Sub SaveFile()
        If TemplatehtmlEd Is Nothing Then Exit Sub
        Dim sFile As String = CStr(TemplatehtmlEd.Editor.Tag)
        If String.IsNullOrEmpty(sFile) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.Default
            If File.Exists(sFile) AndAlso IsUnicode(sFile) Then enc = System.Text.Encoding.Unicode
            File.WriteAllText(sFile, TemplatehtmlEd.Editor.Text, enc)
            TemplatehtmlEd.ChangesDone = False
        Catch ex As Exception
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCreateFile) & " " & sFile & Environment.NewLine & ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveFile()
    End Sub

End Class
