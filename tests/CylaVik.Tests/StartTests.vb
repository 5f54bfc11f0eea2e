Imports System.IO
Imports System.Reflection
Imports ralvaVex.net
Imports Xunit

' The start's rules of cylavik.exe: its settings file CylaVik.xml as clsCylaVikXML reads and writes
' it, the licence check, and where the logging goes. The program's state lives in the module
' garbeLor, so these tests run one after another in one class.
Public Class StartTests

    ''' <summary>
    ''' CylaVik.xml that the build places beside the test assembly. Tests only read it and write
    ''' their changes to temporary files.
    ''' </summary>
    Private Shared Function ShippedIni() As String
        Return Path.Combine(Path.GetDirectoryName(GetType(StartTests).Assembly.Location), "CylaVik.xml")
    End Function

    Private Shared Function TempFile() As String
        ' A GUID in the name gives each call its own file, so tests never share or overwrite one.
        Return Path.Combine(Path.GetTempPath(), "cylavik_test_" & Guid.NewGuid().ToString("N") & ".xml")
    End Function

    <Fact>
    Public Sub CylaVikXml_KeepsListsAndEncryptedValues()
        Dim settings As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(ShippedIni())
        ' The file read here is the one with the trial user name. CheckSerial below expects that
        ' name back.
        Assert.Equal("Trial User", settings.INI_Username)
        settings.INI_3_DefAccountData.Add("*;Standard;Antwort")
        settings.INI_3_DefAccountData.Add("$memberof=Vertrieb;Vertrieb;<nothing>")
        settings.INI_5_DefReplaceByDate.Add("01.12.;24.12.;Weihnachten")
        ' PassWordCrypt's result is what gets stored. The plain text must not appear in the
        ' written file, and PassWordEnCrypt applied to the read value gives it back.
        settings.INI_LdapPass = PassWordCrypt("Geheim-1")
        settings.INI_UseActiveDirectory = True

        Dim f As String = TempFile()
        Assert.True(clsCylaVikXML.XMLWriterCylaVik(f, settings))
        Assert.DoesNotContain("Geheim-1", File.ReadAllText(f))

        Dim back As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(f)
        ' List entries come back as the same ;-joined strings, in the order they were added.
        Assert.Equal(New String() {"*;Standard;Antwort", "$memberof=Vertrieb;Vertrieb;<nothing>"}, back.INI_3_DefAccountData.ToArray())
        Assert.Equal("01.12.;24.12.;Weihnachten", back.INI_5_DefReplaceByDate.Single())
        Assert.Equal("Geheim-1", PassWordEnCrypt(back.INI_LdapPass))
        Assert.True(back.INI_UseActiveDirectory)
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub CylaVikXml_Version4FileIsUpgradedOnRead()
        Dim f As String = TempFile()
        ' Version 4 keeps each account as numbered attributes (AccountName1, SignatureName1,
        ' SignatureRFName1, then …2), and the mail server as separate attributes.
        File.WriteAllText(f, "<?xml version=""1.0"" encoding=""utf-8""?><Optionen>" &
            "<Option IniVersion=""4"" />" &
            "<Option AccountName1=""*"" /><Option SignatureName1=""Neu"" /><Option SignatureRFName1=""Antwort"" />" &
            "<Option AccountName2=""info@example.com"" /><Option SignatureName2=""Info"" /><Option SignatureRFName2="""" />" &
            "<Option MailServer=""smtp.example.com"" /><Option MailUser=""u"" /><Option MailTo=""admin@example.com"" />" &
            "</Optionen>")
        Dim settings As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(f)
        ' The reader joins each numbered triple with ";", in number order. The empty
        ' SignatureRFName2 leaves a trailing empty field.
        Assert.Equal(New String() {"*;Neu;Antwort", "info@example.com;Info;"}, settings.INI_3_DefAccountData.ToArray())
        ' The mail-server attributes become one entry starting with "*". The two fields between
        ' user and MailTo, absent from the file, stay empty.
        Assert.Equal("*;smtp.example.com;u;;;admin@example.com;", settings.INI_3_DefmyMailServers.Single())

        ' Saved again, the file is version 6 and holds only the joined forms.
        clsCylaVikXML.XMLWriterCylaVik(f, settings)
        Dim text As String = File.ReadAllText(f)
        Assert.Contains("IniVersion=""6""", text)
        Assert.DoesNotContain("AccountName1", text)
        ' Read again, the version 6 file still yields both joined account entries.
        Assert.Equal(2, clsCylaVikXML.XMLReaderCylaVik(f).INI_3_DefAccountData.Count)
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub CheckSerial_KeepsTrialForAnySerial()
        ' CheckSerial is private and Shared, so it is found by reflection and invoked without an
        ' instance or arguments.
        Dim checkSerial As MethodInfo = GetType(garbeLor).GetMethod("CheckSerial", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Candidates: empty, non-digit, a plain digit pattern, and two keys built by KeyGen and
        ' KeyGen2018 for the same name and quantity.
        Dim candidates As String() = {"", "@@@@@-@@@@@-@@@@@-@@@@@", "11111-22222-33333-44444",
                                      KeyGen("Muster GmbH1001.01.20241", 101, 202, 305, 404),
                                      KeyGen2018("Muster GmbH", 10, "01.01.2024", 1, 101, 202, 305, 404)}
        For Each serial As String In candidates
            ' Settings are reloaded each round, so one candidate's result does not carry into the
            ' next.
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(ShippedIni())
            garbeLor.mySettings.INI_Username = "Muster GmbH"
            garbeLor.mySettings.INI_Quantity = 10
            garbeLor.mySettings.INI_Serial = serial
            ' Demoversion is reset to False beforehand, so the assertion shows it was CheckSerial
            ' that set it.
            garbeLor.Demoversion = False
            checkSerial.Invoke(Nothing, Nothing)
            Assert.True(garbeLor.Demoversion, "serial " & serial)
            ' The name goes back to the trial name, while the quantity of 10 is kept.
            Assert.Equal("Trial User", garbeLor.mySettings.INI_Username)
            Assert.Equal(10, garbeLor.mySettings.INI_Quantity)
        Next
    End Sub

    Private Shared Function LogLines(ByVal text As String) As String()
        ' Log lines start with a level prefix such as "Information | ", so they are matched by
        ' their end.
        Return garbeLor.sLog.Where(Function(l) l.EndsWith(text)).ToArray()
    End Function

    <Fact>
    Public Sub Logger_DebugWritesOnlyInDebugMode()
        garbeLor.mySettings = New clsCylaVikSettings
        Dim logger As ILogger = LogManager.GetLogger("StartTests")

        garbeLor.DebugMode = False
        logger.Debug("quiet line")
        ' With DebugMode off, Debug writes nothing, even at Warning level.
        logger.Debug("quiet warning", EventLogEntryType.Warning)
        Assert.Empty(LogLines("quiet line"))
        Assert.Empty(LogLines("quiet warning"))

        garbeLor.DebugMode = True
        logger.Debug("debug line")
        logger.Debug("debug warning", EventLogEntryType.Warning)
        ' DebugMode is turned off before the asserts, so a failing assertion does not leave it on
        ' for later tests.
        garbeLor.DebugMode = False
        ' Debug without a level is logged as Information.
        Assert.StartsWith("Information | ", LogLines("debug line").Single())
        Assert.StartsWith("Warning | ", LogLines("debug warning").Single())
    End Sub

    <Fact>
    Public Sub Log_WritesAlwaysAndKeepsOnlyWarningAndError()
        garbeLor.mySettings = New clsCylaVikSettings
        garbeLor.DebugMode = False
        ' Log writes even with DebugMode off. A SuccessAudit entry is logged with the Information
        ' prefix.
        Log.Debug("always warning", EventLogEntryType.Warning)
        Log.Debug("always audit", EventLogEntryType.SuccessAudit)
        Log.Error("always error")
        Assert.StartsWith("Warning | ", LogLines("always warning").Single())
        Assert.StartsWith("Information | ", LogLines("always audit").Single())
        Assert.StartsWith("Error | ", LogLines("always error").Single())
        ' The error text is also added to ErrArray.
        Assert.Contains("always error", garbeLor.ErrArray)
    End Sub

End Class
