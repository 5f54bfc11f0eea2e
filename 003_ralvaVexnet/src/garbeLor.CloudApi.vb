' Handles the client's calls to the cloud portal API and the helpers those calls use.
' CheckAndGetToken fills the shared BearerToken. GetConfigurationFromCloud_API calls it first,
' then downloads the settings XML with GetFileOverApi, parses it and swaps it into mySettings
' before InitMe. GetCIUserOverApi, GetFileOverApi and SendAccountsOverApi each send the webcode
' and customer ID after PassWordEnCrypt. They also send the shared pass value, in the body, in
' custom headers, or both. Each picks the public portal host or a localhost port from isLocal. The
' helpers cover the Outlook version from the registry, random IDs, recursive folder deletion and a
' few small types.
Option Compare Text
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Imports Newtonsoft.Json.Linq

Partial Module garbeLor

#Region "Loading and Save Certificate from Cloud"

    'This class accepts a certificate only when no problem was reported
#Region "Access to portal API Azure function"

    Friend Class AcceptAllCertificatePolicy
        Implements System.Net.ICertificatePolicy
        Public Sub New()
        End Sub

        Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
            Return certificateProblem = 0
        End Function
    End Class

    ''' <summary>
    ''' Returns Nothing after logging on any exception in either branch. With useNewApi False, the
    ''' parameter is not used; the old path looks up CurrentUser.sAMAccountName through
    ''' CICloudHandler.GetUserbyAPI.
    ''' </summary>
    Private Function GetCIUserOverApi(ByVal userNameOrEmail As String) As CIUser
        Dim m_UserCache As CIUser = Nothing

        If useNewApi = False Then
            ' Old way
            Try
                m_UserCache = CICloudHandler.GetUserbyAPI(PassWordEnCrypt(mySettings.INI_CustomerID), CurrentUser.sAMAccountName)
            Catch ex As Exception
                WriteToEventLog("Error GetCIUserOverApi - old way: " + ex.ToString, EventLogEntryType.Error)
                m_UserCache = Nothing
            End Try
        Else
            Try
                Dim xAttributes As String = String.Empty

                For i As Integer = 0 To mySettings.AdAttributeLength
                    If String.IsNullOrEmpty(mySettings(i)) = False Then
                        xAttributes &= mySettings(i)
                        If i <> mySettings.AdAttributeLength Then xAttributes &= ";"
                    End If
                Next

                Dim bNoThumb As Boolean = mySettings.INI_5_NotSaveThumnail
                Dim bNoJpegPhoto As Boolean = mySettings.INI_5_NotSavejpegPhoto

                Dim webcode As String = PassWordEnCrypt(mySettings.INI_WebCode)
                Dim customerID As String = PassWordEnCrypt(mySettings.INI_CustomerID)
                ' Escaping lets the name sit in the URL as a single path segment; for example, a
                ' space becomes %20.
                userNameOrEmail = System.Uri.EscapeDataString(userNameOrEmail)
                Dim uri As String = String.Format("{0}/v1.0/CylaVik/GetCIUser/" & userNameOrEmail, "https://signature-portal.example")
                If isLocal = True Then uri = String.Format("{0}/v1.0/CylaVik/GetCIUser/" & userNameOrEmail, "https://localhost:44333")

                Dim myHttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)
                Dim jsUserString As String = ""

                Using client As New WebClient

                    ' The JSON is built by string concatenation without escaping. The body stays
                    ' valid only while webcode, customerID and pass contain no double quote or
                    ' backslash.
                    Dim jsonData As String = "{" & Chr(34) + "webcode" + Chr(34) & ":" & Chr(34) & webcode & Chr(34) & ","
                    jsonData &= "" & Chr(34) + "customer" + Chr(34) & ":" & Chr(34) & customerID & Chr(34) & ","
                    jsonData &= "" & Chr(34) + "pass" + Chr(34) & ":" & Chr(34) & pass & Chr(34) & "}"

                    ' The bearer header needs BearerToken from CheckAndGetToken, so that call must
                    ' have succeeded earlier. The same credentials also go in the CustomWC,
                    ' CustomId and CustomPa headers.
                    client.Headers.Add("Authorization", "Bearer " & BearerToken)
                    client.Headers.Add("Content-Type", "application/json")

                    client.Headers.Add("CustomWC", webcode)
                    client.Headers.Add("CustomId", customerID)
                    client.Headers.Add("CustomPa", pass)
                    client.Encoding = Encoding.UTF8
                    ' UploadString sends a POST and returns the response body. An HTTP error
                    ' status raises a WebException, which the Catch below logs.
                    jsUserString = client.UploadString(uri, jsonData)
                End Using


                If jsUserString = "" Then Return Nothing

                ' An empty response body returns Nothing before deserialising is tried.
                Dim myUser As CIUser = JsonConvert.DeserializeObject(Of CIUser)(jsUserString)
                '** Now we have arrays
                '** Must write in
                For i As Integer = 30 To 0 Step -1
                    ' Copies xDataArr entries 30 down to 0 into the CIUser indexer and replaces
                    ' Nothing with an empty string. Slots 0 to 30 are therefore never Nothing
                    ' afterwards. xDataArr must hold at least 31 items.
                    myUser(i) = myUser.xDataArr(i) 'Now we do not see diferencial in construct. Later we add diferencial
                    If myUser(i) Is Nothing Then myUser(i) = String.Empty
                Next
                Return myUser
            Catch ex As Exception
                WriteToEventLog("Error GetCIUserOverApi: " + ex.ToString, EventLogEntryType.Error)
                m_UserCache = Nothing
            End Try
        End If

        Return m_UserCache
    End Function

    ''' <summary>
    ''' Any response that GetResponse returns without an exception counts as reachable. Because
    ''' HttpWebRequest throws a WebException for error statuses, the failure paths all run through
    ''' the Catch blocks. The status text is logged only for 200.
    ''' </summary>
    Private Function CheckNewUrl() As Boolean
        Dim bOkURL As Boolean = False
        Dim siteURL As String = $"https://signature-portal.example/servicestate"
        If isLocal = True Then siteURL = "https://localhost:44333/servicestate"
        Try
            Dim myRequest As HttpWebRequest = DirectCast(WebRequest.Create(siteURL), HttpWebRequest)
            Dim myResponse As HttpWebResponse = DirectCast(myRequest.GetResponse(), HttpWebResponse)
            If (myResponse.StatusCode = HttpStatusCode.OK) Then WriteToEventLog("Response Status Code is OK and StatusDescription is: " & myResponse.StatusDescription, Diagnostics.EventLogEntryType.Information)
            myResponse.Close()
            bOkURL = True
        Catch e As WebException
            WriteToEventLog("WebException Raised. The following error occurred: " & e.Status, EventLogEntryType.Error)
        Catch e As Exception
            WriteToEventLog("The following Exception was raised: " & e.Message, EventLogEntryType.Error)
        End Try
        ' The implicit Boolean-to-String conversion logs "True" or "False".
        Dim sOk As String = bOkURL
        WriteToEventLog("CheckNewUrl Returns: " + sOk, EventLogEntryType.Information)
        Return bOkURL
    End Function

    ''' <summary>
    ''' Returns True once the file is saved to SaveAs and False after logging any exception. The
    ''' credentials travel only in the request headers.
    ''' </summary>
    Private Function GetFileOverApi(ByVal Filename As String, ByVal SaveAs As String) As Boolean
        Try

            Dim customDir As String = ""
            ' A relative path is split at the last backslash, e.g. "img\logo.png" sends CustomDir
            ' "img" and requests "logo.png". Without a backslash CustomDir is empty.
            If Filename.Contains("\") Then
                customDir = Filename.Substring(0, Filename.LastIndexOf("\"))
                Filename = Filename.Substring(Filename.LastIndexOf("\") + 1)
            End If

            ' Here webcode and customer ID go through PassWordEnCrypt before sending.
            Dim webcode As String = PassWordEnCrypt(mySettings.INI_WebCode)
            Dim customerID As String = PassWordEnCrypt(mySettings.INI_CustomerID)
            ' The file name is escaped only after the split, so the URL carries the bare name
            ' while the folder part goes in the CustomDir header.
            Filename = System.Uri.EscapeDataString(Filename)
            Dim uri As String = String.Format("{0}/v1.0/CylaVik/GetFile/" & Filename, "https://signature-portal.example")
            If isLocal = True Then uri = String.Format("{0}/v1.0/CylaVik/GetFile/" & Filename, "https://localhost:44333")

            Dim myHttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)

            Using client As New WebClient

                Dim jsonData As String = "{" & Chr(34) + "webcode" + Chr(34) & ":" & Chr(34) & webcode & Chr(34) & ","
                jsonData &= "" & Chr(34) + "customer" + Chr(34) & ":" & Chr(34) & customerID & Chr(34) & ","
                jsonData &= "" & Chr(34) + "pass" + Chr(34) & ":" & Chr(34) & pass & Chr(34) & "}"

                client.Headers.Add("Authorization", "Bearer " & BearerToken)
                client.Headers.Add("Content-Type", "application/json")

                client.Headers.Add("CustomWC", webcode)
                client.Headers.Add("CustomId", customerID)
                client.Headers.Add("CustomPa", pass)
                client.Headers.Add("CustomDir", customDir)


                Dim myString As Uri = New Uri(uri)
                ' DownloadFile issues a GET with the headers above and writes the response body to
                ' SaveAs, replacing any file already there.
                client.DownloadFile(myString, SaveAs)
            End Using

            GetFileOverApi = True
        Catch ex As Exception
            WriteToEventLog("Error GetFileOverApi: " & Filename & " --- " + ex.ToString + " --- Check Special chars and remove!", EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Posts the credential body to UploadContent/&lt;escaped mail&gt; with CustomDir fixed to
    ''' "xAccount". The payload sContent travels in the Context header, not in the body. A value
    ''' that the header collection rejects throws, and the Catch turns that into False.
    ''' </summary>
    Private Function SendAccountsOverApi(sMail As String, sContent As String) As Boolean
        Try
            Dim webcode As String = PassWordEnCrypt(mySettings.INI_WebCode)
            Dim customerID As String = PassWordEnCrypt(mySettings.INI_CustomerID)
            sMail = System.Uri.EscapeDataString(sMail)
            Dim uri As String = String.Format("{0}/v1.0/CylaVik/UploadContent/" & sMail, "https://signature-portal.example")
            If isLocal = True Then uri = String.Format("{0}/v1.0/CylaVik/UploadContent/" & sMail, "https://localhost:44333")
            Dim customDir As String = "xAccount"

            Dim myHttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)

            Using client As New WebClient
                Dim jsonData As String = "{" & Chr(34) + "webcode" + Chr(34) & ":" & Chr(34) & webcode & Chr(34) & ","
                jsonData &= "" & Chr(34) + "customer" + Chr(34) & ":" & Chr(34) & customerID & Chr(34) & ","
                jsonData &= "" & Chr(34) + "pass" + Chr(34) & ":" & Chr(34) & pass & Chr(34) & "}"

                client.Headers.Add("Authorization", "Bearer " & BearerToken)
                client.Headers.Add("Content-Type", "application/json")

                client.Headers.Add("CustomWC", webcode)
                client.Headers.Add("CustomId", customerID)
                client.Headers.Add("CustomDir", customDir)
                client.Headers.Add("Context", sContent)

                Dim myString As Uri = New Uri(uri)
                client.UploadString(uri, jsonData)
            End Using

            SendAccountsOverApi = True
        Catch ex As Exception
            WriteToEventLog("Error GetFileOverApi: " + ex.ToString, EventLogEntryType.Error)
            Return False
        End Try
    End Function
#End Region

#Region "Helpers for API"

    ''' <summary>
    ''' Reads VersionToReport under the ClickToRun configuration key, first from the 64-bit registry
    ''' view and then from the 32-bit view. CitrixStartKey is put in front of the key path. If
    ''' neither view has the value, or the inner read throws, the result is an empty string and the
    ''' inner error is logged as a warning. Only an error escaping that handling returns the
    ''' exception message.
    ''' </summary>
    Public Function GetOutlookVersionNumber() As String
        'https://support.microsoft.com/en-us/help/3543109/how-to-find-the-outlook-version-number-and-product-id-in-outlook-2013
        Dim ver As String = String.Empty
        Try
            'https://docs.microsoft.com/de-de/office/client-developer/outlook/mapi/outlook-version-information

            'MAPI_DIG_VER_MAJOR 0x00FF0000 == excel \ word -  megamajor
            'MAPI_DIG_VER_MINOR 0x0000FF00 == excel \ word -  major
            'MAPI_DIG_VER_BUILD 0x000000FF == minor
            'MAPI_DIG_VER_FIX   0x0000FF00 == minor

            Try
                ver = Read64bitRegistryFrom32bitApp.RegistryWOW6432.GetRegKey64(Read64bitRegistryFrom32bitApp.RegHive.HKEY_LOCAL_MACHINE, CitrixStartKey & "SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "VersionToReport")
                If ver Is Nothing Then
                    ver =
                    Read64bitRegistryFrom32bitApp.RegistryWOW6432.GetRegKey32(Read64bitRegistryFrom32bitApp.RegHive.HKEY_LOCAL_MACHINE, CitrixStartKey & "SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "VersionToReport")
                End If
                If ver Is Nothing Then ver = String.Empty
                Return ver
            Catch ex As Exception
                WriteToEventLog("ex GetOutlookVersionNumber: " & ex.Message, EventLogEntryType.Warning)
            End Try

        Catch ex As Exception
            ver = ex.Message
        End Try
        Return ver
    End Function


    ''' <summary>
    ''' Builds a string of the given length from the 62 ASCII letters and digits. A length of 0 or
    ''' less gives an empty string.
    ''' </summary>
    Public Function MakeId(length As Integer) As String
        Dim builder As New StringBuilder()
        Dim chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Dim charsLen As Integer = chars.Length
        Dim random As New Random()
        For i As Integer = 0 To length - 1
            builder.Append(chars(random.[Next](charsLen)))
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' An existing BearerToken returns True with no network call. Otherwise it posts to the Check
    ''' endpoint and keeps the latest returnString. True comes back only when the final
    ''' responseState is "ok". Option Compare Text makes that test ignore letter case.
    ''' </summary>
    Private Function CheckAndGetToken() As Boolean
        ' is to have a token: yes no need to check
        If String.IsNullOrEmpty(BearerToken) = False Then
            Return True
        End If
        Dim webcode As String = PassWordEnCrypt(mySettings.INI_WebCode)
        ' The encrypted webcode is wrapped as "Xw", 4 random characters, its UTF-8 Base64 form,
        ' then 6 random characters. An encrypted value "abc" gives "Xw????YWJj??????", where each
        ' ? is one random character.
        webcode = "Xw" & MakeId(4) & Convert.ToBase64String(Encoding.UTF8.GetBytes(webcode)) & MakeId(6)
        Dim customerID As String = mySettings.INI_CustomerID
        Dim uri As String = String.Format("{0}/v1.0/CylaVik/Check/", "https://signature-portal.example")
        If isLocal = True Then uri = String.Format("{0}/v1.0/CylaVik/Check/", "https://localhost:44333")
        Dim info As String = GetOutlookVersionNumber()

        Dim iCount As Integer = 0
        Dim rS As RequestTypes.returnString = New RequestTypes.returnString With {.responseState = "error", .returnValue = "", .responseValue = ""}
        ' Makes at most three attempts and stops early once returnValue is non-empty. A failed
        ' attempt leaves rS as it was, so the default "error" state with an empty value keeps the
        ' loop going.
        Do
            iCount = iCount + 1
            Dim myHttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)
            Dim username As String = System.Uri.EscapeUriString(CurrentUser.sAMAccountName)
            Using client As New WebClient
                ' info is "CylaVik|<product version>|<Outlook version>|<escaped user>",
                ' pipe-separated.
                Dim jsonData As String = "{""webcode""" & ":""" & webcode & """,
                  ""customer""" & ":""" & PassWordEnCrypt(customerID) & """,
                  ""pass""" & ":""" & pass & """,
                  ""info""" & ":""" & "CylaVik|" & Application.ProductVersion & "|" & info & "|" & username & """}"
                client.Headers.Add("Content-Type", "application/json")
                Try
                    Dim ReturnString As String = client.UploadString(uri, jsonData)
                    ' A response that deserialises to Nothing ends the method with False right
                    ' away, without further attempts.
                    rS = JsonConvert.DeserializeObject(Of RequestTypes.returnString)(ReturnString)
                    If rS Is Nothing Then
                        WriteToEventLog("rS DeserializeObject is nothing --- Count: " & iCount)
                        Return False
                    End If
                    ' returnValue becomes the token whatever responseState says. An "error" reply
                    ' with a non-empty value therefore ends the loop but still makes the method
                    ' return False.
                    BearerToken = rS.returnValue
                Catch ex As Exception
                    WriteToEventLog($"CheckAndGetToken {ex.GetType()}  ({PassWordEnCrypt(customerID)}): {ex.Message} --- Count: {iCount}")
                    If TypeOf ex Is System.Net.WebException Then
                        Try
                            Dim sContinue As String = String.Empty
                            If sContinue <> "" Then
                                rS = JsonConvert.DeserializeObject(Of RequestTypes.returnString)((New System.IO.StreamReader(CType(ex, System.Net.WebException).Response.GetResponseStream())).ReadToEnd())
                                WriteToEventLog($"CheckAndGetToken Details: {rS.responseState} --- {rS.responseValue}")
                            Else
                                WriteToEventLog("CheckAndGetToken no further Details --- Count: " & iCount)
                            End If
                        Catch ex2 As Exception
                            Log.[Error]($"GetAccessToken Error getting/evaluating WebException details from response stream: {ex2.Message} --- Count: {iCount}")
                        End Try
                    End If
                End Try
            End Using
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(2) = "CI-Cloud-Portal... " & iCount.ToString
            Else
                Splasher.Status(2) = "CI-Cloud-Portal... " & iCount.ToString
            End If
            WriteToEventLog("Connect Portal..." & iCount.ToString)
        Loop While (String.IsNullOrEmpty(rS.returnValue) = False) = False And Not iCount = 3

        ' The success test uses only responseState. The last responseValue is logged when present.
        If Not rS.responseState = "ok" Then
            If Not rS.responseValue = String.Empty Then
                WriteToEventLog("Latest error: " & rS.responseValue & " Return False - to Exit")
            Else
                WriteToEventLog("Return False - to Exit")
            End If
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when the token, the download or an unexpected exception fails; the download and
    ''' exception paths also send an error report, close the splash and write the log. It returns -1
    ''' after the settings step, including when the downloaded XML could not be parsed and the local
    ''' settings were kept.
    ''' </summary>
    Private Function GetConfigurationFromCloud_API(ConfigMode As Boolean) As Integer
        Try
            Splasher.ModePicture = My.Resources.server_earth
            ShowSplasher("CI-Cloud-Portal", "started")
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Verbinde mit: "
            Else
                Splasher.Status(1) = "Connect to: "
            End If
            If Not CheckAndGetToken() Then
                Return 1
            End If
            Dim c As Integer = 0
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Einstellungen check"
            Else
                Splasher.Status(1) = "Settings check"
            End If

            WriteToEventLog("Connect Done...")
            WriteToEventLog("Read Settings..." & c.ToString)
            Dim filename As String = "replacements2018.xml"

            WriteToEventLog("Connect Portal..." & c.ToString)
            ' The cloud file "replacements2018.xml" is stored locally as
            ' %LocalAppData%\cylavik\CylaVik.xml, overwriting the previous copy.
            Dim cpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
            ' The cloud file is saved under a fixed local name. The folder is created first so
            ' that DownloadFile has a place to write.
            Dim settingsPath As String = IO.Path.Combine(cpath, "CylaVik.xml")
            EnsureDirectoryExist(cpath)

            ' get one file of settings from cloud
            If GetFileOverApi(filename, settingsPath) = False Then
                ' The error report, splash close and log write run before returning 1, so the
                ' caller needs no cleanup.
                EndWithSendEMailReport("ERROR - CylaVik GetConfigurationFromCloud_API")
                Splasher.Close()
                WriteOutLog()
                Return 1
            End If

            Dim sDir As String = String.Empty
            If filename.LastIndexOf("\") > -1 Then
                sDir = filename.Substring(0, filename).LastIndexOf("\")
                EnsureDirectoryExist(IO.Path.Combine(PathForOpen, sDir))
            End If

            Dim SettingsFromCloudxByte As clsCylaVikSettings = Nothing
            Dim bNoSet2018 As Boolean = False
            WriteToEventLog("Set settings..." & c.ToString & " --- " & settingsPath)
            Dim AktualSettings As clsCylaVikSettings = Nothing
            Try
                ' If the XML cannot be parsed, bNoSet2018 skips the swap below and the current
                ' settings are reapplied through InitMe. INI_SetCloud is cleared only on the
                ' freshly loaded copy.
                AktualSettings = mySettings
                SettingsFromCloudxByte = clsCylaVikXML.XMLReaderCylaVik(settingsPath)
                WriteToEventLog("Bytes written..." & c.ToString & " --- " & settingsPath)
                SettingsFromCloudxByte.INI_SetCloud = False
            Catch ex As Exception
                bNoSet2018 = True
                WriteToEventLog("Error on set SettingsFromCloudxByte - i use now local settings: (" + CurrentUser.sAMAccountName + ") - " & ex.ToString, EventLogEntryType.Error)
                mySettings = AktualSettings
                InitMe()
            End Try
            If bNoSet2018 = False Then
                'Now reday to attach to Settings
                WriteToEventLog("Handle File from Cloud..." & c.ToString)
                Dim BackMysettings As clsCylaVikSettings = Nothing
                Try
                    ' The old settings are kept before the swap so that a failing InitMe can
                    ' restore them and run InitMe again. RenameTemplate is saved before each
                    ' InitMe and restored afterwards when it is non-empty, so InitMe cannot clear
                    ' it.
                    BackMysettings = mySettings
                    mySettings = SettingsFromCloudxByte
                    Dim sRenameTemp As String = RenameTemplate
                    InitMe()
                    If Not String.IsNullOrEmpty(sRenameTemp) Then RenameTemplate = sRenameTemp
                Catch ex As Exception
                    WriteToEventLog("Error on set myFromCloudsettings - i use now local settings: (" + CurrentUser.sAMAccountName + ") - " & ex.ToString, EventLogEntryType.Error)
                    mySettings = BackMysettings
                    Dim sRenSaveTemp As String = RenameTemplate
                    InitMe()
                    If Not String.IsNullOrEmpty(sRenSaveTemp) Then RenameTemplate = sRenSaveTemp
                End Try

            End If

            WriteToEventLog("Set done..." & c.ToString)
        Catch ex As Exception
            ' Any error not handled above ends the same way as a failed download, with the
            ' exception message added to the report.
            EndWithSendEMailReport("ERROR - CylaVik GetConfigurationFromCloud_API: " & ex.Message)
            WriteToEventLog("GetConfigurationFromCloud_API Ex: " & ex.Message, EventLogEntryType.Error)
            Splasher.Close()
            WriteOutLog()
            Return 1
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Removes the files through DeleteFiles, recurses into each subfolder, then deletes the now
    ''' empty folder. Directory.Delete without the recursive flag throws if anything is left. A
    ''' missing path does nothing.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal path As String)

        If Directory.Exists(path) Then
            'Delete all files from the Directory
            DeleteFiles(path)
            'Get all subdirectories
            For Each subfolder As String In Directory.GetDirectories(path)
                'Delete subfolder
                DeleteDirectory(subfolder)
            Next
            'Delete the empty Directory
            Directory.Delete(path)
        End If

    End Sub

    Public Structure AppInfo
        Dim Name As String
        Dim UnInstallPath As String
        Dim SilentUnInstallPath As String
    End Structure

    ''' <summary>
    ''' The members take the values htm 0, rtf 1 and txt 2.
    ''' </summary>
    Public Enum myFormat
        htm = 0
        rtf
        txt
    End Enum

    Public Structure Replacement
        Dim OriginalValue As String
        Dim NewValue As String
    End Structure

#End Region

#End Region

End Module
