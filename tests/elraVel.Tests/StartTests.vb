Imports System.Diagnostics
Imports System.IO
Imports System.Xml
Imports Xunit

' The start as users make it: elraVel.exe run from a fresh copy of its folder writes ElraVel.xml
' and the language file beside itself before it opens its windows.
Public Class StartTests

    ''' <summary>
    ''' The program and its libraries lie beside the assembly that holds GlobalSettings.
    ''' </summary>
    Private Shared Function ExeFolder() As String
        Return Path.GetDirectoryName(GetType(elraVel.GlobalSettings).Assembly.Location)
    End Function

    ''' <summary>
    ''' Only .dll, .exe and .config files are copied into root\ElraVel, so no ElraVel.xml or
    ''' language file from an earlier run comes along. A CylaVik folder with one Standard.htm sits
    ''' beside the program folder, and the function returns the program folder.
    ''' </summary>
    Private Shared Function CopyProgram() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "elravel_start_" & Guid.NewGuid().ToString("N"))
        Dim bin As String = Path.Combine(root, "ElraVel")
        Directory.CreateDirectory(bin)
        For Each f As String In Directory.GetFiles(ExeFolder())
            If f.EndsWith(".dll") OrElse f.EndsWith(".exe") OrElse f.EndsWith(".config") Then
                File.Copy(f, Path.Combine(bin, Path.GetFileName(f)))
            End If
        Next
        ' The asserts expect StartUpDir to be "CylaVik", the name of this sibling folder.
        Directory.CreateDirectory(Path.Combine(root, "CylaVik"))
        File.WriteAllText(Path.Combine(root, "CylaVik", "Standard.htm"), "<html><body><p>Anna Berg</p></body></html>")
        Return bin
    End Function

    <Fact>
    Public Sub FirstStartWritesSettingsAndLanguageFile()
        Dim bin As String = CopyProgram()
        ' The path is quoted so that spaces in the temp path stay one argument to mono.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, "elraVel.exe") & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        ' MONO_IOMAP=all lets mono resolve paths regardless of case and backslashes, and LANG
        ' picks English, which the asserts expect as StartupLanguage "en".
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "en_US.UTF-8"
        Dim settingsFile As String = Path.Combine(bin, "ElraVel.xml")
        Dim languageFile As String = Path.Combine(bin, "en-base.xml")
        Using p As Process = Process.Start(psi)
            ' Both redirected streams are read asynchronously so that a full pipe cannot stall the
            ' program.
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            Try
                ' The loop polls every 250 ms, for at most 60 seconds, until both files exist; the
                ' extra 500 ms lets the writes finish before the kill.
                Dim until As Date = Now.AddSeconds(60)
                Do While Now < until AndAlso Not (File.Exists(settingsFile) AndAlso File.Exists(languageFile))
                    Threading.Thread.Sleep(250)
                Loop
                Threading.Thread.Sleep(500)
            Finally
                ' The program keeps running with its windows open, so Finally kills it if it is
                ' still alive, even when the wait throws.
                If Not p.HasExited Then
                    p.Kill()
                    p.WaitForExit(10000)
                End If
            End Try
        End Using

        Assert.True(File.Exists(settingsFile), "ElraVel.xml was not written")
        Dim doc As New XmlDocument
        doc.Load(settingsFile)
        Assert.Equal("Optionen", doc.DocumentElement.Name)
        Assert.Equal("CylaVik", CType(doc.SelectSingleNode("/Optionen/Option[@StartUpDir]"), XmlElement).GetAttribute("StartUpDir"))
        Assert.Equal("en", CType(doc.SelectSingleNode("/Optionen/Option[@StartupLanguage]"), XmlElement).GetAttribute("StartupLanguage"))
        Dim ap As String = CType(doc.SelectSingleNode("/Optionen/Option[@AP]"), XmlElement).GetAttribute("AP")
        ' AP is stored encrypted, so the plain default "admin" must not appear in the file.
        Assert.NotEqual("admin", ap)

        Assert.True(File.Exists(languageFile), "en-base.xml was not written")
        Dim lng As New XmlDocument
        lng.Load(languageFile)
        Assert.Equal("Wrong username or password.", lng.SelectSingleNode("/language/WrongUsernameorPass").InnerText)
    End Sub

End Class
