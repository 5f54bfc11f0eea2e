' Stands in for the google-gdata library's Google.GData.Apps (no registry serves it) and for the
' Email Settings API host behind it: GoogleMailSettingsService reads and changes a user's vacation
' reply as the feed .../emailsettings/2.0/{domain}/{user}/vacation would, kept in the stand-in
' store (StandInStore.vb) as users\<user@domain>\vacation.xml. The access token of the request
' factory must be one the sign-in stand-in issued with the emailsettings scope for a user of the
' domain; failures are GDataRequestException with the service's error text.
Imports System.Globalization
Imports System.Xml.Linq
Imports Google.GData.Client
Imports Google.GData.Extensions.Apps
Imports Google.StandIn

Namespace Google.GData.Extensions.Apps

    Public Class PropertyElement
        Public Sub New(name As String, value As String)
            Me.Name = name
            Me.Value = value
        End Sub

        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class PropertyCollection
        Inherits System.Collections.ObjectModel.Collection(Of PropertyElement)
    End Class

End Namespace

Namespace Google.GData.Apps

    ''' <summary>
    ''' Only the property list is kept; the library's entry is an Atom entry with its other members
    ''' as well.
    ''' </summary>
    Public Class AppsExtendedEntry
        Private ReadOnly _properties As New PropertyCollection

        Public ReadOnly Property Properties As PropertyCollection
            Get
                Return _properties
            End Get
        End Property
    End Class

End Namespace

Namespace Google.GData.Apps.GoogleMailSettings

    ''' <summary>
    ''' Only the vacation reply is served; the library's class also reads and changes labels,
    ''' filters, forwarding, signatures and the other mail settings.
    ''' </summary>
    Public Class GoogleMailSettingsService
        Private Const FeedBase As String = "https://apps-apis.google.com/a/feeds/emailsettings/2.0/"
        Private Shared ReadOnly AppsNs As XNamespace = "http://schemas.google.com/apps/2006"
        Private Shared ReadOnly AtomNs As XNamespace = "http://www.w3.org/2005/Atom"

        Private ReadOnly _domain As String
        Private ReadOnly _applicationName As String

        ''' <summary>
        ''' applicationName is stored but never used here, whereas the library sends it as part of
        ''' its user agent.
        ''' </summary>
        Public Sub New(domain As String, applicationName As String)
            _domain = domain
            _applicationName = applicationName
        End Sub

        Public Property RequestFactory As IGDataRequestFactory

        Public Function RetrieveVacation(userName As String) As AppsExtendedEntry
            Dim file As String = CheckRequest(userName)
            Return ToEntry(ReadProperties(file))
        End Function

        ''' <summary>
        ''' A value given as Nothing leaves the stored one as it is.
        ''' </summary>
        Public Function UpdateVacation(userName As String, enable As String, subject As String, message As String, contactsOnly As String, domainOnly As String, startDate As String, endDate As String) As AppsExtendedEntry
            Dim file As String = CheckRequest(userName)
            Dim feed As String = FeedUrl(userName)
            For Each flag As String In New String() {enable, contactsOnly, domainOnly}
                If flag IsNot Nothing AndAlso flag <> "true" AndAlso flag <> "false" Then Throw InvalidValue(feed, flag)
            Next
            For Each day As String In New String() {startDate, endDate}
                Dim parsed As DateTime
                If day IsNot Nothing AndAlso Not DateTime.TryParseExact(day, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Throw InvalidValue(feed, day)
            Next

            Dim stored As Dictionary(Of String, String) = ReadProperties(file)
            Dim given As New Dictionary(Of String, String) From {
                {"enable", enable}, {"subject", subject}, {"message", message}, {"contactsOnly", contactsOnly},
                {"domainOnly", domainOnly}, {"startDate", startDate}, {"endDate", endDate}}
            For Each pair In given
                If pair.Value IsNot Nothing Then stored(pair.Key) = pair.Value
            Next

            Dim entry As New XElement(AtomNs + "entry", New XAttribute(XNamespace.Xmlns + "apps", AppsNs.NamespaceName))
            For Each pair In stored
                entry.Add(New XElement(AppsNs + "property", New XAttribute("name", pair.Key), New XAttribute("value", pair.Value)))
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            entry.Save(file)
            Return ToEntry(stored)
        End Function

        Private Function FeedUrl(userName As String) As String
            Return FeedBase & _domain & "/" & userName & "/vacation"
        End Function

        ''' <summary>
        ''' Checks the token and the user as the service does; returns the user's vacation file.
        ''' </summary>
        Private Function CheckRequest(userName As String) As String
            Dim feed As String = FeedUrl(userName)
            Dim header As String = If(RequestFactory Is Nothing, Nothing, RequestFactory.AuthorizationHeader())
            Dim token As StoreToken = Nothing
            If header IsNot Nothing AndAlso header.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) Then
                token = StandInStore.ReadToken(header.Substring(7).Trim())
            End If
            If token Is Nothing Then
                Throw New GDataRequestException("Execution of request failed: " & feed,
                    "<HTML><HEAD><TITLE>Token invalid - Invalid token: Stateless token expired</TITLE></HEAD><BODY><H1>Token invalid - Invalid token: Stateless token expired</H1><H2>Error 401</H2></BODY></HTML>")
            End If
            Dim caller As StoreUser = StandInStore.FindUser(token.User)
            ' Any account of the domain passes this check, whereas the Email Settings API takes
            ' only the domain's administrators.
            If Not StandInStore.HasScope(token, FeedBase) OrElse caller Is Nothing OrElse
               Not caller.PrimaryEmail.EndsWith("@" & If(_domain, "").ToLowerInvariant()) Then
                Throw New GDataRequestException("Execution of request failed: " & feed,
                    "<HTML><HEAD><TITLE>You are not authorized to access this API.</TITLE></HEAD><BODY><H1>You are not authorized to access this API.</H1><H2>Error 403</H2></BODY></HTML>")
            End If
            Dim target As StoreUser = StandInStore.FindUser(userName & "@" & _domain)
            If String.IsNullOrEmpty(userName) OrElse target Is Nothing Then
                Throw New GDataRequestException("Execution of request failed: " & feed,
                    "<?xml version=""1.0"" encoding=""UTF-8""?>" & Environment.NewLine &
                    "<AppsForYourDomainErrors>" & Environment.NewLine &
                    "  <error errorCode=""1301"" invalidInput=""" & Security.SecurityElement.Escape(userName) & """ reason=""EntityDoesNotExist"" />" & Environment.NewLine &
                    "</AppsForYourDomainErrors>")
            End If
            Return Path.Combine(StandInStore.UserFolder(target.PrimaryEmail), "vacation.xml")
        End Function

        Private Shared Function InvalidValue(feed As String, value As String) As GDataRequestException
            Return New GDataRequestException("Execution of request failed: " & feed,
                "<?xml version=""1.0"" encoding=""UTF-8""?>" & Environment.NewLine &
                "<AppsForYourDomainErrors>" & Environment.NewLine &
                "  <error errorCode=""1801"" invalidInput=""" & Security.SecurityElement.Escape(value) & """ reason=""InvalidValue"" />" & Environment.NewLine &
                "</AppsForYourDomainErrors>")
        End Function

        ''' <summary>
        ''' A reply the user never set holds the service's defaults: off, empty texts, no dates.
        ''' </summary>
        Private Shared Function ReadProperties(file As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String) From {
                {"enable", "false"}, {"subject", ""}, {"message", ""}, {"contactsOnly", "false"}, {"domainOnly", "false"}}
            If IO.File.Exists(file) Then
                For Each prop As XElement In XDocument.Load(file).Root.Elements(AppsNs + "property")
                    values(CStr(prop.Attribute("name"))) = CStr(prop.Attribute("value"))
                Next
            End If
            Return values
        End Function

        Private Shared Function ToEntry(values As Dictionary(Of String, String)) As AppsExtendedEntry
            Dim entry As New AppsExtendedEntry
            For Each pair In values
                entry.Properties.Add(New PropertyElement(pair.Key, pair.Value))
            Next
            Return entry
        End Function
    End Class

End Namespace
