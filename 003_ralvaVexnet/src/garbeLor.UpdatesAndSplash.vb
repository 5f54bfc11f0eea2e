Option Compare Text
Imports System.DirectoryServices
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports Spire.Barcode

Partial Module garbeLor

    Private Function DownloadAndHandleEWSUpdate(sVersion As String) As Boolean
        If sVersion <> String.Empty Then
            Dim sSplitter As New String(";")
            Dim iStringArray() As String = sVersion.Split(sSplitter)


            If iStringArray.Length = 2 Then

                If Application.ProductVersion <> iStringArray(1) Then
                    ' The counter lives in the per-user settings that GetSetting and SaveSetting
                    ' use, under the "Optionen" section. It is raised before any download is
                    ' tried, so once two attempts are recorded, each later call returns False at
                    ' once. Nothing in this method lowers the counter again.
                    Dim iRetryCount As Integer = GetSetting(My.Application.Info.AssemblyName, "Optionen", "Downloadretrycount", "0")

                    If iRetryCount >= 2 Then
                        Return False
                    Else
                        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "Downloadretrycount", CStr(iRetryCount + 1))
                    End If
                    ' The language value is lowered first because StartsWith compares
                    ' case-sensitively, so "DE" and "de-AT" both get German text. Every other
                    ' value gets English.
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status = $"Update herunterladen und vorbereiten..."
                    Else
                        Splasher.Status = $"Download an prepare Update..."
                    End If

                    ' Only a True result from DownloadExe leads to unpacking and updating; any
                    ' other result falls through to the final Return False.
                    If cWServiceMailbox.DownloadExe = True Then
                        Dim ihU As New ZipUtil
                        ihU.DecompressFile(Application.StartupPath & "\cylavik-exe.zip", "cylavik.exe.update")

                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            Splasher.Status = $"Update anwenden. Neustart."
                        Else
                            Splasher.Status = $"Install update. Restart."
                        End If

                        ' The updater executable and its config come from embedded resources, not
                        ' from the download. Each is deleted first so no older copy remains. If
                        ' either write fails, the error is logged and False is returned before
                        ' anything is started.
                        Dim sAppUpdateFileName As String = Path.Combine(Application.StartupPath, "cylavik-ews-update.exe")
                        Dim sAppUpdateConfigFileName As String = Path.Combine(Application.StartupPath, "cylavik-ews-update.exe.config")

                        If File.Exists(sAppUpdateFileName) Then File.Delete(sAppUpdateFileName)

                        Try
                            File.WriteAllBytes(sAppUpdateFileName, My.Resources.ci_sign_ews_update)
                        Catch ex As Exception
                            WriteToEventLog("DownloadAndHandleEWSUpdate Ex: " & ex.Message, EventLogEntryType.Error)
                            Return False
                        End Try

                        If File.Exists(sAppUpdateConfigFileName) Then File.Delete(sAppUpdateConfigFileName)
                        Try
                            File.WriteAllText(sAppUpdateConfigFileName, My.Resources.ci_sign_ews_update_exe)
                        Catch ex As Exception
                            WriteToEventLog("DownloadAndHandleEWSUpdate Ex: " & ex.Message, EventLogEntryType.Error)
                            Return False
                        End Try

                        Try
                            ' The one-second pause keeps pumping window messages, so the splash
                            ' status set above gets painted before the updater starts.
                            Delay(1)

                            ' Shell starts the updater as a separate process and does not wait for
                            ' it. The report text that follows names both the current version and
                            ' the target version.
                            Shell(sAppUpdateFileName, AppWinStyle.NormalFocus)
                            ShowOnScreenDebug = False
                            Call EndWithSendEMailReport($"Update GALVENO-Sign from {Application.ProductVersion} to {iStringArray(1)}")
                            Return True
                        Catch ex As Exception
                            WriteToEventLog("DownloadAndHandleEWSUpdate Ex: " & ex.Message, EventLogEntryType.Error)
                        End Try
                    End If
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Busy-waits on the wall clock while calling DoEvents, so the UI stays responsive and other
    ''' event handlers may run during the wait. Zero or a negative value ends after a single pass.
    ''' The argument is returned unchanged.
    ''' </summary>
    Public Function Delay(ByVal seconds As Double) As Double
        Dim t0, t1 As DateTime
        Dim ti As TimeSpan
        t0 = DateTime.Now
        Do
            System.Windows.Forms.Application.DoEvents()
            t1 = DateTime.Now
            ti = t1.Subtract(t0)
        Loop While ti.TotalSeconds < seconds
        Return seconds
    End Function

    ''' <summary>
    ''' Reads a remote version file and compares it with the file version of cylavik.exe in the
    ''' startup folder. When an update is needed, it downloads an updater plus program files into
    ''' temp folders and starts the updater. False means nothing was started, whether the program is
    ''' already current or a step failed.
    ''' </summary>
    Private Function DownloadAndHandleCloudUpdate() As Boolean
        Application.DoEvents()

        Dim sUpdateTemp As String = Path.Combine(Path.GetTempPath, "GALVENO-Sign-Cloud-Update")

        Try
            ' The folder is cleared so that files left by an earlier attempt cannot be mistaken
            ' for fresh downloads. A failed delete is only logged, and EnsureDirectoryExist then
            ' makes sure the folder is there.
            If Directory.Exists(sUpdateTemp) Then
                Directory.Delete(sUpdateTemp, True)
            End If
        Catch ex As Exception
            Log.Error($"ERROR Failed to delete TempUpdate-Path: {sUpdateTemp} - Exception: {ex.Message}")
        End Try
        Call EnsureDirectoryExist(sUpdateTemp)
        '-------------------
        Dim iRetryCount As Integer = GetSetting(My.Application.Info.AssemblyName, "Optionen", "DownloadretrycountCloud", "0")
        If iRetryCount >= 2 Then
            Return False
        Else
            Try
                SaveSetting(My.Application.Info.AssemblyName, "Optionen", "DownloadretrycountCloud", CStr(iRetryCount + 1))
            Catch ex As Exception
                WriteToEventLog("DownloadAndHandleCloudUpdate: " & ex.Message, EventLogEntryType.Error)
            End Try
        End If
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Splasher.Status = $"Update herunterladen und vorbereiten..."
        Else
            Splasher.Status = $"Download an prepare Update..."
        End If

        Dim sFilename As String = "Version7.txt"
        Dim uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
        ' The request uses the system proxy. Its user agent carries the product version and the
        ' PassWordEnCrypt result of the customer ID.
        WebClient1.Proxy = System.Net.WebRequest.GetSystemWebProxy()
        Dim SID As String = PassWordEnCrypt(mySettings.INI_CustomerID)
        WebClient1.Headers.Add(System.Net.HttpRequestHeader.UserAgent, "GALVENO-Sign (DLHCU) - V: " & Application.ProductVersion & "-" & SID)
        ' DownloadFileAsync returns at once, and the DoEvents loop waits until the client is idle.
        ' Download errors are not raised here. Success is judged afterwards by whether the file
        ' exists.
        WebClient1.DownloadFileAsync(uriDLL, Path.Combine(sUpdateTemp, sFilename))
        Do
            Application.DoEvents()
        Loop While WebClient1.IsBusy()
        Dim sVersion_Latest As String = String.Empty
        If File.Exists(Path.Combine(sUpdateTemp, sFilename)) Then sVersion_Latest = File.ReadAllText(Path.Combine(sUpdateTemp, sFilename))
        Dim bUpdateExe As Boolean = True
        If File.Exists(Path.Combine(Application.StartupPath, "cylavik.exe")) Then
            bUpdateExe = False
            Dim FVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Application.StartupPath, "cylavik.exe"))
            If sVersion_Latest <> String.Empty Then
                If New Version(sVersion_Latest.Trim) > New Version(FVI.FileVersion) Then bUpdateExe = True
            End If
        End If
        '-----------------
        If bUpdateExe Then
            ' The updater goes into a temp folder separate from sUpdateTemp. Its stale executable
            ' and config are removed before the new ones are downloaded.
            Dim sAppTemp As String = Path.Combine(Path.GetTempPath, "GALVENO-Sign-Cloud-Updater")
            Call EnsureDirectoryExist(sAppTemp)

            Dim sUpdater As String = Path.Combine(sAppTemp, "cylavik-cloud-update.exe")
            If File.Exists(sUpdater) Then File.Delete(sUpdater)
            Dim sUpdaterConfig As String = Path.Combine(sAppTemp, "cylavik-cloud-update.exe.config")
            If File.Exists(sUpdaterConfig) Then File.Delete(sUpdaterConfig)

            sFilename = "cylavik-cloud-update.exe"
            uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
            WebClient1.DownloadFileAsync(uriDLL, sUpdater)
            Do
                Application.DoEvents()
            Loop While WebClient1.IsBusy

            sFilename = "cylavik-cloud-update.exe.config"
            uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
            WebClient1.DownloadFileAsync(uriDLL, sUpdaterConfig)
            Do
                Application.DoEvents()
            Loop While WebClient1.IsBusy
            '----------------
            Try
                Delay(1)
                '----------------
                If File.Exists(sUpdater) Then
                    sFilename = "GALVENO-Sign.exe.config"
                    uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
                    WebClient1.DownloadFileAsync(uriDLL, Path.Combine(sUpdateTemp, sFilename))
                    Do
                        Application.DoEvents()
                    Loop While WebClient1.IsBusy

                    sFilename = "GALVENO-Sign.exe"
                    uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
                    WebClient1.DownloadFileAsync(uriDLL, Path.Combine(sUpdateTemp, sFilename))
                    Do
                        Application.DoEvents()
                    Loop While WebClient1.IsBusy

                    sFilename = "cylavik-cloud-config.exe.config"
                    uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
                    WebClient1.DownloadFileAsync(uriDLL, Path.Combine(sUpdateTemp, sFilename))
                    Do
                        Application.DoEvents()
                    Loop While WebClient1.IsBusy

                    sFilename = "cylavik-cloud-config.exe"
                    uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
                    WebClient1.DownloadFileAsync(uriDLL, Path.Combine(sUpdateTemp, sFilename))
                    Do
                        Application.DoEvents()
                    Loop While WebClient1.IsBusy

                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status = $"GALVENO-Cloud - Update anwenden. Neustart."
                    Else
                        Splasher.Status = $"GALVENO-Cloud - Install update. Restart."
                    End If

                    Shell(sUpdater, AppWinStyle.MinimizedFocus)
                    ShowOnScreenDebug = False
                    Call EndWithSendEMailReport($"Update GALVENO-Sign from {Application.ProductVersion} to {sVersion_Latest}")
                    Return True
                Else
                    ' When the updater is missing, the method logs the problem and returns False,
                    ' with the retry counter already raised.
                    Call WriteToEventLog(sUpdater & " not found - Check Access-Rights not exist make sure you deploy current version: " & sVersion_Latest, EventLogEntryType.Error)
                End If

            Catch ex As Exception
                WriteToEventLog("DownloadAndHandleCloudUpdate Ex: " & ex.Message, EventLogEntryType.Error)
            End Try
        Else
            ' This path means the installed executable is current. The method only marks the
            ' splash status and returns False.
            Splasher.Status = $"---"
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fetches the config and then the executable synchronously into sDestination. Any exception is
    ''' logged and gives False. A failure on the config leaves the executable undownloaded.
    ''' </summary>
    Private Function DownloadCylaVik(sDestination As String) As Boolean
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Splasher.Status = $"GALVENO-Sign / Cloud herunterladen und vorbereiten..."
        Else
            Splasher.Status = $"Download an prepare GALVENO-Sign / Cloud..."
        End If

        Try
            Application.DoEvents()
            ' The folder has to exist before downloading, because each file is written directly
            ' into sDestination.
            Call EnsureDirectoryExist(sDestination)

            Dim sFilename As String = "GALVENO-Sign.exe.config"
            Dim uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
            WebClient1.DownloadFile(uriDLL, Path.Combine(sDestination, sFilename))
            'wenn noch dl.
            Do
                Application.DoEvents()
            Loop While WebClient1.IsBusy

            sFilename = "GALVENO-Sign.exe"
            uriDLL = New Uri("https://downloads.example/base/sign/" & sFilename)
            WebClient1.DownloadFile(uriDLL, Path.Combine(sDestination, sFilename))
            'wenn noch dl.
            Do
                Application.DoEvents()
            Loop While WebClient1.IsBusy
            '--------------------
            ShowOnScreenDebug = False
            Call WriteToEventLog("DownloadCylaVik: completed at " & sDestination)

            Return True
        Catch ex As Exception
            WriteToEventLog("DownloadCylaVik Ex: " & ex.Message, EventLogEntryType.Error)
        End Try
        Return False
    End Function
    Private Sub ShowSplasherLine0()
        If Demoversion = False Then
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(0) = $"Registrierte Version {Application.ProductVersion}"
            Else
                Splasher.Status(0) = $"Registered Version {Application.ProductVersion}"
            End If
        Else
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(0) = $"Demo Version {Application.ProductVersion}"
            Else
                Splasher.Status(0) = $"Trial Version {Application.ProductVersion}"
            End If
        End If
    End Sub
    ''' <summary>
    ''' The splash is always shown. Only when showSplashScreen is True does the code wait, pumping
    ''' messages, until MySplashForm exists, because the status lines need that form. The wait has
    ''' no time limit.
    ''' </summary>
    Public Sub ShowSplasher(sStateLine1 As String, sStateLine2 As String)
        Splasher.Show()
        Application.DoEvents()
        If showSplashScreen = True Then
            Do
                System.Windows.Forms.Application.DoEvents()
            Loop Until Not Splasher.MySplashForm Is Nothing
            'Wait to Display
            '-----------------------------
            Try
                Application.DoEvents()
                Splasher.Status(0) = $"GALVENO-Sign - Version {Application.ProductVersion}"
                Splasher.Status(1) = sStateLine1
            Catch ex As Exception
            End Try

            '--------------------------------
            Splasher.Status = sStateLine2
            System.Windows.Forms.Application.DoEvents()

        End If
    End Sub
End Module
