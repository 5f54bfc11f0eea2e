' Holds the program's shared state as module-level fields (configuration flags, paths, forms, the
' current user, a version table) and renders text into QR code image files. Both barcode routines
' read the caption from a text file (UTF-16 if IsUnicode says so, otherwise the system default
' code page), or use a fixed caption when no file name is given. They generate nothing when the
' caption ends up empty. DoBarcode draws through AbcnetqrLib, while DoBarcode2023 builds the image
' with Spire.Barcode and saves it as PNG. CheckForDownload compares a file's entry in two
' information lists to decide whether the file can be copied from a temp folder or still has to be
' downloaded. Option Compare Text makes every = string comparison here, such as the checks against
' "", case-insensitive.
Option Compare Text

Imports Independentsoft.Webdav.Exchange
Imports System.Security.Authentication
Imports SautinSoft.HtmlToRtf
Imports System.Text
Imports System.IO
Imports System.ComponentModel
Imports Spire.Barcode
Imports System.Collections.Concurrent
Imports System.Net

Partial Module garbeLor
    ''' <summary>
    ''' The same TLS 1.2 protocol is declared in both enum types: SslProtocols is what
    ''' SslStream-style APIs take, SecurityProtocolType is what ServicePointManager takes.
    ''' </summary>
    Const _Tls12 As SslProtocols = SslProtocols.Tls12
    Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12

    ''' <summary>
    ''' WithEvents lets Handles clauses on this module subscribe to the client's events.
    ''' </summary>
    Private WithEvents WebClient1 As New WebClient
    Public CIProps As New CIProperties
    Public SpireLicenceQRCode As String = "YOUR_SPIRE_LICENSE_KEY"
    Public BearerToken As String = ""
    ''' <summary>
    ''' Initialised to the moment the module is first touched, not to when a token was actually
    ''' obtained.
    ''' </summary>
    Public BearerTokenDate As Date = Now
    Private ReadOnly pass As String = PassWordCrypt("CHANGE_ME")
    Private useNewApi As Boolean = True
    Private CustomerID As String = String.Empty
    ''' <summary>
    ''' ReadOnly fixes only the list reference; entries can still be added and removed.
    ''' </summary>
    Private ReadOnly FilesGeneratedbyCylaVik As List(Of String) = New List(Of String)
    Private _initialized As Boolean = False
    Public IniFile As String = String.Empty
    Private Outlookversions As List(Of Integer)
    Private ReadOnly sGlobalParameters As New List(Of String)
    Public CylaVikAbo As Boolean = False
    Dim FirstCloudConnect As Boolean = False
    Public isLocal As Boolean = False
    Dim UpdateSetByParameter As Boolean = False
    Public NoActiveDirectory As Boolean = False
    Public isConnectTestSystem As Boolean = False
    Public CreateSignaturesInAzureAsService As Boolean = False
    Public CreateSignaturesInAzureForCustomer As String = String.Empty
    Public myADcontroller As ADController
    Public LastSucessFullADController As String = String.Empty
    Public UseOtherLdap As String = String.Empty
    Public UseOtherRootLdap As String = String.Empty
    Public UseOnlyThisExchange As String = String.Empty
    Public OnlyAddThisExchange As String = String.Empty
    Public OtherLoginDomain As String = String.Empty
    Public ForceServer As String = String.Empty
    Dim FoundAndSetAlreadyDone As Boolean = False
    Dim NeedToCheckMultisignatures As Boolean = True
    Dim ReadOnly AdditionalUsers As New List(Of clsAdditionalUser)
    Public s_adcontroller As String = String.Empty
    Dim SettingsFileAlreadyChecked As Boolean = False
    Dim TemplatesAlreadyLoaded As Boolean = False
    Dim FoundLastUserInActiceDiretory As Boolean = False
    Dim PicturesAlreadyCopyed As Boolean = False
    Dim InfoProcessOtherUsers As Boolean = False
    Dim InfoUserEditFileExist As Boolean = False
    Dim bAdd365Mode As Boolean = False
    ''' <summary>
    ''' Two-column table in which each row pairs a version string with a release day written as
    ''' day.month.year text; rows run in ascending version order.
    ''' </summary>
    Private ReadOnly Versionen(,) As String = {{"6.0.0.0", "25.11.2015"}, {"6.0.0.1", "17.12.2015"}, {"6.0.0.2", "23.12.2015"}, {"6.0.0.3", "24.12.2015"}, {"6.0.0.4", "07.01.2016"}, {"6.0.0.5", "11.01.2016"},
            {"6.0.0.6", "11.01.2016"}, {"6.0.0.7", "02.02.2016"}, {"6.0.0.8", "08.02.2016"}, {"6.0.0.9", "18.02.2016"}, {"6.0.0.10", "01.03.2016"}, {"6.0.0.11", "04.03.2016"}, {"6.0.0.12", "08.03.2016"},
            {"6.0.0.13", "09.03.2016"}, {"6.0.0.14", "16.03.2016"}, {"6.0.0.15", "18.03.2016"}, {"6.0.0.16", "23.03.2016"}, {"6.0.0.17", "31.03.2016"}, {"6.0.0.18", "08.04.2016"}, {"6.0.0.19", "28.04.2016"},
            {"6.0.0.20", "04.05.2016"}, {"6.0.0.21", "01.06.2016"}, {"6.0.0.22", "06.07.2016"}, {"6.0.0.23", "28.07.2016"}, {"6.0.0.24", "08.09.2016"}, {"6.0.0.25", "04.10.2016"}, {"6.0.0.26", "01.01.2017"},
            {"6.0.0.27", "10.03.2017"}, {"6.0.0.28", "30.05.2017"}, {"6.0.0.29", "29.06.2017"}, {"6.0.0.30", "13.07.2017"}, {"6.0.0.31", "11.09.2017"}, {"6.0.0.32", "31.10.2017"}, {"6.0.0.33", "10.11.2017"},
            {"6.0.0.34", "14.11.2017"}, {"7.0.0.0", "15.11.2017"}, {"7.0.0.1", "15.01.2018"}, {"7.0.0.2", "01.02.2018"}, {"7.0.0.3", "19.03.2018"}, {"7.0.0.4", "27.03.2018"}, {"7.0.0.5", "10.04.2018"},
            {"7.0.0.6", "01.05.2018"}, {"7.0.0.7", "17.05.2018"}, {"7.0.0.8", "18.06.2018"}, {"7.0.0.9", "26.06.2018"}, {"7.0.0.10", "29.06.2018"}, {"7.0.0.11", "13.07.2018"}, {"7.0.0.12", "27.08.2018"},
            {"7.0.0.13", "25.09.2018"}, {"7.0.0.14", "10.10.2018"}, {"7.0.0.15", "01.01.2019"}, {"7.0.0.16", "08.01.2019"}, {"7.0.0.17", "04.03.2019"}, {"7.0.0.18", "12.04.2019"}, {"7.0.0.19", "25.04.2019"},
            {"7.0.0.20", "22.07.2019"}, {"7.0.0.21", "12.09.2019"}, {"7.0.0.22", "22.10.2019"}, {"7.0.0.23", "24.10.2019"}, {"7.0.0.24", "21.11.2019"}, {"7.0.0.25", "16.01.2020"}, {"7.0.0.26", "11.02.2020"},
            {"7.0.0.27", "24.03.2020"}, {"7.0.0.28", "25.05.2020"}, {"7.0.0.29", "04.06.2020"}, {"7.0.0.30", "09.06.2020"}, {"7.0.0.31", "23.06.2020"}, {"7.0.0.32", "24.06.2020"}, {"7.0.0.33", "27.06.2020"},
            {"7.0.0.34", "29.06.2020"}, {"7.0.0.35", "06.07.2020"}, {"7.0.0.36", "24.09.2020"}, {"7.0.0.37", "16.03.2021"}, {"7.0.0.38", "21.04.2021"}, {"7.0.0.39", "26.04.2021"}, {"7.0.0.40", "14.06.2021"},
            {"7.0.0.41", "27.06.2021"}, {"7.0.0.42", "19.07.2021"}, {"7.0.0.43", "25.01.2022"}, {"7.0.0.44", "18.03.2022"}, {"7.0.0.45", "08.04.2022"}, {"7.0.0.46", "09.04.2022"}, {"7.0.0.47", "10.04.2022"},
            {"7.0.0.48", "11.04.2022"}, {"7.0.0.49", "10.01.2023"}, {"7.0.0.50", "03.04.2023"}, {"7.0.0.51", "04.04.2023"}, {"7.0.0.52", "05.04.2023"}, {"7.0.0.53", "06.04.2023"}, {"7.0.0.54", "10.01.2024"}}

    Public cf As frm_Config6

    Dim strAccountName() As String
    Dim strSignatureName() As String
    Dim strSignatureRFName() As String

    Public ColNeedInput As System.Drawing.Color = Color.LightGreen
    Public ColChangedByAuto As System.Drawing.Color = Color.LightBlue

    Public sLog As New List(Of String)
    Dim myUserFilesArray() As String
    Public blnAuthenticated As Boolean = False
    Public ErrArray() As String

    Public cue As frm_UserEdit6
    Public cuec As frm_UserEditConfig
    Public cflist As frm_Flist6
    Public fUserEdit As frm_OUsersEdit

    Dim qrFileName As String = String.Empty
    Public UserFile As String = String.Empty
    Public ciadmin As Boolean = False
    Public selectedLanguage As String = "deutsch"
    Public FreeDemo As Boolean = False
    Public showSplashScreen As Boolean
    Public FileNamePrefix As String = String.Empty
    Public PathForOpen As String = String.Empty

    Public EWSModePath As String = "__EWS-Mode"
    Public EWSModeTemp As String = "__EWS-Mode.tmp"
    Public CloudModePath As String = "__Cloud-Mode"
    Public CloudModeTemp As String = "__Cloud-Mode.tmp"

    Public PathForSave As String = String.Empty
    Public LastPathForSave As String = String.Empty
    Public Demoversion As Boolean = True
    Public RealIsDemo As Boolean = True
    Public ForceDebug As Boolean = False
    Public EventVwr As Boolean = False
    Public NoCloudUpdate As Boolean = False
    Public NoEWSUpdate As Boolean = False

    Public Force2016Image As Boolean = False

    Dim LowerCaseMail As Boolean = False
    Dim LowerCaseSignature As Boolean = False

    Dim DisallowUserChanges As Boolean = False
    Public ExchangeLanguage As String = String.Empty
    Dim IgnoreOutlookCheck As Boolean = False

    Dim DatabaseWhileUserNotinAD As Boolean = False

    Public noInfoLog As Boolean = False

    Public noExchAdd As Boolean = False
    Public use_msExchHomeServerName As Boolean = False

    Public CurrentUser As CIUser = New CIUser
    Public SaveLastCurrentUser As CIUser
    ''' <summary>
    ''' Keyed by string with default (case-sensitive) key comparison; Option Compare Text does not
    ''' affect dictionary lookups.
    ''' </summary>
    Private ReadOnly CachedUsers As New Dictionary(Of String, CIUser)
    Public sFirstUser As String = String.Empty

    Public sBaseUserName As String = String.Empty
    Public BaseUser As CIUser
    Public BaseUserMembers As List(Of String)
    Dim AutoCreateGroupList As New List(Of String)
    Dim strComputerName As String = String.Empty
    Public OtherDomain As String = String.Empty
    Public OtherUser As String = String.Empty
    Dim OtherPathForOutput As String = String.Empty
    Dim OtherPathForInput As String = String.Empty
    Dim OtherPathForIntern As String = String.Empty
    Dim DomainAsdsgName As Boolean = False
    Public UseEMailToFindADAccount As Boolean = False
    Dim SelectTemplate As String = String.Empty
    Dim Leave_cylaVik_if_No_AD As Boolean = False
    Dim AddImagePath As String = String.Empty
    Dim ImagePathAlreadyChanged As Boolean = False
    Dim ReplaceBevoreConversion As String = String.Empty
    Dim ReplaceAfterConversion As String = String.Empty
    Dim ReplaceAfterConversionFileName As String = String.Empty
    Dim ReplaceAfterConversionFileNameGroup As String = String.Empty
    Dim ReplaceBevoreConversionTranslationFile As String = String.Empty
    Dim ReplaceAfterConversionTranslationFile As String = String.Empty

    Public str_mySimulateOnDate As String = String.Empty
    ''' <summary>
    ''' Date.MinValue is the starting value, before any simulated date is assigned.
    ''' </summary>
    Public date_mySimulateOnDate As Date = Date.MinValue
    Dim Add_Not_Defined_Signature As Boolean = False
    Dim Add_Not_Defined__AlreadyChanged As Boolean = False
    Dim CreateUserXMLFile As Boolean = False
    Dim GetUserXMLFile As Boolean = False
    Dim OtherXMLFile As String = String.Empty

    ''' <summary>
    ''' "\line" is the RTF control word for a line break.
    ''' </summary>
    Dim RtfTag As String = "\line"
    Dim OtherDBPath As String = String.Empty
    Dim OtherDBTable As String = String.Empty
    Dim GroupMembers As List(Of String)
    Public reRun As Boolean = False
    Dim AdGroup As String
    Public last_NEW_Signature As String = String.Empty
    Dim last_FR_Signature As String = String.Empty
    Public useFixedOWASignature As String = String.Empty
    Public CitrixStartKey As String = String.Empty
    Public OtherRegistryPath As String = String.Empty

    Dim RenameTemplate As String = String.Empty
    Dim externalPicturepath As String = String.Empty
    Private LdapUser As String = String.Empty
    Private LdapPass As String = String.Empty
    Private LdapAuth As String = String.Empty
    Private LdapKey As String = String.Empty

    Public Date_MaintenanceDate As Date
    Public SpecialVarVauleAfterCheckValid As String = String.Empty

    Public LoadSaveUnicode As Boolean = False

    Public OtherPathForSignaturesMain As String = String.Empty
    Public OWASendAsRecieveAs As Boolean = False
    Public PreviewMode As Boolean = False
    Public SetregistryKeyToSignatures As Boolean = False
    Public OnlyOWASet As Boolean = False
    Public OnlyCloudSet As Boolean = False
    Dim OnlyKerioSet As Boolean = False
    Dim KerioPath As String = String.Empty
    Dim Keriotemplate As String = String.Empty
    Dim KerioFormat As String = "txt"
    Dim Keriomailimgallowremote As Boolean = False
    Dim KerioAccount As String = "@@mail"
    Dim KerioReplace As String = String.Empty

    Public ShowMessageBoxOnMessage As Boolean = False
    Public InternLogFile As String = String.Empty
    Public myEMailMessageBody As String = String.Empty
    Public myErrorValue_Error As Boolean = False
    Public Automode As Boolean = False
    Public UseOnlyEWS As Boolean = False
    Public UseOnlyEWSExplicit As Boolean = False
    Public UseOnlyCloudExplicit As Boolean = False
    Dim MyValue As Integer

    Public DebugOnlyErrors As Boolean = False
    Public SetOWA As Boolean = False
    Dim SetCloud As Boolean = False
    Dim SetGMail As Boolean = False
    Public DisableRoamingSignatures As Boolean = False
    Dim RemovePictureInOwa As Boolean = False
    Dim ShowOnScreenDebug As Boolean = False
    Dim CreateMacInfoFile As Boolean = False

    Public cWS As clsWebService
    Public cWC As clsWebSCloud
    Public SetContact As Boolean = False
    Public DelContact As Boolean = False
    Public cWServiceMailbox As clsServiceMailbox

    Dim LSSTemplateForOwaOnly As Boolean = False
    Dim Just_a_OWA_Signature As String = String.Empty
    Dim ReadOnly CreateMultiFilesSpecialList As List(Of String) = New List(Of String)

    Dim bAddVml1 As Boolean = True
    Dim bAddVml2 As Boolean = True
    Private bImagePathComplete As Boolean = False

    ''' <summary>
    ''' Created stopped; elapsed time counts only after Start is called elsewhere.
    ''' </summary>
    Public swMain As New Stopwatch()

    Private Const [extension] As String = ".config"
    Private Const extDescription As String = "bralaria config-file"

    ''' <summary>
    ''' Resolved once at module initialisation against the application's base directory, not the
    ''' current working directory.
    ''' </summary>
    Private ReadOnly iconExtractionPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ci_icon.ico")

    Public ActiveChildForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Writes a QR code for the caption into graphicfilename through AbcnetqrLib; imagesize is used
    ''' as the module width in millimetres, not as the overall image size.
    ''' </summary>
    Public Sub DoBarcode(ByVal graphicfilename As String, ByVal FilenameOpen As String, imagesize As Integer)
        Dim Barcode1 As AbcnetqrLib.Abcnetqr
        Dim sCaption As String = String.Empty
        Dim myResolution As Integer
        Dim myIsUnicode As Boolean
        Dim s As String

        ' A StreamReader is opened and closed explicitly here, so an exception from ReadToEnd
        ' leaves the reader open.
        If System.IO.File.Exists(FilenameOpen) Then
            Dim myFileReader As StreamReader
            If IsUnicode(FilenameOpen) Then
                myFileReader = New StreamReader(FilenameOpen, System.Text.Encoding.Unicode)
            Else
                myFileReader = New StreamReader(FilenameOpen, System.Text.Encoding.Default)
            End If
            Dim myData As String = myFileReader.ReadToEnd
            myFileReader.Close()
            sCaption = myData
        Else
            ' A path that is given but does not exist leaves sCaption empty, so nothing is
            ' generated. A Nothing argument fails File.Exists and equals "" in VB, so it also gets
            ' the default caption.
            If FilenameOpen = "" Then
                sCaption = "bralaria GmbH - CylaVik - Autosignaturen im Netzwerk - www.ci-solution.com"
            End If
        End If
        ' Empty captions produce no image and no log entry; the call simply returns.
        If Not sCaption = "" Then

            If Splasher.MySplashForm Is Nothing Then
                Splasher.MySplashForm = New frm_Information
            End If

            myResolution = 96
            myIsUnicode = False
            ' Unit is Millimeter, so Xunit = imagesize sets the width of one QR module (for
            ' example 1 gives 1 mm cells), not the size of the whole picture.
            Barcode1 = New AbcnetqrLib.Abcnetqr With {
                .SerialNo = "YOUR_ABCNETQR_SERIAL",
                .Xunit = imagesize,
                .Unit = GraphicsUnit.Millimeter,
                .CodeType = AbcnetqrLib.Abcnetqr.bCode.QRCode,
                .StartMode = 2
            }

            If myIsUnicode Then
                sCaption = sCaption.Replace("ä", "ae")
                sCaption = sCaption.Replace("Ä", "Ae")
                sCaption = sCaption.Replace("ö", "oe")
                sCaption = sCaption.Replace("Ö", "Oe")
                sCaption = sCaption.Replace("ü", "ue")
                sCaption = sCaption.Replace("Ü", "Ue")
                sCaption = sCaption.Replace("ß", "ss")
            End If

            Barcode1.Caption = sCaption
            Barcode1.ByteNumber = 0


            ' Both resolution arguments are the fixed 96 set above; the output file name is passed
            ' straight through.
            Barcode1.sBarcode(myResolution, myResolution, graphicfilename)

            ' Pending window messages are pumped before Status is read, and that status is only
            ' logged when DebugMode is on.
            Application.DoEvents()
            s = Barcode1.Status
            If DebugMode Then Call WriteToEventLog("DoBarCode Status: " & s, EventLogEntryType.Information)

        End If

    End Sub
    ''' <summary>
    ''' Spire.Barcode variant: renders the caption as a square QR PNG of imagesize by imagesize
    ''' millimetres with module width xValue. Colours, transparency, auto-resize and umlaut folding
    ''' are all chosen by the caller.
    ''' </summary>
    Public Sub DoBarcode2023(ByVal graphicfilename As String, ByVal FilenameOpen As String, imagesize As Integer, xValue As Single, breplaceumlauts As Boolean, bAutoResize As Boolean, bTransparent As Boolean, BackColor As Color, ForeColor As Color)
        Dim sCaption As String = String.Empty
        Dim myResolution As Integer

        ' Caption loading matches DoBarcode: UTF-16 when IsUnicode reports so, otherwise the
        ' system default code page. A missing but non-empty path yields no output.
        If System.IO.File.Exists(FilenameOpen) Then
            Dim myFileReader As StreamReader
            If IsUnicode(FilenameOpen) Then
                myFileReader = New StreamReader(FilenameOpen, System.Text.Encoding.Unicode)
            Else
                myFileReader = New StreamReader(FilenameOpen, System.Text.Encoding.Default)
            End If
            Dim myData As String = myFileReader.ReadToEnd
            myFileReader.Close()
            sCaption = myData
        Else
            If FilenameOpen = "" Then
                sCaption = "bralaria GmbH - CylaVik - Autosignaturen im Netzwerk - www.ci-solution.com"
            End If
        End If
        If Not sCaption = "" Then
            If Splasher.MySplashForm Is Nothing Then
                Splasher.MySplashForm = New frm_Information
            End If

            myResolution = 96

            ' String.Replace is ordinal and case-sensitive whatever Option Compare says, so upper
            ' and lower umlauts each need their own call. For example, "Größe Müller" becomes
            ' "Groesse Mueller".
            If breplaceumlauts Then
                sCaption = sCaption.Replace("ä", "ae")
                sCaption = sCaption.Replace("Ä", "Ae")
                sCaption = sCaption.Replace("ö", "oe")
                sCaption = sCaption.Replace("Ö", "Oe")
                sCaption = sCaption.Replace("ü", "ue")
                sCaption = sCaption.Replace("Ü", "Ue")
                sCaption = sCaption.Replace("ß", "ss")
            End If

            ' The license key is applied on every call, before any Spire object is created.
            Spire.License.LicenseProvider.SetLicenseKey(SpireLicenceQRCode)
            Dim barcodeSettings As Spire.Barcode.BarcodeSettings = New Spire.Barcode.BarcodeSettings()
            ' Width and height both take imagesize, so the requested image is always square.
            ' Whether AutoResize may override that is left to the caller.
            barcodeSettings.AutoResize = bAutoResize
            barcodeSettings.ImageWidth = imagesize
            barcodeSettings.ImageHeight = imagesize
            barcodeSettings.Data = sCaption
            barcodeSettings.X = xValue
            barcodeSettings.HasBorder = False
            ' In millimetres, xValue is the width of one module, and ImageWidth and ImageHeight
            ' are also read as millimetres. DpiX and DpiY at 96 turn those into pixels.
            barcodeSettings.Unit = GraphicsUnit.Millimeter
            barcodeSettings.Type = Spire.Barcode.BarCodeType.QRCode
            barcodeSettings.ShowText = False
            barcodeSettings.DpiX = myResolution
            barcodeSettings.DpiY = myResolution
            ' Transparency wins over the BackColor argument, which is ignored when bTransparent is
            ' True.
            If bTransparent Then
                barcodeSettings.BackColor = Color.Transparent
            Else
                barcodeSettings.BackColor = BackColor
            End If
            barcodeSettings.ForeColor = ForeColor

            Dim barcodeGenerator As Spire.Barcode.BarCodeGenerator = New Spire.Barcode.BarCodeGenerator(barcodeSettings)
            Dim barcodeImage As Drawing.Image = barcodeGenerator.GenerateImage()

            ' The generated image is copied into a new Bitmap before saving, so two image objects
            ' exist and both are disposed below.
            Dim bmpResult As System.Drawing.Bitmap = New System.Drawing.Bitmap(barcodeImage)
            ' Only the save is guarded: a write error (bad path, locked file) is logged and
            ' swallowed, so the caller cannot tell that no file was written. Errors from settings
            ' or GenerateImage are not caught and propagate to the caller.
            Try
                bmpResult.Save(graphicfilename, System.Drawing.Imaging.ImageFormat.Png)
            Catch ex As Exception
                Call WriteToEventLog("DoBarcode: " & ex.Message, EventLogEntryType.Error)
            End Try

            ' Disposal runs whether or not the save succeeded, because the Catch does not rethrow.
            bmpResult.Dispose()
            barcodeImage.Dispose()


            Application.DoEvents()

            If DebugMode Then Call WriteToEventLog("DoBarCode done.", EventLogEntryType.Information)

        End If

    End Sub
    ''' <summary>
    ''' Returns True when sFile still has to be downloaded and False once it has been copied from
    ''' sPathForTemp into sPathforOpen. Any doubt (empty list, missing entry, mismatch, missing temp
    ''' file, exception) falls back to True.
    ''' </summary>
    Private Function CheckForDownload(ByVal sTempInformation As List(Of String), ByVal sInformation As List(Of String), ByVal sPathForTemp As String, ByVal sPathforOpen As String, ByVal sFile As String) As Boolean

        ' An empty temp information list means no temp copy can be trusted, so every file is
        ' reported as needing a download.
        If sTempInformation.Count > 0 Then
            ' The entry of sFile is the line that starts with sFile and ";".
            Dim finding As String = sInformation.Find(Function(x) x.Trim.StartsWith(sFile & ";", StringComparison.Ordinal))
            If Not String.IsNullOrEmpty(finding) Then
                ' List.Contains compares whole strings exactly. The untrimmed line found in
                ' sInformation must appear in sTempInformation character for character, so
                ' anything differing after the ";" forces a download. Example: "img\logo.png;12"
                ' against "img\logo.png;13" returns True.
                If sTempInformation.Contains(finding) Then
                    Try
                        Dim directory As String = String.Empty
                        ' For sFile "img\logo.png" the directory is "img", and sPathforOpen\img is
                        ' created before the copy. A bare file name creates nothing.
                        If sFile.LastIndexOf("\") > -1 Then
                            directory = sFile.Substring(0, sFile.LastIndexOf("\"))
                            Call EnsureDirectoryExist(IO.Path.Combine(sPathforOpen, directory))
                        End If

                        ' The entry matches, but without the physical temp file there is nothing
                        ' to copy, so a download is requested.
                        If Not System.IO.File.Exists(IO.Path.Combine(sPathForTemp, sFile)) Then
                            Return True
                        Else
                            ' An existing target in sPathforOpen is overwritten, and the temp copy
                            ' stays in place.
                            System.IO.File.Copy(IO.Path.Combine(sPathForTemp, sFile), IO.Path.Combine(sPathforOpen, sFile), True)
                            Return False
                        End If
                    Catch ex As Exception
                        ' Any I/O failure, such as access denied or a bad path, is logged and
                        ' turned into a download request instead of being thrown to the caller.
                        WriteToEventLog("CheckForDownload ex: " & ex.ToString, EventLogEntryType.Error)
                        Return True
                    End Try
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

End Module
