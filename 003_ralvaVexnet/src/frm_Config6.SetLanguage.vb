' Puts the configuration form's captions, hint labels, a tooltip and the deployment picture into
' German or English, choosing by the start of a language string. SetLanguage first runs the grid
' setup routines for every language value. One of two long branches then assigns texts to the
' controls and calls SetLanguageGB5 partway through. After the branch it copies the selected tab's
' caption into an info label, then calls SetLngTileButtons and SetControlsLayout in that order.
' Option Compare Text at the top makes the = and <> string comparisons in this file ignore case.
Option Compare Text
Imports Microsoft.Win32
Imports ralvaVex
Imports System.IO

Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

#Region " Language and Skin "

    ''' <summary>
    ''' Applies one language to the form in a single pass. A string whose lowercase form starts with
    ''' "de" selects German, and anything else selects English. For example "DE", "de-AT" and
    ''' "Deutsch" give German, while "en-US", "fr" and an empty string give English. A Nothing
    ''' argument throws at ToLower. By then the grid setup calls below have already run, but no
    ''' caption has changed yet.
    ''' </summary>
    Private Sub SetLanguage(ByVal language As String)

        ' The grid setup routines run before the language test, whatever the language value is,
        ' and before the layout pass at the end of the method.
        InitGridAccount()
        InitGridMemberOforOU()
        InitGridAutoGroup()

        ' The replacement-related grids are set up as one group. Their surrounding group boxes,
        ' such as gbRbCFG and gbRACFG, get their captions only later, inside the language branch.
        InitGridRbCfG()
        InitGridRACfG()
        InitGridDeleteIfEmpty()
        InitGridreplaceInVariables()
        InitGridgvReplaceByDay()

        ' These are the remaining setup calls, for the domain value, server, exception, format and
        ' copy-file grids. They also run before any caption in the branch below is assigned.
        InitGridDefDomainValues()
        InitGridExChangeServers()
        InitGridExceptions()
        InitGridRBCFormat()
        InitGridRACFormat()
        InitGridCopyFiles()

        ' Only the first two lowercase characters are inspected, so region suffixes and longer
        ' names are never looked at. The German branch and the English Else branch each assign
        ' their own list of captions. A control added to the form must get a text in both branches
        ' to change with the language.
        If language.ToLower.StartsWith("de") = True Then
            lblRegistrationHeader.Text = "Lizenz ist über das GALVENO-Cloud-Portal aktiviert. Keine weiteren Lizenzdaten erforderlich."
            gbOWAcmdlet.Text = "Exchange 2007-2019 - CMDLET (Exchange-Shell)"
            LIExCMDLet.Label1.Text = "Führen Sie dieses CMDLET in der Exchange-Shell aus, im Anschluss daran einen IIS-Reset."

            ' The deployment picture is a whole image resource per language, not a caption.
            ' Changing its wording means replacing the Account_DE resource here and Account_EN in
            ' the English branch.
            ppDeployImage.Image = My.Resources.Account_DE
            LIChangeDeployment.Label1.Text = "Doppelklicken Sie das Bild um nach Gruppen oder OU's zu verteilen oder deaktivieren Sie 'Eine Signatur für alle Konten'"
            cbSignaturesToContact.Text = "Schreibe Signaturen als Kontakt"
            cbCreateMacInfo.Text = "Erzeuge Mac-Info Datei (XML) für Iphone und Mac OS"
            cbUpdateCloud.Text = "Aktualisiere Office 365 (Cloud)"
            grpWord.Text = "Word Schnittstelle"
            gbOtherUser.Text = "Lese Datei um zusätzliche Signaturen für Benutzer zu erzeugen"
            cbEWSotherUsers.Text = "Andere Benutzer über EWS verarbeiten"
            lblPathMultiUserSig.Text = "UNC-Pfad:"
            bnCreateSample.Text = "Erstelle __qrcode.txt und qrcode Grafik ..."
            cbDetectAccountAutomatic.Text = "Andere Konten in Outlook automatisch ermitteln und Benutzer-Signatur zuweisen"
            cbSendASotherUsers.Text = "Andere Benutzer über AD publicDelegatesBL ermitteln (Exchange erforderlich)"
            cbAddVersion.Text = "Version in HTM anfügen:"
            cbAddComputername.Text = "Computername in HTM Information einfügen"
            LinkLabel1.Text = "Klicken Sie hier für weitere Informationen und Hilfe."
            grpView.Text = "Ansicht"
            rbView0.Text = "Standard"
            rbView1.Text = "Experte"
            lblColor.Text = "Farbe:"
            lblSecond.Text = "Sekunden"

            ' The server-name assistant button gets its tooltip through the form's ToolTip
            ' component rather than a Text property. The same button's visible caption is assigned
            ' separately, further down in the OWA block.
            MyToolTip.SetToolTip(bnGetServerName, "Assistent")

            ' The label gets exactly one of two texts: the demo notice while garbeLor.Demoversion
            ' is True, otherwise the thank-you text. In the thank-you text, Environment.NewLine
            ' pushes the support line onto a line of its own.
            If garbeLor.Demoversion = True Then
                ilDemo.Label1.Text = "Hinweise zur DEMO-Version: Beachten Sie Bitte, dass nur Vorname, Initialien und Nachname umgesetzt werden, sobald die Variable '@@demo' in der Signaturvorlage nicht mehr gefunden wird. Es handelt sich hierbei um eine Einschränkung der Demoversion ebenso dass dynamische ##Variablen und Sepzialvariablen nicht umgesetzt werden.Nach Bestellung schalten Sie mittels des Lizenzschlüssels die Software in eine Vollversion. Anschließend werden selbstverständlich die kompletten Variablen umgesetzt."
            Else
                ilDemo.Label1.Text = "Danke, dass Sie sich für unser Produkt entschieden haben." & Environment.NewLine & "Support: support@vendor.example"
            End If
            ' The hint refers to a five-line licence key sample. This method only sets that
            ' wording; it neither shows a sample nor checks a key.
            ilSerialInfo.Label1.Text = "Nach Bestellung oder zu Testzwecken erhalten Sie einen Lizenzkey wie im nachfolgenden Beispiel. Stellen Sie sicher, daß alle 5 Zeilen komplett eingegeben werden bevor Sie übernehmen. Beispiel:"
            ' Tab pages are looked up by their Name key. The TabPageCollection string indexer
            ' returns Nothing for an unknown key. Each of these unguarded lines would then throw a
            ' NullReferenceException and stop every caption after it, if its page were renamed or
            ' taken out of TabControl1.
            TabControl1.TabPages("TabOptions").Text = "Allgemein"
            TabControl1.TabPages("TabTools").Text = "Extras"
            TabControl1.TabPages("TabOWA").Text = "Outlook Web App (OWA)"
            TabControl1.TabPages("TabCloud").Text = "Office 365/Cloud"
            TabControl1.TabPages("TabEWS").Text = "GALVENO-Cloud-Portal / EWS"
            lblHeaderEWS.Text = "EWS - Exchange Web Service"
            TabControl1.TabPages("TabOtherFunctions").Text = "Benutzer"
            TabControl1.TabPages("TabWord").Text = "Word/Kopieren"
            TabControl1.TabPages("TabInformation").Text = "Information"
            TabControl1.TabPages("TabReplacements").Text = "Ersetzungen"
            TabControl1.TabPages("TabFonts").Text = "Schriftart"
            TabControl1.TabPages("TabRegistration").Text = "Registrierung"
            TabControl1.TabPages("TabFiles").Text = "Dateien"
            TabControl1.TabPages("TabOUsers").Text = "Andere Benutzer / Gruppen"
            ' Only the exceptions page is wrapped. If that page is not in TabControl1, the
            ' NullReferenceException is caught and ignored, and captioning continues with the
            ' group boxes below.
            Try
                TabControl1.TabPages("TabException").Text = "Ausnahmen"
            Catch ex As Exception
            End Try

            ' The group box caption needs no guard like the page above. It is reached through the
            ' form member directly, not by a lookup in TabControl1.
            gbException.Text = "Ausnahmen"
            gbRbCFG.Text = "Ersetze in Dateie(n) vor der Konvertierung"
            gbrbcFormat.Text = "Ersetze nach Format in Dateien (vor der Konvertierung)"
            gbracFormat.Text = "Ersetze nach Format in Dateien (nach der Konvertierung)"

            ' These are general option captions. Several checkbox texts describe behaviour tied to
            ' Active Directory, profiles and existing signatures; the checkbox states themselves
            ' are not touched here.
            grpOptions.Text = "Optionen"
            cbUseAD.Text = "Verwende Active Directory (Wenn nicht aktiviert wird die Datenbank 'cylavik.mdb' verwendet)"
            cbComputerNameIsUser.Text = "Computername = Benutzername"
            cbOnlyDefProfile.Text = "Nur Standard-Profil (Ansonsten alle)"
            cbDeleteOtherSignatures.Text = "Lösche vorhandene Signaturen (ohne Nachfrage) - Ignoriere diese Gruppe:"
            cbSignaturesReadOnly.Text = "Erzeuge Signaturen schreibgeschützt"
            cbOneSignatureForAll.Text = "Eine Signatur für alle Konten - Vorlage:  "
            ' The template name is appended after the fixed caption text. VB string comparison
            ' treats Nothing as equal to "", so an empty or Nothing FileNamePrefix both give
            ' "(<nothing>)". A prefix of Sales gives "Eine Signatur für alle Konten - Vorlage:
            ' (Sales)", keeping the two spaces before the bracket.
            If garbeLor.FileNamePrefix <> "" Then
                cbOneSignatureForAll.Text = cbOneSignatureForAll.Text & "(" & garbeLor.FileNamePrefix & ")"
            Else
                cbOneSignatureForAll.Text = cbOneSignatureForAll.Text & "(<nothing>)"
            End If
            cbDeploySubFolders.Text = "Verteile Unterordner"
            cbDoNotAllowUserChange.Text = "Benutzer darf Einstellung nicht ändern (Outlook 2003)"
            cbDeployWhereUserInGroup.Text = "Signaturen nur verteilen, wenn Benutzer in Gruppe/OU (kein POP Konto!)"
            cbJustDeploySignatures.Text = "Einstellungen in Outlook nicht ändern - Signaturen nur verteilen"

            lblRegInfo.Text = "Registrierungs-Information"
            gbDeleteKeys.Text = "Lösche Registry Schlüssel"
            cbDeleteNewTheme.Text = "Lösche Design Thema (NewTheme)"
            cbDeleteNewStationery.Text = "Lösche Design Briefpapier (NewStationery)"

            ' In the OWA block, the hint label next to the server box says to enter only the
            ' server name. The assistant button caption is set here, while its tooltip was set
            ' earlier through MyToolTip.
            lblwizardOWA.Text = "Siehe Handbuch Seite: 27"
            cbUpdateOWA.Text = "Signatur auch in Outlook Web App (OWA) setzen"
            lblServer.Text = "Servername:"
            ILExchInfo.Label1.Text = "Nur Servername. Kein '/exchange' oder '/owa' anfügen"
            bnGetServerName.Text = "Assistent"
            CheckSignatureOutgoing.Text = "Signatur ausgehenden Nachrichten automatisch hinzufügen"
            cbAutoAddSignatureOnReply.Text = "Signatur automatisch in Nachrichten einschliessen, die ich weiterleite oder beantworte (2016)"
            bnOwaExtended.Text = "Erweitert"
            bnCloudExtend.Text = "Erweitert"
            lblRegDeploySettings.Text = "Verteilen Sie für die Schriftart für JEDE Outlook Version."
            cbExchangeImpersonate.Text = "Impersonalisierung (2010-2021) (Std = Aktiviert)"
            ' SetLanguageGB5 is handed cboLanguage.Text rather than the language parameter. The
            ' part it localizes therefore follows what the combo box shows at the moment of this
            ' call. Captions assigned after this line are not affected by it.
            SetLanguageGB5(cboLanguage.Text)

            ' Four radio buttons name the authentication modes. The user, password and domain
            ' labels after them belong to the same connection settings.
            rbUseWinIntegrated.Text = "Windows-Integrierte Authentifizierung"
            rbUseWinBasic.Text = "Basis Authentifizierung"
            rbUseFBAUser.Text = "Formularbasierte-Authentifizierung (FBA)"
            rbUseFBADomainUser.Text = "Formularbasierte-Authentifizierung (Domain\Benutzername) (Empfohlen)"
            lblUser.Text = "Benutzer:"
            lblPassword.Text = "Passwort:"
            lblDomain.Text = "Domain (FQDN):"

            ' These are the dialog button captions. OK reads the same in both languages but is
            ' still assigned in each branch.
            bnOK.Text = "OK"
            bnCancel.Text = "Abbrechen"
            bnApply.Text = "Übernehmen"
            lblWordPath.Text = "Word-Vorlagenpfad:"
            gbCopyFiles.Text = "Kopiere Dateien und verarbeite Variablen"

            ' The doubled quotes inside the literal become single quote characters. The label
            ' therefore shows the parameter wrapped in quotes, as "/log:\\Pfad\Dateiname".
            lblLogFiles.Text = "LogFiles erstellen sie mit dem Parameter: ""/log:\\Pfad\Dateiname"""

            ' MsgForFontButton is assigned a plain string rather than a control's Text, so nothing
            ' in this method displays it. The refresh button caption is set on the next line.
            MsgForFontButton = "Klicken Sie auf Aktualisieren um die Werte erneut einzulesen."
            cmdReadFonts.Text = "Aktualisieren"
            Label19.Text = "von"
            gbReplaceGroupsOU.Text = "Ersetze nach AD-Gruppen und OU's"
            gbReplaceByDate.Text = "Ersetze nach Datum"

            ' These are the group box captions for the replacement steps before and after
            ' conversion, for empty variables, for group membership at runtime and for
            ' replacements inside variables.
            gbRACFG.Text = "Ersetze in Datei(en) nach der Konvertierung"
            gbRbCFG.Text = "Ersetze in Datei(en) vor der Konvertierung"
            gbReplace.Text = "Ersetze bei leerer Variable"
            gbAutoGroup.Text = "Gruppenmitgliedschaft zur Laufzeit anfügen"
            gbReplaceInsideVars.Text = "Ersetze in Variable zur Laufzeit"
            cbFonts.Text = "Schriftarten wie in lokalem Outlook verteilen."
            gbOwnVars.Text = "Eigene Variablen"
            gbMore.Text = "Weitere"
            gbOwnADVar.Text = "Zusätzliche AD Variablen"
            ' Several captions end with a short token in brackets, such as (lcm), (setreg) or
            ' (nosplash). These tokens are identical in the German and English branches, and they
            ' keep the same spelling when either branch is edited.
            cbLcm.Text = "E-Mail Adresse klein schreiben (lcm)"
            cbLcs.Text = "Signatur klein schreiben (lcs)"
            cbSetreg.Text = "Outlook Signaturordner vereinheitlichen (setreg)"
            cbNoAdExit.Text = "Beenden, wenn kein Active-Directory (noadexit)"
            cbUnicode.Text = "Vorlagen als Unicode speichern (unicode)"
            cbNoSplash.Text = "Keinen Info-Bildschirm anzeigen (nosplash)"
            cbHandleImages2016.Text = "Bilder im Outlook Stil einfügen (Standard: deaktiviert)"
            cbDebug.Text = "Debug-Informationen ein (debug)"
            cbDebugOnlyErrors.Text = "Nur Warnungen/Fehler im Debug anzeigen"
            cbIoc.Text = "Ignoriere Outlook check (ioc)"
            cbCreateRtfFromHtm.Text = "Erstelle RTF aus HTM-Datei (empfohlen)"
            cbDeletePicturesWithDocument.Text = "Lösche Send Pictures With Document (bis Office 2010)"
            cbOffice2013SendPicturesWithDocument.Text = "Sende Bilder mit dem Dokument (Office 2013-2021)"
            cbDisableRoamingSignatures.Text = "Roaming-Signaturen deaktivieren"

            ' These captions cover the base-user processing and the two photo attributes,
            ' thumbnailPhoto and jpegPhoto, whose attribute names stay untranslated.
            cbProcessBaseUser.Text = "Verarbeite Basis-Benutzer (Var: BUxx) (baseuser)"
            cbNotSaveThumnail.Text = "thumbnailPhoto nicht speichern"
            cbNotSavejpegPhoto.Text = "jpegPhoto nicht speichern"
            ' The parameter tab's explanatory text says that command-line values outrank the ones
            ' entered on this tab. This method only shows that wording.
            lblparaminfo.Text = "Innerhalb dieser Register-Karte können Sie Parameter-Werte festlegen wie dies auch per Kommando-Zeile erfolgen kann. Ein Parameter der mittels Kommandozeile definiert ist hat eine höhere Priorität und überschreiben diesen Wert. Sie finden die Beschreibung im Handbuch. Bitte ändern Sie hier nur, wenn Sie die Parameter verstanden haben."

            ' These are the labels for the path and replacement parameters. Each one again carries
            ' its short bracketed token, such as (rbc), (racftt), (intern) or (osp).
            cbaddb.Text = "Suche in DB, wenn Benutzer nicht in AD"
            lblrbc.Text = "Ersetze vor der Konvertierung (rbc)"
            lblrac.Text = "Ersetze nach der Konvertierung (rac)"
            lblracf.Text = "Ersetze nach der Konvertierung in Datei (racf)"
            lblrbcftt.Text = "Ersetze vor der Konvertierung in Datei, mit Tabelle (rbcftt)"
            lblracftt.Text = "Ersetze nach der Konvertierung in Datei, mit Tabelle (racftt)"
            lblLogfile.Text = "Log-Datei (%temp%, %samaccountname%)"
            lblOtherDomain.Text = "Andere Domäne:"
            lblTerminalServer.Text = "Terminalserver:"
            lblintern.Text = "Pfad zu Intern-Dateien (intern)"
            lblosp.Text = "Pfad zu Signaturvorlagen (osp)"
            lblOwaPicture.Text = "OWA-Grafiken:"
            lblCloudPictures.Text = "Cloud-Grafiken:"

            ' The SQL hint shows %sqlpass% and %dbpath% as placeholders inside a sample connection
            ' string. They stay literal text in the label; no substitution happens here.
            gbSQLServer.Text = "SQL-Server Einstellungen"
            lblSQLCString.Text = "Verbindung:"
            lblSQLPass.Text = "Passwort:"
            lblSQLInfo.Text = "Aktivieren Sie zunächst Datenbank-Zugriff in den allgmeinen Einstellungen. Diese Verbindungs-Zeichenfolge wird dann verwendet. Sie können in der Verbindungszeichenfolge folgende Variablen verwenden: %sqlpass%, %dbpath%. Beispiel: Provider=SQLOLEDB.1; Data Source=myServer;Initial Catalog=cylavikDB;User ID=sa; Password=%sqlpass%"
            ' These are the multi-file and separator labels. The sample label shows a name built
            ' from three parts joined by '-', for example Company, Extern and DE giving
            ' Company-Extern-DE.
            grpFiles.Text = "Dateien"
            lblmultifileStart.Text = "Multi-Datei-Start:"
            lblmultifileContains.Text = "Multi-Datei-Mitte:"
            lblmultilingual.Text = "Multi-Datei-Ende:"
            cbMFSCreate.Text = "immer erzeugen"
            cbMFCCreate.Text = "immer erzeugen"
            cbMFECreate.Text = "immer erzeugen"

            lblSepStart.Text = "Start-Separator:"
            lblSepMidS.Text = "Mitte-Start:"
            lblSepMidE.Text = "Mitte-Ende:"
            lblSepEnd.Text = "Ende-Separator:"
            lblmultifilesample.Text = "Beispiel: Company-Extern-DE    (Alle Separatoren sind '-')"
            lblrtftag.Text = "RtfTag:"
            lblrenameto.Text = "Umbenennen in: (renameto)"

            ' These are the captions for the alternative Active Directory connection: user,
            ' password, authentication type and the uid key label.
            gbdifferentad.Text = "Abweichende Active-Directory Einstellungen"
            gbadtypes.Text = "Active-Directory Authentifizierungs-Typen"
            lbldiffaduser.Text = "Benutzer:"
            lbldiffadpass.Text = "Passwort:"
            lbldiffadauth.Text = "Typ:"
            lbldiffadkey.Text = "Key (uid=):"

            ' The own-value labels ov1 to ov5 and the AD variable labels 1 to 5 follow the same
            ' numbering in both branches.
            lblov1.Text = "Eigener Wert 1 (ov1):"
            lblov2.Text = "Eigener Wert 2 (ov2):"
            lblov3.Text = "Eigener Wert 3 (ov3):"
            lblov4.Text = "Eigener Wert 4 (ov4):"
            lblov5.Text = "Eigener Wert 5 (ov5):"
            lblOad1.Text = "AD Variable 1:"
            lblOad2.Text = "AD Variable 2:"
            lblOad3.Text = "AD Variable 3:"
            lblOad4.Text = "AD Variable 4:"
            lblOad5.Text = "AD Variable 5:"
            lblReplace2.Text = "#x ersetze bis:"
            lblQRsize.Text = "QR Code (mm):"
            lblDBPath.Text = "DB-Pfad:"

            ' The XML hint lists %sAMAccountName% and %homeDirectory% as path variables and warns
            ' that their spelling matters. It is text only.
            gbXMLFiles.Text = "XML-Dateien der Benutzer"
            cbEWSXML.Text = "XML-Schnittstelle über EWS verarbeiten"
            cbAllowUserData.Text = "Vom Benutzer geänderte Daten einlesen"
            Label21.Text = "Hinweis: Hier können Sie einen UNC Pfad einstellen, sofern Sie Ihren Benutzern erlaubt haben, eigene Werte z.B. für Telefonnummer einzugeben. Sie können innerhalb der Pfadangabe die Variablen %sAMAccountName% und/oder %homeDirectory% verwenden. Es wird zunächst Active Directory und anschliessend die XML Datei (falls vorhanden) ausgewertet. Beachten Sie die Schreibweise der Variablen!"

            ' This block holds the cloud and EWS connection captions: host, account, domain, group
            ' filter, credentials and the configure buttons.
            cbUseTLS12.Text = "Verwende TLS12"
            lblCloudHost.Text = "Hostname:"
            lblCloudUserExchangeAccount.Text = "Exchange-Account:"
            lblCloudDomain.Text = "Cloud Domäne:"
            lblCloudJustForGroup.Text = "Nur für diese Gruppe:"
            cbCloudImpersonate.Text = "Impersonalisierung (2010-2021) (Std = Aktiviert)"
            lblCloudUser.Text = "Benutzer oder Kunden-ID:"
            lblCloudPass.Text = "Passwort oder Web-Code:"
            lblCloudAccountSample.Text = "Beispiel: @@mail"
            bnConnectCloudConfig.Text = "Konfigurieren..."
            cbLicenceFromCICloudPortal.Text = "Lizenz über GALVENO-Cloud-Portal beziehen"
            cbUsersFromCICloudPortal.Text = "Benutzer aus GALVENO-Cloud-Portal (sonst AD)"
            cbNoCloudUpdate.Text = "Software nicht über Cloud aktualisieren."
            cbUseEWS.Text = "Verwende EWS wenn kein Active Directory verfügbar"
            cbExitEWSifAD.Text = "Software beenden, wenn Active Directory verfügbar"
            ' The hint label about the admin group membership and the three mail-report checkboxes
            ' are captioned here.
            IlEwsConfig.Label1.Text = "Einige Funktionen erfordern eine Gruppenmitgliedschaft in 'GALVENO-Admin'"
            bnConfigureEWS.Text = "Konfigurieren..."
            chkStatisticbyMail.Text = "Sende Statistik per E-Mail (Im Handbuch beschrieben!)"
            chkSendLogsbyMail.Text = "Sende Logs per E-Mail"
            chkSendMailOnlyOnError.Text = "Statistik / Log nur bei Fehler senden"

            ' The group and member counters are reset to (0) in their captions whenever this
            ' method runs, overwriting any count currently shown.
            gbGroups.Text = "Gruppen (zur Information und Kopieren/Einfügen)"
            bnListGroups.Text = "Gruppen auflisten"
            lblSelectedGroup.Text = "Gewählte Gruppe:"
            lblGroups.Text = "Gruppen: (0)"
            lblMembers.Text = "Mitglieder: (0)"
            ' The German branch ends with two notice labels about EWS access and roaming
            ' signatures.
            llEWS.Text = "Essentielle Änderungen seitens Microsoft machen künftig den Zugriff über Benutzername/Kennwort unmöglich. Eine Hybride Konfiguration muss künftig im GALVENO-Cloud Portal betrieben werden."
            llRoaming.Text = "Microsoft hat mit dem ausrollen der Roaming Signaturen begonnen. Ihre Konfiguration und Verteilung muss künftig übder GALVENO-Cloud erfolgen."
            lblRoamingAddIndicator.Text = "Indikator:"
            lblRoamingAddValues.Text = "Werte:"
        Else

            ' The English branch sets largely the same controls as the German branch, but in a
            ' different order. Matching a German line to its English counterpart therefore needs a
            ' search by control name.
            lblRoamingAddIndicator.Text = "Indicator:"
            lblRoamingAddValues.Text = "Values:"
            llRoaming.Text = "Microsoft roll out Roaming Signatures. Your configuration and deploy need a move to GALVENO-Cloud."
            llEWS.Text = "Essential changes in future on the part of Microsoft make the access by username/password impossible. A hybrid configuration must be operated in the GALVENO-Cloud Portal in the future."
            lblRegistrationHeader.Text = "License over GALVENO-Cloud-Portal is active. No further License required."
            gbOWAcmdlet.Text = "Exchange 2007-2019 - CMDLET (Exchange-Shell)"
            LIExCMDLet.Label1.Text = "Run this CMDLET inside Exchange-Shell. After doin this, make a IIS-Reset"
            ' The English deployment picture comes from the Account_EN resource and replaces
            ' whatever image the box held before.
            ppDeployImage.Image = My.Resources.Account_EN
            LIChangeDeployment.Label1.Text = "Double-Click the Image to Deploy by Groups and OU's or uncheck 'One Signature for all Accounts'"
            cbSignaturesToContact.Text = "Write signatures to contact"
            cbCreateMacInfo.Text = "Create a Mac-Info File (XML) for Iphone and Mac OS"
            cbUpdateCloud.Text = "Update Office 365 (Cloud)"
            grpWord.Text = "Word-Interface"
            gbOtherUser.Text = "Read File to create multiple signatures for a User"
            cbEWSotherUsers.Text = "Process Other Users over EWS"
            lblPathMultiUserSig.Text = "UNC-Path:"
            bnCreateSample.Text = "Create __qrcode.txt and qrcode.jpg ..."
            cbDetectAccountAutomatic.Text = "Detect other Accounts in Outlook and set with their user-signature"
            cbSendASotherUsers.Text = "Process Other Users defined over AD publicDelegatesBL (Exchange required)"
            cbAddVersion.Text = "Add Version in HTM:"
            cbAddComputername.Text = "Add Computername in HTM Information"
            LinkLabel1.Text = "For more information and help click here."
            grpView.Text = "View"
            rbView0.Text = "Standard"
            rbView1.Text = "Expert"
            lblColor.Text = "Color:"
            lblSecond.Text = "seconds"

            MyToolTip.SetToolTip(bnGetServerName, "Assistant")

            ' The demo check mirrors the German branch and picks one of two English texts by
            ' garbeLor.Demoversion.
            If garbeLor.Demoversion = True Then
                ilDemo.Label1.Text = "Notes for Trial-Version: If the variable '@@demo' is not found in the signature template only the first name, initials and second name can be used. Also dynamic ##variables and special variables can`t be used in this demo version. After ordering the software it can be changed into full version with a delivered serial key. Then of course all variables can be used."
            Else
                ilDemo.Label1.Text = "Thank you for choosing our product." & Environment.NewLine & "Support: support@vendor.example"
            End If
            ilSerialInfo.Label1.Text = "You will get a licencekey after order or a testkey like following sample. Make sure you insert complete 5 lines bevore accept. Sample:"
            ' English tab titles are set here. The Outlook Web App and EWS titles read the same as
            ' in German but are still assigned.
            TabControl1.TabPages("TabOptions").Text = "General"
            TabControl1.TabPages("TabTools").Text = "Tools"
            TabControl1.TabPages("TabOWA").Text = "Outlook Web App (OWA)"
            TabControl1.TabPages("TabEWS").Text = "GALVENO-Cloud-Portal / EWS"
            lblHeaderEWS.Text = "EWS - Exchange Web Service"
            TabControl1.TabPages("TabOtherFunctions").Text = "User"
            TabControl1.TabPages("TabInformation").Text = "Information"
            TabControl1.TabPages("TabReplacements").Text = "Replacements"
            TabControl1.TabPages("TabFonts").Text = "Fonts"
            TabControl1.TabPages("TabRegistration").Text = "Registration"
            TabControl1.TabPages("TabFiles").Text = "Files"
            TabControl1.TabPages("TabOUsers").Text = "Other Users / Groups"
            TabControl1.TabPages("TabWord").Text = "Word / Copy Files"

            ' As in the German branch, a missing exceptions page is tolerated here, and the
            ' caption of its group box is still set on the next line.
            Try
                TabControl1.TabPages("TabException").Text = "Exceptions"
            Catch ex As Exception
            End Try
            gbException.Text = "Exceptions"
            gbrbcFormat.Text = "Replace by Format inside Files (bevore convert)"
            gbracFormat.Text = "Replace by Format inside Files (after convert)"

            grpOptions.Text = "Options"
            cbUseAD.Text = "Use Active Directory (If not checked the Database Name is: 'cylavik.mdb')"

            cbComputerNameIsUser.Text = "Computername = Username"
            cbOnlyDefProfile.Text = "Only Default Profile (Otherwise All)"
            cbDeleteOtherSignatures.Text = "Delete other Signatures (without Question) - Ignore this Group:"
            cbSignaturesReadOnly.Text = "Make Signatures read only"
            cbOneSignatureForAll.Text = "One Signature for all Accounts - Template:  "
            ' Same suffix rule as in German. An empty prefix gives "One Signature for all Accounts
            ' - Template:  (<nothing>)", and a prefix of Sales gives "... Template:  (Sales)".
            If garbeLor.FileNamePrefix <> "" Then
                cbOneSignatureForAll.Text = cbOneSignatureForAll.Text & "(" & garbeLor.FileNamePrefix & ")"
            Else
                cbOneSignatureForAll.Text = cbOneSignatureForAll.Text & "(<nothing>)"
            End If
            cbDeploySubFolders.Text = "Deploy Subfolders"
            cbDoNotAllowUserChange.Text = "Do not allow User to change these Settings (Outlook 2003)"
            cbDeployWhereUserInGroup.Text = "Only deploy Signatures if user is in Group/OU (no POP Account)"
            cbJustDeploySignatures.Text = "Don't change settings to Outlook - just deploy signatures"

            lblRegInfo.Text = "Registration-Information"

            lblwizardOWA.Text = "See Manual Page: 27"
            cbUpdateOWA.Text = "Update Outlook Web Access / Outlook Web App (OWA)"
            lblServer.Text = "Servername:"
            ILExchInfo.Label1.Text = "Only Servername. Do not add '/exchange' or 'owa'"
            bnGetServerName.Text = "Assistant"
            CheckSignatureOutgoing.Text = "Add signature to new email in OWA by default"
            cbAutoAddSignatureOnReply.Text = "Signature automatically add in messages for forward or answer (2016+)"
            bnOwaExtended.Text = "Extend"
            bnCloudExtend.Text = "Extend"
            lblRegDeploySettings.Text = "Deploy Fonts for EACH Outlook Version."

            cbExchangeImpersonate.Text = "Impersonate (2010-2021) (Default = active)"
            ' The call sits at the same point as in the German branch. Captions assigned after it
            ' come after whatever SetLanguageGB5 sets.
            SetLanguageGB5(cboLanguage.Text)

            rbUseWinIntegrated.Text = "Integrated Windows authentication"
            rbUseWinBasic.Text = "Basic authentication"
            rbUseFBAUser.Text = "Forms-Based-Authentication (FBA)"
            rbUseFBADomainUser.Text = "Forms-Based-Authentication (Domain\Username)"
            lblUser.Text = "User:"
            lblPassword.Text = "Password:"
            lblDomain.Text = "Domain (FQDN):"
            bnOK.Text = "OK"
            bnCancel.Text = "Cancel"
            bnApply.Text = "Apply"
            lblWordPath.Text = "Word-Templatepath:"
            gbCopyFiles.Text = "Copy files and process variables"

            ' As in German, the doubled quotes display as literal quote marks around
            ' "/log:\\Path\Filename".
            lblLogFiles.Text = "Create LogFiles by Parameter: ""/log:\\Path\Filename"""

            ' This is the English text for the string member. The refresh button caption follows,
            ' and "from" goes to Label19.
            MsgForFontButton = "Click Refresh to get Values."
            cmdReadFonts.Text = "Refresh"
            Label19.Text = "from"
            gbReplaceGroupsOU.Text = "Replace by AD-Groups and OU's"
            gbReplaceByDate.Text = "Replace by Date"
            gbRACFG.Text = "Replace in File(s) after conversion"
            gbRbCFG.Text = "Replace in File(s) before conversion"
            gbReplace.Text = "Replace on Empty Variable"
            cbFonts.Text = "Distribute Fonts as in local Outlook."
            gbAutoGroup.Text = "Add Member to Group at Runtime"
            gbReplaceInsideVars.Text = "Replace in Variable at Runtime"
            ' In this branch, the registry-key group and its two checkboxes are captioned among
            ' the replacement texts rather than after the registration label.
            gbDeleteKeys.Text = "Delete Registry Keys"
            cbDeleteNewTheme.Text = "Delete theme design (NewTheme)"
            cbDeleteNewStationery.Text = "Delete personal stationery (NewStationery)"

            gbOwnVars.Text = "Own Variables"
            gbMore.Text = "More"
            gbOwnADVar.Text = "Additional AD Variables"

            ' The bracketed tokens such as (lcm), (unicode), (debug) and (ioc) match the German
            ' captions character for character.
            cbLcm.Text = "E-Mail adress in lower case (lcm)"
            cbLcs.Text = "Signature in lower case (lcs)"
            cbSetreg.Text = "Unify Outlook Signaturefolder  (setreg)"
            cbNoAdExit.Text = "Exit, if no Active-Directory connection (noadexit)"
            cbUnicode.Text = "Save Templates as Unicode (unicode)"
            cbNoSplash.Text = "No Information-Screen (nosplash)"
            cbHandleImages2016.Text = "Insert Images in Outlook Style (Default: disabled)"
            cbDebug.Text = "Debug-Information on (debug)"
            cbDebugOnlyErrors.Text = "Show only Warnings/Erros at Debug"
            cbIoc.Text = "Ignore Outlook check (ioc)"
            cbCreateRtfFromHtm.Text = "Create RTF from HTM-File (recommended)"
            cbDeletePicturesWithDocument.Text = "Delete Send Pictures With Document (up to Office 2010)"
            cbOffice2013SendPicturesWithDocument.Text = "Send Pictures With Document (Office 2013-2021)"
            cbDisableRoamingSignatures.Text = "Disable Roaming Signatures"
            cbProcessBaseUser.Text = "Process base user (Var: BUxx) (baseuser)"
            cbNotSaveThumnail.Text = "Do not save thumbnailPhoto"
            cbNotSavejpegPhoto.Text = "Do not save jpegPhoto"
            ' English wording of the parameter tab hint. It says command-line values outrank
            ' values set on this tab.
            lblparaminfo.Text = "Inside this Register-Card you can Define Parameter-Values like it can be done in command Line. A Parameter who is defined by Command line have higher priority and overwrite this value. You find description of it inside Handbook. Make sure you understand it before you change something."
            cbaddb.Text = "Search in DB if user not found in AD"
            lblrbc.Text = "Replace before conversion (rbc)"
            lblrac.Text = "Replace after conversion (rac)"
            lblracf.Text = "Replace after conversion in file(s) (racf)"
            lblrbcftt.Text = "Replace before conversion in file(s) with csv-table (rbcftt)"
            lblracftt.Text = "Replace after conversion in file(s) with csv-table (racftt)"
            lblLogfile.Text = "LogFile (%temp%, %samaccountname%)"
            lblOtherDomain.Text = "Other Domain:"
            lblTerminalServer.Text = "Terminalserver:"
            lblintern.Text = "Path to intern files (intern)"
            lblosp.Text = "Path to signatures (osp)"
            lblOwaPicture.Text = "OWA-Pictures:"
            lblCloudPictures.Text = "Cloud Pictures:"
            gbSQLServer.Text = "SQL-Server Settings"
            lblSQLCString.Text = "Connection:"
            lblSQLPass.Text = "Password:"
            ' The English SQL hint shows the same literal %sqlpass% and %dbpath% placeholders in
            ' its sample connection string.
            lblSQLInfo.Text = "First, activate database connection in general settings. If SQL-connection string is set, only SQL-connection will be used. You can use variables %sqlpass% and %dbpath% to insert values in connection string. Example: Provider=SQLOLEDB.1; Data Source=myServer;Initial Catalog=cylavikDB;User ID=sa; Password=%sqlpass%"
            grpFiles.Text = "Files"
            lblmultifileStart.Text = "Multi-File-Start:"
            lblmultifileContains.Text = "Multi-File-Contains:"
            lblmultilingual.Text = "Multi-File-End:"
            cbMFSCreate.Text = "always create"
            cbMFCCreate.Text = "always create"
            cbMFECreate.Text = "always create"
            lblSepStart.Text = "Start-Separator:"
            lblSepMidS.Text = "Middle-Start:"
            lblSepMidE.Text = "Middle-End:"
            lblSepEnd.Text = "End-Separator:"
            ' As in German, the sample shows Company, Extern and DE joined by '-' into
            ' Company-Extern-DE.
            lblmultifilesample.Text = "Sample: Company-Extern-DE    (All Separators are '-')"
            lblrtftag.Text = "RtfTag:"
            lblrenameto.Text = "Rename to: (renameto)"
            gbdifferentad.Text = "Different Active-Directory settings"
            gbadtypes.Text = "Active-Directory Authentication-Types"
            lbldiffaduser.Text = "User:"
            lbldiffadpass.Text = "Password:"
            lbldiffadauth.Text = "Type:"
            lbldiffadkey.Text = "Key (uid=):"
            lblov1.Text = "Own Value 1 (ov1):"
            lblov2.Text = "Own Value 2 (ov2):"
            lblov3.Text = "Own Value 3 (ov3):"
            lblov4.Text = "Own Value 4 (ov4):"
            lblov5.Text = "Own Value 5 (ov5):"
            lblOad1.Text = "AD Variable 1:"
            lblOad2.Text = "AD Variable 2:"
            lblOad3.Text = "AD Variable 3:"
            lblOad4.Text = "AD Variable 4:"
            lblOad5.Text = "AD Variable 5:"
            lblReplace2.Text = "#x replace to:"
            lblQRsize.Text = "QR Code (mm):"
            lblDBPath.Text = "DB-Path:"
            ' These are the English captions for the XML user files group and its hint about the
            ' path variables.
            gbXMLFiles.Text = "XML-User Files (only if Active Directory is used)"
            cbEWSXML.Text = "Process XML-Interface over EWS"
            cbAllowUserData.Text = "Read user defined data"
            Label21.Text = "Set UNC-path to the XML files with user data. You can use the variables %sAMAccountName% and %homeDirectory% (case sensitive!) within the path. Values from XML have higher priority than Active Directory and will be inserted into email signatures. This is only of interest if you are using the XML-Interface. See manual for details."

            cbUseTLS12.Text = "Use TLS12"
            lblCloudHost.Text = "Hostname:"
            lblCloudUserExchangeAccount.Text = "Exchange-Account:"
            lblCloudDomain.Text = "Cloud Domain:"
            lblCloudJustForGroup.Text = "Limit to group:"
            ' These are the English cloud captions. The impersonation checkbox text here is
            ' shorter than the OWA one set earlier.
            cbCloudImpersonate.Text = "Impersonate (Def = active)"
            lblCloudUser.Text = "User or Customer-ID:"
            lblCloudPass.Text = "Password or Web-Code:"
            lblCloudAccountSample.Text = "Example: @@mail"
            bnConnectCloudConfig.Text = "Configure..."
            cbLicenceFromCICloudPortal.Text = "Get Licence over GALVENO-Cloud-Portal"
            cbUsersFromCICloudPortal.Text = "Get users from GALVENO-Cloud-Portal (otherwise AD)"
            cbNoCloudUpdate.Text = "Don't update Software over Cloud"
            cbUseEWS.Text = "Use EWS if no AD"
            cbExitEWSifAD.Text = "Exit EWS if Active Directory is found"
            bnConfigureEWS.Text = "Configure..."
            IlEwsConfig.Label1.Text = "Some functions requires a Membership in group 'GALVENO-Admin'"
            chkStatisticbyMail.Text = "Send Statistic by E-Mail (See Handbook for Configuration!)"
            chkSendLogsbyMail.Text = "Send Log by E-Mail"
            chkSendMailOnlyOnError.Text = "Send Statistic / Log only on error"

            ' As in German, the group and member counters are reset to (0) each time the English
            ' texts are applied.
            gbGroups.Text = "Groups (for Information and Copy/Paste)"
            bnListGroups.Text = "List groups"
            lblSelectedGroup.Text = "Selected Group:"
            lblGroups.Text = "Groups: (0)"
            lblMembers.Text = "Member(s): (0)"


        End If
        ' This runs after the branch, so the info label shows the selected tab's newly localized
        ' title, for example "Allgemein" when the options page is selected in German. SelectedTab
        ' must not be Nothing here, which requires TabControl1 to have at least one page.
        lblInfo.Text = TabControl1.SelectedTab.Text

        ' SetLngTileButtons receives the original language argument, while SetLanguageGB5 received
        ' the combo box text.
        SetLngTileButtons(language)

        ' The layout pass runs last, after the branch's captions, the deployment picture and the
        ' tile buttons have been set. It therefore sees the texts from this pass.
        SetControlsLayout()

    End Sub

#End Region

End Class
