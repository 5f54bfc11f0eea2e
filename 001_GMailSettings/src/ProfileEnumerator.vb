' Presents the domain's directory users as a list of Profile objects through the IEnumerator
' interface, with a single list per pass. MoveNext fetches on its first call and returns False
' afterwards until Reset clears the list, so a For Each style loop sees one batch. GetCurrentList
' asks the Directory API for one page of at most 500 users ordered by primary email and maps each
' to a Profile.
Imports Google.Apis.Admin.Directory.directory_v1
Imports Google.Apis.Admin.Directory.directory_v1.Data
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Services
Imports Google.GData.Client


Public Class ProfileEnumerator
    Implements IEnumerator(Of IList(Of Profile))
    Private _current As IList(Of Profile)

    Private _credential As ServiceAccountCredential
    Private _applicationName As string

    Public Sub New(ByVal credential As ServiceAccountCredential, applicationName As String)
        _credential = credential
        _applicationName = applicationName
    End Sub

    Public ReadOnly Property Current As IList(Of Profile) Implements IEnumerator(Of IList(Of Profile)).Current
        Get
            Return _current
        End Get
    End Property

    Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
        Get
            Return _current
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        ' A loaded list marks the pass as finished; only Reset makes MoveNext fetch again.
        If Not (_current Is Nothing) Then Return False

        _current = GetCurrentList()
        Return True
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        _current = Nothing
    End Sub

    Private Function GetCurrentList() As IList(Of Profile)
        Try
            Dim initializer As New BaseClientService.Initializer()
            initializer.HttpClientInitializer = _credential
            initializer.ApplicationName = _applicationName

            Dim service As New DirectoryService(initializer)

            Dim request = service.Users.List()
            ' "my_customer" is the Directory API alias for the account that owns the credential.
            request.Customer = "my_customer"
            request.MaxResults = 500
            request.OrderBy = UsersResource.ListRequest.OrderByEnum.Email

            Dim response = request.Execute()
            Dim users As IList(Of User) = response.UsersValue
            Dim profiles As IList(Of Profile) = New List(Of Profile)
            For Each directoryUser In users
                Dim userProfile As New Profile
                ' The primary email serves as both the identifier and the address of the profile.
                userProfile.Id = directoryUser.PrimaryEmail
                userProfile.Email = directoryUser.PrimaryEmail
                userProfile.FirstName = directoryUser.Name.GivenName
                userProfile.LastName = directoryUser.Name.FamilyName
                userProfile.FullName = directoryUser.Name.FullName
                profiles.Add(userProfile)
            Next
            Return profiles

        Catch ex As GDataRequestException
            Throw New EGoogleException(ex)
        Catch ex As Exception
            Throw New EGoogleException(ex.Message, ex)
        End Try
    End Function

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
