' Initializes the module's run-wide state from mySettings, converts recently written HTML
' signature files to RTF, applies per-version Outlook registry settings for Office 2003 through
' 2016, and parses the /output:, /baseuser: and /user: arguments. Option Compare Text makes = and
' <> string comparisons in this file case-insensitive, while the InStr calls below ask for binary
' comparison explicitly. The LetsDoOffice routines share module flags: FoundAndSetAlreadyDone
' records that some version reached the settings branch, and ImagePathAlreadyChanged and
' Add_Not_Defined__AlreadyChanged make their steps run at most once however many versions get
' there. InitMe fills fields these routines read, such as DebugMode, DisallowUserChanges and
' SetregistryKeyToSignatures, so it has to run before them.
Option Compare Text

Imports System.IO
Imports SautinSoft

Partial Module garbeLor

    ' External paths -------------------

    ' Handle Non AD User ---------------

    ' Addings --------------------------

    ' Remove and replace ---------------

    ' Change signature if none is set --

    ' Rtf Picture Tag


    Private Sub InitMe()
        ' Copies each INI setting from mySettings into the module fields the rest of the run
        ' reads. The group list is replaced with a new empty list on every call, so entries
        ' collected earlier are dropped.
        AutoCreateGroupList = New List(Of String)
        Automode = mySettings.INI_ModeAuto
        LowerCaseMail = mySettings.INI_LowerCaseMail
        LowerCaseSignature = mySettings.INI_LowerCaseSignature
        ExchangeLanguage = mySettings.INI_ExchangeLanguage
        SetregistryKeyToSignatures = mySettings.INI_SetReg
        Leave_cylaVik_if_No_AD = mySettings.INI_NoAdExit
        noExchAdd = mySettings.INI_NoExchAdd
        use_msExchHomeServerName = mySettings.INI_UseExchHSN
        LoadSaveUnicode = mySettings.INI_UseUnicode
        showSplashScreen = Not mySettings.INI_Nosplash

        DebugMode = mySettings.INI_Debug
        IgnoreOutlookCheck = mySettings.INI_Ioc
        DebugOnlyErrors = mySettings.INI_DebugOnlyErrors
        DisableRoamingSignatures = mySettings.INI_DisableRoamingSignatures
        SetOWA = mySettings.INI_SetOWA

        SetCloud = mySettings.INI_SetCloud
        SetGMail = mySettings.INI_SetGMail

        ShowOnScreenDebug = mySettings.INI_OnScreenDebug
        CreateMacInfoFile = mySettings.INI_4_CreateMacInfoFile
        SetContact = mySettings.INI_4_SetContact

        RemovePictureInOwa = mySettings.INI_RemovePictureInOwa
        LSSTemplateForOwaOnly = mySettings.INI_LSSTemplateForOwaOnly

        DisallowUserChanges = mySettings.INI_DisallowUserChange

        LdapUser = mySettings.INI_LdapUser
        ' LdapPass holds what PassWordEnCrypt returns for the stored setting, not the setting text
        ' itself.
        LdapPass = PassWordEnCrypt(mySettings.INI_LdapPass)
        LdapAuth = mySettings.INI_LdapAuth
        LdapKey = mySettings.INI_LdapKey

        ReplaceBevoreConversionTranslationFile = mySettings.INI_RbcFTT
        ReplaceAfterConversionTranslationFile = mySettings.INI_RacFTT

        ReplaceBevoreConversion = mySettings.INI_Rbc
        ReplaceAfterConversion = mySettings.INI_Rac
        ReplaceAfterConversionFileName = mySettings.INI_Racf

        RtfTag = mySettings.INI_RtfTag

        ' The placeholders in InternLogFile are only substituted when INI_Logfile is non-empty.
        ' Each Replace lowercases the whole path first, so the placeholders match in any case. The
        ' second ToLower also lowercases the inserted temp path, while the account name inserted
        ' last keeps its case.
        If Not String.IsNullOrEmpty(mySettings.INI_Logfile) Then
            InternLogFile = InternLogFile.ToLower.Replace("%temp%", Path.GetTempPath)
            InternLogFile = InternLogFile.ToLower.Replace("%samaccountname%", CurrentUser.sAMAccountName)
        End If

        externalPicturepath = mySettings.INI_ExternalPicturePath
        OtherDomain = mySettings.INI_OtherDomain

        OtherPathForIntern = mySettings.INI_Intern
        OtherPathForSignaturesMain = mySettings.INI_Osp

        RenameTemplate = mySettings.INI_RenameTo
        DatabaseWhileUserNotinAD = mySettings.INI_Addb

        ' useFixedOWASignature only receives the template when the OWA-only flag is set and
        ' otherwise keeps its earlier value. last_NEW_Signature takes the template in every case.
        If mySettings.INI_LSSTemplateForOwaOnly Then
            useFixedOWASignature = mySettings.INI_LSSTemplate
        End If
        last_NEW_Signature = mySettings.INI_LSSTemplate

        OtherDBPath = mySettings.INI_DBPath

        ' Cleared on each initialization so OWA text from an earlier call does not carry over.
        Just_a_OWA_Signature = String.Empty

        ' NoCloudUpdate is read from the settings only when UpdateSetByParameter is False.
        ' Otherwise the value already in NoCloudUpdate stays, so whatever sets
        ' UpdateSetByParameter has to run before InitMe for its value to be kept.
        If Not UpdateSetByParameter Then
            NoCloudUpdate = mySettings.INI_NoCloudUpdate
        End If

    End Sub

#Region "Templates"

#Region "Signatures"

    ''' <summary>
    ''' Converts HTML files in myPath to RTF with the HtmlToRtf component, using Arial 10 and kept
    ''' hyperlinks. A myFile that starts with *.htm, in any case, is treated as a search pattern;
    ''' any other value is taken as one file name.
    ''' </summary>
    Private Sub ConvertHTM2Base64(ByVal myPath As String, ByVal myFile As String)
        If DebugMode Then WriteToEventLog("ConvertHTM2Base64 Path: " & myPath & " File: " & myFile, EventLogEntryType.Information)

        Dim AllMyFiles As New List(Of String)

        If myFile.ToLower.StartsWith("*.htm") Then
            ' Quote characters are stripped before the search. A pattern that makes GetFiles throw
            ' leaves ListOFiles as Nothing, and then nothing is converted.
            myFile = myFile.Replace(Chr(34), "")
            Dim ListOFiles As FileInfo() = Nothing
            Dim di As New IO.DirectoryInfo(myPath)
            Try
                ListOFiles = di.GetFiles(myFile)
            Catch ex As Exception
            End Try

            If ListOFiles IsNot Nothing Then
                For X As Integer = 0 To UBound(ListOFiles)
                    ' Only files written within the last ten minutes are taken. With the cutoff at
                    ' Now minus 10 minutes, a file written 8 minutes ago passes and one written 11
                    ' minutes ago is skipped.
                    If ListOFiles(X).LastWriteTime >= Now.AddMinutes(-10) Then
                        AllMyFiles.Add(ListOFiles(X).Name)
                    End If
                Next
            End If
        Else
            AllMyFiles.Add(myFile)
        End If

        For X As Integer = 0 To AllMyFiles.Count - 1
            ' Paths are built as myPath, a backslash and the name. The first name with no existing
            ' file ends the whole method, so later names in the list are not converted.
            If Not File.Exists(myPath & "\" & AllMyFiles.Item(X)) Then Exit Sub

            Dim h2r As New HtmlToRtf
            If h2r IsNot Nothing Then
                h2r.Serial = "YOUR-HTMLTORTF-SERIAL"

                h2r.PreserveHyperlinks = True

                h2r.FontFace = SautinSoft.HtmlToRtf.eFontFace.f_Arial
                h2r.FontSize = 10

                h2r.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Rtf
                ' The directory, not a file name, is passed as the output target, so the result is
                ' written next to the source.
                h2r.ConvertFile(myPath & "\" & AllMyFiles.Item(X), myPath)

            End If

        Next
    End Sub


    ''' <summary>
    ''' Follows the same steps as ConvertHTM2Base64. A *.htm pattern is expanded to the files
    ''' written in the last ten minutes; otherwise the single name is used. Each file is then
    ''' converted to RTF in myPath with Arial 10 and kept hyperlinks, and the method stops at the
    ''' first missing file.
    ''' </summary>
    Private Sub StartConvertHTMtoRTF(ByVal myPath As String, ByVal myFile As String)
        If DebugMode Then WriteToEventLog("StartConvertHTMtoRTF Path: " & myPath & " File: " & myFile, EventLogEntryType.Information)

        Dim AllMyFiles As New List(Of String)

        If myFile.ToLower.StartsWith("*.htm") Then
            myFile = myFile.Replace(Chr(34), "")
            Dim ListOFiles As FileInfo() = Nothing
            Dim di As New IO.DirectoryInfo(myPath)
            Try
                ListOFiles = di.GetFiles(myFile)
            Catch ex As Exception
            End Try

            If ListOFiles IsNot Nothing Then
                For X As Integer = 0 To UBound(ListOFiles)
                    ' Same ten-minute cutoff as in ConvertHTM2Base64: files written earlier are
                    ' ignored even if they match the pattern.
                    If ListOFiles(X).LastWriteTime >= Now.AddMinutes(-10) Then
                        AllMyFiles.Add(ListOFiles(X).Name)
                    End If
                Next
            End If
        Else
            AllMyFiles.Add(myFile)
        End If

        For X As Integer = 0 To AllMyFiles.Count - 1
            ' A missing file ends the method rather than being skipped, so names after it in
            ' AllMyFiles are left unconverted.
            If Not File.Exists(myPath & "\" & AllMyFiles.Item(X)) Then Exit Sub

            Dim h2r As New HtmlToRtf
            If h2r IsNot Nothing Then
                h2r.Serial = "YOUR-HTMLTORTF-SERIAL"

                h2r.PreserveHyperlinks = True

                h2r.FontFace = SautinSoft.HtmlToRtf.eFontFace.f_Arial
                h2r.FontSize = 10


                h2r.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.Rtf
                h2r.ConvertFile(myPath & "\" & AllMyFiles.Item(X), myPath)

            End If


        Next
    End Sub

#End Region

    ''' <summary>
    ''' Returns the Office major version numbers whose install path is non-empty, always in the
    ''' ascending order 11, 12, 14, 15, 16, with no check for 13. With only 2010 and 2016 installed
    ''' the result is {14, 16}; with none installed it is an empty list.
    ''' </summary>
    Private Function PreCheckVersion() As List(Of Integer)
        If DebugMode Then WriteToEventLog("PreCheckVersions Exist", EventLogEntryType.Information)
        Dim Builds As New List(Of Integer)

        If Not String.IsNullOrEmpty(OfficeInstallPath(MSOfficeVersion.Office2003)) Then
            Builds.Add(11)
        End If
        If Not String.IsNullOrEmpty(OfficeInstallPath(MSOfficeVersion.Office2007)) Then
            Builds.Add(12)
        End If

        If Not String.IsNullOrEmpty(OfficeInstallPath(MSOfficeVersion.Office2010)) Then
            Builds.Add(14)
        End If
        If Not String.IsNullOrEmpty(OfficeInstallPath(MSOfficeVersion.Office2013)) Then
            Builds.Add(15)
        End If
        If Not String.IsNullOrEmpty(OfficeInstallPath(MSOfficeVersion.Office2016)) Then
            Builds.Add(16)
        End If

        For X As Integer = 0 To Builds.Count - 1
            If DebugMode Then WriteToEventLog("PreCheckVersions found: " & Builds(X), EventLogEntryType.Information)
        Next

        Return Builds
    End Function

#Region "MSOffice Signatures"

#Region "2K16"

    ''' <summary>
    ''' Configures Outlook 2016 under version key 16.0 when an install path is found. With
    ''' RegValuesOnly True, AndAlso skips WriteToRegistry2K3 and the settings branch runs directly.
    ''' With False, WriteToRegistry2K3 is called first: a True result leads to the settings branch,
    ''' and False leads to logging only.
    ''' </summary>
    Private Sub LetsDoOffice2K16(ByVal RegValuesOnly As Boolean)
        Dim g As String = OfficeInstallPath(MSOfficeVersion.Office2016)
        If g.Length > 0 Then
            If DebugMode Then WriteToEventLog("Office 2016 found " & g, EventLogEntryType.Information)
            If Not RegValuesOnly AndAlso Not WriteToRegistry2K3(MSOfficeVersion.Office2016) Then
                ' While FoundAndSetAlreadyDone is still False, a failed key write is logged as
                ' information if Outlookversions holds any number below 16, and as an error
                ' otherwise. For example, {14, 16} gives information because 14 < 16, while {16}
                ' alone gives an error.
                If FoundAndSetAlreadyDone = False Then
                    ' Maybe a low Version is there and keys already written
                    Dim BackSword As Boolean = False
                    For X As Integer = 0 To Outlookversions.Count - 1
                        If Outlookversions(X) < 16 Then
                            BackSword = True : Exit For
                        End If
                    Next
                    If BackSword Then
                        If DebugMode Then WriteToEventLog("2K16 Key not found, but Lower Version is available", EventLogEntryType.Information)
                    Else
                        If DebugMode Then WriteToEventLog("2K16 Key not found", EventLogEntryType.Error)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("2K16 Key not found, but FoundAndSetAlreadyDone", EventLogEntryType.Information)
                End If
            Else
                ' Raised before the steps below, so later version routines whose key write fails
                ' log at information level instead of error.
                FoundAndSetAlreadyDone = True
                If SetregistryKeyToSignatures Then
                    Try
                        ' A failure here is logged even without DebugMode, and the remaining
                        ' settings still run.
                        SetCommonGeneralSignatures(MSOfficeVersion.Office2016)
                    Catch
                        WriteToEventLog("2016 Key not set SIGNATURES", EventLogEntryType.Error)
                    End Try
                End If

                If mySettings.INI_SetFonts Then WriteFontsToRegistry("16.0")

                ' The 2016 and 2013 routines take the send-pictures choice from
                ' INI_Office2013SendPicturesWithDocument and either set or clear the value. The
                ' 2010 and older routines only clear it, and only when
                ' INI_DeleteRegKeySendPicturesWithDocument is set.
                If mySettings.INI_Office2013SendPicturesWithDocument Then
                    MakeSureOfficeSendPictures("16.0")
                Else
                    Clear_DeleteRegKeySendPicturesWithDocument("16.0")
                End If

                ' Only the 2016 routine handles the roaming-signatures toggle, setting or clearing
                ' it for 16.0.
                If DisableRoamingSignatures Then
                    DisableRoamingSignaturesTemporaryToggle("16.0")
                Else
                    Clear_DisableRoamingSignaturesTemporaryToggle("16.0")
                End If

                ' AddImagePath is compared case-insensitively under Option Compare Text. The
                ' shared ImagePathAlreadyChanged flag is raised before the two calls, so while it
                ' stays set they run at most once across all version routines, even if one of them
                ' throws.
                If AddImagePath <> String.Empty Then
                    If Not ImagePathAlreadyChanged Then
                        ImagePathAlreadyChanged = True
                        AddImagePath2HTM()
                        AddImagePath2RTF()
                    End If
                End If

                ' The same once-only guard applies to CheckNotDefinedSignature, through
                ' Add_Not_Defined__AlreadyChanged.
                If Add_Not_Defined_Signature Then
                    If Not Add_Not_Defined__AlreadyChanged Then
                        Add_Not_Defined__AlreadyChanged = True
                        CheckNotDefinedSignature()
                    End If
                End If

                ' Every version that reaches this branch gets exactly one of the two user-change
                ' calls, with its own key, 16.0 here.
                If Not DisallowUserChanges Then
                    AllowUserChange_XP_2K3("16.0")
                Else
                    DisallowUserChange_XP_2K3("16.0")
                End If

            End If
        Else
            If DebugMode Then WriteToEventLog("Office 2016 not found", EventLogEntryType.Information)
        End If
    End Sub

#End Region


#Region "2K13"

    ''' <summary>
    ''' Follows the 2016 flow for Office 2013, with key 15.0 and threshold 15, but without the
    ''' roaming-signatures toggle.
    ''' </summary>
    Private Sub LetsDoOffice2K13(ByVal RegValuesOnly As Boolean)
        Dim g As String = OfficeInstallPath(MSOfficeVersion.Office2013)
        If g.Length > 0 Then
            If DebugMode Then WriteToEventLog("Office 2013 found " & g, EventLogEntryType.Information)
            If Not RegValuesOnly AndAlso Not WriteToRegistry2K3(MSOfficeVersion.Office2013) Then
                If FoundAndSetAlreadyDone = False Then
                    ' Maybe a low Version is there and keys already written
                    Dim BackSword As Boolean = False
                    For X As Integer = 0 To Outlookversions.Count - 1
                        ' Any Outlook version below 15, such as 14 or 12, makes a failed 2013 key
                        ' write informational.
                        If Outlookversions(X) < 15 Then
                            BackSword = True : Exit For
                        End If
                    Next
                    If BackSword Then
                        If DebugMode Then WriteToEventLog("2K13 Key not found, but Lower Version is available", EventLogEntryType.Information)
                    Else
                        If DebugMode Then WriteToEventLog("2K13 Key not found", EventLogEntryType.Error)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("2K13 Key not found, but FoundAndSetAlreadyDone", EventLogEntryType.Information)
                End If
            Else
                FoundAndSetAlreadyDone = True
                If SetregistryKeyToSignatures Then
                    Try
                        SetCommonGeneralSignatures(MSOfficeVersion.Office2013)
                    Catch
                        WriteToEventLog("2013 Key not set SIGNATURES", EventLogEntryType.Error)
                    End Try
                End If

                If mySettings.INI_SetFonts Then WriteFontsToRegistry("15.0")

                ' As for 2016, the setting named for 2013 decides whether the send-pictures value
                ' is set or cleared.
                If mySettings.INI_Office2013SendPicturesWithDocument Then
                    MakeSureOfficeSendPictures("15.0")
                Else
                    Clear_DeleteRegKeySendPicturesWithDocument("15.0")
                End If

                If AddImagePath <> String.Empty Then
                    If Not ImagePathAlreadyChanged Then
                        ImagePathAlreadyChanged = True
                        AddImagePath2HTM()
                        AddImagePath2RTF()
                    End If
                End If

                If Add_Not_Defined_Signature Then
                    If Not Add_Not_Defined__AlreadyChanged Then
                        Add_Not_Defined__AlreadyChanged = True
                        CheckNotDefinedSignature()
                    End If
                End If

                If Not DisallowUserChanges Then
                    AllowUserChange_XP_2K3("15.0")
                Else
                    DisallowUserChange_XP_2K3("15.0")
                End If

            End If
        Else
            If DebugMode Then WriteToEventLog("Office 2013 not found", EventLogEntryType.Information)
        End If
    End Sub

#End Region

#Region "2K10"

    ''' <summary>
    ''' Handles Office 2010 with key 14.0 and threshold 14. The send-pictures value is never set
    ''' here, only cleared when INI_DeleteRegKeySendPicturesWithDocument is on.
    ''' </summary>
    Private Sub LetsDoOffice2K10(ByVal RegValuesOnly As Boolean)
        Dim g As String = OfficeInstallPath(MSOfficeVersion.Office2010)
        If g.Length > 0 Then
            If DebugMode Then WriteToEventLog("Office 2010 found " & g, EventLogEntryType.Information)
            If Not RegValuesOnly AndAlso Not WriteToRegistry2K3(MSOfficeVersion.Office2010) Then
                If FoundAndSetAlreadyDone = False Then
                    ' Maybe a low Version is there and keys already written
                    Dim BackSword As Boolean = False
                    For X As Integer = 0 To Outlookversions.Count - 1
                        ' With Outlookversions {12, 14}, the 12 makes a failed 2010 key write
                        ' informational.
                        If Outlookversions(X) < 14 Then
                            BackSword = True : Exit For
                        End If
                    Next
                    If BackSword Then
                        If DebugMode Then WriteToEventLog("2K10 Key not found, but Lower Version is available", EventLogEntryType.Information)
                    Else
                        If DebugMode Then WriteToEventLog("2K10 Key not found", EventLogEntryType.Error)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("2K10 Key not found, but FoundAndSetAlreadyDone", EventLogEntryType.Information)
                End If
            Else
                FoundAndSetAlreadyDone = True
                If SetregistryKeyToSignatures Then
                    Try
                        SetCommonGeneralSignatures(MSOfficeVersion.Office2010)
                    Catch
                        WriteToEventLog("2010 Key not set SIGNATURES", EventLogEntryType.Error)
                    End Try
                End If

                If mySettings.INI_SetFonts Then WriteFontsToRegistry("14.0")

                ' There is no else path: with the flag off, the existing send-pictures value under
                ' 14.0 is left as it is.
                If mySettings.INI_DeleteRegKeySendPicturesWithDocument Then Clear_DeleteRegKeySendPicturesWithDocument("14.0")

                If AddImagePath <> String.Empty Then
                    If Not ImagePathAlreadyChanged Then
                        ImagePathAlreadyChanged = True
                        AddImagePath2HTM()
                        AddImagePath2RTF()
                    End If
                End If

                If Add_Not_Defined_Signature Then
                    If Not Add_Not_Defined__AlreadyChanged Then
                        Add_Not_Defined__AlreadyChanged = True
                        CheckNotDefinedSignature()
                    End If
                End If

                If Not DisallowUserChanges Then
                    AllowUserChange_XP_2K3("14.0")
                Else
                    DisallowUserChange_XP_2K3("14.0")
                End If

            End If
        Else
            If DebugMode Then WriteToEventLog("Office 2010 not found", EventLogEntryType.Information)
        End If
    End Sub

#End Region

#Region "2K7"

    ''' <summary>
    ''' Handles Office 2007 with key 12.0 and threshold 12; otherwise identical to the 2010 routine.
    ''' </summary>
    Private Sub LetsDoOffice2K7(ByVal RegValuesOnly As Boolean)
        Dim g As String = OfficeInstallPath(MSOfficeVersion.Office2007)
        If g.Length > 0 Then
            If DebugMode Then WriteToEventLog("Office 2007 found " & g, EventLogEntryType.Information)
            If Not RegValuesOnly AndAlso Not WriteToRegistry2K3(MSOfficeVersion.Office2007) Then
                If FoundAndSetAlreadyDone = False Then
                    ' Maybe a low Version is there and keys already written
                    Dim BackSword As Boolean = False
                    For X As Integer = 0 To Outlookversions.Count - 1
                        ' With Outlookversions {11, 12}, the 11 makes a failed 2007 key write
                        ' informational.
                        If Outlookversions(X) < 12 Then
                            BackSword = True : Exit For
                        End If
                    Next
                    If BackSword Then
                        If DebugMode Then WriteToEventLog("2K7 Key not found, but Lower Version is available", EventLogEntryType.Information)
                    Else
                        If DebugMode Then WriteToEventLog("2K7 Key not found", EventLogEntryType.Error)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("2K7 Key not found, but FoundAndSetAlreadyDone", EventLogEntryType.Information)
                End If
            Else
                FoundAndSetAlreadyDone = True
                If SetregistryKeyToSignatures Then
                    Try
                        SetCommonGeneralSignatures(MSOfficeVersion.Office2007)
                    Catch
                        WriteToEventLog("2007 Key not set SIGNATURES", EventLogEntryType.Error)
                    End Try
                End If
                If mySettings.INI_SetFonts Then WriteFontsToRegistry("12.0")

                If mySettings.INI_DeleteRegKeySendPicturesWithDocument Then Clear_DeleteRegKeySendPicturesWithDocument("12.0")

                If AddImagePath <> String.Empty Then
                    If Not ImagePathAlreadyChanged Then
                        ImagePathAlreadyChanged = True
                        AddImagePath2HTM()
                        AddImagePath2RTF()
                    End If
                End If

                If Add_Not_Defined_Signature Then
                    If Not Add_Not_Defined__AlreadyChanged Then
                        Add_Not_Defined__AlreadyChanged = True
                        CheckNotDefinedSignature()
                    End If
                End If

                If Not DisallowUserChanges Then
                    AllowUserChange_XP_2K3("12.0")
                Else
                    DisallowUserChange_XP_2K3("12.0")
                End If

            End If
        Else
            If DebugMode Then WriteToEventLog("Office 2007 not found", EventLogEntryType.Information)
        End If
    End Sub

#End Region

#Region "2K3"

    ''' <summary>
    ''' Handles Office 2003 with key 11.0, following the same steps as the 2007 and 2010 routines.
    ''' </summary>
    Private Sub LetsDoOffice2K3(ByVal RegValuesOnly As Boolean)
        Dim g As String = OfficeInstallPath(MSOfficeVersion.Office2003)
        If g.Length > 0 Then
            If DebugMode Then WriteToEventLog("Office 2003 found " & g, EventLogEntryType.Information)
            If Not RegValuesOnly AndAlso Not WriteToRegistry2K3(MSOfficeVersion.Office2003) Then
                If FoundAndSetAlreadyDone = False Then
                    ' Maybe a low Version is there and keys already written
                    Dim BackSword As Boolean = False
                    For X As Integer = 0 To Outlookversions.Count - 1
                        ' Only a number below 11 in Outlookversions avoids the error-level entry.
                        ' With {11, 12} the scan finds nothing, so a failed 2003 key write is
                        ' logged as an error in DebugMode unless FoundAndSetAlreadyDone is already
                        ' set.
                        If Outlookversions(X) < 11 Then
                            BackSword = True : Exit For
                        End If
                    Next
                    If BackSword Then
                        If DebugMode Then WriteToEventLog("2K3 Key not found, but Lower Version is available", EventLogEntryType.Information)
                    Else
                        If DebugMode Then WriteToEventLog("2K3 Key not found", EventLogEntryType.Error)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("2K3 Key not found, but FoundAndSetAlreadyDone", EventLogEntryType.Information)
                End If
            Else
                FoundAndSetAlreadyDone = True
                If SetregistryKeyToSignatures Then
                    Try
                        SetCommonGeneralSignatures(MSOfficeVersion.Office2003)
                    Catch
                        WriteToEventLog("2003 Key not set SIGNATURES", EventLogEntryType.Error)
                    End Try
                End If

                If mySettings.INI_SetFonts Then WriteFontsToRegistry("11.0")

                If mySettings.INI_DeleteRegKeySendPicturesWithDocument Then Clear_DeleteRegKeySendPicturesWithDocument("11.0")

                If AddImagePath <> String.Empty Then
                    If Not ImagePathAlreadyChanged Then
                        ImagePathAlreadyChanged = True
                        AddImagePath2HTM()
                        AddImagePath2RTF()
                    End If
                End If

                If Add_Not_Defined_Signature Then
                    If Not Add_Not_Defined__AlreadyChanged Then
                        Add_Not_Defined__AlreadyChanged = True
                        CheckNotDefinedSignature()
                    End If
                End If

                If Not DisallowUserChanges Then
                    AllowUserChange_XP_2K3("11.0")
                Else
                    DisallowUserChange_XP_2K3("11.0")
                End If

            End If
        Else
            If DebugMode Then WriteToEventLog("Office 2003 not found", EventLogEntryType.Information)
        End If
    End Sub

#End Region

#End Region

#End Region

#Region "GNU Functions"

    ''' <summary>
    ''' Reads /output:, /baseuser: and /user: from the argument array, one switch per element, and
    ''' ignores other elements. The switch text is matched in any case anywhere in the element, and
    ''' the value is everything after it, in its original case.
    ''' </summary>
    Private Sub ParameterOutputCheck(ByVal s() As String)
        'garbeLor /output:C:\Temp /baseuser:%username%
        For X = 0 To s.Length - 1
            Dim a As String = s(X)
            ' /output: is tested first, so an element is only checked for the other switches when
            ' it lacks /output:.
            If InStr(a.ToLower, "/output:", CompareMethod.Binary) > 0 Then
                Dim y As Integer = InStr(a.ToLower, "/output:", CompareMethod.Binary)
                ' InStr is 1-based, so Mid from y + 8 skips the eight characters of /output:. For
                ' /output:C:\Temp, y is 1 and the value is C:\Temp. OtherPathForOutput keeps this
                ' raw text, while PathForSave gets the substitutions.
                OtherPathForOutput = Mid(a, y + 8)
                PathForSave = OtherPathForOutput
                ' OtherUser is read when /output: is handled, so /user: has to appear earlier in
                ' the arguments for its name to replace %samaccountname%. With
                ' /output:X\%samaccountname% /user:abc, the current user's account name is used
                ' instead.
                If String.IsNullOrEmpty(OtherUser) Then
                    ' Each ToLower runs before its Replace, so the finished PathForSave is
                    ' lowercase except for the inserted logon server value.
                    PathForSave = PathForSave.ToLower.Replace("%samaccountname%", CurrentUser.sAMAccountName)
                    PathForSave = PathForSave.ToLower.Replace("%logonserver%", Environ("logonserver"))
                    If DebugMode Then WriteToEventLog("PathForSave CHANGED= " & PathForSave, EventLogEntryType.Information)
                Else
                    PathForSave = PathForSave.ToLower.Replace("%samaccountname%", OtherUser.ToLower)
                    PathForSave = PathForSave.ToLower.Replace("%logonserver%", Environ("logonserver"))
                    If DebugMode Then WriteToEventLog("PathForSave CHANGED= " & PathForSave, EventLogEntryType.Information)
                End If

            ElseIf InStr(a.ToLower, "/baseuser:", CompareMethod.Binary) > 0 Then
                Dim y As Integer = InStr(a.ToLower, "/baseuser:", CompareMethod.Binary)
                ' Mid from y + 10 skips the ten characters of /baseuser:.
                sBaseUserName = Mid(a, y + 10)
                If DebugMode Then WriteToEventLog("ParameterOutputCheck baseuser = " & sBaseUserName, EventLogEntryType.Information)

            ElseIf InStr(a.ToLower, "/user:", CompareMethod.Binary) > 0 Then
                Dim y As Integer = InStr(a.ToLower, "/user:", CompareMethod.Binary)
                ' Mid from y + 6 skips the six characters of /user:, so /user:abc yields abc.
                OtherUser = Mid(a, y + 6)
                ' /user: fills sBaseUserName only while it is empty. Whichever order the two
                ' switches come in, a non-empty /baseuser: value therefore ends up in
                ' sBaseUserName.
                If String.IsNullOrEmpty(sBaseUserName) Then
                    sBaseUserName = OtherUser
                End If
                If DebugMode Then WriteToEventLog("ParameterOutputCheck OtherUser = " & OtherUser, EventLogEntryType.Information)
            End If
        Next
    End Sub

#End Region


End Module
