' Reads command-line switches into module-level flags and settings, registers a per-user file type
' with an icon taken from the embedded resources, and lists the files in the local open folder.
' ParameterPreCheck walks the arguments in order and returns False as soon as it meets a switch
' that means normal startup should not continue; it returns True only when every argument was
' handled as a flag. ExtractIconFromResource produces the icon path that RegisterFileIcon writes
' into the registry. GetLocalFilesList returns one "name;timestamp" line per listed file for the
' caller to parse.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.mshtml
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Spire.Barcode

Partial Module garbeLor


#Region "Globals"


#Region "Command Line Options"
#End Region

#End Region

    ''' <summary>
    ''' Switches are applied in argument order, so flags set by earlier arguments stay set even when
    ''' a later stop switch returns False. An empty array returns True. Because of Option Compare
    ''' Text, the equality tests here are case-insensitive.
    ''' </summary>
    Private Function ParameterPreCheck(s() As String) As Boolean
        Dim temp As String

        For i = 0 To s.Length - 1
            temp = s(i)

            If temp.ToLower = "/?" Then
                Return False
            End If

            If temp.ToLower = "/info" Then
                Return False
            End If

            ' /config turns on forced debugging and logs before stopping, unlike the other stop
            ' switches, which return without side effects.
            If temp.ToLower = "/config" Then
                ForceDebug = True
                WriteToEventLog("Config...", EventLogEntryType.Information)
                Return False
            End If

            ' /islocal and /istestsystem only set their flag, so they are kept out of the chain
            ' below.
            If temp.ToLower = "/islocal" Then
                isLocal = True
            ElseIf temp.ToLower = "/istestsystem" Then
                isConnectTestSystem = True
            Else
#Region "CX"

                If temp.ToLower = "/word" Then
                    Return False
                End If

                If temp.ToLower = "/admin" Then
                    Return False
                End If

                If temp.ToLower = "/autoadmin" Then
                    Return False
                End If

                If temp.ToLower = "/auth" Then
                    Return False
                End If

                If temp.ToLower = "/edit" Then
                    Return False
                End If

                If temp.ToLower = "/editc" Then
                    Return False
                End If

                If temp.ToLower = "/pfconfig" Then
                    Return False
                End If

                If temp.ToLower = "/pfimport" Then
                    Return False
                End If

                If temp.ToLower = "/pfautoimport" Then
                    Return False
                End If

#End Region

                ' The three "only" switches are mutually exclusive: each clears the other two and
                ' skips the Outlook check. If several are given, the last one wins.
                If temp.ToLower = "/owaonly" Then
                    OnlyKerioSet = False
                    OnlyCloudSet = False
                    OnlyOWASet = True
                    IgnoreOutlookCheck = True
                    If DebugMode Then WriteToEventLog("OnlyOWASet= " & OnlyOWASet, EventLogEntryType.Information)
                ElseIf temp.ToLower = "/cloudonly" Then
                    OnlyKerioSet = False
                    OnlyCloudSet = True
                    OnlyOWASet = False
                    IgnoreOutlookCheck = True
                    If DebugMode Then WriteToEventLog("OnlyCloudSet= " & OnlyCloudSet, EventLogEntryType.Information)
                ElseIf temp.ToLower = "/kerioonly" Then
                    OnlyKerioSet = True
                    OnlyCloudSet = False
                    OnlyOWASet = False
                    IgnoreOutlookCheck = True
                    If DebugMode Then WriteToEventLog("OnlyKerioSet= " & OnlyKerioSet, EventLogEntryType.Information)
                ElseIf temp.ToLower = "/createxml" Then
                    CreateUserXMLFile = True
                ElseIf temp.ToLower = "/ews" Then
                    UseOnlyEWS = True
                ElseIf temp.ToLower = "/dodaa" Then
                    mySettings.INI_DetectAccountAutomatic = True
                ElseIf temp.ToLower = "/nodaa" Then
                    mySettings.INI_DetectAccountAutomatic = False
                ElseIf InStr(temp.ToLower, "/domain:") > 0 Then
                    Dim start = InStr(temp.ToLower, "/domain:")
                    OtherDomain = Mid(temp, start + 8)
                    If DebugMode Then WriteToEventLog("OtherDomain= " & OtherDomain, EventLogEntryType.Information)
                ElseIf InStr(temp.ToLower, "/group:") > 0 Then
                    Dim start = InStr(temp.ToLower, "/group:")
                    Dim group As String = Mid(temp, start + 7)

                    If mySettings.INI_UseActiveDirectory Then
                        If DebugMode Then WriteToEventLog("GetADGroupMembers", EventLogEntryType.Information)
                        GroupMembers = GetADGroupMembers(group)
                    Else
                        If DebugMode Then WriteToEventLog("GetDBGroupMembers", EventLogEntryType.Information)
                        GroupMembers = GetDBGroupMembers(group)
                    End If


                    If DebugMode Then WriteToEventLog("Groupmembers of " & group & " Count: " & GroupMembers.Count, EventLogEntryType.Information)
                End If
            End If
        Next


        Return True
    End Function

    ''' <summary>
    ''' The existing icon file under the common application data folder is reused without being
    ''' overwritten. Only when it is missing is the embedded icon written there.
    ''' </summary>
    Private Function ExtractIconFromResource() As String
        Try
            Dim iconPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ci-icon_sw.ico")  ' Speicherort der Icon-Datei
            If File.Exists(iconPath) Then Return iconPath
            ' The Return happens inside Using, so the stream is closed and the icon flushed before
            ' the caller receives the path.
            Using fileStream As New FileStream(iconPath, FileMode.Create)
                My.Resources.ci_icon_sw.Save(fileStream)
                Return iconPath
            End Using
        Catch ex As Exception
            ' Fehlerbehandlung
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Per-user registration under HKCU\SOFTWARE\Classes. The extension key's default value names a
    ''' second key (description), and that key's DefaultIcon subkey holds the icon path. Any
    ''' exception makes the function return False.
    ''' </summary>
    Private Function RegisterFileIcon(fileExt As String, description As String, iconPath As String) As Boolean
        ' Öffnen des Registry-Hauptschlüssels

        Try
            Dim classesKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\" & fileExt, True)
            If classesKey IsNot Nothing Then

                ' An existing extension key only has its default value corrected. Content Type and
                ' PerceivedType are written only when the key is newly created.
                If CStr(classesKey.GetValue("")) <> description Then
                    classesKey.SetValue("", description)
                End If

            Else
                classesKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Classes\" & fileExt, RegistryKeyPermissionCheck.Default)

                classesKey.SetValue("", description)
                classesKey.SetValue("Content Type", "text/plain")
                classesKey.SetValue("PerceivedType", "text")

            End If

            ' Dateityp zuweisen
            classesKey.Close()
            classesKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\" & description, True)

            If classesKey Is Nothing Then
                ' When the description key is new, the icon path is stored with surrounding
                ' quotes.
                classesKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Classes\" & description, RegistryKeyPermissionCheck.Default)
                classesKey.SetValue("", description)

                ' Icon für den Dateityp festlegen
                classesKey.Close()
                classesKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Classes\" & description & "\DefaultIcon", RegistryKeyPermissionCheck.Default)
                classesKey.SetValue("", """" & iconPath & """") ' Pfad zur Icon-Datei (kann auch über Anführungszeichen eingefügt werden)
            Else
                ' Icon für den Dateityp festlegen
                classesKey.Close()
                classesKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\" & description & "\DefaultIcon", True)
                If classesKey Is Nothing Then
                    classesKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Classes\" & description & "\DefaultIcon", RegistryKeyPermissionCheck.Default)
                End If

                ' GetValue falls back to description when DefaultIcon has no default value, so a
                ' missing value always compares unequal and gets written. The comparison ignores
                ' case. This branch stores the path without quotes.
                If CStr(classesKey.GetValue("", description)).ToLower <> iconPath.ToLower Then
                    classesKey.SetValue("", iconPath) ' Pfad zur Icon-Datei (kann auch über Anführungszeichen eingefügt werden)
                End If

            End If

            classesKey.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string when PathForOpen does not exist. Otherwise each listed file gives
    ''' one line ending in a newline, including the last. Each line holds the file name, a
    ''' semicolon, and the UTC last-write time as day.month.year hour:minute:second, zero-padded to
    ''' 2, 2, 4, 2, 2 and 2 digits.
    ''' </summary>
    Public Function GetLocalFilesList() As String
        Dim folderPath As String = PathForOpen

        If Directory.Exists(folderPath) Then
            Dim di As New DirectoryInfo(folderPath)
            Dim aryList As New List(Of String)
            ' A three-letter pattern such as "*.htm" also matches longer extensions like ".html"
            ' in .NET. Each htm and txt file is passed to OpenFile before it is listed.
            For Each fi As FileInfo In di.GetFiles("*.htm")

                OpenFile(fi.FullName)

                aryList.Add(fi.Name & ";" & fi.LastWriteTimeUtc.Day.ToString("00") & "." & fi.LastWriteTimeUtc.Month.ToString("00") & "." & fi.LastWriteTimeUtc.Year.ToString("0000") & " " & fi.LastWriteTimeUtc.Hour.ToString("00") & ":" & fi.LastWriteTimeUtc.Minute.ToString("00") & ":" & fi.LastWriteTimeUtc.Second.ToString("00"))
            Next fi

            For Each fi As FileInfo In di.GetFiles("*.txt")
                OpenFile(fi.FullName)
                aryList.Add(fi.Name & ";" & fi.LastWriteTimeUtc.Day.ToString("00") & "." & fi.LastWriteTimeUtc.Month.ToString("00") & "." & fi.LastWriteTimeUtc.Year.ToString("0000") & " " & fi.LastWriteTimeUtc.Hour.ToString("00") & ":" & fi.LastWriteTimeUtc.Minute.ToString("00") & ":" & fi.LastWriteTimeUtc.Second.ToString("00"))
            Next fi

            For Each fi As FileInfo In di.GetFiles("*.xml")
                ' newtonsoft.json.xml and files starting with "uxml_" are left out of the list.
                If fi.Name.ToLower = "newtonsoft.json.xml" OrElse fi.Name.ToLower.StartsWith("uxml_") Then
                    ' Skip this, do nothing here
                    Continue For
                End If
                aryList.Add(fi.Name & ";" & fi.LastWriteTimeUtc.Day.ToString("00") & "." & fi.LastWriteTimeUtc.Month.ToString("00") & "." & fi.LastWriteTimeUtc.Year.ToString("0000") & " " & fi.LastWriteTimeUtc.Hour.ToString("00") & ":" & fi.LastWriteTimeUtc.Minute.ToString("00") & ":" & fi.LastWriteTimeUtc.Second.ToString("00"))
            Next fi

            ' Only one level of subfolders is scanned, and __ews-mode is skipped. Subfolder
            ' entries are listed as "folder\file".
            For Each di2 As DirectoryInfo In di.GetDirectories
                Try
                    If di2.Name.ToLower = "__ews-mode" Then Continue For

                    For Each fi As FileInfo In di2.GetFiles
                        Try
                            ' A file is listed only if Image.FromFile can load it. Files that fail
                            ' to load, and .db files, are dropped silently by the empty Catch, so
                            ' the subfolder part of the list holds images only.
                            If fi.Extension.ToLower = ".db" Then Continue For

                            Dim im As Image = Image.FromFile(fi.FullName)
                            im.Dispose()
                            Dim s = fi.FullName.Substring(folderPath.Length).Replace("\", "/")
                            aryList.Add(di2.Name & "\" & fi.Name & ";" & fi.LastWriteTimeUtc.Day.ToString("00") & "." & fi.LastWriteTimeUtc.Month.ToString("00") & "." & fi.LastWriteTimeUtc.Year.ToString("0000") & " " & fi.LastWriteTimeUtc.Hour.ToString("00") & ":" & fi.LastWriteTimeUtc.Minute.ToString("00") & ":" & fi.LastWriteTimeUtc.Second.ToString("00"))
                        Catch ex As Exception

                        End Try
                    Next fi

                Catch ex As Exception

                End Try
            Next

            ' The lines are joined in the order collected: htm, then txt, then xml, then subfolder
            ' images.
            Dim sJoined As String = String.Empty
            For x = 0 To aryList.Count - 1
                sJoined &= aryList(x) & Environment.NewLine
            Next
            Return sJoined
        End If
        Return String.Empty
    End Function
End Module
