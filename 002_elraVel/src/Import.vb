' Imports a set of files and subfolders from a chosen source directory into the project directory
' (MyProjectPath), then reloads the autotext and special-variable data from it. A source folder
' comes either from a folder dialog or from a list of earlier folders, kept one per line in
' path.txt next to the executable. Choosing a folder writes it into Label2, and Label2's text
' decides whether the import button is enabled. copyError is shared between CopyFilesByType and
' the import click: it is cleared before copying, set by any copy failure, and rethrown after the
' reload so the user sees an error instead of the success message.
Option Compare Text
Imports Janus.Windows.UI.StatusBar
Imports Janus.Windows.UI
Imports Janus.Windows.CalendarCombo
Imports System.IO 'Input Output is for reading and writing files and selecting files
Imports System.Runtime.InteropServices
Imports Binarymission.Windows

Public Class Import
    ''' <summary>
    ''' Remembered source folders, one per line, in the application's startup folder; Init reads it,
    ''' UiButton1 appends to it and UiButton4 opens it for editing.
    ''' </summary>
    Dim fpath As String = System.IO.Path.Combine(Application.StartupPath, "path.txt")
    ''' <summary>
    ''' Last exception caught by CopyFilesByType; a later failure overwrites an earlier one, so only
    ''' one error is reported.
    ''' </summary>
    Dim copyError As Exception = Nothing

    Private Sub Import_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    ''' <summary>
    ''' SetLanguage resets Label2 to its placeholder, which also disables import through
    ''' Label2_TextChanged. The stored "ImportClear" string ("True"/"False") converts back to
    ''' Boolean, and it defaults to True when nothing is stored.
    ''' </summary>
    Private Sub Init()
        SetLanguage()
        UiCheckBox1.Checked = GetSetting(Application.ProductName, Application.ProductName, "ImportClear", True)
        Me.UiButton2.Enabled = False
        Label1.Text = MyProjectPath
        ' Cleared first so a refresh does not duplicate entries; Sorted shows the folders
        ' alphabetically whatever their order in the file.
        ListBox1.Items.Clear()
        ListBox1.Sorted = True
        If System.IO.File.Exists(fpath) Then
            Dim sr As StreamReader
            sr = File.OpenText(fpath)
            ' Peek returns -1 at end of file; blank lines are added as empty items.
            Do While sr.Peek() > -1
                ListBox1.Items.Add(sr.ReadLine())
            Loop
            sr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Both placeholders start with "---", so any other text enables import; whether the directory
    ''' exists is checked only on click.
    ''' </summary>
    Private Sub Label2_TextChanged(sender As Object, e As System.EventArgs) Handles Label2.TextChanged
        If Label2.Text.StartsWith("---") Then
            Me.UiButton2.Enabled = False
        Else
            Me.UiButton2.Enabled = True
        End If
    End Sub

    Private Sub UiButton1_Click(sender As System.Object, e As System.EventArgs) Handles UiButton1.Click
        Dim Dlg As New FolderBrowserDialog()
        Dlg.Description = "Wählen Sie ein Verzeichnis aus!"

        If Dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Label2.Text = Dlg.SelectedPath
            Dim vorhanden As Boolean = False
            ' The comparison ignores case, so "C:\Data" counts as already listed when "c:\data" is
            ' present and is not appended twice.
            For i = 0 To ListBox1.Items.Count - 1
                If ListBox1.Items(i).ToString.ToLower = Dlg.SelectedPath.ToLower Then
                    vorhanden = True
                    Exit For
                End If
            Next
            If Not vorhanden Then
                ListBox1.Items.Add(Dlg.SelectedPath)
                ' Write failures are swallowed, so the folder then stays in the list only until
                ' the next Init.
                Try
                    Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fpath)
                    Dim sw As System.IO.StreamWriter = fi.AppendText
                    sw.Write(Dlg.SelectedPath)
                    sw.Write(System.Environment.NewLine)
                    sw.Close()
                Catch f As Exception
                End Try
            End If
        End If
        Dlg = Nothing
    End Sub

    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click

        If Not System.IO.Directory.Exists(Label2.Text) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirectoryNotFound) + " " + Label2.Text, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Importing the project folder into itself is refused; otherwise the clear step would
        ' delete the very files it was about to copy.
        If Label2.Text.ToLower = MyProjectPath.ToLower Then
            MessageBox.Show("SAME DIRECTORY!!! EXIT!!!", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Re-enabled in Finally, whatever the outcome.
        Me.UiButton2.Enabled = False
        Try

        ' Only top-level files of these five types are deleted; subfolders in the project
        ' directory are left alone.
        If UiCheckBox1.Checked Then
            DeleteFilesByType(MyProjectPath, "*.htm")
            DeleteFilesByType(MyProjectPath, "*.rtf")
            DeleteFilesByType(MyProjectPath, "*.txt")
            DeleteFilesByType(MyProjectPath, "*.xml")
            DeleteFilesByType(MyProjectPath, "*.vbs")
        End If

        ' Reset so an error from an earlier import is not reported again.
        copyError = Nothing
        CopyFilesByType(Me.Label2.Text, MyProjectPath, "*.htm")
        CopyFilesByType(Me.Label2.Text, MyProjectPath, "*.rtf")
        CopyFilesByType(Me.Label2.Text, MyProjectPath, "*.txt")
        CopyFilesByType(Me.Label2.Text, MyProjectPath, "*.xml")
        CopyFilesByType(Me.Label2.Text, MyProjectPath, "*.vbs")
        Dim mapFolder As String = Label2.Text
        Dim it As Integer
        Dim dirs() As String
        dirs = Directory.GetDirectories(mapFolder)
        ' Each immediate subfolder goes into the project path under its last name segment, e.g.
        ' "\\srv\netlogon\cyl\img" becomes MyProjectPath\img. CopyFolder exceptions are not stored
        ' in copyError; they jump straight to Catch and skip the reload.
        For it = 0 To dirs.Length - 1
            CopyFolder(dirs(it), System.IO.Path.Combine(MyProjectPath, dirs(it).ToString.Split("\"c, "/"c)(dirs(it).ToString.Split("\"c, "/"c).Length - 1)), True)
        Next

        ' The reload runs before any stored copy error is rethrown, so a partial import is still
        ' loaded. The editor is enabled only when at least one autotext row exists, and then the
        ' first row is selected.
        formAutotext.ReadHTMFiles(MyProjectPath)
        formSpecialVar.ReadSpecialVariables(MyProjectPath)
        If formAutotext.GridEX2.RowCount > 0 Then
            htmlEd.Editor.Enabled = True
            formAutotext.GridEX2.Row = 0
        Else
            htmlEd.Editor.Enabled = False
        End If
        If copyError IsNot Nothing Then Throw copyError
        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OperationSuccessfull), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.UiButton2.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Searches only the top directory. Any exception, such as a missing folder or a locked file,
    ''' ends the loop silently and leaves the remaining files. With no matches GetUpperBound(0) is
    ''' -1, so nothing runs. A three-letter pattern like "*.htm" also matches ".html" files.
    ''' </summary>
    Public Sub DeleteFilesByType(ByVal myPath As String, ByVal FileType As String)
        Try
            Dim fiFILE As New System.IO.DirectoryInfo(myPath)
            Dim Filez As Integer
            Dim PngFiles() As System.IO.FileInfo = fiFILE.GetFiles(FileType)
            For Filez = 0 To PngFiles.GetUpperBound(0)
                PngFiles(Filez).Delete()
            Next Filez
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies each match by name and overwrites existing files. A failing file is recorded and the
    ''' loop moves on; a failure to list the source is recorded as well.
    ''' </summary>
    Public Sub CopyFilesByType(ByVal FormPath As String, ByVal ToPath As String, ByVal FileType As String)
        Try
            Dim fiFILE As New System.IO.DirectoryInfo(FormPath)
            Dim Filez As Integer
            Dim PngFiles() As System.IO.FileInfo = fiFILE.GetFiles(FileType)
            For Filez = 0 To PngFiles.GetUpperBound(0)
                Try
                    System.IO.File.Copy(System.IO.Path.Combine(FormPath, PngFiles(Filez).Name), System.IO.Path.Combine(ToPath, PngFiles(Filez).Name), True)
                Catch copyEx As Exception
                    copyError = copyEx
                End Try
            Next Filez
        Catch ex As Exception
            copyError = ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies recursively, and any exception propagates to the caller. File.Copy is called without
    ''' its overwrite flag, so with OverWrite False an existing target file makes it throw.
    ''' </summary>
    Public Sub CopyFolder(ByVal sPath As String, ByVal NewPath As String, Optional ByVal OverWrite As Boolean = True)
        'Create the new path.  If the directory currently exists then 
        'this will effectively overwrite any files that are in the folder that have the same names as the files we are about to copy
        If Not System.IO.Directory.Exists(NewPath) Then System.IO.Directory.CreateDirectory(NewPath)

        Dim Filez As Integer
        Dim Files() As String = System.IO.Directory.GetFiles(sPath)
        Dim Folders() As String = System.IO.Directory.GetDirectories(sPath)

        'Copy the files
        For Filez = 0 To Files.Length - 1
            ' The file name is the last segment after splitting on both slash kinds; the existing
            ' copy is deleted first so the copy below can succeed.
            If OverWrite = True AndAlso System.IO.File.Exists(System.IO.Path.Combine(NewPath, Files(Filez).ToString.Split("\"c, "/"c)(Files(Filez).ToString.Split("\"c, "/"c).Length - 1))) Then
                System.IO.File.Delete(System.IO.Path.Combine(NewPath, Files(Filez).ToString.Split("\"c, "/"c)(Files(Filez).ToString.Split("\"c, "/"c).Length - 1)))
            End If
            System.IO.File.Copy(Files(Filez).ToString, System.IO.Path.Combine(NewPath, Files(Filez).ToString.Split("\"c, "/"c)(Files(Filez).ToString.Split("\"c, "/"c).Length - 1)))
        Next

        'Copy the folders
        For Filez = 0 To Folders.Length - 1
            'This code is very important, without it we would get caught in an infinite loop!
            'Because without it it will go back to the top of the function and then get the directories in the current path
            If Not Folders(Filez) = NewPath Then _
          CopyFolder(Folders(Filez), System.IO.Path.Combine(NewPath, Folders(Filez).ToString.Split("\"c, "/"c)(Folders(Filez).ToString.Split("\"c, "/"c).Length - 1)), True)
        Next
    End Sub

    ''' <summary>
    ''' Sets the clear option back to on, the same default Init uses when nothing is stored.
    ''' </summary>
    Private Sub UiButton3_Click(sender As System.Object, e As System.EventArgs) Handles UiButton3.Click
        UiCheckBox1.Checked = True
    End Sub

    ''' <summary>
    ''' String.Replace is case-sensitive even under Option Compare Text, so only the exact lowercase
    ''' "%logonserver%" is expanded from the LOGONSERVER environment variable. Setting Label2
    ''' enables import through its TextChanged handler.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem IsNot Nothing Then
            Label2.Text = ListBox1.SelectedItem.ToString
            Label2.Text = Label2.Text.Replace("%logonserver%", Environ("logonserver"))
        End If
    End Sub

    ''' <summary>
    ''' Saved as text; Init converts it back when the form loads or refreshes.
    ''' </summary>
    Private Sub UiCheckBox1_Click(sender As System.Object, e As System.EventArgs) Handles UiCheckBox1.Click
        SaveSetting(Application.ProductName, Application.ProductName, "ImportClear", UiCheckBox1.Checked.ToString)
    End Sub

    ''' <summary>
    ''' A missing file is first created empty, so the file always exists before it is opened with
    ''' its associated program. Edits show up only after the list is reloaded through bnRefresh.
    ''' </summary>
    Private Sub UiButton4_Click(sender As System.Object, e As System.EventArgs) Handles UiButton4.Click
        Try
            If File.Exists(fpath) Then
                Dim theProcess As New System.Diagnostics.Process
                theProcess.StartInfo.FileName = fpath
                theProcess.Start()
            Else
                System.IO.File.WriteAllText(fpath, "")
                Dim theProcess As New System.Diagnostics.Process
                theProcess.StartInfo.FileName = fpath
                theProcess.Start()
            End If
        Catch x As Exception
            MessageBox.Show(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' English texts are the default and are overridden only for languages starting with "de"; any
    ''' other language keeps English. Label1 is overwritten with the project path by Init right
    ''' after this call.
    ''' </summary>
    Private Sub SetLanguage()
        Me.Text = "CylaVik - Import"
        Label1.Text = "..."
        Label2.Text = "--- nothing selected ---"
        Label3.Text = "Create a Backup before Update CYLAVIK!"
        lbl1.Text = "Select Directory to copy CylaVik (Netlogon or GPO-Path)"
        UiButton1.Text = "Select directory..."
        UiButton2.Text = "Import CYLAVIK"
        UiButton3.Text = "Default"
        UiButton4.Text = "..."

        UiCheckBox1.Text = "Clear directory before copy."
        UiGroupBox1.Text = "Options"
        UiGroupBox2.Text = "Last selected Folders"


        If Not gSettings.UserLanguage.ToLower.StartsWith("en") Then
            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                Label2.Text = "--- nichts gewählt ---"
                Label3.Text = "Bei einem Update erstellen Sie eine Sicherungskopie bevor Sie CYLAVIK erneut kopieren!"
                lbl1.Text = "Wählen Sie, aus welchem Verzeichnis CYLAVIK importiert werden soll. Z.B. NETLOGON oder Gruppenrichtlinien-Pfad"
                UiButton1.Text = "Verzeichnis auswählen..."
                UiButton2.Text = "CYLAVIK importieren"
                UiButton3.Text = "Standard"

                UiCheckBox1.Text = "Verzeichnis vor dem kopieren bereinigen."
                UiGroupBox2.Text = "Zuletzt gewählte Verzeichnisse"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-runs Init, which rereads path.txt and resets the selection and the import button.
    ''' </summary>
    Private Sub bnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles bnRefresh.Click
        Init()
    End Sub

End Class
