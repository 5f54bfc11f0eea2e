' Builds per-customer folder paths and fetches one user record from the cloud portal.
' GetCustomerPath and GetSignaturesPath turn a customer ID into a bucketed folder path. They
' optionally create that folder through EnsureDirectoryExist, which retries. GetUserbyAPI pulls a
' bracketed account name out of the mail text and joins the configured attribute names. It then
' asks the portal through WebRequestPage and converts the returned JSON into a CIUser with
' CIUserHelper. TryReadUserFromCachefile searches the "value" array of a JSON cache file for an
' entry matching that name.
Option Compare Text
Imports System.Configuration
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Public Class CICloudHandler

#Region "Customer/Tenent based paths - Get Absolute Path"

    Public Shared Function GetCustomerPath(sRootPath As String, customerID As String, bEnsureExists As Boolean) As String
        Dim FieldResult As Integer = 0
        ' The first character of customerID is dropped and the rest is parsed as an integer, so
        ' "C250" gives 250. An empty ID makes Substring throw, and a non-numeric remainder makes
        ' CInt throw.
        Dim nCustomerID As Integer = CInt(customerID.Substring(1))
        ' The bucket is the ID rounded up to a multiple of 100. 250 gives 100 * (1 + 2) = 300,
        ' while 300 stays 300 and 0 stays 0.
        If nCustomerID Mod 100 = 0 Then
            FieldResult = nCustomerID
        Else
            FieldResult = 100 * (1 + (nCustomerID \ 100))
        End If
        ' D7 pads both numbers to seven digits. Customer 250 under root R becomes
        ' R\F0000300\C0000250.
        Dim result As String = $"{sRootPath}\F{FieldResult:D7}\C{nCustomerID:D7}"
        ' The Boolean from EnsureDirectoryExist is not checked, so the path is returned whether or
        ' not the folder now exists.
        If bEnsureExists = True Then EnsureDirectoryExist(result)
        Return result
    End Function

    ''' <summary>
    ''' Returns True at once if the folder exists. Otherwise it makes six CreateDirectory attempts
    ''' (iCount 0 to 5), sleeping 500 ms after each failed check. That is about three seconds in all
    ''' before it returns False. An exception from CreateDirectory is not caught here and goes to
    ''' the caller.
    ''' </summary>
    Public Shared Function EnsureDirectoryExist(sDir As String) As Boolean
        If Directory.Exists(sDir) = True Then Return True
        Dim iCount As Integer = 0
        Do
            Directory.CreateDirectory(sDir)
            If Directory.Exists(sDir) = True Then Return True
            System.Threading.Thread.Sleep(500)
            iCount = iCount + 1
        Loop While iCount <= 5
        Return False
    End Function

    ''' <summary>
    ''' Uses the same bucketing and format as GetCustomerPath, so both return the same folder for
    ''' the same inputs.
    ''' </summary>
    Public Shared Function GetSignaturesPath(sRootPath As String, customerID As String, bEnsureExists As Boolean) As String
        Dim FieldResult As Integer = 0
        Dim nCustomerID As Integer = CInt(customerID.Substring(1))
        If nCustomerID Mod 100 = 0 Then
            FieldResult = nCustomerID
        Else
            FieldResult = 100 * (1 + (nCustomerID \ 100))
        End If
        Dim result As String = $"{sRootPath}\F{FieldResult:D7}\C{nCustomerID:D7}"

        If bEnsureExists = True Then EnsureDirectoryExist(result)
        Return result
    End Function

    Public Shared Function GetUserbyAPI(ByVal sCustomer As String, ByVal sMail As String) As CIUser
        Dim m_UserCache As CIUser = Nothing

        Dim userNameOrEmail As String = sMail

        ' "Jane Doe [jdoe]" reduces to "jdoe". A "[" without a later "]" makes the second
        ' Substring throw. Text without "[" is left unchanged.
        If sMail.IndexOf("[") > -1 Then
            userNameOrEmail = sMail.Substring(sMail.IndexOf("[") + 1)
            userNameOrEmail = userNameOrEmail.Substring(0, userNameOrEmail.IndexOf("]"))
        Else
            userNameOrEmail = String.Empty
        End If
        If Not String.IsNullOrEmpty(userNameOrEmail) Then sMail = userNameOrEmail

        Dim CiUsersPath As String = Nothing
        If System.Configuration.ConfigurationManager.AppSettings("cCustomerPath") IsNot Nothing Then
            CiUsersPath = System.Configuration.ConfigurationManager.AppSettings("cCustomerPath")
        End If

        Dim myUser As JToken = Nothing
        Log.Debug("Try to get user by Request.", EventLogEntryType.Information)
        Dim xAttributes As String = String.Empty
        Dim bWithThumb As Boolean
        Dim bWithJpegPhoto As Boolean
        Dim rS As RequestTypes.returnString
        ' The loop runs from 0 to AdAttributeLength inclusive and joins the non-empty slots with
        ' ";". The separator is skipped only after the last index, so slots "mail", "", "title"
        ' give "mail;title". If the last slot is empty, the string ends in ";".
        For i As Integer = 0 To mySettings.AdAttributeLength
            If String.IsNullOrEmpty(mySettings(i)) = False Then
                xAttributes &= mySettings(i)
                If i <> mySettings.AdAttributeLength Then xAttributes &= ";"
            End If
        Next
        bWithThumb = Not mySettings.INI_5_NotSaveThumnail
        bWithJpegPhoto = Not mySettings.INI_5_NotSavejpegPhoto

        ' With CreateSignaturesInAzureAsService set, neither photo is requested, whatever the
        ' settings say.
        If CreateSignaturesInAzureAsService Then
            bWithThumb = False
            bWithJpegPhoto = False
        End If

        rS = New WebRequestPage("ciazure", sCustomer).GetCIUserFull(sMail, xAttributes, bWithThumb, bWithJpegPhoto)
        ' An "error" state, matched in any letter case, is logged and leaves myUser as Nothing, so
        ' the function returns Nothing.
        If rS.responseState.ToLower() = "error" Then
            WriteToEventLog($"Could Not Read User from CI-Cloud-Portal: ({sMail}) - " & rS.responseValue, EventLogEntryType.Error)
        Else
            myUser = CType(rS.returnValue, JToken)
        End If

        If (myUser Is Nothing) Then
            Return Nothing
        Else
            ' The token is serialised to text and parsed back into a JObject before CIUserHelper
            ' maps it with mySettings.
            Return CIUserHelper.FetchJsonUser(CType(JsonConvert.DeserializeObject(myUser.ToString()), JObject), mySettings)
        End If
    End Function

    ''' <summary>
    ''' Returns the first entry whose mailNickname or mail equals userNameOrEmail, or Nothing. An
    ''' empty file raises an IOException that is caught and logged, giving Nothing. Failures while
    ''' opening or reading the file happen outside the Try and reach the caller.
    ''' </summary>
    Private Shared Function TryReadUserFromCachefile(userNameOrEmail As String, fileName As String) As JToken
        Dim myUser As JToken = Nothing
        Dim zipfileName As String = fileName & ".zip"
        Dim tmName As String = fileName
        If tmName.Contains("\") Then tmName = tmName.Substring(fileName.LastIndexOf("\") + 1)
        Dim fStr As String = String.Empty

        Using sr As StreamReader = FileUtils.OpenText(fileName)
            fStr = sr.ReadToEnd()
        End Using

        Try
            If Not String.IsNullOrEmpty(fStr) Then
                Dim jsonObj As JObject = JsonConvert.DeserializeObject(Of JObject)(fStr)
                ' Lowercasing both sides makes the match ignore letter case.
                userNameOrEmail = userNameOrEmail.ToLower()
                ' An entry without "mail" or "mailNickname" does not match on that field.
                myUser = jsonObj("value").
                    Where(Function(t) (t("mailNickname") IsNot Nothing AndAlso t("mailNickname").ToString().ToLower() = userNameOrEmail) OrElse (t("mail") IsNot Nothing AndAlso t("mail").ToString().ToLower() = userNameOrEmail)).
                    FirstOrDefault()
            Else
                Throw New IOException("No values found in " & fileName)
            End If
        Catch ex As Exception
            Log.[Error]("Error occured while trying to read values from cache file" & ex.ToString())
        End Try
        Return myUser
    End Function
#End Region

End Class
