Imports System.Diagnostics
Imports System.IO
Imports Xunit

' Starts the built Convert.exe as users start it (folder and file or mask) and reads back its .rtf files.
Public Class ConvertTests

    ''' <summary>
    ''' Convert.exe is looked up in the test assembly's own folder, where the build puts it.
    ''' </summary>
    Private Shared Function ExePath() As String
        Return Path.Combine(Path.GetDirectoryName(GetType(ConvertTests).Assembly.Location), "Convert.exe")
    End Function

    Private Shared Sub RunConvert(ParamArray args() As String)
        ' Convert.exe runs under mono; only its path is quoted, the remaining arguments are joined
        ' by single spaces and passed as given.
        Dim psi As New ProcessStartInfo("mono", """" & ExePath() & """ " & String.Join(" ", args))
        psi.UseShellExecute = False
        ' MONO_IOMAP=all makes Mono match paths case-insensitively and accept "\" separators, as
        ' the program's Windows-style paths need.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(psi)
            ' A run longer than 60 seconds fails the test instead of hanging the whole test run.
            Assert.True(p.WaitForExit(60000), "Convert.exe did not end")
        End Using
    End Sub

    Private Shared Function NewFolder() As String
        ' Each test gets a folder of its own, named by a GUID in "N" form (32 hex digits, no
        ' dashes), so the tests' .htm and .rtf files never meet.
        Dim dir = Path.Combine(Path.GetTempPath(), "convtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' Saved in windows-1252, as its meta says (as Outlook saves signatures).
    Private Shared Sub WriteSignature(dir As String, name As String, person As String)
        File.WriteAllText(Path.Combine(dir, name),
            "<html><head><meta http-equiv=Content-Type content=""text/html; charset=windows-1252""></head><body><p>" &
            person & "<br><b>Head of Sales</b><br>Jürgenstraße 1, Öhringen<br>" &
            "<a href=""mailto:" & person.ToLower().Replace(" ", ".") & "@example.com?subject=Hi&amp;cc=sales@example.com"">Mail me</a></p></body></html>",
            Text.Encoding.GetEncoding(1252))
    End Sub

    <Fact>
    Public Sub MaskConvertsEveryHtmFileOfTheFolder()
        Dim dir = NewFolder()
        WriteSignature(dir, "a.htm", "Anna Berg")
        WriteSignature(dir, "b.htm", "Carl Dorn")
        RunConvert(dir, "*.htm")
        Dim a = File.ReadAllText(Path.Combine(dir, "a.rtf"))
        Dim b = File.ReadAllText(Path.Combine(dir, "b.rtf"))
        Assert.StartsWith("{\rtf1", a)
        Assert.Contains("Anna Berg", a)
        ' The pattern needs a literal \b control word, optionally followed by a space or another
        ' control word's backslash, somewhere before the title on the same line.
        Assert.Matches("\\b[ \\]?.*Head of Sales", a)
        Assert.Contains("J\u252?rgenstra\u223?e 1, \u214?hringen", a)
        ' The mailto address is the name lower-cased with its space turned into a dot, and the
        ' &amp; entity must come out as a plain & in the field instruction.
        Assert.Contains("HYPERLINK ""mailto:anna.berg@example.com?subject=Hi&cc=sales@example.com""", a)
        Assert.Contains("Carl Dorn", b)
    End Sub

    <Fact>
    Public Sub SingleFileNameConvertsOnlyThatFile()
        Dim dir = NewFolder()
        WriteSignature(dir, "a.htm", "Anna Berg")
        WriteSignature(dir, "b.htm", "Carl Dorn")
        RunConvert(dir, "b.htm")
        Assert.True(File.Exists(Path.Combine(dir, "b.rtf")))
        ' Only the named file is converted, although the other .htm lies in the same folder.
        Assert.False(File.Exists(Path.Combine(dir, "a.rtf")))
    End Sub

    <Fact>
    Public Sub MissingFolderConvertsNothing()
        Dim dir = NewFolder()
        Dim missing = Path.Combine(dir, "nothere")
        RunConvert(missing, "*.htm")
        ' A missing folder must not be created, and nothing may be written anywhere under the
        ' test's folder.
        Assert.False(Directory.Exists(missing))
        Assert.Empty(Directory.GetFiles(dir, "*", SearchOption.AllDirectories))
    End Sub
End Class
