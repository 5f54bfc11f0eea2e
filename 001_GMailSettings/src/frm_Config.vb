' Lists a Google Workspace domain's users in a sortable list view and opens per-user signature or
' out-of-office dialogs. The connection fields come from ModXML's INI_ values through Init and are
' written back on save. On connect, GetCredential authenticates a service account that acts as the
' admin user and stores the credential in _credential. A BackgroundWorker then pages through
' ProfileEnumerator with that credential, and the UI thread adds each reported batch to the list.
' Sorting is switched off during the load and restored in RunWorkerCompleted, which also ends the
' list's BeginUpdate.
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail
Imports Google.Apis.Gmail.v1

Imports System.Threading
Imports System.Security.Cryptography.X509Certificates

Public Class frm_Config

    ''' <summary>
    ''' Holds the current sort column and direction; RunWorkerCompleted replaces it after every
    ''' load.
    ''' </summary>
    Private _lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Set by btnConnect_Click or SetCredentials before use; bwProfilesLoading_DoWork reads it on
    ''' the worker thread, so it must be assigned before RunWorkerAsync.
    ''' </summary>
    Private _credential As ServiceAccountCredential

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        '   First create an instance of a ListView column sorter and assign 
        '   it to the ListView control.
        _lvwColumnSorter = New ListViewColumnSorter()
        lvProfiles.ListViewItemSorter = _lvwColumnSorter
        ' Nothing is loading and nothing is selected yet, so this enables Connect and the text
        ' boxes, disables Stop and the settings menu item, and shows "Loaded 0 users".
        UpdateEnabled()
        SetLoadedStatus()
        If Not String.IsNullOrEmpty(StartModul.myUser) Then tbMyUser.Text = StartModul.myUser
    End Sub

    ''' <summary>
    ''' Kept apart from the constructor, so the connection text boxes stay empty until the caller
    ''' runs this; it fills them from the values CheckSaving last stored in ModXML.
    ''' </summary>
    Public Sub Init()
        tbAdminUserEmail.Text = ModXML.INI_AdminUserEmail
        tbServiceAccountEmail.Text = ModXML.INI_ServiceAccountEmail
        tbDomain.Text = ModXML.INI_Domain
        tbApplicationName.Text = ModXML.INI_ApplicationName
        tbAuthorizeName.Text = "YOUR_CLIENT_ID.apps.googleusercontent.com"
        tbAPIScope.Text = "https://apps-apis.google.com/a/feeds/emailsettings/2.0/," & _
            "https://www.googleapis.com/auth/admin.directory.user.readonly," & _
            "https://mail.google.com/," & _
            "https://www.googleapis.com/auth/gmail.settings.basic," & _
            "https://www.googleapis.com/auth/gmail.settings.sharing"
    End Sub


    Public ReadOnly Property ApplicationName() As String
        Get
            Return tbApplicationName.Text
        End Get
    End Property

    Public ReadOnly Property Domain() As String
        Get
            Return tbDomain.Text
        End Get
    End Property


    Public ReadOnly Property ServiceAccountEmail() As String
        Get
            Return tbServiceAccountEmail.Text
        End Get
    End Property

    Public ReadOnly Property AdminUserEmail() As String
        Get
            Return tbAdminUserEmail.Text
        End Get
    End Property

    Public ReadOnly Property AdminPassword() As String
        Get

            ' We don't use the password with this type of authentication.
            Return tbServiceAccountEmail.Text
        End Get
    End Property

    Private Sub miExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miExit.Click
        Application.Exit()
    End Sub

    Private Function GetCredential() As ServiceAccountCredential
        ' Authenticate the service account and retrieve the needed resource tokens.


        Dim sServiceAccountEmail As String = ServiceAccountEmail ' The email you get from Google (goes to client_email in the JSON key file):
        Dim adminEmail As String = AdminUserEmail 'Real admin email here

        ' The private key comes from an embedded PKCS#12 resource; Exportable lets the credential
        ' initializer read the key from the certificate.
        Dim certificate = New X509Certificate2(My.Resources.ci_solution_58440b868582,
                                                "notasecret",
                                                X509KeyStorageFlags.Exportable)

        ' Setting User makes the service account act on behalf of the admin user. Only the two
        ' scopes listed here are requested for the token.
        Dim credential = New ServiceAccountCredential.Initializer(sServiceAccountEmail) With {
                                                        .User = adminEmail,
                                                        .Scopes = New String() {
                                                            "https://www.googleapis.com/auth/admin.directory.user.readonly",
                                                            "https://apps-apis.google.com/a/feeds/emailsettings/2.0/"}
                                                        }.FromCertificate(certificate)
        Dim oServiceCredential = New ServiceAccountCredential(credential)

        ' Get the resource tokens.
        Try
            ' Blocks the UI thread until the token request finishes; a False result and a thrown
            ' exception both make the method return Nothing.
            If Not oServiceCredential.RequestAccessTokenAsync(CancellationToken.None).Result Then
                MessageBox.Show("Service authentication Error")
                Return Nothing
            End If
        Catch ex As Exception
            ' Task.Result wraps failures in an AggregateException, so the underlying cause is in
            ' InnerException.
            MessageBox.Show(ex.InnerException.ToString & Environment.NewLine & "Service authentication Error", "Service authentication Error")
            Return Nothing
        End Try
        Return oServiceCredential
    End Function

    ''' <summary>
    ''' All four connection fields must be non-empty; if any one is empty, the handler returns
    ''' without a message.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        Dim bGo As Boolean = True

        If String.IsNullOrEmpty(tbServiceAccountEmail.Text) Then
            bGo = False
        End If
        If String.IsNullOrEmpty(tbApplicationName.Text) Then
            bGo = False
        End If
        If String.IsNullOrEmpty(tbAdminUserEmail.Text) Then
            bGo = False
        End If
        If String.IsNullOrEmpty(tbDomain.Text) Then
            bGo = False
        End If
        If Not bGo = True Then Exit Sub

        Dim oServiceCredential As ServiceAccountCredential = GetCredential()
        If oServiceCredential Is Nothing Then
            Exit Sub
        End If
        _credential = oServiceCredential
        ' BeginUpdate is paired with EndUpdate in bwProfilesLoading_RunWorkerCompleted. Removing
        ' the sorter stops the list from re-sorting on every added row during the load.
        Me.lvProfiles.BeginUpdate()
        Me.lvProfiles.ListViewItemSorter = Nothing
        Me.lvProfiles.Items.Clear()
        Me.bwProfilesLoading.RunWorkerAsync()
        ' The status must be set after RunWorkerAsync so that UpdateEnabled sees IsBusy as True,
        ' which enables Stop and locks the inputs.
        SetLoadingStatus()

        UpdateEnabled()
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        ' Only requests cancellation; DoWork checks for it between batches, and RunWorkerCompleted
        ' then reports the cancel.
        Me.bwProfilesLoading.CancelAsync()
    End Sub

    ''' <summary>
    ''' Needs no selection check because UpdateEnabled enables this item only when exactly one row
    ''' is selected.
    ''' </summary>
    Private Sub miEmailSettings_Click(sender As Object, e As EventArgs) Handles miEmailSettings.Click
        ' Show e-mail settings
        Dim oProfile As Profile = DirectCast(lvProfiles.SelectedItems(0).Tag, Profile)

        ' Load and show Signature frm
        Using frm_Settings As New frm_Signature()
            frm_Settings.Domain = Me.Domain

            frm_Settings.User = oProfile.Id
            frm_Settings.ApplicationName = ApplicationName
            frm_Settings.ServiceAccountEmail = ServiceAccountEmail
            frm_Settings.LoadSignatureSettings()
            frm_Settings.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Clicking a new column sorts it ascending; clicking it again flips the order. For example,
    ''' clicking column 2 twice gives column 2 descending.
    ''' </summary>
    Private Sub lvProfiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvProfiles.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If (e.Column = _lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If _lvwColumnSorter.Order = SortOrder.Ascending Then
                _lvwColumnSorter.Order = SortOrder.Descending
            Else
                _lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            _lvwColumnSorter.SortColumn = e.Column
            _lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvProfiles.Sort()
    End Sub

    Private Sub lvProfiles_DoubleClick(sender As Object, e As EventArgs) Handles lvProfiles.DoubleClick
        ' Double-clicking always opens the signature view for the first selected row.
        ShowDetails(DetailView.signature)
    End Sub

    Private Sub lvProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvProfiles.SelectedIndexChanged
        UpdateEnabled()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Each Current passed to ReportProgress is a list of profiles, so
    ''' iCount counts batches, not users.
    ''' </summary>
    Private Sub bwProfilesLoading_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwProfilesLoading.DoWork
        Dim oBackgroundWorker As System.ComponentModel.BackgroundWorker
        Dim oProfileEnumerator As ProfileEnumerator
        Dim iCount As Integer

        oBackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        oProfileEnumerator = New ProfileEnumerator(_credential, ApplicationName)
        iCount = 0

        While (oProfileEnumerator.MoveNext())
            ' Cancellation is checked only after MoveNext returns, so a batch that is already
            ' being fetched finishes first.
            If (oBackgroundWorker.CancellationPending) Then
                e.Cancel = True
                Exit While
            End If
            iCount = iCount + 1
            oBackgroundWorker.ReportProgress(iCount, oProfileEnumerator.Current)
        End While
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Each batch becomes rows of Email, FirstName, LastName and FullName,
    ''' with the Profile kept in Tag for ShowDetails.
    ''' </summary>
    Private Sub bwProfilesLoading_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwProfilesLoading.ProgressChanged
        Dim oProfiles As System.Collections.Generic.IList(Of Profile)
        Dim oListViewItem As ListViewItem
        oProfiles = CType(e.UserState, System.Collections.Generic.IList(Of Profile))
        For Each oProfile As Profile In oProfiles
            oListViewItem = New ListViewItem
            oListViewItem.Tag = oProfile
            lvProfiles.Items.Add(oListViewItem)
            oListViewItem.Text = oProfile.Email
            oListViewItem.SubItems.Add(oProfile.FirstName)
            oListViewItem.SubItems.Add(oProfile.LastName)
            oListViewItem.SubItems.Add(oProfile.FullName)
        Next
        ' Items.Count gives the running total of users, which can differ from
        ' e.ProgressPercentage, the batch count.
        SetLoadingStatus()
    End Sub

    Private Sub bwProfilesLoading_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwProfilesLoading.RunWorkerCompleted
        ' Reinstalling the sorter sorts the complete list by column 0 ascending and resets any
        ' earlier column or order choice.
        _lvwColumnSorter = New ListViewColumnSorter()
        _lvwColumnSorter.SortColumn = 0
        _lvwColumnSorter.Order = SortOrder.Ascending
        Me.lvProfiles.ListViewItemSorter = _lvwColumnSorter
        Me.lvProfiles.Sort()

        ' Inside RunWorkerCompleted, IsBusy is already False, so this re-enables Connect and the
        ' inputs.
        UpdateEnabled()
        Me.lvProfiles.EndUpdate()


        ' Cancellation is checked first, so a cancelled run shows how many users it got before
        ' stopping.
        If (e.Cancelled) Then
            SetCanceledStatus()
        ElseIf (Not e.Error Is Nothing) Then
            SetErrorStatus()
            MessageBox.Show(e.Error.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            SetLoadedStatus()
        End If
    End Sub

    Private Sub UpdateEnabled()
        ' Exactly one selected row is needed; zero or several rows disable the settings menu item.
        Me.miEmailSettings.Enabled = (Me.lvProfiles.SelectedItems.Count = 1)

        Me.btnStop.Enabled = Me.bwProfilesLoading.IsBusy
        Me.btnConnect.Enabled = (Not Me.bwProfilesLoading.IsBusy)
        Me.tbServiceAccountEmail.Enabled = (Not Me.bwProfilesLoading.IsBusy)
        Me.tbAdminUserEmail.Enabled = (Not Me.bwProfilesLoading.IsBusy)
        Me.tbDomain.Enabled = (Not Me.bwProfilesLoading.IsBusy)
        Me.tbApplicationName.Enabled = (Not Me.bwProfilesLoading.IsBusy)
    End Sub

    Private Sub SetLoadingStatus()
        sslUserCount.Text = String.Format("Loading {0} users.....", Me.lvProfiles.Items.Count)
    End Sub

    Private Sub SetLoadedStatus()
        sslUserCount.Text = String.Format("Loaded {0} users", Me.lvProfiles.Items.Count)
    End Sub

    Private Sub SetCanceledStatus()
        sslUserCount.Text = String.Format("Canceled. Loaded {0} users", Me.lvProfiles.Items.Count)
    End Sub

    Private Sub SetErrorStatus()
        sslUserCount.Text = "Loading Error"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        ' Shows or hides the settings panel on each click.
        Panel1.Visible = Not Panel1.Visible
    End Sub

    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        ' Copies the text boxes into ModXML first, then XMLGMailWriter writes them to IniFile.
        If CheckSaving() Then XMLGMailWriter(IniFile)
    End Sub

    ''' <summary>
    ''' Stores the four connection fields as they are, with no checks, so saving always goes ahead.
    ''' </summary>
    Private Function CheckSaving() As Boolean
        ModXML.INI_AdminUserEmail = tbAdminUserEmail.Text
        ModXML.INI_ServiceAccountEmail = tbServiceAccountEmail.Text
        ModXML.INI_ApplicationName = tbApplicationName.Text
        ModXML.INI_Domain = tbDomain.Text

        Return True
    End Function


    Public Enum DetailView
        signature
        oof
    End Enum

    ''' <summary>
    ''' Works on the first selected row and does nothing when no row is selected. The Load call runs
    ''' before ShowDialog so the dialog opens already filled, and Using disposes it when it closes.
    ''' </summary>
    Private Sub ShowDetails(ByVal mode As DetailView)

        If lvProfiles.SelectedItems.Count = 0 Then Exit Sub
        Dim oProfile As Profile = DirectCast(lvProfiles.SelectedItems(0).Tag, Profile)
        If mode = DetailView.signature Then
            Using frm_Settings As New frm_Signature()

                frm_Settings.Domain = Me.Domain
                frm_Settings.User = oProfile.Id
                frm_Settings.ApplicationName = ApplicationName
                frm_Settings.ServiceAccountEmail = ServiceAccountEmail


                frm_Settings.LoadSignatureSettings()

                frm_Settings.ShowDialog()

            End Using

        Else
            ' Unlike the signature dialog, the vacation dialog also receives AdminUserEmail.
            Using frm_Settings As New frm_Vacation()

                frm_Settings.Domain = Me.Domain
                frm_Settings.User = oProfile.Id
                frm_Settings.ApplicationName = ApplicationName
                frm_Settings.AdminUserEmail = AdminUserEmail
                frm_Settings.ServiceAccountEmail = ServiceAccountEmail
                frm_Settings.LoadSettings()
                frm_Settings.ShowDialog()

            End Using

        End If


    End Sub

    ''' <summary>
    ''' Same as the other overload, but the user ID is given directly instead of taken from the
    ''' list, so it works without connecting or selecting a row.
    ''' </summary>
    Private Sub ShowDetails(ByVal mode As DetailView, ByVal sUserID As String)

        If mode = DetailView.oof Then
            Using frm_Settings As New frm_Vacation()

                frm_Settings.Domain = Me.Domain
                frm_Settings.User = sUserID
                frm_Settings.ApplicationName = ApplicationName
                frm_Settings.AdminUserEmail = AdminUserEmail
                frm_Settings.ServiceAccountEmail = ServiceAccountEmail
                frm_Settings.LoadSettings()
                frm_Settings.ShowDialog()

            End Using
        Else
            Using frm_Settings As New frm_Signature()

                frm_Settings.Domain = Me.Domain
                frm_Settings.User = sUserID
                frm_Settings.ApplicationName = ApplicationName
                frm_Settings.ServiceAccountEmail = ServiceAccountEmail


                frm_Settings.LoadSignatureSettings()

                frm_Settings.ShowDialog()

            End Using
        End If


    End Sub

    Private Sub ShowDetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowDetailsToolStripMenuItem.Click

        ShowDetails(DetailView.signature)

    End Sub

    Private Sub OutofOfficeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OutofOfficeToolStripMenuItem.Click
        ShowDetails(DetailView.oof)
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' Uses whatever is typed in tbMyUser, which the constructor fills from StartModul.myUser
        ' when that is not empty.
        ShowDetails(DetailView.signature, tbMyUser.Text)
    End Sub

    ''' <summary>
    ''' Authenticates like btnConnect_Click but loads no profiles. On failure it keeps the previous
    ''' _credential.
    ''' </summary>
    Private Sub SetCredentials()
        Dim oServiceCredential As ServiceAccountCredential = GetCredential()
        If oServiceCredential Is Nothing Then
            Exit Sub
        End If
        _credential = oServiceCredential
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Opens the out-of-office dialog for the user typed in tbMyUser.
        ShowDetails(DetailView.oof, tbMyUser.Text)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Overwrites the service account and application name boxes with fixed values.
        tbServiceAccountEmail.Text = "YOUR_SERVICE_ACCOUNT@developer.gserviceaccount.com"
        tbApplicationName.Text = "bralaria"
    End Sub
End Class
