Imports System.IO
Imports System.Xml
Imports Xunit
Imports elraVel

' ElraVel.xml as modManagerXML writes and reads it: one Option element per setting, the passwords
' and the account table encrypted.
<Collection("elraVel globals")>
Public Class ManagerXmlTests

    Private Shared Function Attr(ByVal file As String, ByVal name As String) As String
        Dim doc As New XmlDocument
        doc.Load(file)
        Dim el As XmlElement = CType(doc.SelectSingleNode("/Optionen/Option[@" & name & "]"), XmlElement)
        If el Is Nothing Then Return Nothing
        Return el.GetAttribute(name)
    End Function

    <Fact>
    Public Sub WriterEncryptsAndReaderRestoresTheValues()
        Dim file As String = Path.Combine(Path.GetTempPath(), "ElraVel_" & Guid.NewGuid().ToString("N") & ".xml")
        modManagerXML.INI_ManagerAP = "Adm1n-pass"
        modManagerXML.INI_ManagerStartUpDir = "Kunden\Sig"
        modManagerXML.INI_ManagerLoginRequired = True
        modManagerXML.INI_ManagerZipPass = "zip-secret"
        modManagerXML.INI_ManagerManagerDefAccountData.Clear()
        modManagerXML.INI_ManagerManagerDefAccountData.Add("jdoe;de;note;-;*;Sig*;-;;x")
        modManagerXML.XMLManagerWriter(file)

        ' The values in memory stay plain after writing.
        Assert.Equal("Adm1n-pass", modManagerXML.INI_ManagerAP)
        Assert.Equal("jdoe;de;note;-;*;Sig*;-;;x", modManagerXML.INI_ManagerManagerDefAccountData(0))

        ' In the file the secrets are not readable, but decrypt with the writer's key.
        Dim apInFile As String = Attr(file, "AP")
        Dim accountInFile As String = Attr(file, "AccountData1")
        Dim zipInFile As String = Attr(file, "ZipPass")
        Assert.DoesNotContain("Adm1n", apInFile)
        Assert.DoesNotContain("jdoe", accountInFile)
        Assert.Equal("Adm1n-pass", StartMod.PassWordEnCryptOld(apInFile))
        Assert.Equal("jdoe;de;note;-;*;Sig*;-;;x", StartMod.PassWordEnCryptOld(accountInFile))
        Assert.Equal("zip-secret", StartMod.PassWordEnCryptOld(zipInFile))
        Assert.Equal("True", Attr(file, "LoginRequired"))

        ' Reading sets every value again from the file.
        modManagerXML.INI_ManagerAP = "admin"
        modManagerXML.INI_ManagerStartUpDir = "CylaVik"
        modManagerXML.INI_ManagerLoginRequired = False
        modManagerXML.INI_ManagerZipPass = String.Empty
        modManagerXML.INI_ManagerManagerDefAccountData.Clear()
        modManagerXML.XMLManagerReader(file)

        Assert.Equal("Kunden\Sig", modManagerXML.INI_ManagerStartUpDir)
        Assert.True(modManagerXML.INI_ManagerLoginRequired)
        ' The reader decrypts through PassWordEnCrypt (newer key first, then the writer's).
        Assert.Equal(StartMod.PassWordEnCrypt(apInFile), modManagerXML.INI_ManagerAP)
        Assert.Equal(StartMod.PassWordEnCrypt(zipInFile), modManagerXML.INI_ManagerZipPass)
        Assert.Equal(1, modManagerXML.INI_ManagerManagerDefAccountData.Count)
        Assert.Equal(StartMod.PassWordEnCrypt(accountInFile), modManagerXML.INI_ManagerManagerDefAccountData(0))
    End Sub

    <Fact>
    Public Sub ValueEncryptedWithTheNewerKeyIsRead()
        ' "admin" encrypted with the newer key, as a file of a newer manager holds it.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ElraVel_" & Guid.NewGuid().ToString("N") & ".xml")
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?><Optionen><Option Version=""1""/><Option AP=""OD+gVx3DMaqYiEiOrsZe5EYwtw0wDEqFejSlp9XAOt8=""/><Option StartupLanguage=""en""/></Optionen>")
        modManagerXML.INI_ManagerAP = String.Empty
        modManagerXML.XMLManagerReader(file)
        Assert.Equal("admin", modManagerXML.INI_ManagerAP)
        Assert.Equal("en", modManagerXML.INI_ManagerStartUp_Language)
    End Sub

End Class
