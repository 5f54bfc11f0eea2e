' Reads and writes the Gmail signatures and vacation responder of domain users, and hands out a
' directory profile enumerator, all through one service-account credential that impersonates the
' user given to the constructor. Signatures go through the Gmail API send-as settings, while
' vacation settings go through the older email settings GData service, fed an OAuth2 token taken
' from the same credential. Vacation data comes back as name/value properties read by the Parse
' helpers, and saves turn values back into the strings that service expects. Each public call
' wraps any failure in EGoogleException.
Imports System.Globalization
Imports System.Security.Cryptography.X509Certificates
Imports Google.GData.Client
Imports Google.GData.Extensions
Imports Google.GData.Extensions.Apps
Imports Google.GData.Apps
Imports Google.GData.Apps.GoogleMailSettings
Imports Google.Apis.Gmail.v1
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Admin.Directory.directory_v1
Imports Google.Apis.Admin.Directory.directory_v1.Data
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Services

Public Class GoogleController
    Private _domain As String
    Private ReadOnly _user As String
    Private _convertBooleanToString As String

    Private ReadOnly _serviceAccountEmail As String
    ''' <summary>
    ''' Built once in the constructor and shared by every call here and by the profile enumerator;
    ''' it holds Nothing when GetCredential could not obtain a token.
    ''' </summary>
    Public _credential As ServiceAccountCredential
    Private _applicationName as String


    ''' <summary>
    ''' _serviceAccountEmail must be assigned before GetCredential runs, because GetCredential reads
    ''' it to build the credential.
    ''' </summary>
    Public Sub New(ByVal serviceAccountEmail As String, ByVal applicationName As String, ByVal domain As String, ByVal user As String)

        _serviceAccountEmail = serviceAccountEmail
        _applicationName = applicationName
        _domain = domain
        _user = user
        _credential = GetCredential(user)
    End Sub


    ''' <summary>
    ''' Returns one Signature per send-as alias of the impersonated user, pairing the alias address
    ''' with its current signature text.
    ''' </summary>
    Public Function GetSignatureSettings() As SignatureSettings

        Try
            Dim settings As New SignatureSettings


            Dim initializer As New BaseClientService.Initializer()
            initializer.HttpClientInitializer = _credential
            initializer.ApplicationName = _applicationName

            Dim service As New GmailService(initializer)

            ' "me" resolves to the user the credential impersonates, not to the service account
            ' itself.
            Dim request = service.Users.Settings.SendAs.List("me")
            Dim response = request.Execute()

            Dim SendAsList As IList(Of SendAs) = response.SendAs
            For i = 0 To SendAsList.Count - 1
                Dim sendAsItem = SendAsList(i)
                Dim sign As New Signature

                sign.Email = sendAsItem.SendAsEmail
                sign.SignatureText = sendAsItem.Signature
                settings.Signatures.Add(sign)

            Next
            Return settings

        Catch ex As GDataRequestException
            Throw New EGoogleException(ex)
        Catch ex As Exception
            Throw New EGoogleException(ex.Message, ex)
        End Try


    End Function

    ''' <summary>
    ''' The user argument chooses whose vacation is read; the service is bound to _domain, so only
    ''' the local part of the name is sent.
    ''' </summary>
    Public Function GetVacationSettings(ByVal user As String) As VacationSettings
        Try
            ' Keeps the text before the first @, so an address and a bare name both end up as the
            ' bare name.
            user = user.Split("@"c)(0)

            Dim parameters As New OAuth2Parameters()
            ' Forces a token request and blocks until it finishes, so the token copied into the
            ' GData parameters comes from the same service-account credential.
            _credential.RequestAccessTokenAsync(Threading.CancellationToken.None).Wait()
            parameters.AccessToken = _credential.Token.AccessToken
            parameters.TokenType = _credential.Token.TokenType

            Dim requestFactory As New GOAuth2RequestFactory("apps", _applicationName, parameters)

            Dim service As New GoogleMailSettingsService(_domain, _applicationName)
            service.RequestFactory = requestFactory

            Dim entry As AppsExtendedEntry = service.RetrieveVacation(user)

            Dim settings As New VacationSettings()

            ' A property missing from the entry becomes False for the flags and Nothing for the
            ' dates and texts.
            settings.Vacation.Enable = ParseBooleanProperty(entry.Properties, "enable")
            settings.Vacation.ContactsOnly = ParseBooleanProperty(entry.Properties, "contactsOnly")
            settings.Vacation.StartDate = ParseDateProperty(entry.Properties, "startDate")
            settings.Vacation.EndDate = ParseDateProperty(entry.Properties, "endDate")
            settings.Vacation.Subject = ParseStringProperty(entry.Properties, "subject")
            settings.Vacation.Message = ParseStringProperty(entry.Properties, "message")

            Return settings
        Catch ex As GDataRequestException
            Throw New EGoogleException(ex)
        Catch ex As Exception
            Throw New EGoogleException(ex.Message, ex)
        End Try

    End Function

    Private Function ParseStringProperty(ByVal propertyCollection As PropertyCollection, ByVal key As String) As String
        Return GetPropertyByName(propertyCollection, key)
    End Function

    Private Function ParseSignaturesProperty(ByVal propertyCollection As PropertyCollection, ByVal key As String) As List(Of Signature)
        Dim signatures As New List(Of Signature)
        Dim value As List(Of Signature) = GetPropertyByNameAsList(propertyCollection, key)

        Return signatures

    End Function

    ''' <summary>
    ''' A missing or empty property yields False; otherwise Convert.ToBoolean accepts "true" or
    ''' "false" in any case, and any other text throws, which the public callers wrap in
    ''' EGoogleException.
    ''' </summary>
    Private Function ParseBooleanProperty(ByVal propertyCollection As PropertyCollection, ByVal key As String) As Boolean
        Dim value As String = GetPropertyByName(propertyCollection, key)
        Return (Not (String.IsNullOrEmpty(value))) AndAlso Convert.ToBoolean(value)
    End Function

    ''' <summary>
    ''' Accepts only the exact yyyy-MM-dd form in the invariant culture; any other form, or a year
    ''' outside 1971 to 9990, yields Nothing. For example the "9998-12-31" placeholder written by
    ''' ConvertDateToString reads back as Nothing, so a vacation saved without an end date loads
    ''' with no end date.
    ''' </summary>
    Private Function ParseDateProperty(ByVal propertyCollection As PropertyCollection, ByVal key As String) As DateTime?
        Dim value As String = GetPropertyByName(propertyCollection, key)
        Dim defReturn As DateTime? = Nothing

        If Not (String.IsNullOrEmpty(value)) Then
            Dim provider As CultureInfo = CultureInfo.InvariantCulture
            Try
                Dim dateValue As DateTime = DateTime.ParseExact(value, "yyyy-MM-dd", provider)
                'the function gets confused when the date are incorrecly formed so do a double check here to confirm its getting a valid date'
                Return IIf((dateValue.Year < 1971) Or (dateValue.Year > 9990), Nothing, dateValue)
            Catch ex As FormatException
                Return defReturn
            End Try

        End If

        Return defReturn

    End Function


    ''' <summary>
    ''' The first property whose name matches wins; Nothing is returned when none matches.
    ''' </summary>
    Private Function GetPropertyByName(ByVal propertyCollection As PropertyCollection, ByVal name As String) As String
        For Each prop As PropertyElement In propertyCollection
            If prop.Name = name Then
                Return prop.Value
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Every matching property becomes a Signature carrying the value as its text and an empty
    ''' Email.
    ''' </summary>
    Private Function GetPropertyByNameAsList(ByVal propertyCollection As PropertyCollection, ByVal name As String) As List(Of Signature)

        Dim signatures As New List(Of Signature)

        For Each prop As PropertyElement In propertyCollection
            If prop.Name = name Then

                Dim sign As New Signature
                sign.Email = ""
                sign.SignatureText = prop.Value
                signatures.Add(sign)
            End If
        Next

        Return signatures

    End Function

    ''' <summary>
    ''' Sends one patch per signature, keyed by its Email as the send-as alias, with only the
    ''' signature field set, so other alias settings stay as they are. The requests run in order, so
    ''' a failure part-way leaves the earlier signatures saved and stops at that one.
    ''' </summary>
    Public Sub SaveSignatureSettings(ByVal settings As SignatureSettings)

        Try
            Dim initializer As New BaseClientService.Initializer()
            initializer.HttpClientInitializer = _credential
            initializer.ApplicationName = _applicationName

            Dim service As New GmailService(initializer)

            For Each sign In settings.Signatures


                Dim mysendas = New SendAs

                If Not IsNothing(mysendas) Then
                    mysendas.Signature = sign.SignatureText
                    service.Users.Settings.SendAs.Patch(mysendas, "me", sign.Email).Execute()
                End If

            Next


        Catch ex As GDataRequestException
            Throw New EGoogleException(ex)
        Catch ex As Exception
            Throw New EGoogleException(ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the stored vacation entry before writing, so the existing domainOnly value is passed
    ''' back unchanged and the stored end date can decide how the new end date is sent.
    ''' </summary>
    Public Sub SaveVacationSettings(ByVal settings As VacationSettings, ByVal user As String)
        Try

            user = user.Split("@"c)(0)

            Dim parameters As New OAuth2Parameters()
            _credential.RequestAccessTokenAsync(Threading.CancellationToken.None).Wait()
            parameters.AccessToken = _credential.Token.AccessToken
            parameters.TokenType = _credential.Token.TokenType

            Dim requestFactory As New GOAuth2RequestFactory("apps", _applicationName, parameters)

            Dim service As New GoogleMailSettingsService(_domain, _applicationName)
            service.RequestFactory = requestFactory

            Dim entry As AppsExtendedEntry = service.RetrieveVacation(user)
            ' The end date sent is Nothing only when both the stored and the new end date are
            ' absent; otherwise ConvertDateToString is used, so clearing an end date that was set
            ' earlier sends "9998-12-31", which ParseDateProperty later reads back as no end date.
            Dim GmailEndDate = ParseDateProperty(entry.Properties, "endDate")

            '''''''''''''''''''''''''''''''''''''''
            'Google error work around because we are unable to set the End date if the vacation was previously saved with
            'no end date. - once a date has been set this can not be unset. - we have two options, 
            '(1) set the end date to 9999 (which triggers the  'No end date'-radio in the Gmmail web front end but actually works.
            '(2) create a NEW vacation (effectively virtual vacation as its live forever now, delete the other vacation which is a problem for other services (AD Synch at the mo) 
            ''''''''''''''''''''''''''''''''''''''''''
            service.UpdateVacation(user,
                                    ConvertBooleanToString(settings.Vacation.Enable),
                                    settings.Vacation.Subject,
                                    settings.Vacation.Message,
                                    ConvertBooleanToString(settings.Vacation.ContactsOnly),
                                    ParseStringProperty(entry.Properties, "domainOnly"),
                                    ConvertDateToString(settings.Vacation.StartDate),
                                    IIf((Not GmailEndDate.HasValue) And (Not settings.Vacation.EndDate.HasValue), Nothing, ConvertDateToString(settings.Vacation.EndDate)))

        Catch ex As GDataRequestException
            Throw New EGoogleException(ex)
        Catch ex As Exception
            Throw New EGoogleException(ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each call gives a new enumerator sharing this controller's credential and application name.
    ''' </summary>
    Public Function GetProfilesEnumerator() As IEnumerator(Of IList(Of Profile))
        Return New ProfileEnumerator(_credential, _applicationName)

    End Function

    ''' <summary>
    ''' Returns the text after the last slash, so "a/b/c" gives "c"; with no slash LastIndexOf
    ''' returns -1 and the whole string comes back.
    ''' </summary>
    Private Function ExtractId(ByVal path As String) As String
        Dim id As Integer = path.LastIndexOf("/")
        Return path.Substring(id + 1)
    End Function

    ''' <summary>
    ''' Produces the lower-case "true" and "false" strings the email settings service takes.
    ''' </summary>
    Private Function ConvertBooleanToString(ByVal value As Boolean) As String
        Return IIf(value, "true", "false")
    End Function

    ''' <summary>
    ''' Pads the year to four digits and month and day to two; a missing date becomes "9998-12-31",
    ''' whose year is above the 9990 limit in ParseDateProperty.
    ''' </summary>
    Private Function ConvertDateToString(ByVal value As DateTime?) As String
        Return If(value.HasValue, value.Value.Year.ToString("D4") & "-" & value.Value.Month.ToString("D2") & "-" & value.Value.Day.ToString("D2"), "9998-12-31")
    End Function

    Private Function GetCredential(ByVal userEmail As String) As ServiceAccountCredential

        ' The certificate is loaded from the application resources with its key marked exportable,
        ' as the service-account initializer needs to read the private key.
        Dim certificate As New X509Certificate2(My.Resources.ci_solution_58440b868582, "notasecret", X509KeyStorageFlags.Exportable)
        Dim credential As ServiceAccountCredential

        Dim initializer As New ServiceAccountCredential.Initializer(_serviceAccountEmail)
        ' Setting User makes every request act as that user, which is what "me" and the vacation
        ' calls rely on.
        initializer.User = userEmail
        initializer.Scopes = New String() {"https://apps-apis.google.com/a/feeds/emailsettings/2.0/",
                                           GmailService.Scope.GmailSettingsBasic,
                        GmailService.Scope.GmailSettingsSharing}
        credential = New ServiceAccountCredential(initializer.FromCertificate(certificate))

        Try
            ' Requests a token right away so a bad credential shows up here; a False result shows
            ' a message box and returns Nothing instead of a credential.
            If (Not credential.RequestAccessTokenAsync(Threading.CancellationToken.None).Result) Then
                MessageBox.Show("Service authentithication Error")
                Return Nothing

            End If
        Catch ex As AggregateException
            ' Waiting on .Result wraps the real error in an AggregateException, so its inner
            ' message is what gets logged before returning Nothing; any other exception type
            ' propagates to the constructor's caller.
            clsmodEventLog.WriteToEventLog("ERROR GetCredential for " & userEmail & " --- " & ex.InnerException.Message, Application.ProductName, EventLogEntryType.Error, "Application")
            Return Nothing
        End Try

            Return credential

    End Function

End Class
