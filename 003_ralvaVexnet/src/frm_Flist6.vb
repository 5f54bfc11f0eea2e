Option Compare Text

Imports System.IO

''' <summary>
''' The admin list (/admin, /autoadmin): the users who keep their own data file, found in the user
''' data folder or in the service mailbox. A selected user is opened in the edit dialog
''' ("manual"), or in auto mode his file values are written into the directory and he leaves the
''' list.
''' </summary>
Public Class frm_Flist6

    Private Sub frm_Flist6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Me.Text = "CylaVik - Administration"
            lblInfo.Text = "Benutzerdateien:"
            chUser.Text = "Benutzer"
            chFile.Text = "Datei"
            chChanged.Text = "Geändert"
            bnEdit.Text = "Bearbeiten..."
            bnRefresh.Text = "Aktualisieren"
            bnClose.Text = "Schließen"
        Else
            Me.Text = "CylaVik - Administration"
        End If
        FillList()
    End Sub

    Private Function UseEWSFiles() As Boolean
        Return mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML
    End Function

    ''' <summary>
    ''' The folder that holds the users' data files. A path with a user variable is cut before the
    ''' variable; an empty path means the temp folder, as the run uses it.
    ''' </summary>
    Private Function UserDataFolder() As String
        Dim sPath As String = mySettings.INI_UserDataPath
        If String.IsNullOrEmpty(sPath) Then sPath = Path.GetTempPath()
        If sPath.IndexOf("%") > -1 Then sPath = sPath.Substring(0, sPath.IndexOf("%"))
        Return sPath
    End Function

    ''' <summary>
    ''' Lists the data files. A local file counts only when it is a user data file (its options
    ''' start with USER_), so other XML files in the folder are left out.
    ''' </summary>
    Public Sub FillList()
        lvwFiles.Items.Clear()
        Try
            If UseEWSFiles() Then
                If EWSServiceInitComplete() Then
                    For Each sName As String In cWServiceMailbox.Service_Template_List_All("_cylavik-uxml_")
                        Dim lvi As New ListViewItem(Path.GetFileNameWithoutExtension(sName))
                        lvi.SubItems.Add(sName)
                        lvi.SubItems.Add(String.Empty)
                        lvwFiles.Items.Add(lvi)
                    Next
                End If
            Else
                Dim sFolder As String = UserDataFolder()
                If Directory.Exists(sFolder) Then
                    For Each sFile As String In Directory.GetFiles(sFolder, "*.xml")
                        If Not IsUserDataFile(sFile) Then Continue For
                        Dim lvi As New ListViewItem(Path.GetFileNameWithoutExtension(sFile))
                        lvi.SubItems.Add(sFile)
                        lvi.SubItems.Add(File.GetLastWriteTime(sFile).ToString)
                        lvwFiles.Items.Add(lvi)
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToEventLog("Admin list: " & ex.Message, EventLogEntryType.Error)
        End Try
        If lvwFiles.Items.Count > 0 Then lvwFiles.Items(0).Selected = True
    End Sub

    Private Shared Function IsUserDataFile(ByVal sFile As String) As Boolean
        Try
            Return File.ReadAllText(sFile).Contains("USER_")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the selected user (directory or database) and his data file. "manual" opens the edit
    ''' dialog for him; any other mode writes his file values into the directory and takes him off
    ''' the list. The admin's own user is restored afterwards.
    ''' </summary>
    Public Sub ShowSelectedUser(ByVal workmode As String)
        If lvwFiles.SelectedItems.Count = 0 Then Return
        Dim lvi As ListViewItem = lvwFiles.SelectedItems(0)
        Dim saveUser As CIUser = CurrentUser
        Dim saveUserFile As String = UserFile
        Try
            CurrentUser = New CIUser(lvi.Text)
            CurrentUser.sAMAccountName = lvi.Text
            If mySettings.INI_UseActiveDirectory Then
                GetActiveDirectoryData()
            Else
                GetDatabaseData()
            End If

            If UseEWSFiles() Then
                Dim sXml As String = cWServiceMailbox.Service_Template_Read("_cylavik-uxml_", lvi.SubItems(1).Text)
                If String.IsNullOrEmpty(sXml) Then
                    ResetUserVariables()
                Else
                    XMLUserReader(sXml, False)
                End If
            Else
                UserFile = lvi.SubItems(1).Text
                XMLUserReader(UserFile, True)
            End If

            If workmode.ToLower = "manual" Then
                cue = New frm_UserEdit6
                cue.ShowDialog(Me)
                cue = Nothing
            Else
                Dim iCount As Integer = frm_UserEdit6.WriteUserDataToAD()
                WriteToEventLog("Admin auto: " & lvi.Text & " - " & iCount.ToString & " values")
                lvwFiles.Items.Remove(lvi)
            End If
        Catch ex As Exception
            WriteToEventLog("Admin: " & lvi.Text & " - " & ex.Message, EventLogEntryType.Error)
            ' In auto mode a user that fails still leaves the list, so the run ends.
            If workmode.ToLower <> "manual" Then lvwFiles.Items.Remove(lvi)
        Finally
            CurrentUser = saveUser
            UserFile = saveUserFile
        End Try
    End Sub

    Private Sub bnEdit_Click(sender As Object, e As EventArgs) Handles bnEdit.Click
        ShowSelectedUser("manual")
    End Sub

    Private Sub lvwFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvwFiles.DoubleClick
        ShowSelectedUser("manual")
    End Sub

    Private Sub bnRefresh_Click(sender As Object, e As EventArgs) Handles bnRefresh.Click
        FillList()
    End Sub

    Private Sub bnClose_Click(sender As Object, e As EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

End Class
