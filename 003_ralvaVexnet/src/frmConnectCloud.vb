' A Windows Forms dialog that verifies a customer ID and web code against the cloud portal, stores
' them in the shared settings held by garbeLor, and moves files between a local folder and the
' portal. Connecting fetches a settings file from the server and merges it into the local
' configuration file, unless config.vbs marks the install as locally configured. Import and upload
' form a two-step pipeline that shares the __Import folder under PathForOpen: import fills it from
' a folder the user picks, and upload sends its contents and then deletes it. CheckButtonState
' alone decides which controls are enabled, and every text change and state change calls it again.
' Option Compare Text makes plain string comparisons in this file case-insensitive.
Option Compare Text

Imports System.ComponentModel

Public Class frmConnectCloud

    ''' <summary>
    ''' Stored credentials pass through PassWordEnCrypt before they are shown, and the Connect
    ''' handler passes them through PassWordCrypt before storing them again. The text boxes are
    ''' filled only when a stored value is non-empty. CheckButtonState is then called directly,
    ''' because TextChanged never fires when both stored values are empty. The labels are set last,
    ''' based on selectedLanguage.
    ''' </summary>
    Private Sub frmLogin_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        cbIsCIPVerified.Checked = garbeLor.mySettings.INI_IsCIPVerified

        'Kunden Information aufbauen
        If garbeLor.mySettings.INI_CustomerID <> "" Then
            tbCustomerID.Text = PassWordEnCrypt(garbeLor.mySettings.INI_CustomerID)
        End If
        If garbeLor.mySettings.INI_WebCode <> "" Then
            tbWebCode.Text = PassWordEnCrypt(garbeLor.mySettings.INI_WebCode)
        End If

        Me.CheckButtonState()

        Me.SetLanguage(selectedLanguage)

    End Sub

    Private Sub btConnectPortal_Click(sender As System.Object, e As System.EventArgs) Handles btConnectPortal.Click
        Try

            ' Connect is disabled while the request runs, and bnBackBig is set to its opposite, so
            ' the dialog can still be closed. On an error response, CheckButtonState recomputes
            ' both buttons from the checkbox and the text lengths.
            btConnectPortal.Enabled = False
            bnBackBig.Enabled = Not btConnectPortal.Enabled

            WriteToEventLog("Connect Portal...")

            ' The request object is built from the raw text box contents and is reused below to
            ' download the settings file.
            Dim wReq As New WebRequestPage(tbWebCode.Text, tbCustomerID.Text)
            Dim response As RequestTypes.returnBoolean = wReq.ConnectPortal()
            If response.responseState.ToLower = "error" Then
                MessageBox.Show(Me, response.responseValue, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CheckButtonState()
                Return
            Else
                ' A successful response still carries its own verified flag. The text boxes are
                ' locked only when that flag is true, which keeps verified credentials from being
                ' edited until Change is pressed.
                cbIsCIPVerified.Checked = response.returnValue
                tbCustomerID.Enabled = Not cbIsCIPVerified.Checked
                tbWebCode.Enabled = Not cbIsCIPVerified.Checked
            End If

            ' When config.vbs exists in PathForOpen, only the credentials and the verified flag
            ' are saved to the current IniFile, and the server download below is skipped.
            If IO.File.Exists(IO.Path.Combine(PathForOpen, "config.vbs")) Then
                'Gespeicherte Konfig aller Namen ersetzen
                garbeLor.mySettings.INI_CustomerID = PassWordCrypt(tbCustomerID.Text)
                garbeLor.mySettings.INI_WebCode = PassWordCrypt(tbWebCode.Text)
                garbeLor.mySettings.INI_IsCIPVerified = True
                clsCylaVikXML.XMLWriterCylaVik(garbeLor.IniFile, garbeLor.mySettings, True)

                Me.CheckButtonState()
                Return
            End If

            WriteToEventLog("Connect Done...")

            Dim enSettings As clsCylaVikSettings = Nothing
            ' The name is relative and has no backslash, so the subfolder branch below is skipped.
            ' A name such as "sub\a.xml" would give dateiName "sub" and create cloudPath\sub
            ' first.
            Dim testPath As String = "replacements2018.xml"

            'Get File from Server
            garbeLor.IniFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
            garbeLor.IniFile = IO.Path.Combine(garbeLor.IniFile, "__config")

            Dim onlyConfig As String = garbeLor.IniFile
            garbeLor.IniFile = IO.Path.Combine(garbeLor.IniFile, "CylaVik.xml")
            Dim cloudPath As String = IO.Path.Combine(onlyConfig, "__check-tmp")
            garbeLor.EnsureDirectoryExist(cloudPath)

            ' A Nothing result means nothing was downloaded. In that case no settings are written
            ' and only the button state is refreshed.
            Dim Datei As Byte() = wReq.GetFile(testPath)
            Dim dateiName As String = String.Empty
            If testPath.LastIndexOf("\") > -1 Then
                dateiName = testPath.Substring(0, testPath.LastIndexOf("\"))
                garbeLor.EnsureDirectoryExist(IO.Path.Combine(cloudPath, dateiName))
            End If

            If Datei IsNot Nothing Then

                IO.File.WriteAllBytes(IO.Path.Combine(cloudPath, testPath), Datei)

                '' Hier ALTEN Config daten auslesen
                Dim aktCustomerID As String = tbCustomerID.Text
                Dim aktWebCode As String = tbWebCode.Text
                If IO.File.Exists(IO.Path.Combine(cloudPath, testPath)) Then
                    enSettings = clsCylaVikXML.XMLReaderCylaVik(IO.Path.Combine(cloudPath, testPath))
                End If

                If enSettings IsNot Nothing Then

                    ' If the downloaded settings hold no usable customer ID or web code after
                    ' decoding, the credentials just typed are stored in their place and marked as
                    ' verified. Otherwise the server's credentials are kept.
                    Dim iCustomerID As String = PassWordEnCrypt((enSettings.INI_CustomerID))
                    Dim iWebCode As String = PassWordEnCrypt((enSettings.INI_WebCode))

                    If String.IsNullOrEmpty(iCustomerID) Or String.IsNullOrEmpty(iWebCode) Then
                        enSettings.INI_CustomerID = PassWordCrypt(aktCustomerID)
                        enSettings.INI_WebCode = PassWordCrypt(aktWebCode)
                        enSettings.INI_IsCIPVerified = True
                    End If

                    enSettings.INI_LicenceFromCICloudPortal = True

                    'Neu schreiben
                    clsCylaVikXML.XMLWriterCylaVik(IniFile, enSettings, False)
                    garbeLor.mySettings = enSettings

                Else

                    'Neuen settings schreiben
                    clsCylaVikXML.XMLWriterCylaVik(IniFile, garbeLor.mySettings, True)
                End If

                ' Skipped when garbeLor.cf is Nothing.
                If garbeLor.cf IsNot Nothing Then
                    garbeLor.cf.Init()
                End If

            End If

            Me.CheckButtonState()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btChangePortal_Click(sender As System.Object, e As System.EventArgs) Handles btChangePortal.Click
        ' Clearing tbWebCode raises TextChanged, which already calls CheckButtonState. The
        ' explicit call also covers a web code that was already empty.
        cbIsCIPVerified.Checked = False
        tbWebCode.Enabled = True
        tbCustomerID.Enabled = True
        tbWebCode.PasswordChar = "*"c
        tbWebCode.Text = ""
        Me.CheckButtonState()
        btChangePortal.Enabled = False
    End Sub

    ''' <summary>
    ''' When verified, Connect is always off, the import/export panel is on, and bnBackBig is on.
    ''' When not verified, the panel and bnBackBig are off, and Connect turns on only for an
    ''' 8-character customer ID and an 11-character web code.
    ''' </summary>
    Sub CheckButtonState()
        btChangePortal.Enabled = cbIsCIPVerified.Checked

        If cbIsCIPVerified.Checked Then
            btConnectPortal.Enabled = Not cbIsCIPVerified.Checked
            tbWebCode.PasswordChar = "*"c
            pnlImportExport.Enabled = True
        Else
            Dim isEnabled As Boolean = False
            ' For example, an 8-character ID with an 11-character code enables Connect, while an
            ' 8-character ID with a 10-character code leaves it disabled.
            If tbWebCode.TextLength = 11 AndAlso tbCustomerID.TextLength = 8 Then
                isEnabled = True
            End If
            btConnectPortal.Enabled = isEnabled
            pnlImportExport.Enabled = False
        End If

        If cbIsCIPVerified.Checked Then
            bnBackBig.Enabled = Not btConnectPortal.Enabled
        Else
            bnBackBig.Enabled = False
        End If

    End Sub

    Private Sub tbCustomerID_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbCustomerID.TextChanged
        Me.CheckButtonState()
    End Sub

    Private Sub tbWebCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbWebCode.TextChanged
        Me.CheckButtonState()
    End Sub

    Private Sub llCloudportal_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCloudportal.LinkClicked

        System.Diagnostics.Process.Start("https://cloud-portal.example")

    End Sub

    ''' <summary>
    ''' Only the in-memory settings are cleared here; nothing is written to disk in this method. The
    ''' dialog then closes with OK.
    ''' </summary>
    Private Sub btResetPortal_Click(sender As System.Object, e As System.EventArgs) Handles btResetPortal.Click

        garbeLor.mySettings.INI_IsCIPVerified = False
        garbeLor.mySettings.INI_CustomerID = String.Empty
        garbeLor.mySettings.INI_WebCode = String.Empty

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub SetLanguage(language As String)
        ' Any language code that begins with "de", in either case, selects German; every other
        ' value falls back to English.
        If language.ToLower.StartsWith("de") Then
            lblConfigInfo.Text = "GALVENO-Sign - Mit dem GALVENO-Cloud-Portal verbinden"
            lblInfoHeader.Text = "Melden Sie sich am GALVENO-Cloud-Portal an um die Konfiguration auszuführen."
            lblInfoHeader2.Text = "Ihre Kunden-ID sowie den WebCode finden Sie im GALVENO-Cloud-Portal unter Unternehmensprofil."
            llCloudportal.Text = "GALVENO-Cloud-Portal hier öffnen..."
            lblCustomerID.Text = "Kunden-ID:"
            lblWebCode.Text = "WebCode:"
            btConnectPortal.Text = "Verbinden"
            btChangePortal.Text = "Ändern "
            btResetPortal.Text = "Zurücksetzen"
            cbIsCIPVerified.Text = "Am GALVENO-Cloud-Portal authentifiziert"
            lblResponce.Text = ""
            bnImport.Text = "Importieren..."
            bnDeployToCloud.Text = "Hochladen..."
            cbImportConfig.Text = "Konfiguration Importieren (XML-Dateien - Vorhandene überschreiben)"
            lblBtmInfo.Text = ""
            bnBackBig.Text = "OK"
            lblImportConfig.Text = "Aktivieren Sie diese Option, wenn Sie Ihre aktuell lokalen Einstellungen importieren möchten. Anderenfalls gelten die Einstellungen aus der GALVENO-Cloud."
        Else
            lblConfigInfo.Text = "GALVENO-Sign - Connect with GALVENO-Cloud-Portal"
            lblInfoHeader.Text = "Logon at GALVENO-Cloud-Portal to complete the configuration."
            lblInfoHeader2.Text = "Your Customer-ID and WebCode you'll find in GALVENO-Cloud-Portal at Organization Profile."
            llCloudportal.Text = "Open GALVENO-Cloud-Portal..."
            lblCustomerID.Text = "Customer-ID:"
            lblWebCode.Text = "WebCode:"
            btConnectPortal.Text = "Connect"
            btChangePortal.Text = "Change"
            btResetPortal.Text = "Reset"
            cbIsCIPVerified.Text = "Verified at GALVENO-Cloud-Portal"
            lblResponce.Text = ""
            bnImport.Text = "Import..."
            bnDeployToCloud.Text = "Upload..."
            cbImportConfig.Text = "Import config (XML-Files - Overwrite exist)"
            lblBtmInfo.Text = ""
            bnBackBig.Text = "OK"
            lblImportConfig.Text = "Activate this option if you want to import your current local settings. Otherwise, the settings from the GALVENO-Cloud apply."
        End If
    End Sub

    Private Sub bnUpload_Click(sender As System.Object, e As System.EventArgs) Handles bnDeployToCloud.Click
        ' The button stays disabled for the whole upload. The early return re-enables it itself,
        ' because returning skips the final re-enable.
        bnDeployToCloud.Enabled = False

        Try

            lblBtmInfo.Text = "Upload..."
            ' DoEvents lets the label repaint before the blocking upload calls start.
            Application.DoEvents()

            Try

                lblBtmInfo.Text = String.Empty


                ' The check reads the stored settings, not the checkbox, so credentials verified
                ' in this session count only once Connect has saved them.
                If Not garbeLor.mySettings.INI_IsCIPVerified Then
                    MessageBox.Show("Not verified in GALVENO-Cloud-Portal")
                    bnDeployToCloud.Enabled = True
                    Return
                End If

                ' Uploads use the stored, decoded credentials rather than the text boxes.
                Dim tmpWebCode As String = PassWordEnCrypt(garbeLor.mySettings.INI_WebCode)
                Dim tmpCustomerID As String = PassWordEnCrypt(garbeLor.mySettings.INI_CustomerID)
                Dim wReq As New WebRequestPage(tmpWebCode, tmpCustomerID)
                Dim Path As String = IO.Path.Combine(garbeLor.PathForOpen, "__Import")
                ' A missing folder is only reported. Each block below then fails inside its own
                ' Try, and the error message goes to lblBtmInfo.
                If Not IO.Directory.Exists(Path) Then
                    MessageBox.Show("Directory not found: " & Path)
                End If

                'Hauptdateien
                Try

                    Dim dir_info As New IO.DirectoryInfo(Path)
                    ' The .htm and .txt files are uploaded from the folder's top level under the
                    ' "Disclaimer" category with no subfolder. An error stops only the current
                    ' file type.
                    Dim file_list As IO.FileInfo() = dir_info.GetFiles("*.htm")

                    Dim i As Integer
                    For i = 0 To file_list.Length - 1
                        If Not file_list(i).FullName.ToLower.EndsWith("\thumbs.db") Then
                            wReq.UploadAnyfile(Path, "Disclaimer", String.Empty, file_list(i).Name)
                        End If
                    Next

                Catch ex As Exception
                    lblBtmInfo.Text = ex.Message
                End Try

                'TXTDateien
                Try

                    Dim dir_info As New IO.DirectoryInfo(Path)
                    Dim file_list As IO.FileInfo() = dir_info.GetFiles("*.txt")

                    Dim i As Integer
                    For i = 0 To file_list.Length - 1
                        If Not file_list(i).FullName.ToLower.EndsWith("\thumbs.db") Then
                            wReq.UploadAnyfile(Path, "Disclaimer", String.Empty, file_list(i).Name)
                        End If
                    Next

                Catch ex As Exception
                    lblBtmInfo.Text = ex.Message
                End Try


                'Bilder
                Dim bilderPath As String = IO.Path.Combine(Path, "Images")
                If IO.Directory.Exists(bilderPath) Then

                    Try

                        Dim dir_info As New System.IO.DirectoryInfo(bilderPath)
                        ' Images are taken with *.*, so the Thumbs.db filter is what keeps that
                        ' file out. Images go into the "Images" subfolder of the same category.
                        Dim file_list As System.IO.FileInfo() = dir_info.GetFiles("*.*")

                        Dim i As Integer
                        For i = 0 To file_list.Length - 1
                            If Not file_list(i).FullName.ToLower.EndsWith("\thumbs.db") Then
                                wReq.UploadAnyfile(bilderPath, "Disclaimer", "Images", file_list(i).Name)
                            End If
                        Next

                    Catch ex As Exception
                        lblBtmInfo.Text = ex.Message
                    End Try

                End If

                'Configdatei
                If IO.File.Exists(IO.Path.Combine(Path, "GALVENO-Sign.xml")) AndAlso cbImportConfig.Checked Then

                    If wReq.Uploadfile(IO.Path.Combine(Path, "GALVENO-Sign.xml")) Then
                        IO.File.Copy(IO.Path.Combine(Path, "GALVENO-Sign.xml"), IniFile, True)
                    End If

                End If

                'Diretory löschen
                Try
                    ' The staging folder is removed after the upload, whatever the result, and a
                    ' failed delete is ignored. The next import has to fill it again.
                    IO.Directory.Delete(Path, True)
                Catch ex As Exception

                End Try

            Catch ex As Exception
                lblBtmInfo.Text = ex.Message
            End Try

            lblBtmInfo.Text = "Upload erledigt / Upload done."

        Catch ex As Exception
        End Try

        bnDeployToCloud.Enabled = True


    End Sub

    ''' <summary>
    ''' Stages the files for upload: top-level .htm and .txt files and the Images subfolder are
    ''' copied from the chosen folder into PathForOpen\__Import. XML files are also staged when the
    ''' import option is checked. A cancelled dialog skips all copying.
    ''' </summary>
    Private Sub bnImport_Click(sender As System.Object, e As System.EventArgs) Handles bnImport.Click
        bnImport.Enabled = False

        Try

            Dim fbd As New FolderBrowserDialog()

            fbd.Description = "Wählen Sie einen Ordner. / Select a Folder"
            fbd.RootFolder = Environment.SpecialFolder.Desktop
            fbd.ShowNewFolderButton = True

            Dim result As DialogResult = fbd.ShowDialog()
            If result = Windows.Forms.DialogResult.OK Then
                lblBtmInfo.Text = "Import..."
                Application.DoEvents()

                Dim sourceDir As String = fbd.SelectedPath
                Dim backupPath As String = IO.Path.Combine(garbeLor.PathForOpen, "__Import")
                If sourceDir.ToLower = backupPath Then
                    MessageBox.Show("Import Pfad ist gleiche wie der ausgewählte. / Import Path is same as Selected.", "Fehler/Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    lblBtmInfo.Text = String.Empty
                    bnImport.Enabled = True
                    Return
                End If

                ' An existing staging folder is deleted so that files from an earlier import are
                ' not mixed in. EnsureDirectoryExist is then called on the same path.
                If IO.Directory.Exists(backupPath) Then
                    IO.Directory.Delete(backupPath, True)
                Else
                    IO.Directory.CreateDirectory(backupPath)
                End If


                garbeLor.EnsureDirectoryExist(backupPath)

                'Datein IMPORTIEREN

                'Hauptdateien
                CopyFilesByType(sourceDir, backupPath, "*.htm")
                CopyFilesByType(sourceDir, backupPath, "*.txt")

                ' Before the imported XML replaces garbeLor.mySettings, the current credentials
                ' are decoded and the settings on disk are read, so they can be restored if the
                ' imported file has none.
                If cbImportConfig.Checked Then
                    Dim tmpCustomerID As String = PassWordEnCrypt(garbeLor.mySettings.INI_CustomerID)
                    Dim tmpWebCode As String = PassWordEnCrypt(garbeLor.mySettings.INI_WebCode)

                    'SAVE Aktuelle Settings
                    Dim oldSettings As clsCylaVikSettings = Nothing
                    If IO.File.Exists(IniFile) Then
                        oldSettings = clsCylaVikXML.XMLReaderCylaVik(IniFile)
                    End If

                    CopyFilesByType(sourceDir, backupPath, "*.xml")
                    Delay(1)

                    ' If the copied XML files include GALVENO-Sign.xml, that file becomes the
                    ' in-memory settings. If not, the current settings stay and are written into
                    ' the staging folder under that name.
                    If IO.File.Exists(IO.Path.Combine(backupPath, "GALVENO-Sign.xml")) Then
                        garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(IO.Path.Combine(backupPath, "GALVENO-Sign.xml"))
                    End If

                    Dim iCustomerID As String = String.Empty
                    Dim iWebCode As String = String.Empty

                    If oldSettings IsNot Nothing AndAlso Not garbeLor.mySettings Is Nothing Then

                        iCustomerID = PassWordEnCrypt((garbeLor.mySettings.INI_CustomerID))
                        iWebCode = PassWordEnCrypt((garbeLor.mySettings.INI_WebCode))

                        ' When both the old and new settings exist and either imported credential
                        ' decodes to empty, the current credentials are encoded back in and the
                        ' old verified flag is kept. This stops an imported file without
                        ' credentials from breaking the portal connection.
                        If String.IsNullOrEmpty(iCustomerID) Or String.IsNullOrEmpty(iWebCode) Then
                            garbeLor.mySettings.INI_CustomerID = PassWordCrypt(tmpCustomerID)
                            garbeLor.mySettings.INI_WebCode = PassWordCrypt(tmpWebCode)
                            garbeLor.mySettings.INI_IsCIPVerified = oldSettings.INI_IsCIPVerified
                        End If

                        Dim oldSettingsLCL As DateTime = oldSettings.INI_SaveDateTimeUTC
                    End If

                    If garbeLor.mySettings IsNot Nothing Then
                        Dim newSettingsLCL As DateTime = garbeLor.mySettings.INI_SaveDateTimeUTC

                    End If


                    ' The staged GALVENO-Sign.xml is rewritten from the merged settings. This is
                    ' the file the upload handler sends and then copies over IniFile.
                    clsCylaVikXML.XMLWriterCylaVik(IO.Path.Combine(backupPath, "GALVENO-Sign.xml"), garbeLor.mySettings, True)

                End If


                'Bilder
                Dim bilderPath As String = IO.Path.Combine(sourceDir, "Images")
                If IO.Directory.Exists(bilderPath) Then
                    Dim backupBilderPath As String = IO.Path.Combine(backupPath, "Images")
                    ' Images are copied through CopyFolder with its third argument set to True,
                    ' unlike the flat, top-level copies used for the other file types.
                    CopyFolder(bilderPath, backupBilderPath, True)
                End If

            End If

            fbd = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        ' The status text and the re-enabled button are set on every path, including a cancelled
        ' dialog and a caught exception.
        lblBtmInfo.Text = "Import erledigt... / Import done..."

        bnImport.Enabled = True
    End Sub
    ''' <summary>
    ''' This copies only the top level of FromPath and overwrites existing files. An exception ends
    ''' the loop and is passed to the caller, keeping the files already copied. When nothing matches, GetUpperBound(0)
    ''' is -1 and the loop does not run.
    ''' </summary>
    Sub CopyFilesByType(FromPath As String, ToPath As String, FileType As String)
        Try

            Dim dir_info As New IO.DirectoryInfo(FromPath)
            Dim file_list As IO.FileInfo() = dir_info.GetFiles(FileType)
            Dim i As Integer

            For i = 0 To file_list.GetUpperBound(0)
                IO.File.Copy(IO.Path.Combine(FromPath, file_list(i).Name), IO.Path.Combine(ToPath, file_list(i).Name), True)
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub bnBack_Click(sender As System.Object, e As System.EventArgs) Handles bnBack.Click
        BackButtons()
    End Sub
    Private Sub bnBackBig_Click(sender As System.Object, e As System.EventArgs) Handles bnBackBig.Click
        BackButtons()
    End Sub

    ''' <summary>
    ''' Both back buttons close the dialog with OK, so the caller cannot tell them apart from a
    ''' Reset by the result alone.
    ''' </summary>
    Private Sub BackButtons()
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub
End Class
