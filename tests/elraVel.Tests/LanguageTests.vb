Imports System.IO
Imports Xunit
Imports elraVel

' The message texts: modLanguage writes "<lang>-base.xml", clsLanguageStringContainer reads it.
Public Class LanguageTests

    ''' <summary>
    ''' Each call makes a new folder under the temp path, named by a fresh GUID, so the language
    ''' files one case writes are never read by another case.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "elravel_lng_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub GermanFileGivesTheManagersGermanMessages()
        Dim dir As String = NewFolder()
        ' CheckLngFiles gets the folder with a trailing separator and writes "de-base.xml" into
        ' the still empty folder; the container then reads that file from the same folder, given
        ' without the separator.
        Assert.True(modLanguage.CheckLngFiles(dir & Path.DirectorySeparatorChar, "base", "de"))
        Dim container As New clsLanguageStringContainer(dir, "de")
        Assert.Equal("Falscher Benutzername oder falsches Passwort.", container.ReturnLngString(clsLanguageStringContainer.LngString.WrongUsernameorPass))
        Assert.Equal("Anmeldung fehlgeschlagen", container.ReturnLngString(clsLanguageStringContainer.LngString.LoginFailed))
        ' Keys of the common set keep their one text.
        Assert.Equal("File {0} not found!", container.ReturnLngString(clsLanguageStringContainer.LngString.File0NotFound))
    End Sub

    <Fact>
    Public Sub EnglishFileAndMissingFile()
        Dim dir As String = NewFolder()
        ' The result of writing the English file is not checked; only the texts read back count
        ' here.
        modLanguage.CheckLngFiles(dir & Path.DirectorySeparatorChar, "base", "en")
        Dim container As New clsLanguageStringContainer(dir, "en")
        Assert.Equal("Login failed", container.ReturnLngString(clsLanguageStringContainer.LngString.LoginFailed))
        Assert.Equal("Error", container.ReturnLngString(clsLanguageStringContainer.LngString.MsgError))

        ' No file for the language: every key gives an empty text.
        Dim none As New clsLanguageStringContainer(dir, "fr")
        ' The folder holds only "en-base.xml", so the "fr" container finds no file of its own.
        Assert.Equal(String.Empty, none.ReturnLngString(clsLanguageStringContainer.LngString.MsgError))
    End Sub

    <Fact>
    Public Sub ExistingFileIsReadAsItIsWithEmptyMarker()
        Dim dir As String = NewFolder()
        ' The file exists before CheckLngFiles runs, so the case shows that an existing file is
        ' kept as written and not filled up: the texts below are its own.
        File.WriteAllText(Path.Combine(dir, "de-base.xml"), "<?xml version=""1.0""?><language><MsgError>Fehler</MsgError><Delete>@@empty</Delete></language>")
        Assert.True(modLanguage.CheckLngFiles(dir & Path.DirectorySeparatorChar, "base", "de"))
        Dim container As New clsLanguageStringContainer(dir, "de")
        Assert.Equal("Fehler", container.ReturnLngString(clsLanguageStringContainer.LngString.MsgError))
        ' A value of "@@empty" is read as an empty text.
        Assert.Equal(String.Empty, container.ReturnLngString(clsLanguageStringContainer.LngString.Delete))
        ' A key the existing file lacks also gives an empty text, not the German message a newly
        ' written file would hold.
        Assert.Equal(String.Empty, container.ReturnLngString(clsLanguageStringContainer.LngString.LoginFailed))
    End Sub

End Class
