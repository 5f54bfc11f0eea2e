''' <summary>
''' A directory user as ADController and the login read and write it: one property per AD field
''' (Nothing for a field that is left unchanged on update), the group names of memberOf and the
''' values of extensionAttribute1..15 in xData(1..15).
''' </summary>
Public Class User

    Public Sub New(ByVal login As String)
        Me.Login = login
    End Sub

    Public Property Login As String
    Public Property AltRecipient As String
    Public Property cn As String
    Public Property CO As String
    Public Property company As String
    Public Property department As String
    Public Property Description As String
    Public Property DisplayName As String
    Public Property DistinguishedName As String
    Public Property extensionName As String
    Public Property FacsimileTelephoneNumber As String
    Public Property givenName As String
    Public Property homeDirectory As String
    Public Property homeDrive As String
    Public Property homePhone As String
    Public Property info As String
    Public Property initials As String
    Public Property ipPhone As String
    Public Property l As String
    Public Property logonWorkstations As String
    Public Property Mail As String
    Public Property MailNickName As String
    Public Property manager As String
    Public Property mobile As String
    Public Property otherFacsimileTelephoneNumber As String
    Public Property otherHomePhone As String
    Public Property otherIpPhone As String
    Public Property otherMobile As String
    Public Property otherPager As String
    Public Property otherTelephone As String
    Public Property OurDisplayName As String
    Public Property pager As String
    Public Property personalTitle As String
    Public Property PhysicalDeliveryOfficeName As String
    Public Property postalCode As String
    Public Property postOfficeBox As String
    Public Property profilePath As String
    Public Property scriptPath As String
    Public Property sn As String
    Public Property st As String
    Public Property streetAdress As String
    Public Property TelephoneNumber As String
    Public Property Title As String
    Public Property url As String
    Public Property UserPrincipalName As String
    Public Property wWWHomepage As String

    ''' <summary>
    ''' Names of the groups the user is a member of.
    ''' </summary>
    Public Property MemberOf As New List(Of String)

    Public Property DeliverAndRedirect As Boolean

    ''' <summary>
    ''' extensionAttribute1..15; index 0 stays unused.
    ''' </summary>
    Public xData(15) As String

End Class
