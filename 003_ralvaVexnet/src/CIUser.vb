Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The user record: the directory attributes of one account, the indexed xData slots 0..30
''' (Item and setXData address the same slots), the info lines, the extension attributes 1..15
''' and the group and delegate lists. Public and settable, so JsonConvert and the XML readers
''' can fill it; every string starts empty.
''' </summary>
<Serializable()>
Public Class CIUser
    Implements ICloneable

    Private _xData(30) As String

    Public Sub New()
        For i As Integer = 0 To 30
            _xData(i) = String.Empty
        Next
        For i As Integer = 0 To 15
            extensionAttribute(i) = String.Empty
        Next
        For i As Integer = 0 To 9
            InfoArr(i) = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' The account name given is taken as both Login and sAMAccountName.
    ''' </summary>
    Public Sub New(ByVal login As String)
        Me.New()
        If login Is Nothing Then login = String.Empty
        Me.Login = login
        Me.sAMAccountName = login
    End Sub

    ''' <summary>
    ''' xData slot 0..30.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As String
        Get
            Return _xData(index)
        End Get
        Set(ByVal value As String)
            _xData(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the same slots as Item (1..30 are used).
    ''' </summary>
    Public WriteOnly Property setXData(ByVal index As Integer) As String
        Set(ByVal value As String)
            _xData(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The xData values as the portal sends them; GetCIUserOverApi copies them into Item(0..30).
    ''' </summary>
    Public Property xDataArr As String()

    ''' <summary>
    ''' The lines of info, 0..9.
    ''' </summary>
    Public InfoArr(9) As String

    ''' <summary>
    ''' extensionAttribute1..15 at index 1..15.
    ''' </summary>
    Public extensionAttribute(15) As String

    Public Property MemberOf As List(Of String) = New List(Of String)
    Public Property delegateBL As List(Of String) = New List(Of String)
    Public Property publicDelegates As List(Of String) = New List(Of String)

    Public Property DeliverAndRedirect As Boolean
    Public Property HideFromAddressLists As Boolean
    Public Property whenCreated As Date
    Public Property whenChanged As Date

    Public Property jpegPhoto As Object = String.Empty
    Public Property thumbnailPhoto As Object = String.Empty

    Public Property Login As String = String.Empty
    Public Property sAMAccountName As String = String.Empty
    Public Property AltRecipient As String = String.Empty
    Public Property Body As String = String.Empty
    Public Property C As String = String.Empty
    Public Property cn As String = String.Empty
    Public Property CO As String = String.Empty
    Public Property company As String = String.Empty
    Public Property department As String = String.Empty
    Public Property departmentNumber As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property destinationIndicator As String = String.Empty
    Public Property DisplayName As String = String.Empty
    Public Property DistinguishedName As String = String.Empty
    Public Property division As String = String.Empty
    Public Property employeeType As String = String.Empty
    Public Property ExchangeHomeMDB As String = String.Empty
    Public Property ExchangeID As String = String.Empty
    Public Property extensionName As String = String.Empty
    Public Property FacsimileTelephoneNumber As String = String.Empty
    Public Property firstchargivenname As String = String.Empty
    Public Property givenName As String = String.Empty
    Public Property homeDirectory As String = String.Empty
    Public Property homeDrive As String = String.Empty
    Public Property homePhone As String = String.Empty
    Public Property info As String = String.Empty
    Public Property initials As String = String.Empty
    Public Property ipPhone As String = String.Empty
    Public Property l As String = String.Empty
    Public Property logonWorkstations As String = String.Empty
    Public Property Mail As String = String.Empty
    Public Property MailNickName As String = String.Empty
    Public Property manager As String = String.Empty
    Public Property middleName As String = String.Empty
    Public Property mobile As String = String.Empty
    Public Property msExchAssistantName As String = String.Empty
    Public Property msExchHomeServerName As String = String.Empty
    Public Property msExchHomeServerVersion As String = String.Empty
    Public Property objectSid As String = String.Empty
    Public Property otherFacsimileTelephoneNumber As String = String.Empty
    Public Property otherHomePhone As String = String.Empty
    Public Property otherIpPhone As String = String.Empty
    Public Property otherMobile As String = String.Empty
    Public Property otherPager As String = String.Empty
    Public Property otherTelephone As String = String.Empty
    Public Property OurDisplayName As String = String.Empty
    Public Property pager As String = String.Empty
    Public Property personalTitle As String = String.Empty
    Public Property PhysicalDeliveryOfficeName As String = String.Empty
    Public Property postalCode As String = String.Empty
    Public Property postOfficeBox As String = String.Empty
    Public Property preferredLanguage As String = String.Empty
    Public Property profilePath As String = String.Empty
    Public Property scriptPath As String = String.Empty
    Public Property Sip As String = String.Empty
    Public Property sn As String = String.Empty
    Public Property st As String = String.Empty
    Public Property streetAdress As String = String.Empty
    Public Property TelephoneNumber As String = String.Empty
    Public Property title As String = String.Empty
    Public Property url As String = String.Empty
    Public Property UserPrincipalName As String = String.Empty
    Public Property wWWHomepage As String = String.Empty

    ''' <summary>
    ''' Member-wise copy: the lists and arrays are shared with the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    ''' <summary>
    ''' Full copy through a memory stream: lists and arrays are the copy's own.
    ''' </summary>
    Public Function CloneMS() As CIUser
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            bf.Serialize(ms, Me)
            ms.Position = 0
            Return CType(bf.Deserialize(ms), CIUser)
        End Using
    End Function

End Class
