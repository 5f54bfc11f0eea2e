Imports System.IO

''' <summary>
''' Start of the program. The settings file beside the exe is read when it exists; then Mainform
''' opens, or frm_Config with /config. /user:"mail" pre-fills the user. CylaVik starts the program
''' as /auto [/debug] /user:"mail" /htmsignature:"file": the file's HTML becomes the signature of
''' every send-as address of that user and the program ends without a window, exit code 0 when
''' saved, 1 when not.
''' </summary>
Module StartModul
    Public myUser As String = String.Empty

    ' Logging, read by clsmodEventLog
    Public ErrArray() As String
    Public noInfoLog As Boolean = False
    Public DebugOnlyErrors As Boolean = False
    Public myErrorValue_Error As Boolean = False
    Public myEMailMessageBody As String = String.Empty
    Public ShowMessageBoxOnMessage As Boolean = False
    Public InternLogFile As String = String.Empty
    Public LogFile As String = String.Empty

    Public Function Main() As Integer
        Dim autoMode As Boolean = False
        Dim debugMode As Boolean = False
        Dim configMode As Boolean = False
        Dim htmSignature As String = String.Empty

        For Each arg As String In My.Application.CommandLineArgs
            If arg.ToLower = "/auto" Then
                autoMode = True
            ElseIf arg.ToLower = "/debug" Then
                debugMode = True
            ElseIf arg.ToLower = "/config" Then
                configMode = True
            ElseIf arg.ToLower.StartsWith("/user:") Then
                myUser = arg.Substring(6).Trim(""""c)
            ElseIf arg.ToLower.StartsWith("/htmsignature:") Then
                htmSignature = arg.Substring(14).Trim(""""c)
            End If
        Next

        If debugMode Then
            InternLogFile = Path.Combine(Path.GetTempPath(), "CI-GSuite_" & Format(Now, "yyyyMMddHHmmss") & "_" & Environment.UserName & ".log")
        End If

        ModXML.IniFile = Path.Combine(Application.StartupPath, "CI-GSuite.xml")
        If File.Exists(ModXML.IniFile) Then
            XMLGMailReader(ModXML.IniFile)
        End If

        If autoMode Then
            Return If(SetSignatureAuto(myUser, htmSignature), 0, 1)
        End If

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        If configMode Then
            Dim frmConfig As New frm_Config
            frmConfig.Init()
            Application.Run(frmConfig)
        Else
            Dim frmMain As New Mainform
            frmMain.Init()
            Application.Run(frmMain)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Sets the HTML of htmFile as the signature of each send-as address of user, with the saved
    ''' settings. Failures are logged, not shown.
    ''' </summary>
    Public Function SetSignatureAuto(ByVal user As String, ByVal htmFile As String) As Boolean
        Try
            WriteToEventLog("CI-GSuite /auto for " & user & " with " & htmFile, Application.ProductName, EventLogEntryType.Information, "Application")
            Dim html As String = File.ReadAllText(htmFile)

            Dim controller As New GoogleController(INI_ServiceAccountEmail, INI_ApplicationName, INI_Domain, user)
            Dim settings As SignatureSettings = controller.GetSignatureSettings()
            For Each sign As Signature In settings.Signatures
                sign.SignatureText = html
            Next
            controller.SaveSignatureSettings(settings)

            WriteToEventLog("CI-GSuite /auto: " & settings.Signatures.Count & " signature(s) saved for " & user, Application.ProductName, EventLogEntryType.Information, "Application")
            Return True
        Catch ex As Exception
            WriteToEventLog("ERROR CI-GSuite /auto for " & user & " --- " & ex.Message, Application.ProductName, EventLogEntryType.Error, "Application")
            Return False
        End Try
    End Function

End Module
