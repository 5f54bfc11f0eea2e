Option Strict Off
Option Explicit On
Imports System.Reflection
Imports Newtonsoft.Json.Linq

''' <summary>
''' Maps a user as the cloud portal sends it (JSON) onto a CIUser.
''' </summary>
Public Class CIUserHelper

    ''' <summary>
    ''' Portal (directory-service) names that differ from the CIUser member they fill.
    ''' </summary>
    Private Shared ReadOnly Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"surname", "sn"}, {"jobTitle", "title"}, {"companyName", "company"}, {"officeLocation", "PhysicalDeliveryOfficeName"},
        {"mobilePhone", "mobile"}, {"faxNumber", "FacsimileTelephoneNumber"}, {"city", "l"}, {"state", "st"},
        {"country", "CO"}, {"streetAddress", "streetAdress"}, {"mailNickname", "MailNickName"}, {"businessPhones", "TelephoneNumber"},
        {"onPremisesSamAccountName", "sAMAccountName"}, {"employeeId", "employeeType"}}

    ''' <summary>
    ''' Every JSON value whose name is a CIUser member (or a portal name for one) is taken over;
    ''' the extension attributes go to slots 1..15, xDataArr to slots 0..30, memberOf to the group
    ''' names, and the values of the attributes the settings name (settings(i)) to settings.Str_def.
    ''' Nothing for no JSON.
    ''' </summary>
    Public Shared Function FetchJsonUser(ByVal json As JObject, ByVal settings As clsCylaVikSettings) As CIUser
        If json Is Nothing Then Return Nothing
        Dim user As New CIUser()
        Dim props As New Dictionary(Of String, PropertyInfo)(StringComparer.OrdinalIgnoreCase)
        For Each p As PropertyInfo In GetType(CIUser).GetProperties()
            If p.PropertyType Is GetType(String) AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then props(p.Name) = p
        Next

        For Each jp As JProperty In json.Properties()
            Dim name As String = jp.Name
            If Aliases.ContainsKey(name) AndAlso Not json.Properties().Any(Function(x) String.Equals(x.Name, Aliases(name), StringComparison.OrdinalIgnoreCase)) Then
                name = Aliases(name)
            End If
            If props.ContainsKey(name) Then
                props(name).SetValue(user, JsonText(jp.Value), Nothing)
            End If
        Next

        If String.IsNullOrEmpty(user.Login) Then user.Login = user.sAMAccountName
        If String.IsNullOrEmpty(user.sAMAccountName) Then user.sAMAccountName = user.Login

        For i As Integer = 1 To 15
            Dim v As JToken = json.GetValue("extensionAttribute" & i.ToString, StringComparison.OrdinalIgnoreCase)
            If v IsNot Nothing Then
                user.extensionAttribute(i) = JsonText(v)
                user(i) = user.extensionAttribute(i)
            End If
        Next

        Dim xData As JToken = json.GetValue("xDataArr", StringComparison.OrdinalIgnoreCase)
        If xData IsNot Nothing AndAlso xData.Type = JTokenType.Array Then
            user.xDataArr = xData.Select(Function(t) JsonText(t)).ToArray()
            For i As Integer = 0 To Math.Min(30, user.xDataArr.Length - 1)
                user(i) = user.xDataArr(i)
            Next
        End If

        Dim memberOf As JToken = json.GetValue("memberOf", StringComparison.OrdinalIgnoreCase)
        If memberOf IsNot Nothing Then
            user.MemberOf.Clear()
            For Each t As JToken In If(memberOf.Type = JTokenType.Array, memberOf.Children(), {memberOf})
                Dim g As String = If(t.Type = JTokenType.Object, JsonText(t("displayName")), JsonText(t))
                ' "CN=Group,OU=..." gives "Group"
                If g.ToUpper.StartsWith("CN=") Then
                    g = g.Substring(3)
                    If g.IndexOf(",") > -1 Then g = g.Substring(0, g.IndexOf(","))
                End If
                If g <> "" Then user.MemberOf.Add(g)
            Next
        End If

        Dim info As String = user.info
        If Not String.IsNullOrEmpty(info) Then
            Dim lines As String() = Split(info.Replace("\r\n", Environment.NewLine), Environment.NewLine)
            For i As Integer = 0 To Math.Min(9, lines.Length - 1)
                user.InfoArr(i) = lines(i)
            Next
        End If

        If settings IsNot Nothing Then
            For i As Integer = 0 To settings.AdAttributeLength
                settings.Str_def(i) = String.Empty
                If Not String.IsNullOrEmpty(settings(i)) Then
                    Dim v As JToken = json.GetValue(settings(i), StringComparison.OrdinalIgnoreCase)
                    If v IsNot Nothing Then settings.Str_def(i) = JsonText(v)
                End If
            Next
        End If

        Return user
    End Function

    ''' <summary>
    ''' A JSON value as text: arrays joined with a space (as the directory's multi-valued
    ''' attributes are), null as empty.
    ''' </summary>
    Private Shared Function JsonText(ByVal t As JToken) As String
        If t Is Nothing OrElse t.Type = JTokenType.Null Then Return String.Empty
        If t.Type = JTokenType.Array Then Return String.Join(" ", t.Children().Select(Function(x) JsonText(x)))
        Return t.ToString()
    End Function

End Class
