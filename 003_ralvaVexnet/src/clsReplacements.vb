Option Compare Text

Imports System.IO
Imports System.Text
Imports ralvaVex.net.clsHelper

Public Class clsReplacements

    ''' <summary>
    ''' Shared logger for the whole class. Log.Error calls and a few error paths write regardless of
    ''' Debugmode, while most Debug and Trace calls are wrapped in a Debugmode check.
    ''' </summary>
    Private Shared Log As ILogger = LogManager.GetLogger("clsReplacements")
    Private Shared CompanyEOS As Boolean = False
    ''' <summary>
    ''' When True, ReplaceInTXT, ReplaceInHTM and ReplaceInRTF return their input untouched, so no
    ''' placeholder line is deleted. It starts as False.
    ''' </summary>
    Private Shared FreeDemo As Boolean = False
    ''' <summary>
    ''' Gates most diagnostic logging in the class. It starts as True, so rule matches and the
    ''' values compared are written to the log on each call, including user names and mail
    ''' addresses.
    ''' </summary>
    Private Shared Debugmode As Boolean = True

#Region "Enums"
    ''' <summary>
    ''' Output markup used by the format-aware helpers. For line breaks, htm gives "&lt;br&gt;", rtf
    ''' gives "\line" and txt gives Environment.NewLine, and ReplaceByType uses the value to pick
    ''' the matching line-deletion routine. ReplaceFormatRbc and ReplaceFormatRac compare it with
    ''' the format field of each rule, and any value other than htm or rtf needs the rule to say
    ''' "txt".
    ''' </summary>
    Public Enum myFormat
        htm = 0
        rtf = 1
        txt = 2
    End Enum

#End Region

#Region "Replace"

    ''' <summary>
    ''' Walks INI_3_DefReplaceByMemberOrOU in list order. Each entry is
    ''' "selector;find;textIfMatch;textIfNoMatch". The selector's prefix picks the test ($oub, $ouc,
    ''' $oue, $oux, $user, $ip, $system, otherwise a group pattern), and the result decides whether
    ''' field 2 or field 3 replaces field 1 in g. Fields 1 to 3 are read without a length check, so
    ''' each entry needs at least four ';'-separated fields or an IndexOutOfRangeException reaches
    ''' the caller. Because g is updated entry by entry, a later entry can match text inserted by an
    ''' earlier one.
    ''' </summary>
    Public Shared Function ReplaceByMemberOrOU(g As String, cUser As CIUser, mySettings As clsCylaVikSettings) As String

        ' Without settings there is no rule list, so the text is returned exactly as given and the
        ' call is logged as an error when Debugmode is on.
        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        '$oub=Test1;[[MemberOf]];Mitarbeiter Niederlassung Wien;Mitarbeiter
        '$ouc=Test1;[[MemberOf]];Test Mitarbeiter Niederlassung <<WW>> Wien;Mitarbeiter
        '$oux=test;[[MemberOf]];In UX<<WW>> Wien;Mitarbeiter

        For i As Integer = 0 To mySettings.INI_3_DefReplaceByMemberOrOU.Count - 1
            If mySettings.INI_3_DefReplaceByMemberOrOU(i) Is Nothing Then Continue For

            ' Prefixes are tested on a lowercased copy, so "$OUB=" is recognised as well. The
            ' ElseIf chain means the first matching prefix wins, and anything without a known
            ' prefix falls through to the group test at the end.
            If mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$oub=") Then
                '$oub=Test1;[[MemberOf]];Mitarbeiter Niederlassung Wien;Mitarbeiter
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Strips the prefix and leaves the bare OU name in lowercase. Replace removes
                ' every "$oub=" in the field, not only the leading one. Example: "$oub=Sales"
                ' becomes "sales".
                sChange(0) = sChange(0).ToLower.Replace("$oub=", "")
                ' Splitting the distinguished name on commas gives one element per part. For
                ' example, "CN=u1,OU=Sales,OU=Hub,DC=x" yields "CN=u1", "OU=Sales", "OU=Hub" and
                ' "DC=x". A comma escaped inside a name is also split at.
                Dim myOU() As String = Split(cUser.DistinguishedName, ",")
                Dim FoundOUInUser As Boolean = False

                For ou As Integer = 0 To myOU.Length - 1
                    If myOU(ou).ToLower.StartsWith("ou=") Then
                        ' Removing "ou=" from the lowercased element leaves just the OU's name,
                        ' which is then compared with the configured name. Option Compare Text
                        ' would make this equality case-insensitive even without the ToLower
                        ' calls.
                        If myOU(ou).ToLower.Replace("ou=", "") = sChange(0) Then
                            FoundOUInUser = True
                            Exit For
                        End If
                        ' Leaves the loop at the first "ou=" element whether or not it matched, so
                        ' $oub compares only the innermost OU. With the example DN, "$oub=Sales"
                        ' matches but "$oub=Hub" does not, and the no-match text in field 3 is
                        ' used.
                        Exit For
                    End If
                Next

                ' Field 1 is the text to find; when it is empty the entry changes nothing. An
                ' empty field 2 or 3 leaves g as it is for that outcome, so a rule cannot replace
                ' the found text with an empty string. The same three-way pattern is repeated for
                ' every selector type below.
                If Not String.IsNullOrEmpty(sChange(1)) Then
                    If FoundOUInUser Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$ouc=") Then
                '$ouc=Test1;[[MemberOf]];Mitarbeiter Niederlassung <<WW>> Wien;Mitarbeiter
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                sChange(0) = sChange(0).ToLower.Replace("$ouc=", "")
                Dim myOU() As String = Split(cUser.DistinguishedName, ",")
                Dim FoundOUInUser As Boolean = False

                ' Unlike $oub, this loop scans every OU element before giving up. "$ouc=Hub"
                ' therefore matches the example DN, because "OU=Hub" is its second OU.
                For ou As Integer = 0 To myOU.Length - 1
                    If myOU(ou).ToLower.StartsWith("ou=") Then
                        If myOU(ou).ToLower.Replace("ou=", "") = sChange(0) Then
                            FoundOUInUser = True
                            Exit For
                        End If
                    End If
                Next

                If Not String.IsNullOrEmpty(sChange(1)) Then
                    If FoundOUInUser Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$oue=") Then
                '$oue=ou=Test0,ou=Test1,dc=...;[[MemberOf]];Mitarbeiter Niederlassung (OUE) Wien;Mitarbeiter
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Mid is 1-based, so starting at 6 drops the five characters "$oue=" and keeps the
                ' full OU path that the rule names, lowercased.
                Dim sChangeNameOUE As String = Mid(sChange(0).ToLower, 6)
                ' Takes the DN from the first ",ou=" onward, skipping the comma:
                ' "CN=u1,OU=Sales,DC=x" gives "ou=sales,dc=x". If the DN has no ",ou=", IndexOf
                ' returns -1 and the +1 makes the start 0, so the whole DN is compared.
                Dim sUserOUEinOU As String = cUser.DistinguishedName.ToLower.Substring(cUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                Dim FoundOUEInUser As Boolean = False

                If Debugmode Then Log.Debug("ReplaceByMemberOrOU OUe compare with: " & sUserOUEinOU.ToLower)

                ' Whole-string equality, so a $oue rule must spell the complete path, from the
                ' user's first OU through all domain components. "ou=sales" alone does not match
                ' "ou=sales,dc=x".
                If sUserOUEinOU.ToLower = sChangeNameOUE.ToLower Then
                    If Debugmode Then Log.Debug("ReplaceByMemberOrOU OUe match: " & sChangeNameOUE & " --- " & sUserOUEinOU.ToLower)
                    FoundOUEInUser = True
                End If

                If Not String.IsNullOrEmpty(sChange(1)) Then
                    If FoundOUEInUser Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$oux=") Then
                '$oux=test;[[MemberOf]];In UX<<WW>> Wien;Mitarbeiter
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Drops the five characters "$oux=", leaving only the text to search for in the
                ' DN.
                Dim sChangeNameOUx As String = Mid(sChange(0).ToLower, 6)
                Dim sUserOUxinOU As String = cUser.DistinguishedName
                Dim FoundOUxInUser As Boolean = False

                If Debugmode Then Log.Debug("ReplaceByMemberOrOU OUx inside: " & sUserOUxinOU.ToLower)

                ' Plain substring test over the full DN, including its CN part. "$oux=sales"
                ' matches "CN=u1,OU=Sales,DC=x", and it also matches any DN whose CN merely
                ' contains "sales".
                If sUserOUxinOU.ToLower.Contains(sChangeNameOUx.ToLower) Then
                    If Debugmode Then Log.Debug("ReplaceByMemberOrOU OUx contains: " & sChangeNameOUx & " --- " & sUserOUxinOU.ToLower)
                    FoundOUxInUser = True
                End If

                If Not String.IsNullOrEmpty(sChange(1)) Then
                    If FoundOUxInUser Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$user=") Then
                '$user=username;[[MemberOf]];Vertrauliche Information;Mitarbeiter
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Starting at position 7 drops "$user=" and keeps the account name or mail address
                ' to compare.
                Dim sChangeNameUser As String = Mid(sChange(0).ToLower, 7)
                Dim FoundUserInUser As Boolean = False

                If Debugmode Then Log.Debug("ReplaceByMemberOrOU User compare with: " & sChangeNameUser.ToLower)

                ' A value containing "@" is compared with the user's mail address, and any other
                ' value with sAMAccountName. Both sides are lowercased, so case does not matter.
                If sChangeNameUser.Contains("@") Then
                    If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceByMemberOrOU User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                        FoundUserInUser = True
                    End If
                Else
                    If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceByMemberOrOU User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                        FoundUserInUser = True
                    End If
                End If

                ' This second test runs for "@" values as well, so an entry also matches when its
                ' value equals the account name itself.
                If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                    If Debugmode Then Log.Debug("ReplaceByMemberOrOU User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                    FoundUserInUser = True
                End If

                If Not String.IsNullOrEmpty(sChange(1)) Then
                    If FoundUserInUser Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$ip=") Then
                '$ip=10.31.134.*;Your IP is 10.31.134.xxx;ELSE
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Drops "$ip=", leaving an address pattern such as "10.31.134.*" that the wildcard
                ' rules below interpret.
                Dim sSearchFor As String = Mid(sChange(0).ToLower, 5)

                If Debugmode Then Log.Debug("$ip= to find in ReplaceByMemberOrOU: " & sSearchFor)

                ' Resolves this machine's own host name through DNS and tests the addresses it
                ' returns. The result therefore depends on the local network configuration, not on
                ' the user. Only IPv4 addresses are compared, and the loop stops at the first one
                ' that fits the pattern.
                Dim IPHost As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
                Dim bFound As Boolean = False

                For Each IPAddr As System.Net.IPAddress In IPHost.AddressList
                    If IPAddr.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        Dim myIP As String = IPAddr.ToString

                        If Debugmode Then Log.Debug("$ip check: " & IPAddr.ToString)

                        ' The pattern needs a "*" at its start, its end, or both: "*x*" means
                        ' contains, "*x" means ends with, and "x*" means starts with. A
                        ' pattern with no "*" at either end must equal the address. All "*" are
                        ' removed before comparing, so "10.*.1*" tests the prefix "10..1".
                        If (sSearchFor.StartsWith("*")) And (sSearchFor.EndsWith("*")) Then
                            If myIP.ToLower.IndexOf(sSearchFor.ToLower.Replace("*", "")) > -1 Then bFound = True : Exit For
                        ElseIf sSearchFor.StartsWith("*") Then
                            If myIP.ToLower.EndsWith(sSearchFor.ToLower.Replace("*", "")) Then bFound = True : Exit For
                        ElseIf sSearchFor.EndsWith("*") Then
                            If myIP.ToLower.StartsWith(sSearchFor.ToLower.Replace("*", "")) Then bFound = True : Exit For
                        ElseIf myIP.ToLower = sSearchFor.ToLower Then
                            bFound = True : Exit For
                        End If
                    Else
                        ' Addresses of any other family, such as IPv6, are logged and skipped.
                        If Debugmode Then Log.Debug(String.Format("ip {0} ignored ", IPAddr.ToString))
                    End If
                Next

                ' Not is applied after the "= True" comparison, so the test reads "field 1 is not
                ' empty", as in the branches above.
                If Not String.IsNullOrEmpty(sChange(1)) = True Then
                    If bFound Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            ElseIf mySettings.INI_3_DefReplaceByMemberOrOU(i).ToLower.StartsWith("$system=") Then
                '$system="WW2";"YourComputer=WW2";"everwhere else"
                Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")
                ' Mid from position 9 drops the eight characters "$system=" and keeps the
                ' machine-name pattern.
                Dim sSearchFor As String = Mid(sChange(0).ToLower, 9)

                If Debugmode Then Log.Debug("$system= to find in ReplaceByMemberOrOU: " & sSearchFor)

                Dim myMachineName As String = System.Environment.MachineName.ToLower
                Dim bFound As Boolean = False

                If Debugmode Then Log.Debug("$system check: " & myMachineName)

                ' Same wildcard rules as $ip, tested on the lowercased machine name: "*ws*" means
                ' contains, "ws*" starts with, "*01" ends with. There is no exact-match branch, so
                ' a pattern needs a "*" at one end or both to match at all; without one, field 3
                ' applies.
                If (sSearchFor.StartsWith("*")) And (sSearchFor.EndsWith("*")) Then
                    If myMachineName.ToLower.IndexOf(sSearchFor.ToLower.Replace("*", "")) > -1 Then bFound = True
                ElseIf sSearchFor.StartsWith("*") Then
                    If myMachineName.ToLower.EndsWith(sSearchFor.ToLower.Replace("*", "")) Then bFound = True
                ElseIf sSearchFor.EndsWith("*") Then
                    If myMachineName.ToLower.StartsWith(sSearchFor.ToLower.Replace("*", "")) Then bFound = True
                End If

                If Not String.IsNullOrEmpty(sChange(1)) = True Then
                    If bFound Then
                        If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                    Else
                        If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                    End If
                End If
            Else
                ' An entry without a known prefix treats field 0, lowercased, as a group pattern
                ' for FoundUserInGroup, where "*" matches every user. The entry is skipped when
                ' the user has no MemberOf list or the entry text is empty.
                If Not cUser.MemberOf Is Nothing AndAlso Not String.IsNullOrEmpty(mySettings.INI_3_DefReplaceByMemberOrOU(i)) Then
                    Dim sChange() As String = Split(mySettings.INI_3_DefReplaceByMemberOrOU(i), ";")

                    If Not String.IsNullOrEmpty(sChange(1)) = True Then
                        If FoundUserInGroup(sChange(0).ToLower, cUser, mySettings) = True Then
                            If Not String.IsNullOrEmpty(sChange(2)) Then g = g.Replace(sChange(1), sChange(2))
                        Else
                            If Not String.IsNullOrEmpty(sChange(3)) Then g = g.Replace(sChange(1), sChange(3))
                        End If
                    End If
                End If
            End If
        Next

        Return g
    End Function

    ''' <summary>
    ''' Walks INI_3_DefRbcfG. Each entry is "namePatterns;find;replace;selectors", and fields 0 and
    ''' 3 may hold several values separated by "|". For each pattern-and-selector pair, the find
    ''' text is replaced when the selector matches the user (or the base user, for $buser) and the
    ''' pattern matches SaveAsNameBlank. An entry can therefore apply its replacement more than
    ''' once; repeats change nothing further unless the replacement contains the find text.
    ''' </summary>
    Public Shared Function ReplaceByRbCfG(g As String, SaveAsNameBlank As String, cUser As CIUser, cBaseuser As CIUser, mySettings As clsCylaVikSettings) As String
        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByRbCfG Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        For i As Integer = 0 To mySettings.INI_3_DefRbcfG.Count - 1
            If mySettings.INI_3_DefRbcfG(i) Is Nothing Then Continue For

            ' |txt|htm|rtf;[brsp=]|br2|sp2|p2;[br2=<br />][sp2=&nbsp;&nbsp;][p2=<p>];*
            Dim myTxtHtmlRtf As String()
            Dim mySearchFor As String()
            Dim bFound As Boolean

            ' Literal semicolons inside find or replace text must be written [semicolon] or
            ' [semikolon], because this split would otherwise cut the entry. At least four fields
            ' are needed.
            Dim myValues As String() = mySettings.INI_3_DefRbcfG(i).Split(CType(";", Char))
            myTxtHtmlRtf = myValues(0).Split(CType("|", Char))

            ' An empty selector field becomes "*", which FoundUserInGroup treats as every user, so
            ' the entry then depends only on the file-name patterns.
            If String.IsNullOrEmpty(myValues(3)) = True Then myValues(3) = "*"

            mySearchFor = myValues(3).Split(CType("|", Char))

            For iTxtHtmlRtf = 0 To myTxtHtmlRtf.Length - 1
                For iSearchFor = 0 To mySearchFor.Length - 1
                    bFound = False

                    ' Fields 0 and 3 are overwritten with the current pair. This works because
                    ' both lists were split into their own arrays before the loops began.
                    myValues(0) = myTxtHtmlRtf(iTxtHtmlRtf)
                    ' Decodes [semicolon], [semikolon] and [space] in the find and replace texts.
                    ' It runs on every pass, and after the first pass the tokens are already
                    ' decoded.
                    myValues(1) = myValues(1).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    myValues(2) = myValues(2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    myValues(3) = mySearchFor(iSearchFor)

                    If myValues(3).ToLower.StartsWith("$user=") Then
                        Dim sChangeNameUser As String = myValues(3).Substring(6)

                        If Debugmode Then Log.Debug("ReplaceByRbCfG User compare with: " & sChangeNameUser.ToLower)

                        If sChangeNameUser.Contains("@") Then
                            If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                                If Debugmode Then Log.Debug("ReplaceByRbCfG User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                                bFound = True
                            End If
                        Else
                            If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                                If Debugmode Then Log.Debug("ReplaceByRbCfG User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                                bFound = True
                            End If
                        End If
                    ElseIf myValues(3).ToLower.StartsWith("$buser=") Then
                        ' Only if INI_ProcessBaseUser and INI_UseActiveDirectory are True
                        If mySettings.INI_ProcessBaseUser AndAlso mySettings.INI_UseActiveDirectory Then
                            If Not cBaseuser Is Nothing Then
                                ' The compared name first has placeholders filled from the current
                                ' user. "$buser=@@sAMAccountName" therefore matches when the base
                                ' user's account name equals the current user's. As with $user, a
                                ' value containing "@" is compared with the base user's mail
                                ' address.
                                Dim sChangeNameUser As String = ReplaceTxTVariable(myValues(3).Substring(7), cUser, mySettings)

                                If Debugmode Then Log.Debug("ReplaceByRbCfG BaseUser compare with: " & sChangeNameUser.ToLower)

                                If sChangeNameUser.Contains("@") Then
                                    If cBaseuser.Mail.ToLower = sChangeNameUser.ToLower Then
                                        If Debugmode Then Log.Debug("ReplaceByRbCfG User match: " & sChangeNameUser & " --- " & cBaseuser.Mail.ToLower)
                                        bFound = True
                                    End If
                                Else
                                    If cBaseuser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                                        If Debugmode Then Log.Debug("ReplaceByRbCfG User match: " & sChangeNameUser & " --- " & cBaseuser.sAMAccountName.ToLower)
                                        bFound = True
                                    End If
                                End If
                            End If
                        End If
                    ElseIf myValues(3).ToLower.StartsWith("$buser<>") Then
                        ' Only if INI_ProcessBaseUser and INI_UseActiveDirectory are True
                        If mySettings.INI_ProcessBaseUser AndAlso mySettings.INI_UseActiveDirectory Then
                            If Not cBaseuser Is Nothing Then
                                ' Inverse of $buser=: bFound is set when the base user's mail or
                                ' account name differs from the expanded value. Nothing matches
                                ' when base-user processing is off or cBaseuser is Nothing.
                                Dim sChangeNameUser As String = ReplaceTxTVariable(myValues(3).Substring(8), cUser, mySettings)

                                If Debugmode Then Log.Debug("ReplaceByRbCfG BaseUser <> compare with: " & sChangeNameUser.ToLower)

                                If sChangeNameUser.Contains("@") Then
                                    If cBaseuser.Mail.ToLower <> sChangeNameUser.ToLower Then
                                        If Debugmode Then Log.Debug("ReplaceByRbCfG User <> match: " & sChangeNameUser & " --- " & cBaseuser.Mail.ToLower)
                                        bFound = True
                                    End If
                                Else
                                    If cBaseuser.sAMAccountName.ToLower <> sChangeNameUser.ToLower Then
                                        If Debugmode Then Log.Debug("ReplaceByRbCfG User <> match: " & sChangeNameUser & " --- " & cBaseuser.sAMAccountName.ToLower)
                                        bFound = True
                                    End If
                                End If
                            End If
                        End If
                    ElseIf FoundUserInGroup(myValues(3), cUser, mySettings) = True Then
                        ' Any other selector, including the default "*", is passed to
                        ' FoundUserInGroup unchanged.
                        bFound = True
                    End If

                    If bFound = True Then
                        ' The file-name pattern itself may contain placeholders, which are filled
                        ' in from the user before it is matched.
                        myValues(0) = ReplaceTxTVariable(myValues(0), cUser, mySettings)

                        ' Pattern rules against SaveAsNameBlank, both lowercased: "*x*" means
                        ' contains, "*x" ends with, "x*" starts with, and a pattern without "*" at
                        ' either end must be a suffix. Every "*" is removed before comparing. In
                        ' the sample "|txt|htm|rtf", the leading "|" gives an empty first pattern,
                        ' which reaches the suffix branch where EndsWith("") is true, so it
                        ' matches every name.
                        If (myValues(0).StartsWith("*")) And (myValues(0).EndsWith("*")) Then
                            If SaveAsNameBlank.ToLower.IndexOf(myValues(0).ToLower.Replace("*", "")) > -1 Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        ElseIf myValues(0).StartsWith("*") Then
                            If SaveAsNameBlank.ToLower.EndsWith(myValues(0).ToLower.Replace("*", "")) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        ElseIf myValues(0).EndsWith("*") Then
                            If SaveAsNameBlank.ToLower.StartsWith(myValues(0).ToLower.Replace("*", "")) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        Else
                            If SaveAsNameBlank.ToLower.EndsWith(myValues(0).ToLower) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Next

        Return g
    End Function

    ''' <summary>
    ''' Same processing as ReplaceByRbCfG, over INI_3_DefRacfG, with two differences: find and
    ''' replace texts have user placeholders filled in before use, and only $user selectors and
    ''' group patterns are recognised, not $buser.
    ''' </summary>
    Public Shared Function ReplaceByRACfG(g As String, SaveAsNameBlank As String, cUser As CIUser, mySettings As clsCylaVikSettings) As String
        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        For i As Integer = 0 To mySettings.INI_3_DefRacfG.Count - 1
            If mySettings.INI_3_DefRacfG(i) Is Nothing Then Continue For

            ' |txt|htm|rtf;brsp=|br2|sp2|p2;br2=<br />;sp2=-&nbsp;&nbsp;;p2=<p>;*
            Dim myTxtHtmlRtf As String()
            Dim mySearchFor As String()
            Dim bFound As Boolean

            ' Field 0 holds the "|"-separated file-name patterns and field 3 the "|"-separated
            ' selectors; both are split before the loops overwrite these slots.
            Dim myValues As String() = mySettings.INI_3_DefRacfG(i).Split(CType(";", Char))
            myTxtHtmlRtf = myValues(0).Split(CType("|", Char))
            If String.IsNullOrEmpty(myValues(3)) = True Then myValues(3) = "*"

            mySearchFor = myValues(3).Split(CType("|", Char))

            For iTxtHtmlRtf = 0 To myTxtHtmlRtf.Length - 1
                For iSearchFor = 0 To mySearchFor.Length - 1
                    bFound = False

                    myValues(0) = myTxtHtmlRtf(iTxtHtmlRtf)
                    myValues(1) = myValues(1).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    myValues(2) = myValues(2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    ' Expanding here lets a rule search for or insert user data, for example
                    ' replace a fixed label with "@@telephoneNumber". Expansion repeats on each
                    ' pass over text that was already expanded.
                    myValues(1) = ReplaceTxTVariable(myValues(1), cUser, mySettings)
                    myValues(2) = ReplaceTxTVariable(myValues(2), cUser, mySettings)
                    myValues(3) = mySearchFor(iSearchFor)

                    If myValues(3).ToLower.StartsWith("$user=") Then
                        Dim sChangeNameUser As String = myValues(3).Substring(6)

                        If Debugmode Then Log.Debug("ReplaceByRACfG User compare with: " & sChangeNameUser.ToLower)

                        If sChangeNameUser.Contains("@") Then
                            If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                                If Debugmode Then Log.Debug("ReplaceByRACfG User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                                bFound = True
                            End If
                        Else
                            If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                                If Debugmode Then Log.Debug("ReplaceByRACfG User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                                bFound = True
                            End If
                        End If
                    ElseIf FoundUserInGroup(myValues(3), cUser, mySettings) = True Then
                        ' Selectors other than "$user=" go straight to FoundUserInGroup, so
                        ' "$buser=" entries in this list are treated as group patterns.
                        bFound = True
                    End If

                    If bFound = True Then
                        myValues(0) = ReplaceTxTVariable(myValues(0), cUser, mySettings)

                        If (myValues(0).StartsWith("*")) And (myValues(0).EndsWith("*")) Then
                            If SaveAsNameBlank.ToLower.IndexOf(myValues(0).ToLower.Replace("*", "")) > -1 Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        ElseIf myValues(0).StartsWith("*") Then
                            If SaveAsNameBlank.ToLower.EndsWith(myValues(0).ToLower.Replace("*", "")) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        ElseIf myValues(0).EndsWith("*") Then
                            If SaveAsNameBlank.ToLower.StartsWith(myValues(0).ToLower.Replace("*", "")) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        Else
                            If SaveAsNameBlank.ToLower.EndsWith(myValues(0).ToLower) Then
                                If Not String.IsNullOrEmpty(myValues(1)) = True Then
                                    g = g.Replace(myValues(1), myValues(2))
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Next

        Return g
    End Function

    ' Text replace or delete
    Public Shared Function DeleteIfEmpty(g As String, cUser As CIUser, mySettings As clsCylaVikSettings) As String

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        For i As Integer = 0 To mySettings.INI_3_DefmyDeleteIfEmpty.Count - 1
            If mySettings.INI_3_DefmyDeleteIfEmpty(i) Is Nothing Then Continue For

            ' Each entry is "var1;var2;...;find;replace". Every field except the last two names a
            ' user variable, and the find text is replaced only when all named variables are
            ' empty. Example: "mobile;pager;Mobile: ;" removes "Mobile: " from g when both mobile
            ' and pager are empty. An entry with fewer than three fields tests no variable and is
            ' skipped.
            Dim myValues As String() = mySettings.INI_3_DefmyDeleteIfEmpty(i).Split(CType(";", Char))

            If Not String.IsNullOrEmpty(myValues(0)) Then
                Dim myIsEmpty As Boolean

                ' Stops at the first variable that has a value; myIsEmpty is then False and the
                ' entry is skipped. Names that GetValue does not know count as empty.
                For ii As Integer = 0 To myValues.Length - 3
                    myIsEmpty = isVarEmpty(myValues(ii), cUser)

                    If Not myIsEmpty Then Exit For
                Next

                If myIsEmpty Then
                    myValues(myValues.Length - 2) = myValues(myValues.Length - 2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    myValues(myValues.Length - 1) = myValues(myValues.Length - 1).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")

                    ' An empty find text is ignored. The replacement may be empty, which deletes
                    ' the found text.
                    If Not String.IsNullOrEmpty(myValues(myValues.Length - 2)) Then
                        g = g.Replace(myValues(myValues.Length - 2), myValues(myValues.Length - 1))
                    End If
                End If
            End If
        Next

        Return g
    End Function

    ''' <summary>
    ''' Walks INI_5_DefReplaceByDate. Fields are: 0 week word, 1 day word, 2 time-of-day window, 3
    ''' explicit date or range, 4 find, 5 text when the date rule matches, 6 text when it does not,
    ''' 7 user selector. Fewer than eight fields raise an exception. The user selector is checked
    ''' first, and nothing happens for users it excludes. When sMySimulateOnDate is set, it replaces
    ''' today's date in the test.
    ''' </summary>
    Public Shared Function ReplaceByDate(g As String, sMySimulateOnDate As String, cUser As CIUser, mySettings As clsCylaVikSettings) As String

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        '	|Every|First|Second|Third|Fourth|Last|;Day|Sunday;[time range];[date range];[find];[replace a];[replace b];[user_membership]
        For i As Integer = 0 To mySettings.INI_5_DefReplaceByDate.Count - 1
            If mySettings.INI_5_DefReplaceByDate(i) Is Nothing Then Continue For

            Dim sCase As String() = mySettings.INI_5_DefReplaceByDate(i).Split(CType(";", Char))
            Dim ApplyFormat As Boolean = False

            ' An empty selector becomes "*", so the rule applies to everyone through
            ' FoundUserInGroup.
            If String.IsNullOrEmpty(sCase(7)) Then sCase(7) = "*"

            If sCase(7).ToLower.StartsWith("$user=") Then
                Dim sChangeNameUser As String = sCase(7).Substring(6)

                If Debugmode Then Log.Debug("ReplaceByDate User compare with: " & sChangeNameUser.ToLower)

                If sChangeNameUser.Contains("@") Then
                    If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceByDate User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                        ApplyFormat = True
                    End If
                Else
                    If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceByDate User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                        ApplyFormat = True
                    End If
                End If
            Else
                If FoundUserInGroup(sCase(7), cUser, mySettings) Then ApplyFormat = True
            End If

            If ApplyFormat Then
                Dim FoundDateRange As Boolean = False

                ' A simulated date that IsDate rejects leaves FoundDateRange False, so the "not
                ' matched" text in field 6 is applied. IsDate and CType parse using the current
                ' culture.
                If Not String.IsNullOrEmpty(sMySimulateOnDate) Then
                    If Debugmode Then Log.Debug("ReplaceByDate: " & sMySimulateOnDate.ToString & " Value: " & mySettings.INI_5_DefReplaceByDate(i))
                    If IsDate(sMySimulateOnDate) Then FoundDateRange = GetDate(CType(sMySimulateOnDate, Date), sCase)
                Else
                    If Debugmode Then Log.Debug("ReplaceByDate: " & Today.ToString & " Value: " & mySettings.INI_5_DefReplaceByDate(i))
                    ' Today carries no time of day; GetDate adds the current clock time itself
                    ' when a time window is set.
                    FoundDateRange = GetDate(Today, sCase)
                End If

                ' Valid time AND Content based on Dates
                If FoundDateRange Then
                    If Debugmode Then Log.Debug("ReplaceByDate b Value Return: " & FoundDateRange.ToString)

                    ' Field 5 is used inside the date rule and field 6 outside it. Either one
                    ' needs a non-empty find text, and an empty replacement field only writes a
                    ' log line.
                    If Not String.IsNullOrEmpty(sCase(5)) Then
                        If Not String.IsNullOrEmpty(sCase(4)) Then g = g.Replace(sCase(4), sCase(5))

                        If Debugmode Then Log.Debug("ReplaceByDate " & sCase(4) & " by " & sCase(5))
                    ElseIf Debugmode Then
                        Log.Debug("ReplaceByDate NOTHING replaced, because Value 5 is empty")
                    End If
                Else
                    If Debugmode Then Log.Debug("ReplaceByDate b Value Return: " & FoundDateRange.ToString)

                    If Not String.IsNullOrEmpty(sCase(6)) Then
                        If Not String.IsNullOrEmpty(sCase(4)) Then g = g.Replace(sCase(4), sCase(6))

                        If Debugmode Then Log.Debug("ReplaceByDate " & sCase(4) & " by " & sCase(6))
                    ElseIf Debugmode Then
                        Log.Debug("ReplaceByDate NOTHING replaced, because Value 6 is empty")
                    End If
                End If
            End If
        Next

        Return g
    End Function

    ''' <summary>
    '''	|Every|First|Second|Third|Fourth|Last|;Day|Sunday;24Hours|000-023;Week|Month
    ''' </summary>
    Public Shared Function GetDate(dt As Date, sDefinition As String()) As Boolean

        ' Decides whether dt satisfies one date rule. The time window in field 2 is checked first
        ' and can reject on its own. An explicit date or range in field 3 then decides alone and
        ' ends the method. Only when field 3 is empty or "Month" do the week and day words in
        ' fields 0 and 1 apply. The array needs at least four elements.
        Dim ReturnCode As Boolean = False
        Dim s1 As String = sDefinition(0)
        Dim s2 As String = sDefinition(1)
        Dim TimeRange As String = sDefinition(2)
        Dim TimeValue As String = sDefinition(3)
        Dim IsInTimeSpace As Boolean = False

        ' A missing window, or one without "-", means the whole day, and the time check is
        ' skipped.
        If String.IsNullOrEmpty(TimeRange) = True Then TimeRange = "24Hours"
        If TimeRange.IndexOf("-") = -1 Then TimeRange = "24Hours"

        If TimeRange.ToLower <> "24Hours".ToLower Then
            ' "8-17" gives a window from hour 8 to hour 17. CInt throws on non-numeric parts, and
            ' nothing here catches it, so the exception reaches the caller.
            Dim SpCh1() As String = Split(TimeRange, "-")
            Dim iTimeFrom As Integer = CInt(SpCh1(0))
            Dim iTimeTo As Integer = CInt(SpCh1(1))
            Dim dtChange As DateTime

            ' Add CurrentHour
            dtChange = dt.AddHours(Now.Hour) 'Add the current hour
            dtChange = dtChange.AddMinutes(Now.Minute)
            dtChange = dtChange.AddSeconds(Now.Second)

            ' dtChange is dt plus the current clock time, so the window compares today's time of
            ' day even when dt is a simulated date. Both ends are exclusive: with "8-17", 08:00:00
            ' and 17:00:00 are outside, while 16:59:59 is inside.
            If dtChange > dt.AddHours(iTimeFrom) And dtChange < dt.AddHours(iTimeTo) Then
                IsInTimeSpace = True
            End If

            If IsInTimeSpace = False Then
                Return False
            End If
        End If

        ' "Month", or an empty field, means no explicit date, so the week and day logic below
        ' decides.
        If String.IsNullOrEmpty(TimeValue) = True Then TimeValue = "Month"

        If TimeValue.ToLower <> "Month".ToLower Then
            Try
                ' "A-B" is a range and anything else is a single date. The split uses parts 0 and
                ' 1 only, so the dates themselves must not contain "-".
                Dim myTimeParts As String() = TimeValue.Split(CType("-", Char))

                If myTimeParts.Length > 1 Then
                    Dim dtFrom As Date = CDate(myTimeParts(0))
                    Dim dtTo As Date = CDate(myTimeParts(1))
                    ' Inclusive range. Because dt usually comes from Today at midnight, a range
                    ' ending on a date without a time still includes that day.
                    If dt >= dtFrom And dt <= dtTo Then
                        ReturnCode = True
                    End If
                Else
                    Dim dtCheck As Date = CDate(TimeValue)
                    ' A single date must equal dt exactly, including the time part, which is
                    ' midnight when dt comes from Today.
                    If dtCheck = dt Then
                        ReturnCode = True
                    End If
                End If
            Catch ex As Exception
                ' Any date text that CDate cannot parse makes the rule count as not matching, so
                ' field 6 applies.
                ReturnCode = False
            End Try

            ' Returning here means the week and day words are ignored whenever field 3 holds a
            ' date.
            Return ReturnCode
        End If

        ' 0 means every week, 1 to 4 the nth occurrence, and 5 the last. An unknown word leaves 0.
        Dim WhichWeek As Integer = 0 'every (with day)

        Select Case s1.ToLower
            Case "Every".ToLower
                WhichWeek = 0
            Case "First".ToLower
                WhichWeek = 1
            Case "Second".ToLower
                WhichWeek = 2
            Case "Third".ToLower
                WhichWeek = 3
            Case "Fourth".ToLower
                WhichWeek = 4
            Case "Last".ToLower
                WhichWeek = 5
        End Select

        ' -1 selects day-of-month mode; 0 to 6 follow System.DayOfWeek, where Sunday is 0. An
        ' unknown day word keeps 1, the same value as Monday.
        Dim DayNumber As Integer = 1

        Select Case s2.ToLower
            Case "Day".ToLower
                DayNumber = -1
            Case "Sunday".ToLower
                DayNumber = 0
            Case "Monday".ToLower
                DayNumber = 1
            Case "Tuesday".ToLower
                DayNumber = 2
            Case "Wednesday".ToLower
                DayNumber = 3
            Case "Thursday".ToLower
                DayNumber = 4
            Case "Friday".ToLower
                DayNumber = 5
            Case "Saturday".ToLower
                DayNumber = 6
        End Select

        If WhichWeek > 0 Then
            ' A weekday with an ordinal, such as "Second;Tuesday", matches only the date that
            ' GetNthDayOfNthWeek returns. With "Day" instead of a weekday, "First" to "Fourth"
            ' mean day 1 to 4 of the month and "Last" means the final day.
            If DayNumber >= 0 Then
                'Find x day of the week (2=tuesday) by weekcount (1=first,2=second, 5-last)
                If GetNthDayOfNthWeek(dt, DayNumber, WhichWeek) = dt Then ReturnCode = True
            Else

                Select Case s1.ToLower
                    Case "First".ToLower
                        If dt.Day = 1 Then ReturnCode = True
                    Case "Second".ToLower
                        If dt.Day = 2 Then ReturnCode = True
                    Case "Third".ToLower
                        If dt.Day = 3 Then ReturnCode = True
                    Case "Fourth".ToLower
                        If dt.Day = 4 Then ReturnCode = True
                    Case "Last".ToLower
                        Dim myDay As Integer = dt.Day
                        ' LastDayOfMonth takes month length and leap years into account through
                        ' DateTime.DaysInMonth, so "Last;Day" matches the 28th, 29th, 30th or 31st
                        ' as the month requires.
                        Dim myDate As Date = LastDayOfMonth(dt)

                        If myDay = myDate.Day Then ReturnCode = True
                End Select

            End If
        ElseIf TimeValue.ToLower = "Month".ToLower And s2.ToLower = "day" And s1.ToLower = "every" Then
            ' "Every;Day" matches every date. TimeValue is always "Month" here, because any other
            ' value has already returned.
            ReturnCode = True
        Else ' just for that day of the week (2=tuesday)
            ' "Every" with a weekday lands here and matches when dt falls on that weekday; with an
            ' unknown day word the value is 1, so it matches Mondays. The weekday comes from the
            ' current culture's calendar.
            Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
            Dim currentDay As System.DayOfWeek = ci.Calendar.GetDayOfWeek(dt)
            Dim dayName As String = ci.DateTimeFormat.GetDayName(currentDay)

            If CInt(currentDay) = DayNumber Then
                ReturnCode = True
            End If
        End If

        Return ReturnCode
    End Function

    ''' <summary>
    ''' Returns the WhichWeek-th occurrence of weekday DayNumber in dt's month; only dt's year and
    ''' month are used.
    ''' </summary>
    Private Shared Function GetNthDayOfNthWeek(dt As Date, DayNumber As Integer, WhichWeek As Integer) As Date

        Dim datFirstDate As DateTime = DateSerial(dt.Year, dt.Month, 1)
        ' Moves to the first occurrence of the weekday. If the 1st is a Wednesday (3) and
        ' DayNumber is 1 (Monday), the 1st minus two days is a Monday (1), and 6 - 1 = 5, giving
        ' the 6th, the first Monday. When the 1st already is that weekday, the offset is 0. Each
        ' further week then adds 7 days.
        Dim NewDate As Date = datFirstDate.AddDays(6 - (datFirstDate.AddDays(-(DayNumber + 1)).DayOfWeek))
        NewDate = NewDate.AddDays(((WhichWeek - 1) * 7))

        ' Only WhichWeek 5 can pass the month end. A first Monday on the 6th plus 28 days would be
        ' the 34th, so one week is taken back, giving the 27th, the last Monday. In a month with
        ' five such weekdays the fifth stays.
        If NewDate >= datFirstDate.AddMonths(1) Then NewDate = NewDate.AddDays(-7)

        Return NewDate
    End Function

    Private Shared Function LastDayOfMonth(ByVal aDate As Date) As Date
        'This function will return a date that represents the last day of the
        'month designated in aDate.
        Return (New Date(aDate.Year, aDate.Month, DateTime.DaysInMonth(aDate.Year, aDate.Month)))
    End Function

    Private Shared Function isVarEmpty(VarName As String, cUser As CIUser) As Boolean
        ' GetValue is called without a default, so both empty attributes and names GetValue does
        ' not know count as empty.
        If String.IsNullOrEmpty(GetValue(VarName, cUser)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Walks INI_5_DefFormatRBC. Fields are: 0 a single file-name pattern (no "|" list), 1 format
    ''' "htm", "rtf" or "txt", 2 find, 3 replace, 4 user selector; at least five fields are needed.
    ''' Only rows whose format fits myExtension are used, and the replacement may contain
    ''' [linebreak] or [newline], which ReplaceWithLineBreak turns into the format's own break. An
    ''' empty field 4 is not turned into "*" here.
    ''' </summary>
    Public Shared Function ReplaceFormatRbc(ByVal g As String, SaveAsNameBlank As String, myExtension As myFormat, ByVal cUser As CIUser, mySettings As clsCylaVikSettings) As String
        '	|txt|htm|rtf|text;FORMATsub;Find;Replace;User_MemberOf|OU|Group

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        For i As Integer = 0 To mySettings.INI_5_DefFormatRBC.Count - 1
            If mySettings.INI_5_DefFormatRBC(i) Is Nothing Then Continue For

            ' Split on ';' with no escape, so literal semicolons in find or replace must be
            ' written [semicolon]; they are decoded only after the user check.
            Dim sCase As String() = mySettings.INI_5_DefFormatRBC(i).Split(CType(";", Char))
            Dim bFound As Boolean = False

            ' The format field is compared in lowercase. For myExtension txt, or any value other
            ' than htm and rtf, the row must say "txt".
            Select Case myExtension
                Case myFormat.htm
                    If sCase(1).ToLower = "htm" Then bFound = True
                Case myFormat.rtf
                    If sCase(1).ToLower = "rtf" Then bFound = True
                Case Else
                    If sCase(1).ToLower = "txt" Then bFound = True
            End Select

            If bFound Then
                Dim bUserIsInGroup As Boolean = False

                ' "$user=" selects one account, or one mail address when the value contains "@";
                ' any other value goes to FoundUserInGroup.
                If sCase(4).ToLower.StartsWith("$user=") Then
                    Dim sChangeNameUser As String = sCase(4).Substring(6)

                    If Debugmode Then Log.Debug("ReplaceFormatRbc User compare with: " & sChangeNameUser.ToLower)

                    If sChangeNameUser.Contains("@") Then
                        If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                            If Debugmode Then Log.Debug("ReplaceFormatRbc User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                            bUserIsInGroup = True
                        End If
                    Else
                        If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                            If Debugmode Then Log.Debug("ReplaceFormatRbc User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                            bUserIsInGroup = True
                        End If
                    End If
                Else ' Search for group
                    If FoundUserInGroup(sCase(4), cUser, mySettings) Then bUserIsInGroup = True
                End If

                If bUserIsInGroup Then
                    ' The file-name pattern may contain placeholders, which are filled from the
                    ' user before matching, e.g. a pattern naming the account.
                    sCase(0) = ReplaceTxTVariable(sCase(0), cUser, mySettings)
                    sCase(2) = sCase(2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    sCase(3) = sCase(3).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")

                    ' Same wildcard rules as ReplaceByRbCfG: contains, ends with, starts with, or
                    ' a suffix test when no "*" is at either end.
                    If (sCase(0).StartsWith("*")) And (sCase(0).EndsWith("*")) Then
                        If SaveAsNameBlank.ToLower.IndexOf(sCase(0).ToLower.Replace("*", "")) > -1 Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    ElseIf sCase(0).StartsWith("*") Then
                        If SaveAsNameBlank.ToLower.EndsWith(sCase(0).ToLower.Replace("*", "")) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    ElseIf sCase(0).EndsWith("*") Then
                        If SaveAsNameBlank.ToLower.StartsWith(sCase(0).ToLower.Replace("*", "")) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    Else
                        If SaveAsNameBlank.ToLower.EndsWith(sCase(0).ToLower) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    End If
                End If
            End If
        Next

        Return g
    End Function

    ''' <summary>
    ''' Chooses how the replacement is applied. Exactly "[linebreak]" (trimmed, any case) replaces
    ''' the find text with the format's break, and a longer value containing it goes to
    ''' ReplaceLineBreakinValue. "[newline]" is handled the same way with Environment.NewLine;
    ''' anything else is a plain Replace. The [linebreak] checks come first, so a value with both
    ''' tokens is treated as a [linebreak] value. Example for htm: find "Tel" with "[linebreak]"
    ''' turns each "Tel" into "&lt;br&gt;".
    ''' </summary>
    Private Shared Function ReplaceWithLineBreak(g As String, sFind As String, sReplace As String, myExtension As myFormat) As String
        Dim myModReplace As String = sReplace.ToLower.Trim

        If myModReplace = "[linebreak]" Then
            Return ReplaceWithLineBreak(g, sFind, True, myExtension)
        ElseIf sReplace.ToLower.Contains("[linebreak]") Then
            Return ReplaceLineBreakinValue(g, sFind, sReplace, myExtension)
        ElseIf myModReplace = "[newline]" Then
            Return ReplaceWithNewLine(g, sFind, True, myExtension)
        ElseIf sReplace.ToLower.Contains("[newline]") Then
            Return ReplaceNewLineinValue(g, sFind, sReplace, myExtension)
        Else
            Return g.Replace(sFind, sReplace)
        End If
    End Function

    ''' <summary>
    ''' Works in two passes. First the find text is replaced by sReplace literally. Then every
    ''' occurrence of sReplace in g is replaced by a copy whose [linebreak] tokens became
    ''' "&lt;br&gt;", "\line" or Environment.NewLine. For htm, "X" with "a[linebreak]b" ends as
    ''' "a&lt;br&gt;b". The second pass also converts copies of sReplace that were already in g
    ''' before the call.
    ''' </summary>
    Private Shared Function ReplaceLineBreakinValue(g As String, sFind As String, sReplace As String, myExtension As myFormat) As String
        Dim myTemp As String

        Select Case myExtension
            Case myFormat.htm
                If sReplace.Contains("[linebreak]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[linebreak]", "<br>")
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
            Case myFormat.rtf
                If sReplace.Contains("[linebreak]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[linebreak]", "\line")
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
            Case Else
                If sReplace.Contains("[linebreak]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[linebreak]", Environment.NewLine)
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
        End Select
    End Function

    ''' <summary>
    ''' Replaces every occurrence of the find text with the format's bare line break: "&lt;br&gt;"
    ''' for htm, "\line" for rtf, Environment.NewLine otherwise.
    ''' </summary>
    Private Shared Function ReplaceWithLineBreak(g As String, sfind As String, InsertLineBreak As Boolean, myExtension As myFormat) As String

        Select Case myExtension
            Case myFormat.htm
                Return g.Replace(sfind, "<br>")
            Case myFormat.rtf
                Return g.Replace(sfind, "\line")
            Case Else
                Return g.Replace(sfind, Environment.NewLine)
        End Select
    End Function

    ''' <summary>
    ''' Same two-pass scheme as ReplaceLineBreakinValue, but every format receives
    ''' Environment.NewLine. In htm output the result is a break in the source text, which browsers
    ''' show as ordinary white space.
    ''' </summary>
    Private Shared Function ReplaceNewLineinValue(g As String, sFind As String, sReplace As String, myExtension As myFormat) As String
        Dim myTemp As String

        Select Case myExtension
            Case myFormat.htm
                If sReplace.Contains("[newline]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[newline]", Environment.NewLine)
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
            Case myFormat.rtf
                If sReplace.Contains("[newline]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[newline]", Environment.NewLine)
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
            Case Else
                If sReplace.Contains("[newline]") Then
                    g = g.Replace(sFind, sReplace)
                    myTemp = sReplace.Replace("[newline]", Environment.NewLine)
                    g = g.Replace(sReplace, myTemp)
                End If
                Return g
        End Select
    End Function

    ''' <summary>
    ''' Every format receives Environment.NewLine, so for htm and rtf this is a line break in the
    ''' file rather than in the rendered text.
    ''' </summary>
    Private Shared Function ReplaceWithNewLine(g As String, sfind As String, InsertLineBreak As Boolean, myExtension As myFormat) As String

        Select Case myExtension
            Case myFormat.htm
                Return g.Replace(sfind, Environment.NewLine)
            Case myFormat.rtf
                Return g.Replace(sfind, Environment.NewLine)
            Case Else
                Return g.Replace(sfind, Environment.NewLine)
        End Select
    End Function

    ''' <summary>
    ''' Processes INI_5_DefFormatRAC with the same field layout and the same steps as
    ''' ReplaceFormatRbc, so a row here behaves as it would there.
    ''' </summary>
    Public Shared Function ReplaceFormatRac(g As String, SaveAsNameBlank As String, myExtension As myFormat, cUser As CIUser, mySettings As clsCylaVikSettings) As String
        '	|txt|htm|rtf|text;FORMAT;FindTag1|find|FindTagOUT1;Textbeforefind[linebreak];Textafterfind<p>[newline]

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return g
        End If

        For i As Integer = 0 To mySettings.INI_5_DefFormatRAC.Count - 1
            If mySettings.INI_5_DefFormatRAC(i) Is Nothing Then Continue For

            Dim sCase As String() = mySettings.INI_5_DefFormatRAC(i).Split(CType(";", Char))
            Dim bFound As Boolean = False
            Select Case myExtension
                Case myFormat.htm
                    If sCase(1).ToLower = "htm" Then bFound = True
                Case myFormat.rtf
                    If sCase(1).ToLower = "rtf" Then bFound = True
                Case Else
                    If sCase(1).ToLower = "txt" Then bFound = True
            End Select

            If bFound Then
                Dim bUserIsInGroup As Boolean = False

                If sCase(4).ToLower.StartsWith("$user=") Then
                    Dim sChangeNameUser As String = sCase(4).Substring(6)

                    If Debugmode Then Log.Debug("ReplaceFormatRac User compare with: " & sChangeNameUser.ToLower)

                    If sChangeNameUser.Contains("@") Then
                        If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                            If Debugmode Then Log.Debug("ReplaceFormatRac User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                            bUserIsInGroup = True
                        End If
                    Else
                        If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                            If Debugmode Then Log.Debug("ReplaceFormatRac User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                            bUserIsInGroup = True
                        End If
                    End If
                Else
                    If FoundUserInGroup(sCase(4), cUser, mySettings) Then bUserIsInGroup = True
                End If

                If bUserIsInGroup = True Then
                    sCase(0) = ReplaceTxTVariable(sCase(0), cUser, mySettings)
                    sCase(2) = sCase(2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                    sCase(3) = sCase(3).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")

                    If (sCase(0).StartsWith("*")) And (sCase(0).EndsWith("*")) Then
                        If SaveAsNameBlank.ToLower.IndexOf(sCase(0).ToLower.Replace("*", "")) > -1 Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    ElseIf sCase(0).StartsWith("*") Then
                        If SaveAsNameBlank.ToLower.EndsWith(sCase(0).ToLower.Replace("*", "")) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    ElseIf sCase(0).EndsWith("*") Then
                        If SaveAsNameBlank.ToLower.StartsWith(sCase(0).ToLower.Replace("*", "")) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    Else
                        If SaveAsNameBlank.ToLower.EndsWith(sCase(0).ToLower) Then
                            g = ReplaceWithLineBreak(g, sCase(2), sCase(3), myExtension)
                        End If
                    End If
                End If
            End If
        Next

        Return g
    End Function

#Region "Tools"

    ''' <summary>
    ''' Matches a group pattern against the user's MemberOf entries and returns True at the first
    ''' hit; "*" matches everyone. For an entry in "CN=...,..." form, the pattern becomes
    ''' "cn=pattern," and is searched inside the entry; the trailing comma keeps "sales" from
    ''' matching "cn=salesteam,". For other entries the pattern must equal the whole entry. A
    ''' leading "*" turns either test into a suffix test on the group's own name. Errors are logged
    ''' and give False.
    ''' </summary>
    Public Shared Function FoundUserInGroup(SearchGroup As String, cUser As CIUser, mySettings As clsCylaVikSettings) As Boolean

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!")
            Return False
        End If

        Dim FoundIt As Boolean = False

        SearchGroup = SearchGroup

        If Debugmode Then Log.Trace("Search Usergroup " & SearchGroup)

        Try
            ' If 1 * only
            If SearchGroup = "*" Then
                ' The "*" check comes before MemberOf is touched, so it returns True even for a
                ' user with no group list.
                If Debugmode Then Log.Trace("* for Group. Is also TRUE: " & SearchGroup)

                Return True
            End If

            ' cuserMemberOf refers to the user's own list, not a copy, so anything added to it
            ' below is added to cUser.MemberOf as well. A MemberOf of Nothing ends in the Catch
            ' and gives False.
            Dim cuserMemberOf As List(Of String) = cUser.MemberOf
            Dim cuserXData0 As String = cUser(2)

            ' When INI_AddxData2x1ToMemberOf is set, the second ';' field of item 2 is appended,
            ' lowercased, to cUser.MemberOf on each call, so it can be matched like a group.
            If mySettings.INI_AddxData2x1ToMemberOf Then
                Dim myData As String() = cuserXData0.Split(CType(";", Char))

                ' Grows the array to three elements so that index 1 exists even for a value
                ' without ';'. The new slots are Nothing and are set to "" below; for example "a"
                ' becomes "a", "", "".
                ReDim Preserve myData(2)

                For i As Integer = 0 To myData.Length - 1
                    If myData(i) Is Nothing Then myData(i) = String.Empty
                Next

                If Not String.IsNullOrEmpty(myData(1)) Then
                    cuserMemberOf.Add(myData(1).ToLower)
                End If
            End If

            For i As Integer = 0 To cuserMemberOf.Count - 1
                Dim myCompare As String = String.Empty
                Dim myExtension As String = String.Empty

                ' Only entries starting with "cn=" get the prefix, and, when they contain a comma,
                ' the trailing comma that anchors the end of the name.
                If cuserMemberOf(i).ToLower.StartsWith("cn=") Then
                    myCompare = "cn="
                    If cuserMemberOf(i).ToLower.Contains(",") Then myExtension = ","
                End If

                Dim sSearchValue As String = myCompare & SearchGroup & myExtension

                If String.IsNullOrEmpty(myCompare) Then
                    ' Plain entries: "*ops" matches any entry ending in "ops"; otherwise the whole
                    ' entry must equal the pattern, ignoring case. Only a leading "*" is a
                    ' wildcard.
                    If sSearchValue.StartsWith("*") Then
                        sSearchValue = sSearchValue.Substring(1)
                        If cuserMemberOf(i).ToLower.EndsWith(sSearchValue.ToLower) Then
                            FoundIt = True
                            Exit For
                        End If
                    Else
                        If cuserMemberOf(i).ToLower = sSearchValue.ToLower Then
                            FoundIt = True
                            Exit For
                        End If
                    End If
                Else
                    If sSearchValue.StartsWith(myCompare & "*") Then
                        Dim SplitMemberOffor As String() = New String() {cuserMemberOf(i)}

                        If Not String.IsNullOrEmpty(myExtension) Then
                            SplitMemberOffor = cuserMemberOf(i).Split(CType(myExtension, Char))
                        End If

                        ' Cuts "cn=*" and the trailing comma off the search value. For pattern
                        ' "*team", "cn=*team," (9 characters) becomes Substring(4, 4), which is
                        ' "team".
                        sSearchValue = sSearchValue.Substring(myCompare.Length + 1, sSearchValue.Length - myCompare.Length - 1 - myExtension.Length)
                        ' Takes the CN value from the first comma-separated part: "CN=SalesTeam"
                        ' becomes "SalesTeam", which ends with "team" ignoring case and so
                        ' matches.
                        SplitMemberOffor(0) = SplitMemberOffor(0).Substring(myCompare.Length)

                        If SplitMemberOffor(0).ToLower.EndsWith(sSearchValue.ToLower) Then
                            FoundIt = True
                            Exit For
                        End If
                    Else
                        ' Unanchored search: "cn=sales," is found in "CN=Sales,OU=x", and also
                        ' wherever that text appears further along the entry.
                        If cuserMemberOf(i).ToLower.IndexOf(sSearchValue.ToLower) <> -1 Then
                            FoundIt = True
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Errors are logged whatever Debugmode is; FoundIt is still False at that point,
            ' because every hit leaves the loop at once.
            Log.Error("FoundUserInGroup error: " & ex.ToString)
        End Try

        Return FoundIt
    End Function

    ''' <summary>
    ''' Replace Variables (find in CurrentUSer)
    ''' </summary>
    ''' <param name="s">Original Value</param>
    ''' <returns>Value with replaced variables</returns>
    ''' <remarks></remarks>
    Public Shared Function ReplaceTxTVariable(s As String, cUser As CIUser, mySettings As clsCylaVikSettings) As String

        ' Expands placeholders in s from the settings' own values and the user's attributes. Each
        ' attribute has two spellings. "@@name" is replaced inline, and when the value is empty
        ' "@@name " is first removed together with its trailing space. "##name" is replaced too,
        ' but when the value is empty ReplaceInTXT first deletes the whole line holding it in
        ' multi-line text. String.Replace is case-sensitive, so placeholder names must match
        ' exactly. Names that are prefixes of others are handled after the longer ones
        ' (mailNickname before mail, streetAdress before st, logonWorkstations before l, cn and
        ' company before c).
        Dim bRet As String = s

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceByMemberOrOU Settings are nothing!", EventLogEntryType.Error)
            Return bRet
        End If

        ' These variables are also replaced with ini values in the ReplaceVariables function

        If bRet Is Nothing Then
            Return String.Empty
        End If

        ' Nothing has already become "", and blank or whitespace-only text is returned unchanged,
        ' skipping all the work below.
        If String.IsNullOrEmpty(bRet.Trim) = True Then Return bRet

        ' myOwnValues
        If mySettings.INI_DefmyOwnValues(0) = "" Then
            ' INI_DefmyOwnValues entries 0 to 8 fill @@ov1 to @@ov9 and ##ov1 to ##ov9, so the
            ' list needs at least nine entries. An empty own value removes "@@ovN " with its space
            ' and every line holding "##ovN".
            bRet = bRet.Replace("@@ov1 ", mySettings.INI_DefmyOwnValues(0))
            bRet = ReplaceInTXT(bRet, "##ov1")
        End If

        ' With a value present, both spellings are replaced inline. When the value is empty, any
        ' "@@ovN" not followed by a space also disappears, because the replacement is empty.
        bRet = bRet.Replace("@@ov1", mySettings.INI_DefmyOwnValues(0))
        bRet = bRet.Replace("##ov1", mySettings.INI_DefmyOwnValues(0))

        If mySettings.INI_DefmyOwnValues(1) = "" Then
            bRet = bRet.Replace("@@ov2 ", mySettings.INI_DefmyOwnValues(1))
            bRet = ReplaceInTXT(bRet, "##ov2")
        End If

        bRet = bRet.Replace("@@ov2", mySettings.INI_DefmyOwnValues(1))
        bRet = bRet.Replace("##ov2", mySettings.INI_DefmyOwnValues(1))

        If mySettings.INI_DefmyOwnValues(2) = "" Then
            bRet = bRet.Replace("@@ov3 ", mySettings.INI_DefmyOwnValues(2))
            bRet = ReplaceInTXT(bRet, "##ov3")
        End If

        bRet = bRet.Replace("@@ov3", mySettings.INI_DefmyOwnValues(2))
        bRet = bRet.Replace("##ov3", mySettings.INI_DefmyOwnValues(2))

        If mySettings.INI_DefmyOwnValues(3) = "" Then
            bRet = bRet.Replace("@@ov4 ", mySettings.INI_DefmyOwnValues(3))
            bRet = ReplaceInTXT(bRet, "##ov4")
        End If

        bRet = bRet.Replace("@@ov4", mySettings.INI_DefmyOwnValues(3))
        bRet = bRet.Replace("##ov4", mySettings.INI_DefmyOwnValues(3))

        If mySettings.INI_DefmyOwnValues(4) = "" Then
            bRet = bRet.Replace("@@ov5 ", mySettings.INI_DefmyOwnValues(4))
            bRet = ReplaceInTXT(bRet, "##ov5")
        End If

        bRet = bRet.Replace("@@ov5", mySettings.INI_DefmyOwnValues(4))
        bRet = bRet.Replace("##ov5", mySettings.INI_DefmyOwnValues(4))

        If mySettings.INI_DefmyOwnValues(5) = "" Then
            bRet = bRet.Replace("@@ov6 ", mySettings.INI_DefmyOwnValues(5))
            bRet = ReplaceInTXT(bRet, "##ov6")
        End If

        bRet = bRet.Replace("@@ov6", mySettings.INI_DefmyOwnValues(5))
        bRet = bRet.Replace("##ov6", mySettings.INI_DefmyOwnValues(5))

        If mySettings.INI_DefmyOwnValues(6) = "" Then
            bRet = bRet.Replace("@@ov7 ", mySettings.INI_DefmyOwnValues(6))
            bRet = ReplaceInTXT(bRet, "##ov7")
        End If

        bRet = bRet.Replace("@@ov7", mySettings.INI_DefmyOwnValues(6))
        bRet = bRet.Replace("##ov7", mySettings.INI_DefmyOwnValues(6))

        If mySettings.INI_DefmyOwnValues(7) = "" Then
            bRet = bRet.Replace("@@ov8 ", mySettings.INI_DefmyOwnValues(7))
            bRet = ReplaceInTXT(bRet, "##ov8")
        End If

        bRet = bRet.Replace("@@ov8", mySettings.INI_DefmyOwnValues(7))
        bRet = bRet.Replace("##ov8", mySettings.INI_DefmyOwnValues(7))

        If mySettings.INI_DefmyOwnValues(8) = "" Then
            bRet = bRet.Replace("@@ov9 ", mySettings.INI_DefmyOwnValues(8))
            bRet = ReplaceInTXT(bRet, "##ov9")
        End If

        bRet = bRet.Replace("@@ov9", mySettings.INI_DefmyOwnValues(8))
        bRet = bRet.Replace("##ov9", mySettings.INI_DefmyOwnValues(8))

        ' For givenName
        If cUser.givenName = "" Then
            ' In VB a Nothing string compares equal to "", so attributes that are Nothing also
            ' take this branch. String.Replace with a Nothing replacement removes the placeholder.
            bRet = bRet.Replace("@@givenName ", cUser.givenName)
            bRet = ReplaceInTXT(bRet, "##givenName")
        End If

        bRet = bRet.Replace("@@givenName", cUser.givenName)
        bRet = bRet.Replace("##givenName", cUser.givenName)

        ' For firstchargivenName
        If cUser.givenName = "" Then
            ' firstchargivenname is recomputed on cUser each call from givenName, so a later
            ' GetValue("firstchargivenName") returns the value derived here.
            cUser.firstchargivenname = ""
        Else
            ' The first character only: a given name "Xy" gives "X".
            cUser.firstchargivenname = cUser.givenName.Substring(0, 1)
        End If

        If cUser.firstchargivenname = "" Then
            bRet = bRet.Replace("@@firstchargivenName ", cUser.firstchargivenname)
            bRet = ReplaceInTXT(bRet, "##firstchargivenName")
        End If

        bRet = bRet.Replace("@@firstchargivenName", cUser.firstchargivenname)
        bRet = bRet.Replace("##firstchargivenName", cUser.firstchargivenname)

        ' For initials
        If cUser.initials = "" Then
            bRet = bRet.Replace("@@initials ", cUser.initials)
            bRet = ReplaceInTXT(bRet, "##initials")
        End If

        bRet = bRet.Replace("@@initials", cUser.initials)
        bRet = bRet.Replace("##initials", cUser.initials)

        ' For middleName
        If cUser.middleName = "" Then
            bRet = bRet.Replace("@@middleName ", cUser.middleName)
            bRet = ReplaceInTXT(bRet, "##middleName")
        End If

        bRet = bRet.Replace("@@middleName", cUser.middleName)
        bRet = bRet.Replace("##middleName", cUser.middleName)

        ' For division
        If cUser.division = "" Then
            bRet = bRet.Replace("@@division ", cUser.division)
            bRet = ReplaceInTXT(bRet, "##division")
        End If

        bRet = bRet.Replace("@@division", cUser.division)
        bRet = bRet.Replace("##division", cUser.division)

        ' For sn
        If cUser.sn = "" Then
            bRet = bRet.Replace("@@sn ", cUser.sn)
            bRet = ReplaceInTXT(bRet, "##sn")
        End If

        bRet = bRet.Replace("@@sn", cUser.sn)
        bRet = bRet.Replace("##sn", cUser.sn)

        ' For DisplayName
        If cUser.DisplayName = "" Then
            bRet = bRet.Replace("@@displayName ", cUser.DisplayName)
            bRet = ReplaceInTXT(bRet, "##displayName")
        End If

        bRet = bRet.Replace("@@displayName", cUser.DisplayName)
        bRet = bRet.Replace("##displayName", cUser.DisplayName)

        ' For Description
        If cUser.Description = "" Then
            bRet = bRet.Replace("@@description ", cUser.Description)
            bRet = ReplaceInTXT(bRet, "##description")
        End If

        bRet = bRet.Replace("@@description", cUser.Description)
        bRet = bRet.Replace("##description", cUser.Description)

        ' For PhysicalDeliveryOfficeName
        If cUser.PhysicalDeliveryOfficeName = "" Then
            bRet = bRet.Replace("@@PhysicalDeliveryOfficeName ", cUser.PhysicalDeliveryOfficeName)
            bRet = ReplaceInTXT(bRet, "##PhysicalDeliveryOfficeName")
        End If

        bRet = bRet.Replace("@@PhysicalDeliveryOfficeName", cUser.PhysicalDeliveryOfficeName)
        bRet = bRet.Replace("##PhysicalDeliveryOfficeName", cUser.PhysicalDeliveryOfficeName)

        ' For telephoneNumber
        If cUser.TelephoneNumber = "" Then
            bRet = bRet.Replace("@@telephoneNumber ", cUser.TelephoneNumber)
            bRet = ReplaceInTXT(bRet, "##telephoneNumber")
        End If

        bRet = bRet.Replace("@@telephoneNumber", cUser.TelephoneNumber)
        bRet = bRet.Replace("##telephoneNumber", cUser.TelephoneNumber)

        ' For OtherTelephone
        If cUser.otherTelephone = "" Then
            bRet = bRet.Replace("@@otherTelephone ", cUser.otherTelephone)
            bRet = ReplaceInTXT(bRet, "##otherTelephone")
        End If

        bRet = bRet.Replace("@@otherTelephone", cUser.otherTelephone)
        bRet = bRet.Replace("##otherTelephone", cUser.otherTelephone)

        ' For Nickname
        If cUser.MailNickName = "" Then
            bRet = bRet.Replace("@@mailNickname ", cUser.MailNickName)
            bRet = ReplaceInTXT(bRet, "##mailNickname")
        End If

        bRet = bRet.Replace("@@mailNickname", cUser.MailNickName)
        bRet = bRet.Replace("##mailNickname", cUser.MailNickName)

        ' For mail
        If cUser.Mail = "" Then
            bRet = bRet.Replace("@@mail ", cUser.Mail)
            bRet = ReplaceInTXT(bRet, "##mail")
        End If

        bRet = bRet.Replace("@@mail", cUser.Mail)
        bRet = bRet.Replace("##mail", cUser.Mail)

        ' For WWWHompage
        If cUser.wWWHomepage = "" Then
            bRet = bRet.Replace("@@wWWHomepage ", cUser.wWWHomepage)
            bRet = ReplaceInTXT(bRet, "##wWWHomepage")
        End If

        bRet = bRet.Replace("@@wWWHomepage", cUser.wWWHomepage)
        bRet = bRet.Replace("##wWWHomepage", cUser.wWWHomepage)

        ' For URL
        If cUser.url = "" Then
            bRet = bRet.Replace("@@url ", cUser.url)
            bRet = ReplaceInTXT(bRet, "##url")
        End If

        bRet = bRet.Replace("@@url", cUser.url)
        bRet = bRet.Replace("##url", cUser.url)

        ' For streetAdress
        If cUser.streetAdress = "" Then
            bRet = bRet.Replace("@@streetAdress ", cUser.streetAdress)
            bRet = ReplaceInTXT(bRet, "##streetAdress")
        End If

        bRet = bRet.Replace("@@streetAdress", cUser.streetAdress)
        bRet = bRet.Replace("##streetAdress", cUser.streetAdress)

        ' For postOfficeBox
        If cUser.postOfficeBox = "" Then
            bRet = bRet.Replace("@@postOfficeBox ", cUser.postOfficeBox)
            bRet = ReplaceInTXT(bRet, "##postOfficeBox")
        End If

        bRet = bRet.Replace("@@postOfficeBox", cUser.postOfficeBox)
        bRet = bRet.Replace("##postOfficeBox", cUser.postOfficeBox)

        ' For State
        If cUser.st = "" Then
            bRet = bRet.Replace("@@st ", cUser.st)
            bRet = ReplaceInTXT(bRet, "##st")
        End If

        bRet = bRet.Replace("@@st", cUser.st)
        bRet = bRet.Replace("##st", cUser.st)

        ' For postalCode
        If cUser.postalCode = "" Then
            bRet = bRet.Replace("@@postalCode ", cUser.postalCode)
            bRet = ReplaceInTXT(bRet, "##postalCode")
        End If

        bRet = bRet.Replace("@@postalCode", cUser.postalCode)
        bRet = bRet.Replace("##postalCode", cUser.postalCode)

        ' For CO
        If cUser.CO = "" Then
            bRet = bRet.Replace("@@CO ", cUser.CO)
            bRet = ReplaceInTXT(bRet, "##CO")
        End If

        bRet = bRet.Replace("@@CO", cUser.CO)
        bRet = bRet.Replace("##CO", cUser.CO)

        ' For UserPrincipalName
        If cUser.UserPrincipalName = "" Then
            bRet = bRet.Replace("@@UserPrincipalName ", cUser.UserPrincipalName)
            bRet = ReplaceInTXT(bRet, "##UserPrincipalName")
        End If

        bRet = bRet.Replace("@@UserPrincipalName", cUser.UserPrincipalName)
        bRet = bRet.Replace("##UserPrincipalName", cUser.UserPrincipalName)

        ' For sAMAccountName
        If cUser.sAMAccountName = "" Then
            bRet = bRet.Replace("@@sAMAccountName ", cUser.sAMAccountName)
            bRet = ReplaceInTXT(bRet, "##sAMAccountName")
        End If

        bRet = bRet.Replace("@@sAMAccountName", cUser.sAMAccountName)
        bRet = bRet.Replace("##sAMAccountName", cUser.sAMAccountName)

        ' For LogonWorkstations
        If cUser.logonWorkstations = "" Then
            bRet = bRet.Replace("@@logonWorkstations ", cUser.logonWorkstations)
            bRet = ReplaceInTXT(bRet, "##logonWorkstations")
        End If

        bRet = bRet.Replace("@@logonWorkstations", cUser.logonWorkstations)
        bRet = bRet.Replace("##logonWorkstations", cUser.logonWorkstations)

        ' For City
        If cUser.l = "" Then
            bRet = bRet.Replace("@@l ", cUser.l)
            bRet = ReplaceInTXT(bRet, "##l")
        End If

        bRet = bRet.Replace("@@l", cUser.l)
        bRet = bRet.Replace("##l", cUser.l)

        ' For profilePath
        If cUser.profilePath = "" Then
            bRet = bRet.Replace("@@profilePath ", cUser.profilePath)
            bRet = ReplaceInTXT(bRet, "##profilePath")
        End If

        bRet = bRet.Replace("@@profilePath", cUser.profilePath)
        bRet = bRet.Replace("##profilePath", cUser.profilePath)

        ' For scriptPath
        If cUser.scriptPath = "" Then
            bRet = bRet.Replace("@@scriptPath ", cUser.scriptPath)
            bRet = ReplaceInTXT(bRet, "##scriptPath")
        End If

        bRet = bRet.Replace("@@scriptPath", cUser.scriptPath)
        bRet = bRet.Replace("##scriptPath", cUser.scriptPath)

        ' For homeDirectory
        If cUser.homeDirectory = "" Then
            bRet = bRet.Replace("@@homeDirectory ", cUser.homeDirectory)
            bRet = ReplaceInTXT(bRet, "##homeDirectory")
        End If

        bRet = bRet.Replace("@@homeDirectory", cUser.homeDirectory)
        bRet = bRet.Replace("##homeDirectory", cUser.homeDirectory)

        ' For homeDrive
        If cUser.homeDrive = "" Then
            bRet = bRet.Replace("@@homeDrive ", cUser.homeDrive)
            bRet = ReplaceInTXT(bRet, "##homeDrive")
        End If

        bRet = bRet.Replace("@@homeDrive", cUser.homeDrive)
        bRet = bRet.Replace("##homeDrive", cUser.homeDrive)

        ' For homePhone
        If cUser.homePhone = "" Then
            bRet = bRet.Replace("@@homePhone ", cUser.homePhone)
            bRet = ReplaceInTXT(bRet, "##homePhone")
        End If

        bRet = bRet.Replace("@@homePhone", cUser.homePhone)
        bRet = bRet.Replace("##homePhone", cUser.homePhone)

        ' For otherHomePhone
        If cUser.otherHomePhone = "" Then
            bRet = bRet.Replace("@@otherHomePhone ", cUser.otherHomePhone)
            bRet = ReplaceInTXT(bRet, "##otherHomePhone")
        End If

        bRet = bRet.Replace("@@otherHomePhone", cUser.otherHomePhone)
        bRet = bRet.Replace("##otherHomePhone", cUser.otherHomePhone)

        ' For pager
        If cUser.pager = "" Then
            bRet = bRet.Replace("@@pager ", cUser.pager)
            bRet = ReplaceInTXT(bRet, "##pager")
        End If

        bRet = bRet.Replace("@@pager", cUser.pager)
        bRet = bRet.Replace("##pager", cUser.pager)

        ' For otherPager
        If cUser.otherPager = "" Then
            bRet = bRet.Replace("@@otherPager ", cUser.otherPager)
            bRet = ReplaceInTXT(bRet, "##otherPager")
        End If

        bRet = bRet.Replace("@@otherPager", cUser.otherPager)
        bRet = bRet.Replace("##otherPager", cUser.otherPager)

        ' For mobile
        If cUser.mobile = "" Then
            bRet = bRet.Replace("@@mobile ", cUser.mobile)
            bRet = ReplaceInTXT(bRet, "##mobile")
        End If

        bRet = bRet.Replace("@@mobile", cUser.mobile)
        bRet = bRet.Replace("##mobile", cUser.mobile)

        ' For otherMobile
        If cUser.otherMobile = "" Then
            bRet = bRet.Replace("@@otherMobile ", cUser.otherMobile)
            bRet = ReplaceInTXT(bRet, "##otherMobile")
        End If

        bRet = bRet.Replace("@@otherMobile", cUser.otherMobile)
        bRet = bRet.Replace("##otherMobile", cUser.otherMobile)

        ' For FacsimileTelephoneNumber
        If cUser.FacsimileTelephoneNumber = "" Then
            bRet = bRet.Replace("@@facsimileTelephoneNumber ", cUser.FacsimileTelephoneNumber)
            bRet = ReplaceInTXT(bRet, "##facsimileTelephoneNumber")
        End If

        bRet = bRet.Replace("@@facsimileTelephoneNumber", cUser.FacsimileTelephoneNumber)
        bRet = bRet.Replace("##facsimileTelephoneNumber", cUser.FacsimileTelephoneNumber)

        ' For otherFacsimileTelephoneNumber
        If cUser.otherFacsimileTelephoneNumber = "" Then
            bRet = bRet.Replace("@@otherFacsimileTelephoneNumber ", cUser.otherFacsimileTelephoneNumber)
            bRet = ReplaceInTXT(bRet, "##otherFacsimileTelephoneNumber")
        End If

        bRet = bRet.Replace("@@otherFacsimileTelephoneNumber", cUser.otherFacsimileTelephoneNumber)
        bRet = bRet.Replace("##otherFacsimileTelephoneNumber", cUser.otherFacsimileTelephoneNumber)

        ' For ipPhone
        If cUser.ipPhone = "" Then
            bRet = bRet.Replace("@@ipPhone ", cUser.ipPhone)
            bRet = ReplaceInTXT(bRet, "##ipPhone")
        End If

        bRet = bRet.Replace("@@ipPhone", cUser.ipPhone)
        bRet = bRet.Replace("##ipPhone", cUser.ipPhone)

        ' For otherIpPhone
        If cUser.otherIpPhone = "" Then
            bRet = bRet.Replace("@@otherIpPhone ", cUser.otherIpPhone)
            bRet = ReplaceInTXT(bRet, "##otherIpPhone")
        End If

        bRet = bRet.Replace("@@otherIpPhone", cUser.otherIpPhone)
        bRet = bRet.Replace("##otherIpPhone", cUser.otherIpPhone)

        ' For info
        If cUser.info = "" Then
            bRet = bRet.Replace("@@info ", cUser.info)
            bRet = ReplaceInTXT(bRet, "##info")
        End If

        bRet = bRet.Replace("@@info", cUser.info)
        bRet = bRet.Replace("##info", cUser.info)

        ' For title
        If cUser.title = "" Then
            bRet = bRet.Replace("@@title ", cUser.title)
            bRet = ReplaceInTXT(bRet, "##title")
        End If

        bRet = bRet.Replace("@@title", cUser.title)
        bRet = bRet.Replace("##title", cUser.title)

        ' For preferredLanguage
        If cUser.preferredLanguage = "" Then
            bRet = bRet.Replace("@@preferredLanguage ", cUser.preferredLanguage)
            bRet = ReplaceInTXT(bRet, "##preferredLanguage")
        End If

        bRet = bRet.Replace("@@preferredLanguage", cUser.preferredLanguage)
        bRet = bRet.Replace("##preferredLanguage", cUser.preferredLanguage)

        ' For departmentNumber
        If cUser.departmentNumber = "" Then
            bRet = bRet.Replace("@@departmentNumber ", cUser.departmentNumber)
            bRet = ReplaceInTXT(bRet, "##departmentNumber")
        End If

        bRet = bRet.Replace("@@departmentNumber", cUser.departmentNumber)
        bRet = bRet.Replace("##departmentNumber", cUser.departmentNumber)

        ' For destinationIndicator
        If cUser.destinationIndicator = "" Then
            bRet = bRet.Replace("@@destinationIndicator ", cUser.destinationIndicator)
            bRet = ReplaceInTXT(bRet, "##destinationIndicator")
        End If

        bRet = bRet.Replace("@@destinationIndicator", cUser.destinationIndicator)
        bRet = bRet.Replace("##destinationIndicator", cUser.destinationIndicator)

        ' For department
        If cUser.department = "" Then
            bRet = bRet.Replace("@@department ", cUser.department)
            bRet = ReplaceInTXT(bRet, "##department")
        End If

        bRet = bRet.Replace("@@department", cUser.department)
        bRet = bRet.Replace("##department", cUser.department)

        ' For company
        If cUser.company = "" Then
            bRet = bRet.Replace("@@company ", cUser.company)
            bRet = ReplaceInTXT(bRet, "##company")
        End If

        bRet = bRet.Replace("@@company", cUser.company)
        bRet = bRet.Replace("##company", cUser.company)

        ' For manager
        If cUser.manager = "" Then
            bRet = bRet.Replace("@@manager ", cUser.manager)
            bRet = ReplaceInTXT(bRet, "##manager")
        End If

        bRet = bRet.Replace("@@manager", cUser.manager)
        bRet = bRet.Replace("##manager", cUser.manager)

        ' For cn
        If cUser.cn = "" Then
            bRet = bRet.Replace("@@cn ", cUser.cn)
            bRet = ReplaceInTXT(bRet, "##cn")
        End If

        bRet = bRet.Replace("@@cn", cUser.cn)
        bRet = bRet.Replace("##cn", cUser.cn)

        ' For C
        If cUser.C = "" Then
            bRet = bRet.Replace("@@c ", cUser.C)
            bRet = ReplaceInTXT(bRet, "##C")
        End If

        ' The lowercase "@@c" and the uppercase "##C" are the spellings replaced here;
        ' String.Replace does not match "@@C" or "##c". Both run after cn, company and CO, so
        ' those longer names are already gone.
        bRet = bRet.Replace("@@c", cUser.C)
        bRet = bRet.Replace("##C", cUser.C)

        ' For DistinguishedName
        If cUser.DistinguishedName = "" Then
            bRet = bRet.Replace("@@distinguishedName ", cUser.DistinguishedName)
            bRet = ReplaceInTXT(bRet, "##distinguishedName")
        End If

        bRet = bRet.Replace("@@distinguishedName", cUser.DistinguishedName)
        bRet = bRet.Replace("##distinguishedName", cUser.DistinguishedName)

        ' For personalTitle
        If cUser.personalTitle = "" Then
            bRet = bRet.Replace("@@personalTitle ", cUser.personalTitle)
            bRet = ReplaceInTXT(bRet, "##personalTitle")
        End If

        bRet = bRet.Replace("@@personalTitle", cUser.personalTitle)
        bRet = bRet.Replace("##personalTitle", cUser.personalTitle)

        ' For extensionName
        If cUser.extensionName = "" Then
            bRet = bRet.Replace("@@extensionName ", cUser.extensionName)
            bRet = ReplaceInTXT(bRet, "##extensionName")
        End If

        bRet = bRet.Replace("@@extensionName", cUser.extensionName)
        bRet = bRet.Replace("##extensionName", cUser.extensionName)

        '*********************************************************************************************
        ' MYOWNDATA
        '*********************************************************************************************
        For i As Integer = 30 To 1 Step -1

            ' Indexed items run from 30 down to 1 so that "@@xData12" is replaced before
            ' "@@xData1", which would otherwise turn it into item 1's value followed by "2". This
            ' block runs only for an empty item and removes its placeholders: inline ones with
            ' their trailing space, whole lines for ##, and the words before #1 and #2.
            If cUser.Item(i) = "" Then
                ' Only if ';' is used in the String.
                Select Case i
                    Case 2, 3, 4, 5
                        ' For items 2 to 5, an empty value splits into a single "", which is
                        ' padded to three empty sub-values, so every x0, x1 and x2 placeholder of
                        ' an empty item is removed too.
                        Dim SplitValues2() As String = cUser.Item(i).Split(CType(";", Char))

                        ReDim Preserve SplitValues2(2)

                        For inSv As Integer = 0 To SplitValues2.Length - 1
                            If SplitValues2(inSv) Is Nothing Then SplitValues2(inSv) = String.Empty
                        Next

                        ' Sub-placeholders are cleared before the whole-item ones. "#1xData2" is a
                        ' prefix of "#1xData2x2", so clearing it first would leave a stray "x2"
                        ' behind.
                        bRet = bRet.Replace("@@xData" & i.ToString & "x2 ", SplitValues2(2))
                        bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x2")
                        bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x2", mySettings)
                        bRet = bRet.Replace("@@xData" & i.ToString & "x2", SplitValues2(2))

                        bRet = bRet.Replace("@@xData" & i.ToString & "x1 ", SplitValues2(1))
                        bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x1")
                        bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x1", mySettings)
                        bRet = bRet.Replace("@@xData" & i.ToString & "x1", SplitValues2(1))

                        bRet = bRet.Replace("@@xData" & i.ToString & "x0 ", SplitValues2(0))
                        bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x0")
                        bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x0", mySettings)
                        bRet = bRet.Replace("@@xData" & i.ToString & "x0", SplitValues2(0))

                End Select

                ' bRet without Space END
                bRet = bRet.Replace("@@xData" & i.ToString & " ", cUser.Item(i))
                ' Deletes every line that contains "##xDataN" when item N is empty.
                bRet = ReplaceInTXT(bRet, "##xData" & i.ToString)

                ' If no contact data was found, remove the #xData variable
                If Not bRet Is Nothing Then
                    ' Removes each "#1xDataN" or "#2xDataN" marker together with one or two words
                    ' in front of it. In "Call Fax: #1xData3", the words "Fax: " and the marker
                    ' go, leaving "Call ". When INI_Replace2 is set, the cut runs back to that
                    ' character instead.
                    bRet = ReplaceHashNumber(bRet, "xData" & i.ToString, mySettings)
                End If

            End If
            '*********************************************************************************************
            Select Case i
                Case 2, 3, 4, 5
                    ' Runs for items 2 to 5 whether empty or not. The value is split on ';' into
                    ' x0, x1 and x2, and a fourth or later part is dropped by the resize below.
                    ' Empty sub-values get the same removal as above, and then every spelling of
                    ' each sub-placeholder receives its sub-value. Example: "A;B" sets x0 to "A"
                    ' and x1 to "B", and removes lines holding "##xData2x2".
                    Dim SplitValues As String() = cUser.Item(i).Split(CType(";", Char))

                    ReDim Preserve SplitValues(2)

                    For inSv As Integer = 0 To SplitValues.Length - 1
                        If SplitValues(inSv) Is Nothing Then SplitValues(inSv) = String.Empty
                    Next

                    ' These removals run only for an empty sub-value, so a filled x2 keeps its
                    ' surrounding words and lines.
                    If String.IsNullOrEmpty(SplitValues(2)) Then bRet = bRet.Replace("@@xData" & i.ToString & "x2 ", SplitValues(2))
                    If String.IsNullOrEmpty(SplitValues(2)) Then bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x2")
                    If String.IsNullOrEmpty(SplitValues(2)) AndAlso Not bRet Is Nothing Then bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x2", mySettings)
                    ' All four spellings, @@, ##, #1 and #2, take the sub-value; for a filled
                    ' sub-value, #1 and #2 are just markers and the words before them stay.
                    bRet = bRet.Replace("@@xData" & i.ToString & "x2", SplitValues(2)).Replace("##xData" & i.ToString & "x2", SplitValues(2)).Replace("#1xData" & i.ToString & "x2", SplitValues(2)).Replace("#2xData" & i.ToString & "x2", SplitValues(2))

                    If String.IsNullOrEmpty(SplitValues(1)) Then bRet = bRet.Replace("@@xData" & i.ToString & "x1 ", SplitValues(1))
                    If String.IsNullOrEmpty(SplitValues(1)) Then bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x1")
                    If String.IsNullOrEmpty(SplitValues(1)) AndAlso Not bRet Is Nothing Then bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x1", mySettings)
                    bRet = bRet.Replace("@@xData" & i.ToString & "x1", SplitValues(1)).Replace("##xData" & i.ToString & "x1", SplitValues(1)).Replace("#1xData" & i.ToString & "x1", SplitValues(1)).Replace("#2xData" & i.ToString & "x1", SplitValues(1))

                    If String.IsNullOrEmpty(SplitValues(0)) Then bRet = bRet.Replace("@@xData" & i.ToString & "x0 ", SplitValues(0))
                    If String.IsNullOrEmpty(SplitValues(0)) Then bRet = ReplaceInTXT(bRet, "##xData" & i.ToString & "x0")
                    If String.IsNullOrEmpty(SplitValues(0)) AndAlso Not bRet Is Nothing Then bRet = ReplaceHashNumber(bRet, "xData" & i.ToString & "x0", mySettings)
                    bRet = bRet.Replace("@@xData" & i.ToString & "x0", SplitValues(0)).Replace("##xData" & i.ToString & "x0", SplitValues(0)).Replace("#1xData" & i.ToString & "x0", SplitValues(0)).Replace("#2xData" & i.ToString & "x0", SplitValues(0))
            End Select

            ' Finally every spelling of the whole item takes its full value, so for a filled item
            ' "Fax: #1xData3" becomes "Fax: " followed by the value.
            bRet = bRet.Replace("@@xData" & i.ToString, cUser.Item(i))
            bRet = bRet.Replace("##xData" & i.ToString, cUser.Item(i))
            bRet = bRet.Replace("#1xData" & i.ToString, cUser.Item(i))
            bRet = bRet.Replace("#2xData" & i.ToString, cUser.Item(i))

        Next

        ' Returns "" instead of Nothing, so callers can chain string methods on the result.
        If bRet Is Nothing Then bRet = ""

        Return bRet
    End Function

    ''' <summary>
    ''' Deletes each line of str_Source that contains str_Var, together with one line break. Text
    ''' without Environment.NewLine is returned unchanged, as is any input while FreeDemo is on.
    ''' Example: "A", CRLF, "Tel: ##x", CRLF, "B" with "##x" becomes "A", CRLF, "B". When the token
    ''' is on the first line, that line and the break after it go; on the last line, the break
    ''' before it goes. The search is case-sensitive (Binary).
    ''' </summary>
    Public Shared Function ReplaceInTXT(str_Source As String, str_Var As String) As String
        Try
            If FreeDemo Then
                Return str_Source
            End If

            If str_Source Is Nothing Then Return str_Source

            ' Single-line text cannot lose a line, so a placeholder there is left for the later
            ' inline replacement.
            If str_Source.IndexOf(Environment.NewLine) = -1 Then Return str_Source

            Dim set1 As String

            ' Each pass removes one line that holds the token, and the loop ends when no
            ' occurrence is left.
            While InStr(str_Source, str_Var, CompareMethod.Binary) > 0
                Dim lngP As Integer = InStr(str_Source, str_Var, CompareMethod.Binary) - 1
                Dim lngP2 As Integer

                If lngP = 0 Then
                    ' InStr needs a start position of at least 1, so a token at index 0 searches
                    ' from position 1.
                    lngP2 = InStr(1, str_Source, vbCrLf, CompareMethod.Text)
                Else
                    lngP2 = InStr(lngP, str_Source, vbCrLf, CompareMethod.Text)
                End If

                set1 = str_Source
                str_Source = Left(set1, lngP)

                ' Searching the reversed prefix for LF then CR finds the nearest CRLF before the
                ' token, and lngLen counts the characters back to that LF. For the prefix "A",
                ' CRLF, "Tel: " (8 characters), the LF is found at position 6.
                Dim lngLen As Integer = InStr(StrReverse(str_Source), vbLf & vbCr, CompareMethod.Binary)

                If lngLen = 0 Then
                    ' No earlier break: the text restarts after the CRLF that ends the token's
                    ' line, where +2 skips CR and LF.
                    str_Source = Mid(set1, lngP2 + 2)
                Else
                    ' In the example, 8 - 6 - 1 = 1 keeps "A", and appending from lngP2 keeps the
                    ' CRLF that ended the removed line, giving "A", CRLF, "B". On the last line
                    ' lngP2 is 0, so nothing is appended and the break before the line goes.
                    lngP = lngP - lngLen - 1
                    str_Source = Left(set1, lngP) & If(lngP2 > 0, Mid(set1, lngP2), "")
                End If
            End While

            Return str_Source
        Catch ex As Exception
            Return str_Source
        End Try
    End Function

    ''' <summary>
    ''' Handles "#1var" and "#2var" markers. Each is deleted together with the one or two words in
    ''' front of it, counted by spaces, so an empty value takes its label with it. Only the first
    ''' "#1" and the first "#2" occurrence are handled per call. When INI_Replace2 is set,
    ''' ReplaceHashNumberToSearchValue cuts back to that character instead.
    ''' </summary>
    Public Shared Function ReplaceHashNumber(str_Source As String, str_Var As String, mySettings As clsCylaVikSettings) As String
        Try
            If String.IsNullOrEmpty(str_Source) = True Then Return str_Source
            If String.IsNullOrEmpty(str_Var) = True Then
                If Debugmode Then Log.Debug("ReplaceHashNumberInHTM Exit while str_var is empty")
                Return str_Source
            End If
            ' A configured INI_Replace2 switches the whole call to the character-based cut; the
            ' space-counting code below is then not used.
            If Not mySettings Is Nothing AndAlso Not String.IsNullOrEmpty(mySettings.INI_Replace2) Then
                Return ReplaceHashNumberToSearchValue(str_Source, str_Var, mySettings)
            End If
            Try
                ' The bare str_Var is enough to continue; if no "#1" or "#2" marker exists, the
                ' loop finds nothing and the text comes back unchanged.
                If str_Source.IndexOf(str_Var, StringComparison.Ordinal) = -1 Then Return str_Source
            Catch ex As Exception
                If Debugmode Then Log.Debug("ReplaceHashNumberInHTM ex: " & ex.ToString & Environment.NewLine & "<" & str_Source & "><" & str_Var & ">")
                Return str_Source
            End Try

            If Debugmode Then Log.Debug("ReplaceHashNumberInHTM Var found: " & str_Var)

            Dim bText As String = String.Empty
            Dim eText As String = String.Empty
            Dim nbsp As Integer = 0
            Dim LastSpacePos As Integer

            ' Start replacing if #1 or #2 was found
            '   - Remove the text back to the space before it

            For iCounter As Integer = 1 To 2
                ' Builds the marker "#1" or "#2" followed by the variable name, and handles the
                ' first occurrence of each.
                Dim myText As String = "#" & iCounter.ToString & str_Var
                Dim iPos As Integer = str_Source.IndexOf(myText, StringComparison.Ordinal)

                If iPos > -1 Then
                    bText = str_Source.Substring(0, iPos)
                    eText = str_Source.Substring(iPos)
                    nbsp = 0
                    LastSpacePos = 0

                    For i As Integer = bText.Length - 1 To 0 Step -1
                        If bText.Substring(i, 1) = " " Then
                            'WAS SPACE
                            nbsp += 1

                            ' The space right before the marker counts as the first, so "#1" stops
                            ' at the second space back and "#2" at the third, keeping everything
                            ' up to and including that space.
                            If nbsp = iCounter + 1 Then
                                LastSpacePos = i + 1
                                Exit For
                            End If
                        End If
                    Next

                    ' Length up to the space
                    Dim myLenNoSpace As Integer = iPos - LastSpacePos

                    ' Example: "Call Fax: #1var end" keeps "Call " and continues with " end",
                    ' giving "Call  end". If there are fewer spaces than needed, LastSpacePos
                    ' stays 0 and everything before the marker is removed.
                    bText = bText.Substring(0, iPos - myLenNoSpace)
                    eText = eText.Substring(myText.Length)

                    str_Source = bText & eText
                End If
            Next

            Return str_Source
        Catch ex As Exception
            Try
                Log.Debug("ReplaceHashNumberInHTM ERROR: " & ex.Message & Environment.NewLine & Environment.NewLine & str_Var & Environment.NewLine & Environment.NewLine & str_Source, EventLogEntryType.Error)

                Return str_Source
            Catch ex1 As Exception
                Log.Debug("ReplaceHashNumberInHTM ERROR EX1: " & ex1.Message, EventLogEntryType.Error)
                Return str_Source
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Same marker removal, but the cut goes back to the nearest character equal to INI_Replace2,
    ''' which is removed as well, and "#1" and "#2" behave alike. With "|", "A|Fax #1var B" becomes
    ''' "A B". Each character is compared as a one-character string, so a longer INI_Replace2 finds
    ''' no match and everything before the marker is removed.
    ''' </summary>
    Private Shared Function ReplaceHashNumberToSearchValue(str_Source As String, str_Var As String, mySettings As clsCylaVikSettings) As String

        If mySettings Is Nothing Then
            If Debugmode Then Log.Debug("ReplaceHashNumberToSearchValue Settings are nothing!", EventLogEntryType.Error)
            Return str_Source
        End If

        Dim myPos As Integer
        Try
            If str_Source.IndexOf(str_Var, StringComparison.Ordinal) = -1 Then
                If Debugmode Then Log.Debug("ReplaceHashNumberToSearchValue Var not found: " & str_Var)
                Return str_Source
            End If

            Dim bText As String = String.Empty
            Dim eText As String = String.Empty
            Dim nbsp As Integer = 0

            ' Start replacing if #1 or #2 was found
            '   - Remove the text back to the search value before it

            For iCounter As Integer = 1 To 2
                Dim myText As String = "#" & iCounter.ToString & str_Var
                Dim iPos As Integer = str_Source.IndexOf(myText, StringComparison.Ordinal)

                If iPos > -1 Then
                    bText = str_Source.Substring(0, iPos)
                    eText = str_Source.Substring(iPos)
                    nbsp = 0
                    myPos = 0

                    For i As Integer = bText.Length - 1 To 0 Step -1
                        ' Option Compare Text makes this character comparison case-insensitive, so
                        ' a letter used as INI_Replace2 matches in either case.
                        If bText.Substring(i, 1) = mySettings.INI_Replace2 Then
                            nbsp += 1

                            If nbsp = 1 Then
                                myPos = i
                                Exit For
                            End If
                        End If
                    Next

                    Dim myLenNoSpace As Integer

                    ' myLenNoSpace is the distance from the separator to the marker, so the kept
                    ' prefix is exactly the text before the separator.
                    myLenNoSpace = iPos - myPos
                    bText = bText.Substring(0, iPos - myLenNoSpace)
                    eText = eText.Substring(myText.Length)
                    str_Source = bText & eText
                End If
            Next

            Return str_Source
        Catch ex As Exception
            Log.Debug("ReplaceHashNumberToSearchValue ERROR: " & ex.Message, EventLogEntryType.Error)

            Return str_Source
        End Try
    End Function

#End Region

#Region "RTF & HTM"

#Region "FillVar"

    Public Shared Function ReplaceFillVarInTXT(str_Source As String) As String
        Try
            Dim myPos1, myPos1_Start, myPos1_End As Integer
            Dim myLen As Integer
            Dim set1 As String
            Dim set2 As String

            While InStr(str_Source, "@@Fill(", CompareMethod.Binary) > 0
                ' Positions here are 1-based InStr results; the number starts 7 characters after
                ' "@@Fill(".
                myPos1_Start = InStr(str_Source, "@@Fill(", CompareMethod.Binary)
                myPos1_End = InStr(myPos1_Start, str_Source, ")", CompareMethod.Text)
                myLen = Convert.ToInt32(Mid(str_Source, myPos1_Start + 7, myPos1_End - myPos1_Start - 7))
                set2 = str_Source
                str_Source = Left(set2, myPos1_Start - 1)
                ' myPos1 is one more than the length of the line so far: for "A", CRLF, "Tel:",
                ' the reversed prefix has the LF at position 5.
                myPos1 = InStr(StrReverse(str_Source), vbLf & vbCr, CompareMethod.Binary)

                ' Without an earlier break, the token's own start position equals the line length
                ' plus one, the same measure.
                If myPos1 = 0 Then myPos1 = myPos1_Start
                set1 = Left(set2, myPos1_Start - 1)

                ' Runs from myPos1 to myLen, adding myLen - myPos1 + 1 spaces, which brings the
                ' line to myLen characters.
                For i As Integer = myPos1 To myLen
                    set1 = set1 & " "
                Next

                set1 = set1 & Mid(set2, myPos1_End + 1)
                str_Source = set1
            End While

            Return str_Source
        Catch ex As Exception
            Return str_Source
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Picks the line-deletion routine for the format; a value outside the enum returns the text
    ''' unchanged.
    ''' </summary>
    Public Shared Function ReplaceByType(myExtension As myFormat, str_source As String, str_Var As String) As String

        Select Case myExtension
            Case myFormat.htm
                Return ReplaceInHTM(str_source, str_Var)
            Case myFormat.rtf
                Return ReplaceInRTF(str_source, str_Var)
            Case myFormat.txt
                Return ReplaceInTXT(str_source, str_Var)
            Case Else
                Return str_source
        End Select

    End Function

    ''' <summary>
    ''' Deletes each HTML "line" that contains str_Var, from just after the nearest earlier
    ''' &lt;br&gt; (or &lt;hr&gt;) up to and including the next &lt;br&gt;. The cut is narrowed to a
    ''' table cell when &lt;td&gt; or &lt;/td&gt; is nearer, unless the document contains "&lt;!--
    ''' &lt;br". "&lt;br /&gt;" and "&lt;br/&gt;" are turned into "&lt;br&gt;" for searching, and
    ''' each "&lt;br&gt;" is written back as "&lt;br /&gt;". Errors return the text as it stands.
    ''' </summary>
    Public Shared Function ReplaceInHTM(str_Source As String, str_Var As String) As String
        Try
            If FreeDemo Then
                Return str_Source
            End If

            Dim set1 As String
            Dim set2 As String

            While InStr(str_Source, str_Var, CompareMethod.Binary) > 0
                ' Normalising at the top of every pass lets the searches below look for the single
                ' spelling "<br>".
                str_Source = str_Source.Replace("<br />", "<br>")
                str_Source = str_Source.Replace("<br/>", "<br>")

                Dim lngP As Integer
                Dim lngP2 As Integer
                Dim lngBack As Integer
                Dim iP As Integer

                lngP = InStr(str_Source, str_Var, CompareMethod.Binary) - 1

                If lngP = -1 Then
                    If Debugmode Then Log.Debug("ReplaceInHTM Not found - EXIT " & str_Var)

                    Return str_Source
                End If

                ' lngP is the token's 0-based index, which as a 1-based InStr start points one
                ' character before the token; lngP2 becomes the 1-based position of the next
                ' "<br>".
                lngP2 = InStr(lngP, str_Source, "<br>", CompareMethod.Text)

                iP = InStr(lngP, str_Source, "<hr>", CompareMethod.Text)

                ' A nearer <hr> ends the cut there; subtracting 4 cancels the +4 added next, so
                ' the <hr> is kept.
                If iP > 0 AndAlso iP < lngP2 Then
                    lngP2 = iP
                    lngP2 = lngP2 - 4 'remove <hr>
                End If

                ' Moving past the four characters of "<br>" removes the following break together
                ' with the line.
                If lngP2 > 0 Then lngP2 = lngP2 + 4

                Dim bWasComment As Boolean = False
                ' Any "<!-- <br" anywhere in the document switches off both table-cell checks for
                ' this pass.
                Dim findCom1 As Integer = str_Source.ToLower.IndexOf("<!-- <br")

                If findCom1 > -1 Then
                    bWasComment = True
                End If

                If bWasComment = False Then
                    ' A </td> before the next break ends the cut at the cell end, keeping "</td>"
                    ' and leaving the next break alone.
                    iP = InStr(lngP, str_Source, "</td>", CompareMethod.Text)

                    If iP > 0 AndAlso iP < lngP2 Then
                        lngP2 = iP
                        lngP2 = lngP2
                    End If
                End If

                set1 = str_Source
                str_Source = Left(set1, lngP)

                ' The prefix is reversed so that InStr finds the nearest earlier tag: ">rb<" is
                ' "<br>" backwards and ">rh<" is "<hr>". lngBack is the distance from the token
                ' back to that tag's ">", and the nearer of the two tags is used.
                Dim set2r As String = StrReverse(str_Source)

                ' Step back <br>
                lngBack = InStr(set2r, ">rb<", CompareMethod.Binary)

                ' Step back <rh> Header
                iP = InStr(set2r, ">rh<", CompareMethod.Binary)

                If iP > 0 Then
                    If iP < lngBack Then
                        lngBack = iP
                    End If
                End If

                If bWasComment = False Then
                    ' "dt<" is "<td" backwards. A cell opening nearer than the previous break
                    ' means the token starts a cell line, so lngBack becomes 0 and the cut begins
                    ' at the token itself.
                    iP = InStr(set2r, "dt<", CompareMethod.Binary)

                    If iP > 0 AndAlso iP <= lngBack Then
                        lngBack = 0
                    End If
                End If

                ' No earlier break, or a nearer cell start: everything before the token is kept
                ' and the text continues from the end of the cut.
                If lngBack = 0 Then
                    set2 = Mid(set1, lngP2)
                    set2 = str_Source & set2
                    set2 = set2.Replace("<br>", "<br />")
                    str_Source = set2
                Else
                    ' Example: the prefix "x<br>Tel: " has length 10 and lngBack is 6, so 10 - 6 +
                    ' 1 = 5 keeps "x<br>". The text resumes after the next <br>, so "x<br>Tel:
                    ' ##x<br>y" becomes "x<br>y", written back as "x<br />y".
                    lngP = lngP - lngBack + 1 'Left Text w/o Tag
                    set2 = Left(set1, lngP)
                    set2 = set2 & Mid(set1, lngP2)
                    set2 = set2.Replace("<br>", "<br />")
                    str_Source = set2
                End If
            End While

            Return str_Source
        Catch ex As Exception
            Return str_Source
        End Try
    End Function

    ''' <summary>
    ''' RTF counterpart of ReplaceInHTM. It removes the text from the nearest earlier "\line"
    ''' through the token up to the next "\line", or up to the next "\cell" when that is nearer.
    ''' After 19 removals it logs an error and returns, so a token that survives a pass cannot keep
    ''' the loop running.
    ''' </summary>
    Public Shared Function ReplaceInRTF(str_Source As String, str_Var As String) As String
        Dim set2 As String

        Try
            Dim myLineBreak As String = "\line"

            If FreeDemo Then
                Return str_Source
            End If

            Dim iCounter As Integer = 0
            Dim set1 As String

            Do
                iCounter = iCounter + 1

                ' The counter is checked before the search, so the 20th pass returns at once and
                ' at most 19 tokens are removed per call.
                If iCounter = 20 Then
                    Log.Debug("ReplaceInRTF ERROR EXIT after 20 LOOPS: " & str_Var, EventLogEntryType.Error)

                    Return str_Source
                End If

                If InStr(str_Source, str_Var, CompareMethod.Binary) <= 0 Then Exit Do

                Dim lngP As Integer = InStr(str_Source, str_Var, CompareMethod.Binary) - 1
                ' As in the HTML version, lngP as a 1-based start points one character before the
                ' token, and lngP2 is the next "\line" from there.
                Dim lngP2 As Integer = InStr(lngP, str_Source, myLineBreak, CompareMethod.Text)
                Dim iP As Integer = InStr(lngP, str_Source, "\cell", CompareMethod.Text)

                ' A "\cell" before the next "\line" ends the cut at the cell end, keeping the
                ' "\cell" control word.
                If iP > 0 AndAlso iP < lngP2 Then
                    lngP2 = iP
                    lngP2 = lngP2
                End If

                set1 = str_Source
                str_Source = Left(set1, lngP)

                ' Reversed search as in ReplaceInHTM: "enil\" finds the nearest earlier "\line"
                ' and "lbtni\" the nearest "\intbl".
                Dim set2r As String = StrReverse(str_Source)

                ' Step back \line
                Dim lngBack As Integer = InStr(set2r, StrReverse(myLineBreak), CompareMethod.Binary)

                ' Step back \intbl
                iP = InStr(set2r, "lbtni\", CompareMethod.Binary)

                ' A table-paragraph marker nearer than the previous \line makes the cut start at
                ' the token, so text before it in the cell stays.
                If iP > 0 AndAlso iP <= lngBack Then lngBack = 0

                If lngBack = 0 Then
                    ' With no earlier break, the five characters of the following "\line" are
                    ' skipped, so it is removed together with the token's text.
                    set2 = Mid(set1, lngP2 + myLineBreak.Length)
                    set2 = str_Source & set2
                    str_Source = set2
                Else
                    ' Otherwise the earlier "\line" is dropped and the following one kept. For the
                    ' prefix "a\line b " (9 characters), lngBack is 4, so 9 - 4 - 4 = 1 keeps "a",
                    ' and the text resumes at the next "\line". HTML removal keeps the earlier
                    ' break and drops the next one; RTF does the opposite.
                    lngP = lngP - lngBack - 4 'Left Text w/o Tag

                    set2 = Left(set1, lngP)
                    set2 = set2 & Mid(set1, lngP2)
                    str_Source = set2
                End If
            Loop

            Return str_Source
        Catch ex As Exception
            Return str_Source
        End Try
    End Function

    '********************************************************************************************
    ' AUTOGROUPS
    '********************************************************************************************

    Public Shared Function AutoAddGroupAtRuntime(cUser As CIUser, mySettings As clsCylaVikSettings) As CIUser

        ' Adds groups to cUser.MemberOf from INI_4_DefAutoGroup. Fields are: 0 the test
        ' ("FileExist=", "FileNotExist=", or a variable name), 1 values separated by "|", 2 the
        ' group added when the test passes, 3 the group added when it fails, 4 an optional
        ' membership condition, where "<>" means not a member. The test passes when any value
        ' passes. File tests use the field 1 values as paths, not the text after "=". An exception
        ' in any entry is logged and ends the loop, returning the user as changed so far.
        Try
            Dim cMemberOf As List(Of String)

            cMemberOf = cUser.MemberOf
            ' A lowercase copy taken once before the loop. Duplicate checks compare against the
            ' groups the user had on entry, not against groups added by earlier entries.
            Dim memberOfLow As List(Of String) = cMemberOf.ConvertAll(Function(low As String) low.ToLowerInvariant())

            For i As Integer = 0 To mySettings.INI_4_DefAutoGroup.Count - 1
                If mySettings.INI_4_DefAutoGroup(i) Is Nothing Then Continue For

                Dim sDef As String() = mySettings.INI_4_DefAutoGroup(i).Split(CType(";", Char))

                ' Only a fifth field that exists but is empty becomes "*"; with four fields there
                ' is no condition at all.
                If sDef.Length > 4 AndAlso String.IsNullOrEmpty(sDef(4)) Then sDef(4) = "*"

                If Not String.IsNullOrEmpty(sDef(0)) Then
                    ' Each value is decoded, has user placeholders filled and environment tokens
                    ' expanded before testing, so "%appdata%\x\@@sAMAccountName.txt" names a file
                    ' per user.
                    Dim myValueList As String() = sDef(1).Split(CType("|", Char))
                    Dim bCompare As Boolean = True
                    Dim bCompareResult As Boolean = False

                    For i2 As Integer = 0 To myValueList.Length - 1
                        If bCompare = False Then
                            bCompareResult = False
                            Exit For
                        End If

                        myValueList(i2) = myValueList(i2).Replace("[semicolon]", ";").Replace("[semikolon]", ";").Replace("[space]", " ")
                        myValueList(i2) = ReplaceTxTVariable(myValueList(i2), cUser, mySettings)
                        myValueList(i2) = ClearPathVariables(myValueList(i2))

                        ' The prefix is matched case-sensitively by StartsWith, so "fileexist="
                        ' falls through to the variable test.
                        If sDef(0).StartsWith("FileExist=") Then
                            If File.Exists(myValueList(i2)) Then bCompareResult = True
                        ElseIf sDef(0).StartsWith("FileNotExist=") Then
                            If Not File.Exists(myValueList(i2)) Then bCompareResult = True
                        Else
                            ' A variable test uses DidValueHaveSearchValue: "$hasvalue",
                            ' "$hasnovalue", or a case-insensitive substring of the variable's
                            ' value.
                            If DidValueHaveSearchValue(sDef(0), myValueList(i2), cUser) Then bCompareResult = True
                        End If

                        If Debugmode Then Log.Trace("AutoAddGroupAtRuntime IsSearchedValue: " & bCompareResult.ToString & " --- " & sDef(0) & " --- " & myValueList(i2))
                    Next

                    ' A passing test adds field 2, subject to the condition in field 4; a failing
                    ' test can add field 3 instead.
                    If bCompareResult = True Then
                        Dim bUserIsInGroup As Boolean = True

                        ' [4] = only if the user is (or with <> is not) in this group
                        If sDef.Length > 4 AndAlso Not String.IsNullOrEmpty(sDef(4)) Then
                            ' "<>Sales" adds the group only for users that FoundUserInGroup does
                            ' not match against "Sales".
                            If sDef(4).StartsWith("<>") Then ' Is not Member
                                bUserIsInGroup = FoundUserInGroup(sDef(4).Substring(2), cUser, mySettings)
                                bUserIsInGroup = Not bUserIsInGroup
                            Else ' Is Member
                                bUserIsInGroup = FoundUserInGroup(sDef(4), cUser, mySettings)
                            End If
                        End If

                        If bUserIsInGroup = True Then
                            ' [2] = Add Group to user
                            If Not String.IsNullOrEmpty(sDef(2)) = True Then
                                If Not memberOfLow.Contains(sDef(2).ToLower) Then
                                    ' The group is added in its configured spelling, and later
                                    ' FoundUserInGroup calls for this user see it.
                                    cUser.MemberOf.Add(sDef(2))
                                    If Debugmode Then Log.Debug("AutoAddGroupAtRuntime UserGroup added (FOUND): " & sDef(2), EventLogEntryType.Information)
                                Else
                                    If Debugmode Then Log.Debug("AutoAddGroupAtRuntime UserGroup - User was already in Group (FOUND): " & sDef(2), EventLogEntryType.Information)
                                End If
                            End If
                        Else
                            If Debugmode Then Log.Trace("AutoAddGroupAtRuntime UserGroup NOT added while User not in given Group." & sDef(4))
                        End If

                    Else
                        ' The group for a failed test (field 3) is added only when field 3 is set
                        ' and the field 4 condition, if any, holds for the group named there.
                        If Not String.IsNullOrEmpty(sDef(3)) = True Then
                            Dim bUserIsInGroup As Boolean = True

                            If sDef.Length > 4 AndAlso Not String.IsNullOrEmpty(sDef(4)) Then
                                bUserIsInGroup = FoundUserInGroup(sDef(4), cUser, mySettings)
                            End If

                            If bUserIsInGroup = True Then
                                ' [3] = Add Group to user if not found
                                If Not memberOfLow.Contains(sDef(3).ToLower) Then
                                    cUser.MemberOf.Add(sDef(3))
                                    If Debugmode Then Log.Debug("AutoAddGroupAtRuntime UserGroup added (NOTFOUND): " & sDef(3), EventLogEntryType.Information)
                                Else
                                    If Debugmode Then Log.Debug("AutoAddGroupAtRuntime UserGroup - User was already in Group (NOTFOUND): " & sDef(3), EventLogEntryType.Information)
                                End If
                            Else
                                If Debugmode Then Log.Trace("AutoAddGroupAtRuntime UserGroup NOT added while User not in given Group." & sDef(4))
                            End If
                        End If
                    End If

                End If
            Next

            Return cUser
        Catch ex As Exception

            ' Errors are logged whatever Debugmode is, and the user object comes back with every
            ' change made before the failure.
            Log.Error("ERROR AutoAddGroupAtRuntime: " & ex.ToString)

            Return cUser
        End Try
    End Function

    ''' <summary>
    ''' Replace GetEnviromentvariables in a String
    ''' </summary>
    ''' <param name="sVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ClearPathVariables(sVal As String) As String
        ' Tokens must be written in lowercase, since String.Replace is case-sensitive.
        ' "%appdataweb%" is the application-data path with "\" turned into "/". Environment values
        ' are read at call time.
        sVal = sVal.Replace("%localappdata%", Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData))
        sVal = sVal.Replace("%appdata%", Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData))
        sVal = sVal.Replace("%appdataweb%", Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData).Replace("\", "/"))

        sVal = sVal.Replace("%logonserver%", Environ("logonserver"))
        sVal = sVal.Replace("%temp%", Environ("temp"))

        sVal = sVal.Replace("%programfiles(x86)%", Environ("programfiles(x86)"))
        sVal = sVal.Replace("%programfiles%", Environ("programfiles"))

        Return sVal
    End Function

    ''' <summary>
    ''' Check the ValueOFVarName contains VarValue (nothing=["myVar4"="*"]) (not = ["myVar4"="work"]) (has value = ["myVar4"="$hasValue"]) (hasnovalue = ["myVar4"="$hasnovalue"])
    ''' </summary>
    ''' <param name="VarName">found in (Replace:can be "var0" or "object.Variable" or "dn")</param>
    ''' <param name="VarValue">$hasvalue or $hasnovalue or * for all</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function DidValueHaveSearchValue(VarName As String, VarValue As String, cUser As CIUser) As Boolean
        ' GetValue is given "" as its default, so bRet is not Nothing, and unknown names behave
        ' like empty values.
        Dim bRet As String = GetValue(VarName, cUser, String.Empty)

        ' "$hasvalue" and "$hasnovalue" trim first, so a value of only spaces counts as empty.
        If VarValue.ToLower = "$hasvalue" Then
            If bRet.Trim.Length > 0 Then Return True Else Return False
        ElseIf VarValue.ToLower = "$hasnovalue" Then
            If bRet.Trim.Length = 0 Then Return True Else Return False
        End If

        ' Any other value is a case-insensitive substring test. An empty search value is contained
        ' in every string, so it matches every user.
        If bRet.ToLower.Contains(VarValue.ToLower) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rewrites user attributes from INI_5_DefReplaceInVariables. Fields are: 0 a variable name as
    ''' GetValue and SetValue know it, 1 search text or a command, 2 the replacement, 3 a selector
    ''' ($user= or a group pattern, "*" when empty). Commands are [tolower], [toupper],
    ''' [firstchartoupper] and [fillvariable]; the last sets the variable to field 2 after filling
    ''' placeholders. A replacement "regex(pattern,replacement)" runs Regex.Replace, and anything
    ''' else a plain Replace. Changes are written into cUser, so later entries and later placeholder
    ''' expansion see them.
    ''' </summary>
    Public Shared Function ReplaceInVariable(cUser As CIUser, mySettings As clsCylaVikSettings) As CIUser
        For i As Integer = 0 To mySettings.INI_5_DefReplaceInVariables.Count - 1
            If mySettings.INI_5_DefReplaceInVariables(i) Is Nothing Then Continue For

            Dim sCase As String() = mySettings.INI_5_DefReplaceInVariables(i).Split(CType(";", Char))
            Dim myVar As String = sCase(0) 'Var0
            ' Only [space] is decoded here, not [semicolon], so these fields cannot carry a
            ' semicolon.
            Dim sFor As String = sCase(1).Replace("[space]", " ")
            Dim STo As String = sCase(2).Replace("[space]", " ")

            ' An empty selector becomes "*", so the entry applies to every user.
            If String.IsNullOrEmpty(sCase(3)) Then sCase(3) = "*"

            Dim bUsedINI As Boolean = False

            If sCase(3).ToLower.StartsWith("$user=") Then
                Dim sChangeNameUser As String = sCase(3).Substring(6)

                If Debugmode Then Log.Debug("ReplaceInVariable User compare with: " & sChangeNameUser.ToLower, EventLogEntryType.Information)

                If sChangeNameUser.Contains("@") Then
                    If cUser.Mail.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceInVariable User match: " & sChangeNameUser & " --- " & cUser.Mail.ToLower)
                        bUsedINI = True
                    End If
                Else
                    If cUser.sAMAccountName.ToLower = sChangeNameUser.ToLower Then
                        If Debugmode Then Log.Debug("ReplaceInVariable User match: " & sChangeNameUser & " --- " & cUser.sAMAccountName.ToLower)
                        bUsedINI = True
                    End If
                End If
            ElseIf FoundUserInGroup(sCase(3), cUser, mySettings) Then
                bUsedINI = True
            End If

            If bUsedINI = True Then
                Dim bCanGo As Boolean = True

                If String.IsNullOrEmpty(myVar) Then bCanGo = False
                If String.IsNullOrEmpty(sFor) Then bCanGo = False

                ' The search text can hold placeholders, e.g. "@@department", to find the user's
                ' own department text inside another attribute.
                sFor = ReplaceTxTVariable(sFor, cUser, mySettings)

                ' Commands are compared in lowercase after expansion, so "[ToLower]" works too;
                ' case changes need no replacement field.
                If sFor.ToLower = "[tolower]" Then
                    cUser = ReplaceValueToLower(myVar, cUser)
                ElseIf sFor.ToLower = "[toupper]" Then
                    cUser = ReplaceValueToUpper(myVar, cUser)
                Else
                    ' [fillvariable] expands field 2 and writes it over the variable's whole
                    ' value, through the empty-search path of ReplaceValueInVariable.
                    If sFor.ToLower = "[fillvariable]" Then
                        STo = ReplaceTxTVariable(STo, cUser, mySettings)

                        cUser = ReplaceValueInVariable(myVar, "", STo, cUser)
                    ElseIf sFor.ToLower = "[firstchartoupper]" Then
                        Try
                            cUser = ReplaceValueFirstCharToUpper(myVar, cUser)
                        Catch ex As Exception
                            Log.Error(String.Format("ERROR ReplaceValueFirstCharToUpper - {0}", ex.Message))
                        End Try
                    ElseIf String.IsNullOrEmpty(STo) Then
                        bCanGo = False
                    End If

                    If bCanGo = False Then
                        Log.Error(String.Format("ERROR ReplaceInVariable - myVar: {0} sFor {1} sTo {2}", myVar, sFor, STo))
                    ElseIf STo.ToLower.StartsWith("regex(") Then
                        ' regex(pattern,replacement)
                        Try
                            ' "regex(\d+,X)" loses "regex(" and the final ")", leaving "\d+,X".
                            ' The last comma separates pattern "\d+" from replacement "X", so the
                            ' pattern may contain commas but the replacement may not. A malformed
                            ' value throws and is only logged.
                            Dim myRegex As String = STo.Substring(6)
                            Dim myPattern As String
                            Dim myReplacement As String

                            myRegex = myRegex.Substring(0, myRegex.Length - 1)
                            Dim myGroup As String = String.Empty
                            myPattern = myRegex.Substring(0, myRegex.LastIndexOf(","))
                            myReplacement = myRegex.Substring(myRegex.LastIndexOf(",") + 1)

                            Dim myReplaceValue As String = myPattern
                            Dim myReplaceBy As String = myReplacement

                            If Debugmode = True Then Log.Debug(String.Format("ReplacebyRegexInVariable - myVar: {0} Pattern {1} Replacement {2}", myVar, myReplaceValue, myReplaceBy), EventLogEntryType.Information)

                            cUser = ReplacebyRegexInVariable(myVar, myReplaceValue, myReplaceBy, cUser)
                        Catch ex As Exception
                            If Debugmode Then Log.Debug(String.Format("Regex ex:" & ex.Message), EventLogEntryType.Information)
                        End Try
                    Else
                        If Debugmode Then Log.Debug(String.Format("ReplaceInVariable - myVar: {0} sFor {1} sTo {2}", myVar, sFor, STo), EventLogEntryType.Information)

                        cUser = ReplaceValueInVariable(myVar, sFor, STo, cUser)
                    End If
                End If
            End If
        Next

        Return cUser
    End Function

    ''' <summary>
    ''' Reads the variable, applies Regex.Replace, and writes the result back under the same name.
    ''' </summary>
    Private Shared Function ReplacebyRegexInVariable(VarName As String, Pattern As String, Replacement As String, ByVal cUser As CIUser) As CIUser
        Try
            Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
            ' An invalid pattern makes Regex.Replace throw; the error is logged and the variable
            ' keeps its value.
            SetValue(VarName, System.Text.RegularExpressions.Regex.Replace(newVarValue, Pattern, Replacement), cUser)
        Catch ex As Exception
            Log.Error("Error in ReplacebyRegexInVariable: " & ex.Message)
        End Try
        Return cUser
    End Function

    Private Shared Function ReplaceValueInVariable(VarName As String, sFor As String, STo As String, cUser As CIUser) As CIUser
        Try
            ' With no search text the variable is overwritten with STo, which is how
            ' [fillvariable] sets a value.
            If Not String.IsNullOrEmpty(sFor) Then
                Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
                SetValue(VarName, newVarValue.Replace(sFor, STo), cUser)
            Else
                Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
                SetValue(VarName, STo, cUser)
            End If
        Catch ex As Exception
            Log.Error("Error in ReplacValueInVariable: " & ex.Message)
        End Try
        Return cUser
    End Function

    Private Shared Function ReplaceValueToUpper(VarName As String, cUser As CIUser) As CIUser
        Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
        ' Unknown names read as "" through the default, and SetValue ignores them apart from a log
        ' entry.
        SetValue(VarName, newVarValue.ToUpper, cUser)
        Return cUser
    End Function

    Private Shared Function ReplaceValueFirstCharToUpper(VarName As String, cUser As CIUser) As CIUser
        Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
        SetValue(VarName, UpFirstChar(newVarValue), cUser)
        Return cUser
    End Function

    Private Shared Function ReplaceValueToLower(VarName As String, cUser As CIUser) As CIUser
        Dim newVarValue As String = GetValue(VarName, cUser, String.Empty)
        SetValue(VarName, newVarValue.ToLower, cUser)
        Return cUser
    End Function

    ''' <summary>
    ''' Upper-cases only the first character and keeps the rest: "aBC" gives "ABC", "x" gives "X",
    ''' and "" or Nothing come back unchanged.
    ''' </summary>
    Private Shared Function UpFirstChar(value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return value
        ElseIf value.Length > 1 Then
            Return value.Substring(0, 1).ToUpper & value.Substring(1)
        Else
            Return value.ToUpper
        End If
    End Function

#End Region

#End Region

#Region "cUser Property returns"

    Public Shared Function GetValue(ByVal VarName As String, cUser As CIUser, Optional defaultValueIfNull As String = Nothing) As String
        Dim value As String = String.Empty

        Select Case VarName
            Case "givenName"
                value = cUser.givenName
            Case "firstchargivenName"
                value = cUser.firstchargivenname
            Case "initials"
                value = cUser.initials
            Case "middleName"
                value = cUser.middleName
            Case "division"
                value = cUser.division
            Case "sn"
                value = cUser.sn
            Case "displayName"
                value = cUser.DisplayName
            Case "description"
                value = cUser.Description
            Case "PhysicalDeliveryOfficeName"
                value = cUser.PhysicalDeliveryOfficeName
            Case "telephoneNumber"
                value = cUser.TelephoneNumber
            Case "otherTelephone"
                value = cUser.otherTelephone
            Case "mail"
                value = cUser.Mail
            Case "mailNickname"
                value = cUser.MailNickName
            Case "wWWHomepage"
                value = cUser.wWWHomepage
            Case "url"
                value = cUser.url
            Case "streetAdress"
                value = cUser.streetAdress
            Case "postOfficeBox"
                value = cUser.postOfficeBox
            Case "l"
                value = cUser.l
            Case "st"
                value = cUser.st
            Case "postalCode"
                value = cUser.postalCode
            Case "c"
                value = cUser.C
            Case "CO"
                value = cUser.CO
            Case "UserPrincipalName"
                value = cUser.UserPrincipalName
            Case "sAMAccountName"
                value = cUser.sAMAccountName
            Case "logonWorkstations"
                value = cUser.logonWorkstations
            Case "profilePath"
                value = cUser.profilePath
            Case "scriptPath"
                value = cUser.scriptPath
            Case "homeDirectory"
                value = cUser.homeDirectory
            Case "homeDrive"
                value = cUser.homeDrive
            Case "homePhone"
                value = cUser.homePhone
            Case "otherHomePhone"
                value = cUser.otherHomePhone
            Case "pager"
                value = cUser.pager
            Case "otherPager"
                value = cUser.otherPager
            Case "mobile"
                value = cUser.mobile
            Case "otherMobile"
                value = cUser.otherMobile
            Case "facsimileTelephoneNumber"
                value = cUser.FacsimileTelephoneNumber
            Case "otherFacsimileTelephoneNumber"
                value = cUser.otherFacsimileTelephoneNumber
            Case "ipPhone"
                value = cUser.ipPhone
            Case "otherIpPhone"
                value = cUser.otherIpPhone
            Case "info"
                value = cUser.info
            Case "title"
                value = cUser.title
            Case "preferredLanguage"
                value = cUser.preferredLanguage
            Case "department"
                value = cUser.department
            Case "departmentNumber"
                value = cUser.departmentNumber
            Case "msExchHomeServerName"
                value = cUser.msExchHomeServerName
            Case "company"
                value = cUser.company
            Case "manager"
                value = cUser.manager
            Case "cn"
                value = cUser.cn
            Case "distinguishedName"
                value = cUser.DistinguishedName
            Case "employeeType"
                value = cUser.employeeType
            Case "msExchAssistantName"
                value = cUser.msExchAssistantName
            Case "personalTitle"
                value = cUser.personalTitle
            Case "extensionName"
                value = cUser.extensionName
            Case "info00"
                value = cUser.InfoArr(0)
            Case "info01"
                value = cUser.InfoArr(1)
            Case "info02"
                value = cUser.InfoArr(2)
            Case "info03"
                value = cUser.InfoArr(3)
            Case "info04"
                value = cUser.InfoArr(4)
            Case "info05"
                value = cUser.InfoArr(5)
            Case "info06"
                value = cUser.InfoArr(6)
            Case "info07"
                value = cUser.InfoArr(7)
            Case "info08"
                value = cUser.InfoArr(8)
            Case "info09"
                value = cUser.InfoArr(9)
            Case "xData1"
                value = cUser(1)
            Case "xData2"
                value = cUser(2)
            Case "xData3"
                value = cUser(3)
            Case "xData4"
                value = cUser(4)
            Case "xData5"
                value = cUser(5)
            Case "xData6"
                value = cUser(6)
            Case "xData7"
                value = cUser(7)
            Case "xData8"
                value = cUser(8)
            Case "xData9"
                value = cUser(9)
            Case "xData10"
                value = cUser(10)
            Case "xData11"
                value = cUser(11)
            Case "xData12"
                value = cUser(12)
            Case "xData13"
                value = cUser(13)
            Case "xData14"
                value = cUser(14)
            Case "xData15"
                value = cUser(15)
            Case "xData2_x0"
                ' Item 2 split on ';'; a missing part gives "" rather than an error.
                value = GetIndexedValue(cUser(2), 0)
            Case "xData2_x1"
                value = GetIndexedValue(cUser(2), 1)
            Case "xData2_x2"
                value = GetIndexedValue(cUser(2), 2)
            Case "xData3_x0"
                value = GetIndexedValue(cUser(3), 0)
            Case "xData3_x1"
                value = GetIndexedValue(cUser(3), 1)
            Case "xData3_x2"
                value = GetIndexedValue(cUser(3), 2)
            Case "xData4_x0"
                value = GetIndexedValue(cUser(4), 0)
            Case "xData4_x1"
                value = GetIndexedValue(cUser(4), 1)
            Case "xData4_x2"
                value = GetIndexedValue(cUser(4), 2)
            Case "xData5_x0"
                value = GetIndexedValue(cUser(5), 0)
            Case "xData5_x1"
                value = GetIndexedValue(cUser(5), 1)
            Case "xData5_x2"
                value = GetIndexedValue(cUser(5), 2)
            Case "xData6_x0"
                value = GetIndexedValue(cUser(6), 0)
            Case "xData6_x1"
                value = GetIndexedValue(cUser(6), 1)
            Case "xData6_x2"
                value = GetIndexedValue(cUser(6), 2)
            Case "xData7_x0"
                value = GetIndexedValue(cUser(7), 0)
            Case "xData7_x1"
                value = GetIndexedValue(cUser(7), 1)
            Case "xData7_x2"
                value = GetIndexedValue(cUser(7), 2)
            Case "xData8_x0"
                value = GetIndexedValue(cUser(8), 0)
            Case "xData8_x1"
                value = GetIndexedValue(cUser(8), 1)
            Case "xData8_x2"
                value = GetIndexedValue(cUser(8), 2)
            Case "xData9_x0"
                value = GetIndexedValue(cUser(9), 0)
            Case "xData9_x1"
                value = GetIndexedValue(cUser(9), 1)
            Case "xData9_x2"
                value = GetIndexedValue(cUser(9), 2)
            Case Else
                ' The name is logged, value stays "", and the line after this block then turns it
                ' into the default.
                Log.Debug(String.Format("Unknown variable {0}", VarName))
        End Select

        ' VB treats Nothing and "" as equal for strings, so an empty attribute also returns
        ' defaultValueIfNull; with the default Nothing, an empty attribute comes back as Nothing.
        If value = Nothing Then value = defaultValueIfNull

        Return value
    End Function

    Private Shared Function GetIndexedValue(ByVal value As String, ByVal index As Integer, Optional separator As String = ";") As String
        If String.IsNullOrEmpty(value) Then Return String.Empty

        ' Empty parts are kept, so positions stay stable: "a;;c" gives "" for index 1 and "c" for
        ' index 2, and an index past the end gives "".
        Dim da As String() = value.Split(New String() {separator}, StringSplitOptions.None)

        If da.Length > index Then
            Return da(index)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' SetValue
    ''' </summary>
    ''' <param name="VarName"></param>
    ''' <param name="value"></param>
    Public Shared Sub SetValue(ByVal VarName As String, ByVal value As String, cUser As CIUser)
        ' Writes a value back under the same names GetValue reads, matched regardless of case. The
        ' "xDataN_xK" part names can be read but not written here; they and any other unknown name
        ' are only logged.
        Select Case VarName
            Case "givenName"
                cUser.givenName = value
            Case "firstchargivenName"
                cUser.firstchargivenname = value
            Case "initials"
                cUser.initials = value
            Case "middleName"
                cUser.middleName = value
            Case "division"
                cUser.division = value
            Case "sn"
                cUser.sn = value
            Case "displayName"
                cUser.DisplayName = value
            Case "description"
                cUser.Description = value
            Case "PhysicalDeliveryOfficeName"
                cUser.PhysicalDeliveryOfficeName = value
            Case "telephoneNumber"
                cUser.TelephoneNumber = value
            Case "otherTelephone"
                cUser.otherTelephone = value
            Case "mail"
                cUser.Mail = value
            Case "mailNickname"
                cUser.MailNickName = value
            Case "wWWHomepage"
                cUser.wWWHomepage = value
            Case "url"
                cUser.url = value
            Case "streetAdress"
                cUser.streetAdress = value
            Case "postOfficeBox"
                cUser.postOfficeBox = value
            Case "l"
                cUser.l = value
            Case "st"
                cUser.st = value
            Case "postalCode"
                cUser.postalCode = value
            Case "c"
                cUser.C = value
            Case "CO"
                cUser.CO = value
            Case "UserPrincipalName"
                cUser.UserPrincipalName = value
            Case "sAMAccountName"
                cUser.sAMAccountName = value
            Case "logonWorkstations"
                cUser.logonWorkstations = value
            Case "profilePath"
                cUser.profilePath = value
            Case "scriptPath"
                cUser.scriptPath = value
            Case "homeDirectory"
                cUser.homeDirectory = value
            Case "homeDrive"
                cUser.homeDrive = value
            Case "homePhone"
                cUser.homePhone = value
            Case "otherHomePhone"
                cUser.otherHomePhone = value
            Case "pager"
                cUser.pager = value
            Case "otherPager"
                cUser.otherPager = value
            Case "mobile"
                cUser.mobile = value
            Case "otherMobile"
                cUser.otherMobile = value
            Case "facsimileTelephoneNumber"
                cUser.FacsimileTelephoneNumber = value
            Case "otherFacsimileTelephoneNumber"
                cUser.otherFacsimileTelephoneNumber = value
            Case "ipPhone"
                cUser.ipPhone = value
            Case "otherIpPhone"
                cUser.otherIpPhone = value
            Case "info"
                cUser.info = value
            Case "title"
                cUser.title = value
            Case "preferredLanguage"
                cUser.preferredLanguage = value
            Case "department"
                cUser.department = value
            Case "departmentNumber"
                cUser.departmentNumber = value
            Case "msExchHomeServerName"
                cUser.msExchHomeServerName = value
            Case "company"
                cUser.company = value
            Case "manager"
                cUser.manager = value
            Case "cn"
                cUser.cn = value
            Case "distinguishedName"
                cUser.DistinguishedName = value
            Case "employeeType"
                cUser.employeeType = value
            Case "msExchAssistantName"
                cUser.msExchAssistantName = value
            Case "personalTitle"
                cUser.personalTitle = value
            Case "extensionName"
                cUser.extensionName = value
            Case "info00"
                cUser.InfoArr(0) = value
            Case "info01"
                cUser.InfoArr(1) = value
            Case "info02"
                cUser.InfoArr(2) = value
            Case "info03"
                cUser.InfoArr(3) = value
            Case "info04"
                cUser.InfoArr(4) = value
            Case "info05"
                cUser.InfoArr(5) = value
            Case "info06"
                cUser.InfoArr(6) = value
            Case "info07"
                cUser.InfoArr(7) = value
            Case "info08"
                cUser.InfoArr(8) = value
            Case "info09"
                cUser.InfoArr(9) = value
            Case "xData1"
                cUser(1) = value
            Case "xData2"
                cUser(2) = value
            Case "xData3"
                cUser(3) = value
            Case "xData4"
                cUser(4) = value
            Case "xData5"
                cUser(5) = value
            Case "xData6"
                cUser(6) = value
            Case "xData7"
                cUser(7) = value
            Case "xData8"
                cUser(8) = value
            Case "xData9"
                cUser(9) = value
            Case "xData10"
                cUser(10) = value
            Case "xData11"
                cUser(11) = value
            Case "xData12"
                cUser(12) = value
            Case "xData13"
                cUser(13) = value
            Case "xData14"
                cUser(14) = value
            Case "xData15"
                cUser(15) = value
            Case Else
                Log.Debug(String.Format("Unknown variable {0}", VarName))
        End Select
    End Sub

#End Region

End Class
