' Fills a text template with user data and returns it. Each placeholder is written as @@name or
' ##name, optionally prefixed with BU. EditFileAssist takes the values from a CIUser, from
' configured defaults in mySettings, and from a few derived values such as the first letter of the
' given name or the split department. For every field with an empty value, the '@@name ' form is
' removed together with its trailing space, the ##name form is passed to ReplaceByType with the
' output format, and all remaining tokens are then replaced by the value. Tokens that begin with a
' shorter token are replaced first, and everything after the name fields runs only while
' Demoversion is False. Option Compare Text makes the = tests case-insensitive, while
' String.Replace stays case-sensitive and exact.
Option Compare Text

Partial Module garbeLor

#Region " Main Functions "

    ''' <summary>
    ''' Returns g with the placeholders substituted. g is reassigned after each step, so after an
    ''' exception the text comes back with only the substitutions made so far. BaseUser is changed
    ''' in place (firstchargivenname, InfoArr), so the caller's object keeps those changes.
    ''' myExtension chooses how line breaks are written. CompareCurrentAndBase and UseBUVariables
    ''' decide which user is used and which token prefix is searched for.
    ''' </summary>
    Public Function EditFileAssist(ByVal g As String,
                                   ByVal BaseUser As CIUser,
                                   ByVal myExtension As myFormat,
                                   ByVal CompareCurrentAndBase As Boolean,
                                   ByVal UseBUVariables As Boolean) As String
        ' Any exception raised below is caught by the outer handler and written to the event log
        ' instead of reaching the caller.
        Try

            ' Under VB string comparison a Nothing string also equals "", so a Nothing template is
            ' returned unchanged as Nothing.
            If g = "" Then
                Return g
            End If

            ' When the base user is the same account as CurrentUser (compared case-insensitively),
            ' the base user is dropped. Its tokens are then filled from a newly created CIUser
            ' rather than from that account's data.
            If CompareCurrentAndBase AndAlso BaseUser IsNot Nothing AndAlso CurrentUser.sAMAccountName = BaseUser.sAMAccountName Then
                BaseUser = Nothing
            End If

            ' A missing base user becomes a new CIUser, so every field read below has an object to
            ' read from. The field values are whatever the CIUser constructor leaves.
            If BaseUser Is Nothing Then
                BaseUser = New CIUser
            End If
            ' One counter shared by the InfoArr, department split and xData loops further down.
            Dim i As Integer

            Dim UseBUText As String = String.Empty
            ' With UseBUVariables every searched token gains the BU prefix: @@sn becomes @@BUsn
            ' and ##sn becomes ##BUsn. Base-user placeholders are thus kept apart from unprefixed
            ' ones in the same template.
            If UseBUVariables Then UseBUText = "BU"

            ' Benutzer Info
            '*****************************************************************************

            If BaseUser.givenName = "" Then
                ' Empty-value pattern used by every field. '@@name ' with its trailing space is
                ' removed first, because replacing plain '@@name' first would consume the token
                ' and leave the stray space behind. String.Replace removes the match when the
                ' replacement is Nothing, so unset fields behave like empty ones.
                g = g.Replace("@@" & UseBUText & "givenName ", BaseUser.givenName)
                ' The ## form of an empty field goes to ReplaceByType with the output format. Any
                ' ## occurrences still present afterwards are cleared by the plain Replace calls
                ' that follow.
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "givenName")
                ' Clearing this makes the firstchargivenName tokens below take their own
                ' empty-value path as well.
                BaseUser.firstchargivenname = ""
            Else
                Try
                    ' Keeps the first letter, so a given name of Anna yields A here, a for the
                    ' ToLower variant and A for ToUpper.
                    BaseUser.firstchargivenname = BaseUser.givenName.Substring(0, 1)
                Catch ex As Exception

                End Try
            End If
            ' Runs whether the value was empty or not; in the empty case only tokens without a
            ' trailing space are left for it to match.
            g = g.Replace("@@" & UseBUText & "givenName", BaseUser.givenName)
            g = g.Replace("##" & UseBUText & "givenName", BaseUser.givenName)

            If BaseUser.firstchargivenname = "" Then
                ' The empty case removes the spaced and ## forms of all three first-letter
                ' variants before the value replacements below run.
                g = g.Replace("@@" & UseBUText & "firstchargivenNameToLower ", BaseUser.firstchargivenname.ToLower)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "firstchargivenNameToLower")
                g = g.Replace("@@" & UseBUText & "firstchargivenNameToUpper ", BaseUser.firstchargivenname.ToUpper)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "firstchargivenNameToUpper")
                g = g.Replace("@@" & UseBUText & "firstchargivenName ", BaseUser.firstchargivenname)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "firstchargivenName")
            End If
            ' The ToLower and ToUpper tokens must be replaced before plain firstchargivenName.
            ' '@@firstchargivenName' is the start of '@@firstchargivenNameToLower', so doing it
            ' the other way round would leave a literal ToLower in the text.
            g = g.Replace("@@" & UseBUText & "firstchargivenNameToLower", BaseUser.firstchargivenname.ToLower)
            g = g.Replace("##" & UseBUText & "firstchargivenNameToLower", BaseUser.firstchargivenname.ToLower)

            g = g.Replace("@@" & UseBUText & "firstchargivenNameToUpper", BaseUser.firstchargivenname.ToUpper)
            g = g.Replace("##" & UseBUText & "firstchargivenNameToUpper", BaseUser.firstchargivenname.ToUpper)

            g = g.Replace("@@" & UseBUText & "firstchargivenName", BaseUser.firstchargivenname)
            g = g.Replace("##" & UseBUText & "firstchargivenName", BaseUser.firstchargivenname)

            ' initials, middleName, division and sn repeat the same empty-then-value pattern, each
            ' independent of the others.
            If BaseUser.initials = "" Then
                g = g.Replace("@@" & UseBUText & "initials ", BaseUser.initials)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "initials")
            End If
            g = g.Replace("@@" & UseBUText & "initials", BaseUser.initials)
            g = g.Replace("##" & UseBUText & "initials", BaseUser.initials)

            If BaseUser.middleName = "" Then
                g = g.Replace("@@" & UseBUText & "middleName ", BaseUser.middleName)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "middleName")
            End If
            g = g.Replace("@@" & UseBUText & "middleName", BaseUser.middleName)
            g = g.Replace("##" & UseBUText & "middleName", BaseUser.middleName)

            If BaseUser.division = "" Then
                g = g.Replace("@@" & UseBUText & "division ", BaseUser.division)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "division")
            End If
            g = g.Replace("@@" & UseBUText & "division", BaseUser.division)
            g = g.Replace("##" & UseBUText & "division", BaseUser.division)

            If BaseUser.sn = "" Then
                g = g.Replace("@@" & UseBUText & "sn ", BaseUser.sn)
                g = ReplaceByType(myExtension, g, "##" & UseBUText & "sn")
            End If
            g = g.Replace("@@" & UseBUText & "sn", BaseUser.sn)
            g = g.Replace("##" & UseBUText & "sn", BaseUser.sn)

            ' Use default ad attributes?
            If Demoversion = False Then

                ' The upper bound is inclusive, so indexes 0 through AdAttributeLength are
                ' visited. Each non-empty mySettings(j) is used directly as a token name and
                ' filled with its default str_def(j). This loop runs before the fixed fields, so a
                ' configured name equal to a later token is filled with the default and that later
                ' field never finds it.
                For j As Integer = 0 To mySettings.AdAttributeLength
                    If Not String.IsNullOrEmpty(mySettings(j)) Then

                        ' A configured attribute whose default is empty takes the same removal
                        ' path as an empty user field.
                        If String.IsNullOrEmpty(mySettings.str_def(j)) Then
                            g = g.Replace("@@" & UseBUText & mySettings(j) & " ", mySettings.str_def(j))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & mySettings(j))
                        End If

                        ' A name that is a prefix of a later token also matches the start of that
                        ' token here, because these replacements run first.
                        g = g.Replace("@@" & UseBUText & mySettings(j), mySettings.str_def(j))
                        g = g.Replace("##" & UseBUText & mySettings(j), mySettings.str_def(j))

                    End If
                Next

                ' The nine own-value slots 0 to 8 fill tokens ov1 to ov9, the token number being
                ' the slot index plus one; INI_DefmyOwnValues(2), for example, fills @@ov3 and
                ' ##ov3.
                If mySettings.INI_DefmyOwnValues(0) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov1 ", mySettings.INI_DefmyOwnValues(0))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov1")
                End If

                g = g.Replace("@@" & UseBUText & "ov1", mySettings.INI_DefmyOwnValues(0))
                g = g.Replace("##" & UseBUText & "ov1", mySettings.INI_DefmyOwnValues(0))

                If mySettings.INI_DefmyOwnValues(1) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov2 ", mySettings.INI_DefmyOwnValues(1))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov2")
                End If

                g = g.Replace("@@" & UseBUText & "ov2", mySettings.INI_DefmyOwnValues(1))
                g = g.Replace("##" & UseBUText & "ov2", mySettings.INI_DefmyOwnValues(1))

                If mySettings.INI_DefmyOwnValues(2) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov3 ", mySettings.INI_DefmyOwnValues(2))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov3")
                End If

                g = g.Replace("@@" & UseBUText & "ov3", mySettings.INI_DefmyOwnValues(2))
                g = g.Replace("##" & UseBUText & "ov3", mySettings.INI_DefmyOwnValues(2))

                If mySettings.INI_DefmyOwnValues(3) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov4 ", mySettings.INI_DefmyOwnValues(3))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov4")
                End If

                g = g.Replace("@@" & UseBUText & "ov4", mySettings.INI_DefmyOwnValues(3))
                g = g.Replace("##" & UseBUText & "ov4", mySettings.INI_DefmyOwnValues(3))

                If mySettings.INI_DefmyOwnValues(4) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov5 ", mySettings.INI_DefmyOwnValues(4))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov5")
                End If

                g = g.Replace("@@" & UseBUText & "ov5", mySettings.INI_DefmyOwnValues(4))
                g = g.Replace("##" & UseBUText & "ov5", mySettings.INI_DefmyOwnValues(4))

                If mySettings.INI_DefmyOwnValues(5) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov6 ", mySettings.INI_DefmyOwnValues(5))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov6")
                End If

                g = g.Replace("@@" & UseBUText & "ov6", mySettings.INI_DefmyOwnValues(5))
                g = g.Replace("##" & UseBUText & "ov6", mySettings.INI_DefmyOwnValues(5))

                If mySettings.INI_DefmyOwnValues(6) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov7 ", mySettings.INI_DefmyOwnValues(6))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov7")
                End If

                g = g.Replace("@@" & UseBUText & "ov7", mySettings.INI_DefmyOwnValues(6))
                g = g.Replace("##" & UseBUText & "ov7", mySettings.INI_DefmyOwnValues(6))

                If mySettings.INI_DefmyOwnValues(7) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov8 ", mySettings.INI_DefmyOwnValues(7))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov8")
                End If

                g = g.Replace("@@" & UseBUText & "ov8", mySettings.INI_DefmyOwnValues(7))
                g = g.Replace("##" & UseBUText & "ov8", mySettings.INI_DefmyOwnValues(7))

                If mySettings.INI_DefmyOwnValues(8) = "" Then
                    g = g.Replace("@@" & UseBUText & "ov9 ", mySettings.INI_DefmyOwnValues(8))
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ov9")
                End If

                g = g.Replace("@@" & UseBUText & "ov9", mySettings.INI_DefmyOwnValues(8))
                g = g.Replace("##" & UseBUText & "ov9", mySettings.INI_DefmyOwnValues(8))

                ' From here on each user attribute follows the same pattern: removal of the spaced
                ' and ## forms when empty, then plain replacement with the value.
                If BaseUser.DisplayName = "" Then
                    g = g.Replace("@@" & UseBUText & "displayName ", BaseUser.DisplayName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "displayName")
                End If

                g = g.Replace("@@" & UseBUText & "displayName", BaseUser.DisplayName)
                g = g.Replace("##" & UseBUText & "displayName", BaseUser.DisplayName)

                If BaseUser.Description = "" Then
                    g = g.Replace("@@" & UseBUText & "description ", BaseUser.Description)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "description")
                End If

                g = g.Replace("@@" & UseBUText & "description", BaseUser.Description)
                g = g.Replace("##" & UseBUText & "description", BaseUser.Description)

                If BaseUser.PhysicalDeliveryOfficeName = "" Then
                    g = g.Replace("@@" & UseBUText & "PhysicalDeliveryOfficeName ", BaseUser.PhysicalDeliveryOfficeName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "PhysicalDeliveryOfficeName")
                End If

                g = g.Replace("@@" & UseBUText & "PhysicalDeliveryOfficeName", BaseUser.PhysicalDeliveryOfficeName)
                g = g.Replace("##" & UseBUText & "PhysicalDeliveryOfficeName", BaseUser.PhysicalDeliveryOfficeName)

                If BaseUser.TelephoneNumber = "" Then
                    g = g.Replace("@@" & UseBUText & "telephoneNumber ", BaseUser.TelephoneNumber)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "telephoneNumber")
                    ' Phone-style fields also call ReplaceHashNumber, but only when the value is
                    ' empty. It receives the bare attribute name without @@, ## or the BU prefix,
                    ' together with the settings.
                    g = ReplaceHashNumber(g, "telephoneNumber", mySettings)
                End If

                g = g.Replace("@@" & UseBUText & "telephoneNumber", BaseUser.TelephoneNumber)
                g = g.Replace("##" & UseBUText & "telephoneNumber", BaseUser.TelephoneNumber)

                ' The #1 and #2 forms are replaced unconditionally with the raw number. They never
                ' carry the BU prefix, whatever UseBUVariables says.
                g = g.Replace("#1telephoneNumber", BaseUser.TelephoneNumber)
                g = g.Replace("#2telephoneNumber", BaseUser.TelephoneNumber)

                If BaseUser.otherTelephone = "" Then
                    g = g.Replace("@@" & UseBUText & "otherTelephone ", BaseUser.otherTelephone)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherTelephone")
                    ' otherTelephone is handled after telephoneNumber, but neither token begins
                    ' with the other, so their order does not matter here.
                    g = ReplaceHashNumber(g, "otherTelephone", mySettings)
                End If

                g = g.Replace("@@" & UseBUText & "otherTelephone", BaseUser.otherTelephone)
                g = g.Replace("##" & UseBUText & "otherTelephone", BaseUser.otherTelephone)

                g = g.Replace("#1otherTelephone", BaseUser.otherTelephone)
                g = g.Replace("#2otherTelephone", BaseUser.otherTelephone)

                If BaseUser.Mail = "" Then
                    g = g.Replace("@@" & UseBUText & "mail ", BaseUser.Mail)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "mail")
                End If

                g = g.Replace("@@" & UseBUText & "mail", BaseUser.Mail)
                g = g.Replace("##" & UseBUText & "mail", BaseUser.Mail)

                If BaseUser.wWWHomepage = "" Then
                    g = g.Replace("@@" & UseBUText & "wWWHomepage ", BaseUser.wWWHomepage)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "wWWHomepage")
                End If

                g = g.Replace("@@" & UseBUText & "wWWHomepage", BaseUser.wWWHomepage)
                g = g.Replace("##" & UseBUText & "wWWHomepage", BaseUser.wWWHomepage)

                ' The empty check uses the raw url; the value inserted afterwards is the
                ' format-converted string built below.
                If BaseUser.url = "" Then
                    g = g.Replace("@@" & UseBUText & "url ", BaseUser.url)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "url")
                End If

                ' Parse URL
                Dim URLString As String = String.Empty
                ' Spaces in the url act as separators and become line breaks for the format. 'x y'
                ' becomes 'x<br>y' in HTML, x followed by RtfTag, a space and y in RTF, and x and
                ' y on separate lines otherwise.
                Select Case myExtension
                    Case myFormat.htm
                        URLString = BaseUser.url.Replace(" ", "<br>")
                    Case myFormat.rtf
                        URLString = BaseUser.url.Replace(" ", RtfTag & " ")
                    Case Else
                        URLString = BaseUser.url.Replace(" ", Environment.NewLine)
                End Select

                ' Only the converted string is inserted, for both the @@ and ## forms.
                g = g.Replace("@@" & UseBUText & "url", URLString)
                g = g.Replace("##" & UseBUText & "url", URLString)

                ' streetAdress is replaced well before st, because '@@st' is the beginning of
                ' '@@streetAdress' and would otherwise cut into it.
                If BaseUser.streetAdress = "" Then
                    g = g.Replace("@@" & UseBUText & "streetAdress ", BaseUser.streetAdress)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "streetAdress")
                End If

                ' Check Linebrakes
                Select Case myExtension
                    Case myFormat.htm

                        ' Line breaks in the stored address become <br>, so a two-line address
                        ' renders as two lines in the HTML output.
                        Dim BrConverted As String = BaseUser.streetAdress.Replace(Environment.NewLine, "<br>")

                        g = g.Replace("@@" & UseBUText & "streetAdress", BrConverted)
                        g = g.Replace("##" & UseBUText & "streetAdress", BrConverted)

                    Case myFormat.rtf

                        Dim BrConverted As String = String.Empty

                        ' In RTF each line break becomes RtfTag followed by a space, the same
                        ' conversion used for the url and info fields.
                        BrConverted = BaseUser.streetAdress.Replace(Environment.NewLine, RtfTag & " ")

                        g = g.Replace("@@" & UseBUText & "streetAdress", BrConverted)
                        g = g.Replace("##" & UseBUText & "streetAdress", BrConverted)

                    Case Else
                        ' Formats other than HTML and RTF receive the address with its original
                        ' line breaks.
                        g = g.Replace("@@" & UseBUText & "streetAdress", BaseUser.streetAdress)
                        g = g.Replace("##" & UseBUText & "streetAdress", BaseUser.streetAdress)
                End Select

                If BaseUser.postOfficeBox = "" Then
                    g = g.Replace("@@" & UseBUText & "postOfficeBox ", BaseUser.postOfficeBox)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "postOfficeBox")
                End If

                g = g.Replace("@@" & UseBUText & "postOfficeBox", BaseUser.postOfficeBox)
                g = g.Replace("##" & UseBUText & "postOfficeBox", BaseUser.postOfficeBox)

                If BaseUser.st = "" Then
                    g = g.Replace("@@" & UseBUText & "st ", BaseUser.st)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "st")
                End If

                ' Safe only because streetAdress was already replaced above; from here on '@@st'
                ' can match only genuine st tokens.
                g = g.Replace("@@" & UseBUText & "st", BaseUser.st)
                g = g.Replace("##" & UseBUText & "st", BaseUser.st)

                If BaseUser.postalCode = "" Then
                    g = g.Replace("@@" & UseBUText & "postalCode ", BaseUser.postalCode)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "postalCode")
                End If

                g = g.Replace("@@" & UseBUText & "postalCode", BaseUser.postalCode)
                g = g.Replace("##" & UseBUText & "postalCode", BaseUser.postalCode)

                If BaseUser.CO = "" Then
                    g = g.Replace("@@" & UseBUText & "CO ", BaseUser.CO)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "CO")
                End If

                g = g.Replace("@@" & UseBUText & "CO", BaseUser.CO)
                g = g.Replace("##" & UseBUText & "CO", BaseUser.CO)

                If BaseUser.UserPrincipalName = "" Then
                    g = g.Replace("@@" & UseBUText & "UserPrincipalName ", BaseUser.UserPrincipalName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "UserPrincipalName")
                End If

                g = g.Replace("@@" & UseBUText & "UserPrincipalName", BaseUser.UserPrincipalName)
                g = g.Replace("##" & UseBUText & "UserPrincipalName", BaseUser.UserPrincipalName)

                If BaseUser.sAMAccountName = "" Then
                    g = g.Replace("@@" & UseBUText & "sAMAccountName ", BaseUser.sAMAccountName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "sAMAccountName")
                End If

                g = g.Replace("@@" & UseBUText & "sAMAccountName", BaseUser.sAMAccountName)
                g = g.Replace("##" & UseBUText & "sAMAccountName", BaseUser.sAMAccountName)

                If BaseUser.logonWorkstations = "" Then
                    g = g.Replace("@@" & UseBUText & "logonWorkstations ", BaseUser.logonWorkstations)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "logonWorkstations")
                End If

                g = g.Replace("@@" & UseBUText & "logonWorkstations", BaseUser.logonWorkstations)
                g = g.Replace("##" & UseBUText & "logonWorkstations", BaseUser.logonWorkstations)

                If BaseUser.l = "" Then
                    g = g.Replace("@@" & UseBUText & "l ", BaseUser.l)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "l")
                End If

                ' l comes after logonWorkstations for the same reason: '@@l' is the start of
                ' '@@logonWorkstations'.
                g = g.Replace("@@" & UseBUText & "l", BaseUser.l)
                g = g.Replace("##" & UseBUText & "l", BaseUser.l)

                If BaseUser.profilePath = "" Then
                    g = g.Replace("@@" & UseBUText & "profilePath ", BaseUser.profilePath)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "profilePath")
                End If

                g = g.Replace("@@" & UseBUText & "profilePath", BaseUser.profilePath)
                g = g.Replace("##" & UseBUText & "profilePath", BaseUser.profilePath)

                If BaseUser.scriptPath = "" Then
                    g = g.Replace("@@" & UseBUText & "scriptPath ", BaseUser.scriptPath)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "scriptPath")
                End If

                g = g.Replace("@@" & UseBUText & "scriptPath", BaseUser.scriptPath)
                g = g.Replace("##" & UseBUText & "scriptPath", BaseUser.scriptPath)

                If BaseUser.homeDirectory = "" Then
                    g = g.Replace("@@" & UseBUText & "homeDirectory ", BaseUser.homeDirectory)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "homeDirectory")
                End If

                g = g.Replace("@@" & UseBUText & "homeDirectory", BaseUser.homeDirectory)
                g = g.Replace("##" & UseBUText & "homeDirectory", BaseUser.homeDirectory)

                If BaseUser.homeDrive = "" Then
                    g = g.Replace("@@" & UseBUText & "homeDrive ", BaseUser.homeDrive)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "homeDrive")
                End If

                g = g.Replace("@@" & UseBUText & "homeDrive", BaseUser.homeDrive)
                g = g.Replace("##" & UseBUText & "homeDrive", BaseUser.homeDrive)

                If BaseUser.homePhone = "" Then
                    g = g.Replace("@@" & UseBUText & "homePhone ", BaseUser.homePhone)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "homePhone")
                End If

                g = g.Replace("@@" & UseBUText & "homePhone", BaseUser.homePhone)
                g = g.Replace("##" & UseBUText & "homePhone", BaseUser.homePhone)

                If BaseUser.otherHomePhone = "" Then
                    g = g.Replace("@@" & UseBUText & "otherHomePhone ", BaseUser.otherHomePhone)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherHomePhone")
                End If

                g = g.Replace("@@" & UseBUText & "otherHomePhone", BaseUser.otherHomePhone)
                g = g.Replace("##" & UseBUText & "otherHomePhone", BaseUser.otherHomePhone)

                If BaseUser.pager = "" Then
                    g = g.Replace("@@" & UseBUText & "pager ", BaseUser.pager)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "pager")
                    ' pager is handled before otherPager; the #1 and #2 forms again ignore the BU
                    ' prefix.
                    g = ReplaceHashNumber(g, "pager", mySettings)
                End If

                g = g.Replace("@@" & UseBUText & "pager", BaseUser.pager)
                g = g.Replace("##" & UseBUText & "pager", BaseUser.pager)

                g = g.Replace("#1pager", BaseUser.pager)
                g = g.Replace("#2pager", BaseUser.pager)

                If BaseUser.otherPager = "" Then
                    g = g.Replace("@@" & UseBUText & "otherPager ", BaseUser.otherPager)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherPager")
                End If

                g = g.Replace("@@" & UseBUText & "otherPager", BaseUser.otherPager)
                g = g.Replace("##" & UseBUText & "otherPager", BaseUser.otherPager)

                If BaseUser.mobile = "" Then
                    g = g.Replace("@@" & UseBUText & "mobile ", BaseUser.mobile)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "mobile")
                    ' mobile, like telephoneNumber, pager and facsimileTelephoneNumber, gets the
                    ' ReplaceHashNumber call in its empty case, while the matching other fields do
                    ' not.
                    g = ReplaceHashNumber(g, "mobile", mySettings)
                End If

                g = g.Replace("@@" & UseBUText & "mobile", BaseUser.mobile)
                g = g.Replace("##" & UseBUText & "mobile", BaseUser.mobile)
                g = g.Replace("#1mobile", BaseUser.mobile)
                g = g.Replace("#2mobile", BaseUser.mobile)

                If BaseUser.otherMobile = "" Then
                    g = g.Replace("@@" & UseBUText & "otherMobile ", BaseUser.otherMobile)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherMobile")
                End If

                g = g.Replace("@@" & UseBUText & "otherMobile", BaseUser.otherMobile)
                g = g.Replace("##" & UseBUText & "otherMobile", BaseUser.otherMobile)

                If BaseUser.FacsimileTelephoneNumber = "" Then
                    g = g.Replace("@@" & UseBUText & "facsimileTelephoneNumber ", BaseUser.FacsimileTelephoneNumber)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "facsimileTelephoneNumber")
                    g = ReplaceHashNumber(g, "facsimileTelephoneNumber", mySettings)
                End If

                g = g.Replace("@@" & UseBUText & "facsimileTelephoneNumber", BaseUser.FacsimileTelephoneNumber)
                g = g.Replace("##" & UseBUText & "facsimileTelephoneNumber", BaseUser.FacsimileTelephoneNumber)

                g = g.Replace("#1facsimileTelephoneNumber", BaseUser.FacsimileTelephoneNumber)
                g = g.Replace("#2facsimileTelephoneNumber", BaseUser.FacsimileTelephoneNumber)

                If BaseUser.otherFacsimileTelephoneNumber = "" Then
                    g = g.Replace("@@" & UseBUText & "otherFacsimileTelephoneNumber ", BaseUser.otherFacsimileTelephoneNumber)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherFacsimileTelephoneNumber")
                End If

                g = g.Replace("@@" & UseBUText & "otherFacsimileTelephoneNumber", BaseUser.otherFacsimileTelephoneNumber)
                g = g.Replace("##" & UseBUText & "otherFacsimileTelephoneNumber", BaseUser.otherFacsimileTelephoneNumber)

                If BaseUser.ipPhone = "" Then
                    g = g.Replace("@@" & UseBUText & "ipPhone ", BaseUser.ipPhone)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "ipPhone")
                End If

                g = g.Replace("@@" & UseBUText & "ipPhone", BaseUser.ipPhone)
                g = g.Replace("##" & UseBUText & "ipPhone", BaseUser.ipPhone)

                If BaseUser.otherIpPhone = "" Then
                    g = g.Replace("@@" & UseBUText & "otherIpPhone ", BaseUser.otherIpPhone)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "otherIpPhone")
                End If

                g = g.Replace("@@" & UseBUText & "otherIpPhone", BaseUser.otherIpPhone)
                g = g.Replace("##" & UseBUText & "otherIpPhone", BaseUser.otherIpPhone)

                ' A missing array is created with ten elements, indexes 0 to 9, all set to empty
                ' strings. The info0 loop below can then index every slot.
                If BaseUser.InfoArr Is Nothing Then

                    ReDim Preserve BaseUser.InfoArr(9)
                    For i = 0 To 9
                        If BaseUser.InfoArr(i) Is Nothing Then
                            BaseUser.InfoArr(i) = String.Empty
                        End If
                    Next

                End If

                ' Tokens info00 to info09 map to InfoArr(0) to InfoArr(9); for i = 3 the tokens
                ' are @@info03 and ##info03. An existing array shorter than ten elements raises an
                ' exception here, which the outer handler logs, returning g as substituted so far.
                For i = 9 To 0 Step -1

                    ' Nothing elements are turned into empty strings on the caller's array, so
                    ' both the empty test and the replacements receive a string.
                    If BaseUser.InfoArr(i) Is Nothing Then
                        BaseUser.InfoArr(i) = String.Empty
                    End If

                    If BaseUser.InfoArr(i) = "" Then
                        g = g.Replace("@@" & UseBUText & "info0" & i.ToString & " ", BaseUser.InfoArr(i))
                        g = ReplaceByType(myExtension, g, "##" & UseBUText & "info0" & i.ToString)
                    End If

                    g = g.Replace("@@" & UseBUText & "info0" & i.ToString, BaseUser.InfoArr(i))
                    g = g.Replace("##" & UseBUText & "info0" & i.ToString, BaseUser.InfoArr(i))
                Next

                ' Check Linebrakes
                Dim InfoConverted As String = String.Empty
                ' info_Enter receives the text with line breaks converted for the format, while
                ' plain info below receives the stored text unchanged.
                Select Case myExtension
                    Case myFormat.htm

                        InfoConverted = BaseUser.info.Replace(Environment.NewLine, "<br>")

                    Case myFormat.rtf

                        InfoConverted = BaseUser.info.Replace(Environment.NewLine, RtfTag & " ")

                    Case Else
                        InfoConverted = BaseUser.info
                End Select

                ' info_Enter and info00 to info09 must be handled before plain info, since
                ' '@@info' begins each of them; the loop above and the order below keep that.
                If BaseUser.info = "" Then
                    g = g.Replace("@@" & UseBUText & "info_Enter ", BaseUser.info)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "info_Enter")

                    g = g.Replace("@@" & UseBUText & "info ", BaseUser.info)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "info")
                End If

                g = g.Replace("@@" & UseBUText & "info_Enter", InfoConverted)
                g = g.Replace("##" & UseBUText & "info_Enter", InfoConverted)
                ' Plain info goes last of the info family, inserting the unconverted value.
                g = g.Replace("@@" & UseBUText & "info", BaseUser.info)
                g = g.Replace("##" & UseBUText & "info", BaseUser.info)

                ' '''''''''''''''''''''''''''''''Arbeitsinfos

                If BaseUser.title = "" Then
                    g = g.Replace("@@" & UseBUText & "title ", BaseUser.title)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "title")
                End If

                g = g.Replace("@@" & UseBUText & "title", BaseUser.title)
                g = g.Replace("##" & UseBUText & "title", BaseUser.title)

                If BaseUser.preferredLanguage = "" Then
                    g = g.Replace("@@" & UseBUText & "preferredLanguage ", BaseUser.preferredLanguage)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "preferredLanguage")
                End If

                g = g.Replace("@@" & UseBUText & "preferredLanguage", BaseUser.preferredLanguage)
                g = g.Replace("##" & UseBUText & "preferredLanguage", BaseUser.preferredLanguage)

                If BaseUser.departmentNumber = "" Then
                    g = g.Replace("@@" & UseBUText & "departmentNumber ", BaseUser.departmentNumber)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "departmentNumber")
                End If

                g = g.Replace("@@" & UseBUText & "departmentNumber", BaseUser.departmentNumber)
                g = g.Replace("##" & UseBUText & "departmentNumber", BaseUser.departmentNumber)

                If BaseUser.destinationIndicator = "" Then
                    g = g.Replace("@@" & UseBUText & "destinationIndicator ", BaseUser.destinationIndicator)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "destinationIndicator")
                End If

                g = g.Replace("@@" & UseBUText & "destinationIndicator", BaseUser.destinationIndicator)
                g = g.Replace("##" & UseBUText & "destinationIndicator", BaseUser.destinationIndicator)

                ' Abteilungssplit
                Dim BUDepartent() As String = Split(BaseUser.department, mySettings.INI_SepArray, , CompareMethod.Text)

                ' The department was split on INI_SepArray with text comparison, and each part is
                ' trimmed here. 'Sales / EMEA' with separator '/' gives Sales and EMEA. Splitting
                ' an empty string yields a single empty element, so BUDepartent(0) exists in that
                ' case.
                For i = 0 To BUDepartent.Length - 1
                    BUDepartent(i) = BUDepartent(i).Trim
                Next

                ' An empty department clears the spaced and ## forms of department0, department1
                ' and department. It also hands each bare name to ReplaceHashNumber.
                If BaseUser.department = "" Then
                    g = g.Replace("@@" & UseBUText & "department0 ", BaseUser.department)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "department0")
                    g = ReplaceHashNumber(g, "department0", mySettings)
                    g = g.Replace("@@" & UseBUText & "department1 ", BaseUser.department)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "department1")
                    g = ReplaceHashNumber(g, "department1", mySettings)
                    g = g.Replace("@@" & UseBUText & "department ", BaseUser.department)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "department")
                    g = ReplaceHashNumber(g, "department", mySettings)
                End If

                Try
                    ' A second part fills department1. Parts after the second are not used by any
                    ' token, so 'A/B/C' shows only A and B through the numbered tokens.
                    If BUDepartent.Length > 1 Then
                        g = g.Replace("@@" & UseBUText & "department1", BUDepartent(1))
                        g = g.Replace("##" & UseBUText & "department1", BUDepartent(1))
                    Else
                        ' With a single part there is nothing for department1, so its spaced and
                        ' ## forms take the empty-value path.
                        g = g.Replace("@@" & UseBUText & "department1 ", "")
                        g = ReplaceByType(myExtension, g, "##" & UseBUText & "department1")
                        g = ReplaceHashNumber(g, "department1", mySettings)
                    End If
                Catch ex As Exception

                End Try

                ' Clears any department1 token still present, for example after an exception in
                ' the block above. This has to precede plain department because '@@department'
                ' begins '@@department1'.
                g = g.Replace("@@" & UseBUText & "department1", "")
                g = g.Replace("##" & UseBUText & "department1", "")

                ' department0 gets the first trimmed part; with no separator in the value, that is
                ' the whole trimmed department.
                g = g.Replace("@@" & UseBUText & "department0", BUDepartent(0))
                g = g.Replace("##" & UseBUText & "department0", BUDepartent(0))
                ' Plain department and the #1 and #2 forms receive the full untrimmed value, not
                ' the split parts.
                g = g.Replace("@@" & UseBUText & "department", BaseUser.department)
                g = g.Replace("##" & UseBUText & "department", BaseUser.department)

                g = g.Replace("#1department", BaseUser.department)
                g = g.Replace("#2department", BaseUser.department)

                If BaseUser.company = "" Then
                    g = g.Replace("@@" & UseBUText & "company ", BaseUser.company)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "company")
                End If

                g = g.Replace("@@" & UseBUText & "company", BaseUser.company)
                g = g.Replace("##" & UseBUText & "company", BaseUser.company)

                If BaseUser.manager = "" Then
                    g = g.Replace("@@" & UseBUText & "manager ", BaseUser.manager)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "manager")
                End If

                g = g.Replace("@@" & UseBUText & "manager", BaseUser.manager)
                g = g.Replace("##" & UseBUText & "manager", BaseUser.manager)

                If BaseUser.cn = "" Then
                    g = g.Replace("@@" & UseBUText & "cn ", BaseUser.cn)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "cn")
                End If

                g = g.Replace("@@" & UseBUText & "cn", BaseUser.cn)
                g = g.Replace("##" & UseBUText & "cn", BaseUser.cn)

                If BaseUser.C = "" Then
                    g = g.Replace("@@" & UseBUText & "c ", BaseUser.C)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "C")
                End If

                ' cn and company were replaced earlier because '@@c' begins both of them. '@@CO'
                ' is not touched here, since String.Replace is case-sensitive.
                g = g.Replace("@@" & UseBUText & "c", BaseUser.C)
                g = g.Replace("##" & UseBUText & "C", BaseUser.C)

                If BaseUser.DistinguishedName = "" Then
                    g = g.Replace("@@" & UseBUText & "distinguishedName ", BaseUser.DistinguishedName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "distinguishedName")
                End If

                g = g.Replace("@@" & UseBUText & "distinguishedName", BaseUser.DistinguishedName)
                g = g.Replace("##" & UseBUText & "distinguishedName", BaseUser.DistinguishedName)

                If BaseUser.personalTitle = "" Then
                    g = g.Replace("@@" & UseBUText & "personalTitle ", BaseUser.personalTitle)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "personalTitle")
                End If

                g = g.Replace("@@" & UseBUText & "personalTitle", BaseUser.personalTitle)
                g = g.Replace("##" & UseBUText & "personalTitle", BaseUser.personalTitle)

                If BaseUser.extensionName = "" Then
                    g = g.Replace("@@" & UseBUText & "extensionName ", BaseUser.extensionName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "extensionName")
                End If

                g = g.Replace("@@" & UseBUText & "extensionName", BaseUser.extensionName)
                g = g.Replace("##" & UseBUText & "extensionName", BaseUser.extensionName)

                If BaseUser.employeeType = "" Then
                    g = g.Replace("@@" & UseBUText & "employeeType ", BaseUser.employeeType)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "employeeType")
                End If

                g = g.Replace("@@" & UseBUText & "employeeType", BaseUser.employeeType)
                g = g.Replace("##" & UseBUText & "employeeType", BaseUser.employeeType)

                If BaseUser.msExchAssistantName = "" Then
                    g = g.Replace("@@" & UseBUText & "msExchAssistantName ", BaseUser.msExchAssistantName)
                    g = ReplaceByType(myExtension, g, "##" & UseBUText & "msExchAssistantName")
                End If

                g = g.Replace("@@" & UseBUText & "msExchAssistantName", BaseUser.msExchAssistantName)
                g = g.Replace("##" & UseBUText & "msExchAssistantName", BaseUser.msExchAssistantName)


                ' Profile directory
                '********************************************************************************************

                Dim ProfileDirect As String = PathForSave
                ' Spaces become %20 and backslashes become forward slashes, so a PathForSave of
                ' C:\My Files\ is inserted as C:/My%20Files/.
                ProfileDirect = ProfileDirect.Replace(" ", "%20").Replace("\", "/")

                ' Profile tokens have no empty-value handling. '@@Profile' does not meet the
                ' earlier '@@profilePath', because Replace compares case-sensitively.
                g = g.Replace("@@" & UseBUText & "Profile", ProfileDirect)
                g = g.Replace("##" & UseBUText & "Profile", ProfileDirect)

                ' Counts down so two-digit slots come first: '@@xData1' is the start of
                ' '@@xData10' to '@@xData19', and '@@xData3' is the start of '@@xData30'.
                ' Replacing slot 1 first would break those longer tokens.
                For i = 30 To 1 Step -1

                    ' BaseUser(i) reads slot i through the CIUser default property; an empty slot
                    ' first has its spaced, ## and hash-number forms cleared.
                    If BaseUser(i) = "" Then

                        ' Slots 2 to 9 also expose up to three semicolon-separated parts as
                        ' xData<i>x0, xData<i>x1 and xData<i>x2.
                        If i = 2 Or _
                            i = 3 Or _
                            i = 4 Or _
                            i = 5 Or _
                            i = 6 Or _
                            i = 7 Or i = 8 Or i = 9 Then

                            Dim ArgX() As String
                            ArgX = BaseUser(i).Split(";"c)
                            ' ReDim Preserve leaves exactly three elements: 'A;B' becomes A, B and
                            ' Nothing, while 'A;B;C;D' is cut down to A, B and C. The loop below
                            ' turns any Nothing into an empty string.
                            ReDim Preserve ArgX(2)
                            For j = 0 To ArgX.Length - 1
                                If ArgX(j) Is Nothing Then
                                    ArgX(j) = String.Empty
                                End If
                            Next

                            ' The parts go x2, x1, x0, each before the whole-slot token, because
                            ' '@@xData2' begins '@@xData2x0'. For an empty slot all three parts
                            ' are empty, so their tokens are removed.
                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x2 ", ArgX(2))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x2")
                            g = ReplaceHashNumber(g, "xData" & i.ToString & "x2", mySettings)

                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x2", ArgX(2))

                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x1 ", ArgX(1))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x1")
                            g = ReplaceHashNumber(g, "xData" & i.ToString & "x1", mySettings)

                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x1", ArgX(1))

                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x0 ", ArgX(0))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x0")
                            g = ReplaceHashNumber(g, "xData" & i.ToString & "x0", mySettings)

                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x0", ArgX(0))

                        End If
                        ' The whole-slot tokens of an empty slot are cleared only after its part
                        ' tokens, keeping the prefix order.
                        g = g.Replace("@@" & UseBUText & "xData" & i.ToString & " ", BaseUser(i))
                        g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString)
                        g = ReplaceHashNumber(g, "xData" & i.ToString, mySettings)

                    End If

                    ' Check DataX x0 - x2
                    If i = 2 Or _
                        i = 3 Or _
                        i = 4 Or _
                        i = 5 Or _
                        i = 6 Or _
                        i = 7 Or i = 8 Or i = 9 Then

                        ' Runs for slots 2 to 9 whatever the value, treating each part on its own.
                        ' 'A;;C' fills x0 with A and x2 with C, and clears x1 through the
                        ' empty-value path.
                        Dim ArgX() As String
                        ArgX = BaseUser(i).Split(";"c)
                        ReDim Preserve ArgX(2)
                        For j = 0 To ArgX.Length - 1
                            If ArgX(j) Is Nothing Then
                                ArgX(j) = String.Empty
                            End If
                        Next

                        ' String.IsNullOrEmpty is used here instead of = "", with the same result
                        ' for Nothing and empty parts.
                        If String.IsNullOrEmpty(ArgX(2)) Then
                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x2 ", ArgX(2))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x2")
                        End If

                        g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x2", ArgX(2))
                        g = g.Replace("##" & UseBUText & "xData" & i.ToString & "x2", ArgX(2))

                        If String.IsNullOrEmpty(ArgX(1)) Then
                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x1 ", ArgX(1))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x1")
                        End If

                        g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x1", ArgX(1))
                        g = g.Replace("##" & UseBUText & "xData" & i.ToString & "x1", ArgX(1))

                        If String.IsNullOrEmpty(ArgX(0)) Then
                            g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x0 ", ArgX(0))
                            g = ReplaceByType(myExtension, g, "##" & UseBUText & "xData" & i.ToString & "x0")
                        End If

                        g = g.Replace("@@" & UseBUText & "xData" & i.ToString & "x0", ArgX(0))
                        g = g.Replace("##" & UseBUText & "xData" & i.ToString & "x0", ArgX(0))

                    End If

                    ' The whole slot value fills the @@ and ## forms, and the unprefixed #1 and #2
                    ' forms, after all part tokens of that slot are gone.
                    g = g.Replace("@@" & UseBUText & "xData" & i.ToString, BaseUser(i))
                    g = g.Replace("##" & UseBUText & "xData" & i.ToString, BaseUser(i))
                    g = g.Replace("#1xData" & i.ToString, BaseUser(i))
                    g = g.Replace("#2xData" & i.ToString, BaseUser(i))

                Next

            End If ' Default ad attributes end

            ' FreeDemo is consumed once. Clearing it and setting Demoversion makes later calls
            ' skip the attribute section for as long as Demoversion stays True. The current call
            ' has already passed that check.
            If FreeDemo Then
                FreeDemo = False
                Demoversion = True
            End If

            ' Chaniges for .txt Format
            If myExtension = myFormat.txt Then
                ' Only for plain text output: each ReplaceFillVarInTXT call must remove at least
                ' one '@@Fill(' (or '@@BUFill(') occurrence, or this loop never ends. InStr uses
                ' binary comparison here, so the search is case-sensitive despite Option Compare
                ' Text.
                Do While InStr(g, "@@" & UseBUText & "Fill(", CompareMethod.Binary) > 0
                    g = ReplaceFillVarInTXT(g)
                Loop
            End If

        Catch ex As Exception
            ' The full exception text is written to the event log as an error. Execution then
            ' falls through to return g with the substitutions made before the failure.
            WriteToEventLog("EditFileAssist Error: " & ex.ToString, EventLogEntryType.Error)
        End Try

        ' Returns the template after every substitution that completed; a Nothing input that
        ' returned early above never reaches this point.
        Return g
    End Function

#End Region

End Module
