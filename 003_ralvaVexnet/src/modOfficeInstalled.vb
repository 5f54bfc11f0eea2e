Imports Microsoft.Win32

Module modOfficeInstalled
    ' Office ist installiert?

    Public Enum MSOfficeComponent
        ''' <summary>
        ''' The values must stay 0 to 4 in this order, because Choose picks the ProgID at position
        ''' nComponent + 1.
        ''' </summary>
        MSAccess = 0
        MSExcel = 1
        MSOutlook = 2
        MSPowerPoint = 3
        MSWord = 4
    End Enum

    ''' <summary>
    ''' Values are the major version numbers of the registry keys; 13 has no member.
    ''' </summary>
    Public Enum MSOfficeVersion 'Versionsschlüssel
        'lt. http://www.datamaxx.de/dm-unise/Info/SonstInfo/versionsschluessel.htm
        Office2003 = 11
        Office2007 = 12
        Office2010 = 14
        Office2013 = 15
        Office2016 = 16
    End Enum

    ''' <summary>
    ''' Überprüft mit Hilfe der Registry, ob eine bestimmte Office-Anwendung installiert ist.
    ''' </summary>
    ''' <param name="nComponent">Gibt an, welche Anwendung überprüft werden soll</param>
    ''' <returns>Ergebnis des Checks</returns>
    ''' <remarks>
    ''' This procedure checks whether the key of the application specified in the parameter
    ''' exists under HKEY_CLASSES_ROOT. If the key cannot be read, the procedure returns true.
    ''' </remarks>
    Public Function OfficeAppInstalled(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        Try
            ' Choose returns Nothing for a value outside 0 to 4, and ToString then throws into the
            ' Catch, which reports True.
            strAppName = Choose(nComponent + 1,
                   "Access.Application",
                   "Excel.Application",
                   "Outlook.Application",
                   "PowerPoint.Application",
                   "Word.Application").ToString
            With Registry.ClassesRoot
                Using rkApp As RegistryKey = .OpenSubKey(strAppName, False)
                    OfficeAppInstalled = rkApp IsNot Nothing
                End Using
            End With
        Catch ex As Exception
            WriteToEventLog("Could not read Office-KEY. Set found to TRUE.", EventLogEntryType.Warning)
            ' When the registry cannot be read, the application is assumed to be present so that
            ' callers carry on.
            OfficeAppInstalled = True
        End Try

    End Function

    ''' <summary>
    ''' ermittelt die Office-Version als MSOfficeVersion
    ''' </summary>
    ''' <param name="nComponent">Welche Anwendung soll untersucht werden (Word, Excel etc.)?</param>
    ''' <returns>MSOfficeVersion</returns>
    ''' <remarks>
    ''' This procedure evaluates the VersionKey of Office.
    ''' If this cannot be found (e.g. counterfeit of Office 2013), the return is Office2003
    ''' </remarks>
    Public Function OfficeVersionInstalled(ByVal nComponent As MSOfficeComponent) As MSOfficeVersion

        Dim strAppName As String
        Dim strVer As String

        Try
            'first get name of RegistryKey
            strAppName = Choose(nComponent + 1,
                        "Access.Application",
                        "Excel.Application",
                        "Outlook.Application",
                        "PowerPoint.Application",
                        "Word.Application").ToString
            'look up registry
            Using rkVer As RegistryKey = Registry.ClassesRoot.OpenSubKey(strAppName & "\CurVer\", False)
            'if no registry key, then set Office2003 and exit
            If rkVer Is Nothing Then Return MSOfficeVersion.Office2003
            'check if value is valid string
            strVer = rkVer.GetValue("").ToString
            ' A missing default value throws on ToString and ends in the Catch, which returns
            ' Office2003.
            If String.IsNullOrEmpty(strVer) Then Return MSOfficeVersion.Office2003
            ' The default value is a ProgID such as "Outlook.Application.16", so the last part
            ' "16" becomes Office2016.
            strVer = strVer.Substring(strVer.LastIndexOf(".") + 1)
            'Check existence of valid string
            If String.IsNullOrEmpty(strVer) Then Return MSOfficeVersion.Office2003
            'Now convert last part to number and give back as MSOfficeVersion
            Return CType(strVer, MSOfficeVersion)
            End Using

        Catch
            WriteToEventLog("Could not read CurVer. Set NOTHING.", EventLogEntryType.Warning)
            Return MSOfficeVersion.Office2003
        End Try

    End Function

    ''' <summary>
    ''' Only Outlook uses a version-bound ProgID here; the others ask for the version-independent
    ''' name. Unlike OfficeAppInstalled there is no Catch, so registry errors reach the caller.
    ''' </summary>
    Public Function OfficeAppInstalled11(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        'Get key of subkey
        strAppName = Choose(nComponent + 1,
               "Access.Application",
               "Excel.Application",
               "Outlook.Application.11",
               "PowerPoint.Application",
               "Word.Application").ToString

        Dim rK As Microsoft.Win32.RegistryKey
        rK = Registry.ClassesRoot
        Using rkApp As RegistryKey = rK.OpenSubKey(strAppName, False)
            Return rkApp IsNot Nothing
        End Using

    End Function

    Public Function OfficeAppInstalled12(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        'Get key of subkey
        strAppName = Choose(nComponent + 1,
               "Access.Application",
               "Excel.Application",
               "Outlook.Application.12",
               "PowerPoint.Application",
               "Word.Application").ToString

        Dim rK As Microsoft.Win32.RegistryKey
        rK = Registry.ClassesRoot
        Using rkApp As RegistryKey = rK.OpenSubKey(strAppName, False)
            Return rkApp IsNot Nothing
        End Using

    End Function

    Public Function OfficeAppInstalled14(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        'Schlüssel des Unterschlüssels holen
        strAppName = Choose(nComponent + 1,
               "Access.Application",
               "Excel.Application",
               "Outlook.Application.14",
               "PowerPoint.Application",
               "Word.Application").ToString

        Dim rK As Microsoft.Win32.RegistryKey
        rK = Registry.ClassesRoot
        Using rkApp As RegistryKey = rK.OpenSubKey(strAppName, False)
            Return rkApp IsNot Nothing
        End Using

    End Function
    Public Function OfficeAppInstalled15(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        'Schlüssel des Unterschlüssels holen
        strAppName = Choose(nComponent + 1,
               "Access.Application",
               "Excel.Application",
               "Outlook.Application.15",
               "PowerPoint.Application",
               "Word.Application").ToString

        Dim rK As Microsoft.Win32.RegistryKey
        rK = Registry.ClassesRoot
        Using rkApp As RegistryKey = rK.OpenSubKey(strAppName, False)
            Return rkApp IsNot Nothing
        End Using

    End Function
    Public Function OfficeAppInstalled16(ByVal nComponent As MSOfficeComponent) As Boolean
        Dim strAppName As String

        'Schlüssel des Unterschlüssels holen
        strAppName = Choose(nComponent + 1,
               "Access.Application",
               "Excel.Application",
               "Outlook.Application.16",
               "PowerPoint.Application",
               "Word.Application").ToString

        Dim rK As Microsoft.Win32.RegistryKey
        rK = Registry.ClassesRoot
        Using rkApp As RegistryKey = rK.OpenSubKey(strAppName, False)
            Return rkApp IsNot Nothing
        End Using

    End Function
    ''' <summary>
    ''' Ermittelt aus der Registry den Eintrag für den Signaturordner der angegebenen Office-Version.
    ''' </summary>
    ''' <param name="nVersion">Welche Office-Version soll untersucht werden?</param>
    ''' <returns>Name des Signaturordners oder Leerstring</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function OfficeInstallPath(ByVal nVersion As MSOfficeVersion) As String
        Dim strAppName As String
        Dim RK As Microsoft.Win32.RegistryKey = Nothing

        ' The enum is joined as its number, so Office2016 reads
        ' "SOFTWARE\Microsoft\Office\16.0\Common\General" below CitrixStartKey.
        strAppName = CitrixStartKey & "SOFTWARE\Microsoft\Office\" & nVersion & ".0\Common\General"
        ' When OtherRegistryPath is set, it replaces CitrixStartKey and the key is read from
        ' HKEY_USERS instead of the current user.
        If Not String.IsNullOrEmpty(OtherRegistryPath) Then
            strAppName = OtherRegistryPath & "SOFTWARE\Microsoft\Office\" & nVersion & ".0\Common\General"
            RK = Registry.Users.OpenSubKey(strAppName, False)
        Else
            RK = Registry.CurrentUser.OpenSubKey(strAppName, False)
        End If

        OfficeInstallPath = ""
        If Not RK Is Nothing Then
            ' Returns the folder name held in Signatures, not a full path, and an empty string
            ' when the key is missing.
            OfficeInstallPath = RK.GetValue("Signatures", "").ToString
            If OfficeInstallPath.Length = 0 Then
                ' Without a Signatures value, an existing Firstrun or SkipOpenAndSaveAsPlace value
                ' means the default name "Signatures".
                OfficeInstallPath = RK.GetValue("Firstrun", "").ToString
                If OfficeInstallPath.Length <> 0 Then OfficeInstallPath = "Signatures"
            End If
            If OfficeInstallPath.Length = 0 Then
                ' Kein Eintrag in Firstrun gefunden, aber es gibt _SkipOpenAndSaveAsPlace_. Dieser ist 1 wenn ein Speicherort für Signaturen gesetzt wurde
                OfficeInstallPath = RK.GetValue("SkipOpenAndSaveAsPlace", "").ToString
                If OfficeInstallPath.Length <> 0 Then OfficeInstallPath = "Signatures"
            End If
            RK.Close()
        End If

    End Function

End Module
