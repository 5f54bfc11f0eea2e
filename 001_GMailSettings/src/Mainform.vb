' This is the main window. It signs in as a service account acting for the configured admin
' address, loads the domain's user profiles into a sortable list on a background worker, and opens
' signature or out-of-office dialogs for one user. Connect checks the settings and stores a
' credential in _credential, then starts the worker. DoWork pulls batches from ProfileEnumerator,
' ProgressChanged adds each batch to the list on the UI thread, and RunWorkerCompleted restores
' sorting and ends the list update. The dialogs get the settings through properties and load their
' data before they are shown.
Imports System.Threading
Imports System.Security.Cryptography.X509Certificates

Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Services

Public Class Mainform
#Region "Signature Editor"
    ''' <summary>
    ''' This sorter is replaced with a new one after every completed load, so a sort chosen by
    ''' column click lasts only until the next Connect.
    ''' </summary>
    Private _lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' The UI thread writes this before RunWorkerAsync, and DoWork reads it on the worker thread.
    ''' It is set only when GetCredential succeeds.
    ''' </summary>
    Private _credential As ServiceAccountCredential
#End Region

    ''' <summary>
    ''' Picks which dialog ShowDetails opens: signature opens frm_Signature and oof opens
    ''' frm_Vacation.
    ''' </summary>
    Public enum DetailView
        signature
        oof
    end enum

    Public Sub New()
        InitializeComponent()
        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        _lvwColumnSorter = New ListViewColumnSorter()
        Me.lvProfiles.ListViewItemSorter = _lvwColumnSorter

        ' The list is empty at this point and the worker is idle, so Connect is enabled and the
        ' status reads "Loaded 0 users".
        UpdateEnabled()
        SetLoadedStatus()
        if not string.IsNullOrEmpty(StartModul.myUser) then
            tbMyUser.Text = StartModul.myUser
        End If
    End Sub
    Public Sub Init()
        ' Panel1 is shown only when the admin email setting is empty.
        Panel1.Visible = INI_AdminUserEmail.Length = 0
    End Sub

    Public ReadOnly Property ApplicationName As String
        Get
            Return INI_ApplicationName
        End Get
    End Property

    public readonly Property Domain as string
        Get
            return INI_Domain
        End Get
    End Property
    Public ReadOnly Property ServiceAccountEmail As String
        Get
            Return INI_ServiceAccountEmail
        End Get
    End Property
    Public ReadOnly Property AdminUserEmail As String
        Get
            Return INI_AdminUserEmail
        End Get
    End Property
    Public ReadOnly Property AdminPassword As String
        Get
            Return INI_ServiceAccountEmail
        End Get
    End Property

    Private Sub miExit_Click(sender As Object, e As EventArgs) Handles miExit.Click
        Application.Exit()
    End Sub

#Region "Managing Signature"


    Private Function GetCredential() As ServiceAccountCredential
        ' From the Developers Console add a new Client-ID for Oauth, "Service Account" type, and save the P12 file downloaded

        '////////////////////////// D O M A I N -  W I D E   D E L E G A T I O N   S E T T I N G S //////////////////////
        ' The following settings allow this sample to access (and alter) another domain's data: 
        ' Go to Google Apps admin console (https://admin.google.com/yourdomain/ManageOauthClients), 
        '   click "Manage OAuth Clients" under the Advanced Tools menu.
        ' Impersonated email accounts must be valid users on the domain for your Google Apps deployment
        '   --> MUST be IN YOUR DOMAIN 
        Dim accountEmail = Me.ServiceAccountEmail
        Dim user = Me.AdminUserEmail
        '///////////////////////////////////////////////////////////////////////////////////////////////////////////////

        Dim key As X509Certificate2 = New X509Certificate2(My.Resources.ci_solution_58440b868582,
                                                           "notasecret", X509KeyStorageFlags.MachineKeySet)

        ' Setting User makes the token requests act on behalf of the admin address instead of the
        ' service account itself.
        Dim xInit As New ServiceAccountCredential.Initializer(accountEmail) With {.User = user}
        xInit.Scopes = New String() {"https://www.googleapis.com/auth/admin.directory.user.readonly",
                                     "https://apps-apis.google.com/a/feeds/emailsettings/2.0/"
                                    }

        ' The signed assertion uses the private key of the certificate loaded just above.
        Dim credential As New ServiceAccountCredential(xInit.FromCertificate(key))

        Try
            ' Result blocks the UI thread until the token exchange finishes. A False result shows
            ' a message and returns Nothing.
            If Not credential.RequestAccessTokenAsync(CancellationToken.None).Result Then
                MessageBox.Show(text:="Service authentication Error")
                
                Return Nothing
            End If
        Catch ex As Exception
            ' Exceptions raised through Result arrive wrapped in an AggregateException, so the
            ' real cause is in InnerException.
            MessageBox.Show(text:=ex.InnerException.ToString & Environment.NewLine & "Service authentication Error",
                            caption:="Service authentication Error")
            
            Return Nothing
        End Try
        
        ' Callers treat Nothing as failure and stop, so only a credential with a token obtained is
        ' returned.
        Return credential
    End Function

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click

        ' All four settings must be non-empty. If any one is missing, panel1 is shown and the
        ' method returns before any network call.
        Dim hasSettings as boolean = true
        if String.IsNullOrEmpty(INI_ServiceAccountEmail) then
            hasSettings = False
        End if
        if String.IsNullOrEmpty(INI_ApplicationName) then
            hasSettings = False
        End if
        if String.IsNullOrEmpty(INI_AdminUserEmail) then
            hasSettings = False
        End if
        if String.IsNullOrEmpty(INI_Domain) then
            hasSettings = False
        End if
        if Not hasSettings then
            panel1.Visible = true
            Exit Sub
        End if
        Dim credential = GetCredential
        If credential Is Nothing Then Exit Sub
        
        ' This is stored only on success, so a failed attempt keeps any previous credential.
        _credential = credential

        ' This BeginUpdate pairs with the EndUpdate in RunWorkerCompleted, so the list stays
        ' frozen for the whole load.
        lvProfiles.BeginUpdate()
        Me.lvProfiles.ListViewItemSorter = Nothing  'not sort while data is adding
        lvProfiles.Items.Clear()
        ' RunWorkerAsync throws if the worker is already busy. UpdateEnabled disables Connect
        ' while a load runs to prevent that.
        bwProfilesLoading.RunWorkerAsync()
        
        ' The list was just cleared, so this shows "Loading 0 users.....". ProgressChanged updates
        ' the count as batches arrive.
        SetLoadingStatus()
        ' IsBusy is already True after RunWorkerAsync, so Stop becomes enabled and Connect
        ' disabled.
        UpdateEnabled()
    End Sub
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        ' This only sets CancellationPending. DoWork checks it after each MoveNext, so a batch
        ' being fetched still completes before the loop exits.
        bwProfilesLoading.CancelAsync()
    End Sub


    Private Sub miEmailSettings_Click(sender As Object, e As EventArgs) Handles miEmailSettings.Click
        ' This assumes a selection exists. UpdateEnabled enables this menu item only when exactly
        ' one item is selected.
        Dim selectedProfile As Profile = lvProfiles.SelectedItems(0).Tag

        Using frm_EmailSettings As New frm_Signature
            frm_EmailSettings.Domain = Me.Domain
            frm_EmailSettings.User = selectedProfile.Id
            frm_EmailSettings.ApplicationName = Me.ApplicationName
            frm_EmailSettings.ServiceAccountEmail = Me.ServiceAccountEmail
            frm_EmailSettings.LoadSignatureSettings()
            frm_EmailSettings.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' For example, clicking column 2 first sets column 2 ascending, and a second click on column 2
    ''' flips it to descending. Clicking column 0 then resets to column 0 ascending.
    ''' </summary>
    Private Sub lvProfiles_ColumnClick(sender As System.Object, e As ColumnClickEventArgs) Handles lvProfiles.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = _lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (_lvwColumnSorter.Order = SortOrder.Ascending) Then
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
        ShowDetails(DetailView.signature)
    End Sub

    Private Sub lvProfiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvProfiles.SelectedIndexChanged
        UpdateEnabled()
    End Sub


    Private Sub UpdateEnabled()
        ' Editing settings needs exactly one selected profile. With none or several selected, the
        ' item is disabled.
        miEmailSettings.Enabled = lvProfiles.SelectedItems.Count = 1
        btnStop.Enabled = bwProfilesLoading.IsBusy
        btnConnect.Enabled = Not bwProfilesLoading.IsBusy
    End Sub

#Region "Status Code"
    Private Sub SetLoadingStatus()
        sslUserCount.Text = String.Format("Loading {0} users.....", lvProfiles.Items.Count)
    End Sub

    Private Sub SetLoadedStatus()
        sslUserCount.Text = String.Format("Loaded {0} users", lvProfiles.Items.Count)
    End Sub

    Private Sub SetCanceledStatus()
        sslUserCount.Text = String.Format("Canceled. Loaded {0} users", lvProfiles.Items.Count)
    End Sub

    Private Sub SetErrorStatus()
        sslUserCount.Text = "Loading Error"
    End Sub
#End Region

    Private Sub bwProfilesLoading_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwProfilesLoading.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        ' Each MoveNext yields a whole batch as Current, which ProgressChanged casts to IList(Of
        ' Profile).
        Dim enumerator = New ProfileEnumerator(_credential, ApplicationName)
        Dim i As Integer = 0
        Do While enumerator.MoveNext()
            ' The check runs after MoveNext, so a batch fetched while a cancel is pending is
            ' dropped, not shown.
            If (worker.CancellationPending) Then
                e.Cancel = True
                Exit Do
            End If

            i += 1
            ' i counts batches, not a percentage. The batch travels as UserState to the UI thread.
            worker.ReportProgress(i, enumerator.Current)
        Loop

    End Sub

    Private Sub bwProfilesLoading_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bwProfilesLoading.ProgressChanged
        ' This runs on the UI thread, so list items can be added here directly.
        Dim items As IList(Of Profile) = CType(e.UserState, IList(Of Profile))
        Dim lvi As ListViewItem

        For Each userProfile As Profile In items
            lvi = New ListViewItem()
            lvi.Tag = userProfile

            ' No sorter is attached during loading, so adding an item does not trigger a re-sort.
            lvProfiles.Items.Add(lvi)

            lvi.Text = userProfile.Email
            lvi.SubItems.Add(userProfile.FirstName)
            lvi.SubItems.Add(userProfile.LastName)
            lvi.SubItems.Add(userProfile.FullName)
            
        Next

        SetLoadingStatus()
    End Sub

    Private Sub bwProfilesLoading_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwProfilesLoading.RunWorkerCompleted
        ' The new sorter is set to column 0, email, ascending, whatever column was chosen before
        ' the load.
        _lvwColumnSorter = New ListViewColumnSorter()
        _lvwColumnSorter.SortColumn = 0
        _lvwColumnSorter.Order = SortOrder.Ascending
        Me.lvProfiles.ListViewItemSorter = _lvwColumnSorter
        lvProfiles.Sort()
        UpdateEnabled()
        ' EndUpdate comes after Sort, so the list repaints once with the final order.
        lvProfiles.EndUpdate()
        ' Cancelled is checked first, so a cancelled run shows the cancel status with the count of
        ' users loaded so far.
        If e.Cancelled Then
            SetCanceledStatus()
        ElseIf e.Error IsNot Nothing Then
            SetErrorStatus()
            MessageBox.Show(e.Error.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            SetLoadedStatus()
        End If
    End Sub
#End Region
#Region "Vacation"
    private Sub Button1_Click(sender As Object, e As EventArgs)
        Panel1.Visible = Not Panel1.Visible
    End Sub
    Private Sub ShowDetails(mode As DetailView)
        ' If nothing is selected, for example after a double-click on empty space, no dialog
        ' opens.
        If lvProfiles.SelectedItems.Count = 0 Then Exit Sub
        Dim selectedProfile As Profile = lvProfiles.SelectedItems(0).Tag

        if mode = DetailView.signature
            Using frm_EmailSettings As New frm_Signature
                frm_EmailSettings.Domain = Me.Domain
                frm_EmailSettings.User = selectedProfile.Id
                frm_EmailSettings.ApplicationName = Me.ApplicationName
                frm_EmailSettings.ServiceAccountEmail = Me.ServiceAccountEmail
                frm_EmailSettings.LoadSignatureSettings()
                frm_EmailSettings.ShowDialog()
            End Using
        Else
            Using frm_vacacion As New frm_Vacation
                frm_vacacion.Domain = Me.Domain
                frm_vacacion.User = selectedProfile.Id
                frm_vacacion.ApplicationName = Me.ApplicationName
                frm_vacacion.AdminUserEmail = Me.AdminUserEmail
                frm_vacacion.ServiceAccountEmail = Me.ServiceAccountEmail
                frm_vacacion.LoadSettings()
                frm_vacacion.ShowDialog()
            End Using

        End if

    End Sub

    ''' <summary>
    ''' This overload uses a typed user id instead of the list selection, so it works before any
    ''' profiles are loaded. Any mode other than oof opens the signature dialog.
    ''' </summary>
    Private Sub ShowDetails(mode As DetailView, sUserID as string)
        If mode = DetailView.oof Then
            Using frm_vacacion As New frm_Vacation
                frm_vacacion.Domain = Me.Domain
                frm_vacacion.User = sUserID
                frm_vacacion.ApplicationName = Me.ApplicationName
                frm_vacacion.AdminUserEmail = Me.AdminUserEmail
                frm_vacacion.ServiceAccountEmail = Me.ServiceAccountEmail
                frm_vacacion.LoadSettings()
                frm_vacacion.ShowDialog()
            End Using
            Exit Sub
        End If
            Using frm_EmailSettings As New frm_Signature
                frm_EmailSettings.Domain = Me.Domain
                frm_EmailSettings.User = sUserID
                frm_EmailSettings.ApplicationName = Me.ApplicationName
                frm_EmailSettings.ServiceAccountEmail = Me.ServiceAccountEmail
                frm_EmailSettings.LoadSignatureSettings()
                frm_EmailSettings.ShowDialog()
            End Using
       
    End Sub

    Private Sub ShowDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowDetailsToolStripMenuItem.Click
        ShowDetails(DetailView.signature)
    End Sub

    Private Sub OutofOfficeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OutofOfficeToolStripMenuItem.Click
        ShowDetails(DetailView.oof)
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' The textbox text is passed as is. The constructor may prefill it from StartModul.myUser.
        ShowDetails(DetailView.signature, tbMyUser.Text)
    End Sub
    ''' <summary>
    ''' Performs the same credential step as Connect without starting a load, and keeps the old
    ''' credential on failure.
    ''' </summary>
    Private Sub SetCredentials()
        Dim credential = GetCredential
        If credential Is Nothing Then Exit Sub

        _credential = credential

    End Sub
#End Region


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Opens the out-of-office dialog for the typed id, whatever is selected in the list.
        ShowDetails(DetailView.oof, tbMyUser.Text)
    End Sub
End Class
