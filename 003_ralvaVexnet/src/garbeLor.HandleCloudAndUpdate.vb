' Decides at startup whether this process should hand over to a copy of CylaVik.exe under the
' user's local application data folder: it returns 0 after starting such a copy, -1 when it
' started nothing, or a positive exit code from the new cloud configuration call. The cloud
' configuration is loaded first, then the version published in the temp update folder is compared
' part by part with the running assembly and, when running from elsewhere, with the local copy's
' file version. That comparison chooses between downloading, starting the existing local copy, or
' doing nothing. Before most launches the shared IniFile path is moved to the local __config
' folder. Option Compare Text makes the string comparisons case-insensitive.
Option Compare Text

Imports System.IO

Partial Module garbeLor

    Private Function HandleCloudAndUpdate() As Integer

        ' useNewApi is module state set here, so later code reading it sees the result of this
        ' check.
        useNewApi = CheckNewApiAvailable()

        If useNewApi Then
            Dim exitCode = GetConfigurationFromCloud_API(False)
            ' Only a positive exit code ends the method here; zero or a negative value falls
            ' through to the update check. The old call path gives no exit code and always
            ' continues.
            If exitCode > 0 Then Return exitCode
        Else
            GetConfigurationFromCloud(False)
        End If

        ' When set, no version is compared and nothing is launched, and -1 is returned.
        If NoCloudUpdate Then
            WriteToEventLog("HandleCloudAndUpdate: NoCloudUpdate = true, exit")
            Return -1
        End If

        ' The local copy lives under %LocalAppData%\cylavik\Executable.
        Dim sHttpPhysicalLocation As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik")
        sHttpPhysicalLocation = System.IO.Path.Combine(sHttpPhysicalLocation, "Executable")

        WriteToEventLog(Application.StartupPath.ToLower() & " --- " & sHttpPhysicalLocation.ToLower())


        ' The first branch runs only when this process runs from somewhere other than the local
        ' folder and a local CylaVik.exe already exists. The Else branch covers both running from
        ' the local folder and having no local copy yet.
        If Application.StartupPath.ToLower <> sHttpPhysicalLocation.ToLower AndAlso File.Exists(System.IO.Path.Combine(sHttpPhysicalLocation, "CylaVik.exe")) Then

            ' The published version is read from the temp folder CylaVik-Cloud-Update.
            Dim sDownloadVersion As String = GetDownloadVersion(System.IO.Path.Combine(System.IO.Path.GetTempPath, "CylaVik-Cloud-Update"))

            Dim aDV() As String = sDownloadVersion.Split(".")

            Dim bFourPartVersion As Boolean = False

            Dim DMajor As Integer = 0
            Dim DMinor As Integer = 0
            Dim DBuild As Integer = 0
            Dim DRevision As Integer = 0

            ' Only a four-part version is compared. With any other count bFourPartVersion stays False, nothing
            ' counts as newer, and the method returns -1. CInt throws on a part that is not
            ' numeric.
            If aDV.Length = 4 Then
                bFourPartVersion = True
                DMajor = CInt(aDV(0))
                DMinor = CInt(aDV(1))
                DBuild = CInt(aDV(2))
                DRevision = CInt(aDV(3))
            End If

            Dim EMajor As Integer = My.Application.Info.Version.Major
            Dim EMinor As Integer = My.Application.Info.Version.Minor
            Dim EBuild As Integer = My.Application.Info.Version.Build
            Dim ERevision As Integer = My.Application.Info.Version.Revision

            Dim bNewVersion As Boolean = False
            If bFourPartVersion Then
                If DMajor <> EMajor Then
                    bNewVersion = DMajor > EMajor
                ElseIf DMinor <> EMinor Then
                    bNewVersion = DMinor > EMinor
                ElseIf DBuild <> EBuild Then
                    bNewVersion = DBuild > EBuild
                ElseIf DRevision > ERevision Then
                    bNewVersion = True
                End If
            End If

            If bNewVersion Then


                ' The download is newer than this process, so the local copy's file version now
                ' decides whether it must be replaced or can be started as is. FilePrivatePart is
                ' the fourth part of the file version.
                Dim FileInfo = FileVersionInfo.GetVersionInfo(System.IO.Path.Combine(sHttpPhysicalLocation, "CylaVik.exe"))

                Dim CIFMajor As Integer = FileInfo.FileMajorPart
                Dim CIFMinor As Integer = FileInfo.FileMinorPart
                Dim CIFBuild As Integer = FileInfo.FileBuildPart
                Dim CIFRevision As Integer = FileInfo.FilePrivatePart

                Dim bNewVersionCI As Boolean = False
                If bNewVersion Then
                    If DMajor <> CIFMajor Then
                        bNewVersionCI = DMajor > CIFMajor
                    ElseIf DMinor <> CIFMinor Then
                        bNewVersionCI = DMinor > CIFMinor
                    ElseIf DBuild <> CIFBuild Then
                        bNewVersionCI = DBuild > CIFBuild
                    ElseIf DRevision > CIFRevision Then
                        bNewVersionCI = True
                    End If
                End If

                If bNewVersionCI Then

                    WriteToEventLog("Need Download newer Version and start at: " & sHttpPhysicalLocation)
                    WriteToEventLog("This Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision)
                    WriteToEventLog("Download Version: " & sDownloadVersion)
                    WriteToEventLog("Executable Path: " & FileInfo.FileVersion)

                    ' On this path the settings file is not redirected before launching. A failed
                    ' download returns -1 without starting anything.
                    If DownloadCylaVik(sHttpPhysicalLocation) Then

                        Dim sStartUp As String = System.IO.Path.Combine(sHttpPhysicalLocation, "CylaVik.exe")

                        Dim param As String = String.Empty
                        ' Every global parameter is passed on followed by a space, then
                        ' /nocloudupdate is appended last and the trailing space trimmed, so
                        ' parameters /a and /b give "/a /b /nocloudupdate".
                        For i As Integer = 0 To sGlobalParameters.Count - 1
                            param &= sGlobalParameters.Item(i) & " "
                        Next

                        param &= "/nocloudupdate"
                        param = param.Trim

                        If String.IsNullOrEmpty(param) Then
                            ' Shell waits at most 1000 ms for the started program to exit and then
                            ' returns; the method reports 0 whether or not that program is still
                            ' running.
                            Shell(sStartUp, AppWinStyle.NormalFocus, True, 1000)
                        Else
                            Shell(sStartUp & " " & param, AppWinStyle.NormalFocus, True, 1000)
                        End If
                        Return 0

                    Else
                        Return -1
                    End If
                Else


                    WriteToEventLog("Newer Version at Executable Path start at: " & sHttpPhysicalLocation)
                    WriteToEventLog("This Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision)
                    WriteToEventLog("Download Version: " & sDownloadVersion)
                    WriteToEventLog("Executable Path: " & FileInfo.FileVersion)

                    Dim sStartUp As String = System.IO.Path.Combine(sHttpPhysicalLocation, "CylaVik.exe")

                    Dim param As String = String.Empty
                    For i As Integer = 0 To sGlobalParameters.Count - 1
                        param &= sGlobalParameters.Item(i) & " "
                    Next

                    param &= "/nocloudupdate"
                    param = param.Trim

                    ' Keeps the current settings path so the file can be carried over to the local
                    ' folder's __config\CylaVik.xml.
                    Dim _inifile = IniFile

                    ' With CreateSignaturesInAzureAsService set, IniFile keeps its value, so the
                    ' copy below never runs because source and target are the same path. Otherwise
                    ' the shared IniFile is changed for the rest of this process to
                    ' %LocalAppData%\cylavik\__config\CylaVik.xml, with the folder created first.
                    If CreateSignaturesInAzureAsService Then
                    Else
                        IniFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
                        IniFile = IO.Path.Combine(IniFile, "__config")
                        Dim ConfigPath = IniFile
                        EnsureDirectoryExist(IniFile)
                        IniFile = IO.Path.Combine(IniFile, "CylaVik.xml")
                    End If

                    WriteToEventLog("CylaVik - Inifile: " & IniFile)

                    ' An existing settings file in the local folder is never overwritten; the old
                    ' one is copied only when the target is missing and the source exists.
                    If Not File.Exists(IniFile) Then
                        If File.Exists(_inifile) Then
                            File.Copy(_inifile, IniFile)
                        End If
                    End If


                    ' Checked again just before launching, since the file could have gone after
                    ' the branch condition was evaluated.
                    If File.Exists(sStartUp) = False Then
                        WriteToEventLog("Not found: " & sStartUp)
                        Return -1
                    End If

                    If String.IsNullOrEmpty(param) Then
                        Shell(sStartUp, AppWinStyle.NormalFocus, True, 1000)
                    Else
                        Shell(sStartUp & " " & param, AppWinStyle.NormalFocus, True, 1000)
                    End If
                    Return 0
                End If
            End If
            ' Reached when the download is not newer than this process or its version is not
            ' four-part, so nothing is started.
            Return -1

        Else

            ' Same version reading and comparison as in the branch above, but no local copy's
            ' version is checked here.
            Dim sDownloadVersion As String = GetDownloadVersion(System.IO.Path.Combine(System.IO.Path.GetTempPath, "CylaVik-Cloud-Update"))

            Dim aDV() As String = sDownloadVersion.Split(".")

            Dim bFourPartVersion As Boolean = False

            Dim DMajor As Integer = 0
            Dim DMinor As Integer = 0
            Dim DBuild As Integer = 0
            Dim DRevision As Integer = 0

            If aDV.Length = 4 Then
                bFourPartVersion = True
                DMajor = CInt(aDV(0))
                DMinor = CInt(aDV(1))
                DBuild = CInt(aDV(2))
                DRevision = CInt(aDV(3))
            End If

            Dim EMajor As Integer = My.Application.Info.Version.Major
            Dim EMinor As Integer = My.Application.Info.Version.Minor
            Dim EBuild As Integer = My.Application.Info.Version.Build
            Dim ERevision As Integer = My.Application.Info.Version.Revision

            Dim bNewVersion As Boolean = False
            If bFourPartVersion Then
                If DMajor <> EMajor Then
                    bNewVersion = DMajor > EMajor
                ElseIf DMinor <> EMinor Then
                    bNewVersion = DMinor > EMinor
                ElseIf DBuild <> EBuild Then
                    bNewVersion = DBuild > EBuild
                ElseIf DRevision > ERevision Then
                    bNewVersion = True
                End If
            End If


            If NoCloudUpdate Then
            Else
                If bNewVersion Then

                    ' The download goes to the local folder, which is also where this process runs
                    ' from when the paths matched. After success the settings file is carried over
                    ' and the local copy started as above; a failed download falls through to the
                    ' log lines below and -1.
                    If DownloadCylaVik(sHttpPhysicalLocation) Then
                        WriteToEventLog("Version updated and will be started")
                        Dim sStartUp As String = System.IO.Path.Combine(sHttpPhysicalLocation, "CylaVik.exe")

                        Dim param As String = String.Empty
                        For i As Integer = 0 To sGlobalParameters.Count - 1
                            param &= sGlobalParameters.Item(i) & " "
                        Next

                        param &= "/nocloudupdate"
                        param = param.Trim

                        Dim _inifile = IniFile

                        If CreateSignaturesInAzureAsService Then
                        Else
                            IniFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
                            IniFile = IO.Path.Combine(IniFile, "__config")
                            Dim ConfigPath = IniFile
                            EnsureDirectoryExist(IniFile)
                            IniFile = IO.Path.Combine(IniFile, "CylaVik.xml")
                        End If

                        WriteToEventLog("CylaVik - Inifile: " & IniFile)

                        If Not File.Exists(IniFile) Then
                            If File.Exists(_inifile) Then
                                File.Copy(_inifile, IniFile)
                            End If
                        End If


                        If File.Exists(sStartUp) = False Then
                            WriteToEventLog("Not found: " & sStartUp)
                            Return -1
                        End If

                        If String.IsNullOrEmpty(param) Then
                            Shell(sStartUp, AppWinStyle.NormalFocus, True, 1000)
                        Else
                            Shell(sStartUp & " " & param, AppWinStyle.NormalFocus, True, 1000)
                        End If
                        Return 0
                    End If
                End If
            End If

            ' Reached when the download is not newer or its download fails; both versions are
            ' logged together.
            WriteToEventLog("No newer Version and nothing at Executable: " & sHttpPhysicalLocation)
            WriteToEventLog("This Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision & " Download Version: " & sDownloadVersion)
        End If
        ' -1 means this method started no other copy.
        Return -1
    End Function


End Module
