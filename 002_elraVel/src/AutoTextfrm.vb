Imports System.IO

''' <summary>
''' The list beside the HTML editor: the .htm files of the project folder. Choosing a row loads
''' that file into the editor (htmlEd); Save writes the editor's HTML back to the file.
''' ReadSpecialVariables fills the ribbon's special-variable box with the files that hold
''' {##name}...{end ##name} blocks.
''' </summary>
Public Class AutoTextfrm

    Private _readingFiles As Boolean = False

    Private Sub AutoTextfrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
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
            ListHtmFiles(GridEX2, sPath)
        Finally
            _readingFiles = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills a file list (columns FileName, FullPath) with the .htm files of sPath, by name; the
    ''' template list uses it too.
    ''' </summary>
    Friend Shared Sub ListHtmFiles(ByVal grid As Janus.Windows.GridEX.GridEX, ByVal sPath As String)
        grid.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        grid.ClearItems()
        If String.IsNullOrEmpty(sPath) OrElse Not Directory.Exists(sPath) Then Exit Sub
        Dim files As New List(Of String)(Directory.GetFiles(sPath, "*.htm"))
        files.Sort(StringComparer.OrdinalIgnoreCase)
        For Each sFile As String In files
            ' GetFiles("*.htm") also matches ".html"; the list holds the .htm files only.
            If Not Path.GetExtension(sFile).Equals(".htm", StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim row = grid.AddItem()
            row.BeginEdit()
            row.Cells("FileName").Value = Path.GetFileName(sFile)
            row.Cells("FullPath").Value = sFile
            row.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Puts the .htm files of sPath that hold special variables into the ribbon box
    ''' cbcSpecialVar; the box keeps its file when that is still there, else shows the first.
    ''' </summary>
    Public Sub ReadSpecialVariables(ByVal sPath As String)
        Dim lFiles As New List(Of String)
        If Not String.IsNullOrEmpty(sPath) AndAlso Directory.Exists(sPath) Then
            For Each sFile As String In Directory.GetFiles(sPath, "*.htm")
                If Not Path.GetExtension(sFile).Equals(".htm", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim sText As String
                If IsUnicode(sFile) Then
                    sText = File.ReadAllText(sFile, System.Text.Encoding.Unicode)
                Else
                    sText = File.ReadAllText(sFile, System.Text.Encoding.Default)
                End If
                If sText.Contains("{##") Then lFiles.Add(Path.GetFileName(sFile))
            Next
        End If
        lFiles.Sort(StringComparer.OrdinalIgnoreCase)
        Dim sCurrent As String = myMainForm.cbcSpecialVar.Text
        myMainForm.cbcSpecialVar.Items.Clear()
        For Each sFile As String In lFiles
            myMainForm.cbcSpecialVar.Items.Add(sFile)
        Next
        If lFiles.Contains(sCurrent) Then
            myMainForm.cbcSpecialVar.Text = sCurrent
        ElseIf lFiles.Count > 0 Then
            myMainForm.cbcSpecialVar.Text = lFiles(0)
        Else
            myMainForm.cbcSpecialVar.Text = String.Empty
        End If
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
        If String.IsNullOrEmpty(sFile) OrElse htmlEd Is Nothing Then Exit Sub
        If String.Equals(CStr(htmlEd.Editor.Tag), sFile, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        htmlEd.Init(sFile, MyProjectPath)
    End Sub

    ''' <summary>
    ''' Writes the editor's HTML back to the file it was loaded from, in Unicode when the file is
    ''' Unicode or UnicodeAuto is on.
    ''' </summary>
    Public Sub SaveFile()
        If htmlEd Is Nothing Then Exit Sub
        Dim sFile As String = CStr(htmlEd.Editor.Tag)
        If String.IsNullOrEmpty(sFile) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.Default
            If INI_ManagerUnicodeAuto OrElse (File.Exists(sFile) AndAlso IsUnicode(sFile)) Then enc = System.Text.Encoding.Unicode
            File.WriteAllText(sFile, htmlEd.Editor.Text, enc)
            htmlEd.ChangesDone = False
            If INI_ManagerRTFTextAuto Then myMainForm.CreateRtfTxt(sFile, True, True)
        Catch ex As Exception
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCreateFile) & " " & sFile & Environment.NewLine & ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveFile()
    End Sub

End Class
