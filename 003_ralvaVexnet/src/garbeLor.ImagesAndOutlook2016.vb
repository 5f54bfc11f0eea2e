' Rewrites HTML template files in place, together with the helpers that work needs. HTML2016Code
' is the main path. For each matching .htm file it copies the images the HTML references into a
' sibling "_files" folder through CopySamplePicturesIfRequired and writes a filelist.xml there.
' HandleOutlook2016File then adds a link tag and the vml namespaces, and ReplaceImageWithVShape
' swaps each img tag for vml shape markup. ImageScaleAuto uses ImageScaleInContent to multiply img
' width and height in matching files, and both rewriters replace the file and write it in the
' encoding set by the module-level LoadSaveUnicode flag.
Option Compare Text
Option Strict Off
Option Explicit On


Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports System.Web
Imports System.Security.Cryptography

Partial Module garbeLor


    ''' <summary>
    ''' Löscht alle Files in einem Ordner mit einem bestimmten Format (z.B. *.gif)
    ''' </summary>
    ''' <param name="myPath">Pfad in welchem die Dateien gesucht werden</param>
    ''' <param name="FileType">Dateityp z.B. *.gif</param>
    ''' <remarks></remarks>
    Public Sub DeleteFilesByType(ByVal myPath As String, ByVal FileType As String)

        ' Any exception, from listing or from deleting one file, ends the loop without a report,
        ' so files after a failing one remain. The pattern goes straight to GetFiles, so its
        ' wildcard rules apply, for example "*.gif".
        Try

            Dim di As New IO.DirectoryInfo(myPath)
            Dim aryFi As IO.FileInfo() = di.GetFiles(FileType)
            Dim fi As IO.FileInfo
            For Each fi In aryFi
                fi.Delete()
            Next

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' prüft ob es sich um Terminalserver handelt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckTerminalServer() As Boolean

        Dim strCurMachine As String = System.Environment.MachineName.ToLower()
        ' INI_TerminalServer is a ";"-separated list of names, each with an optional leading
        ' and/or trailing "*". An empty setting gives one empty entry, which matches nothing, so
        ' the result is False.
        Dim servers() As String = mySettings.INI_TerminalServer.Split(";")
        Dim stopValue As Integer = servers.Length - 1
        Dim bFound As Boolean = False
        For i As Integer = 0 To stopValue

            If DebugMode Then WriteToEventLog("sEM check: " + servers(i).ToLower + " - " + mySettings.INI_TerminalServer, EventLogEntryType.Information)

            ' A pattern such as "*abc*" matches when the lowercased machine name contains "abc".
            ' Every "*" is removed, so a lone "*" becomes "" and IndexOf("") returns 0, which
            ' makes "*" match any machine. A starred entry that does not match jumps to the exact
            ' comparison below.
            If servers(i).StartsWith("*") And servers(i).EndsWith("*") Then
                If strCurMachine.ToLower.IndexOf(servers(i).ToLower.Replace("*", "")) > -1 Then
                    bFound = True
                    Exit For
                Else
                    GoTo NextIteration
                End If

            ElseIf servers(i).StartsWith("*") Then
                ' Leading star only: "*01" matches a machine named "ts-srv01".
                If strCurMachine.ToLower.EndsWith(servers(i).ToLower.Replace("*", "")) Then
                    bFound = True
                    Exit For
                Else
                    GoTo NextIteration
                End If
            ElseIf servers(i).EndsWith("*") Then
                ' Trailing star only: "ts-*" matches "ts-srv01". A miss here falls through to
                ' NextIteration without a GoTo.
                If strCurMachine.ToLower.StartsWith(servers(i).ToLower.Replace("*", "")) Then
                    bFound = True
                    Exit For
                End If
            End If

NextIteration:
            ' Option Compare Text makes this "=" case-insensitive, so "TS01" in the setting
            ' matches machine "ts01" even though the entry is not lowercased. StartsWith, EndsWith
            ' and IndexOf above ignore that option, which is why both sides are lowercased there.
            If servers(i) = System.Environment.MachineName.ToLower Then
                bFound = True
                Exit For
            End If

        Next

        ' The first matching entry decides, and later entries are not examined.
        CheckTerminalServer = bFound

    End Function

    ''' <summary>
    ''' Skaliert Bildgröße in HTML-Code
    ''' </summary>
    ''' <param name="myPath"></param>
    ''' <param name="myFile"></param>
    ''' <param name="sFactor"></param>
    ''' <remarks></remarks>
    Private Sub ImageScaleAuto(ByVal myPath As String, ByVal myFile As String, ByVal sFactor As Single)

        If DebugMode Then WriteToEventLog("ImageScaleAuto Path: " & myPath & " File: " & myFile, EventLogEntryType.Information)
        ' Works only when the pattern begins with "*.htm", compared lowercased; any other pattern
        ' leaves the method without doing anything. Quotes are removed only after this check.
        If myFile.ToLower.StartsWith("*.htm") Then
            myFile = myFile.Replace("""", "")
            Dim ArrWordFiles() As System.IO.FileInfo = Nothing
            Dim ObjDir As System.IO.DirectoryInfo
            ObjDir = New System.IO.DirectoryInfo(myPath)
            Try
                ' If listing fails, ArrWordFiles stays Nothing, the loop below throws and the
                ' outer Try ends the method without a log entry.
                ArrWordFiles = ObjDir.GetFiles(myFile)
            Catch ex As Exception

            End Try

            Try
                Dim i As Integer

                For i = 0 To ArrWordFiles.Length - 1

                    Dim sFileName As String = ArrWordFiles(i).FullName

                    If DebugMode Then WriteToEventLog("ImageScaleAuto Edit File: " & sFileName, EventLogEntryType.Information)

                    Try
                        Dim sr As StreamReader

                        ' The read encoding follows IsUnicode for this file, but the write
                        ' encoding below follows the module-wide LoadSaveUnicode flag captured
                        ' here. A file can therefore be written back in a different encoding than
                        ' it was read in.
                        Dim bRead As Boolean = LoadSaveUnicode
                        If IsUnicode(sFileName) Then
                            sr = New StreamReader(sFileName, System.Text.Encoding.Unicode)
                        Else
                            sr = New StreamReader(sFileName, System.Text.Encoding.Default)
                        End If


                        Dim sHTML As String
                        sHTML = sr.ReadToEnd
                        sr.Close()

                        Dim content As String
                        content = sHTML


                        ' An empty file is skipped and the loop moves on to the next file in
                        ' ArrWordFiles.
                        If String.IsNullOrEmpty(content) Then Continue For


                        ' Scaling happens in memory; the file on disk is only touched afterwards.
                        content = ImageScaleInContent(content, sFactor)

                        Try
                            Dim sw As StreamWriter

                            Try
                                ' The file is replaced, not overwritten. A read-only flag is
                                ' cleared first because File.Delete fails on read-only files, and
                                ' then the file is deleted. If clearing the flag fails, that is
                                ' only logged and the delete is still tried.
                                If File.Exists(sFileName) = True Then
                                    Try
                                        '2018-01-17 Set FileAttributes
                                        Dim fInfo As New FileInfo(sFileName)
                                        If fInfo.IsReadOnly Then
                                            If DebugMode Then WriteToEventLog("ImageScaleAuto Set FileAttributes to normal for: " & sFileName, EventLogEntryType.Information)
                                            File.SetAttributes(sFileName, FileAttributes.Normal)
                                        Else
                                            If DebugMode Then WriteToEventLog("ImageScaleAuto FileAttributes is not ReadOnly for: " & sFileName, EventLogEntryType.Information)
                                        End If
                                    Catch ex As Exception
                                        If DebugMode Then WriteToEventLog("ImageScaleAuto Set FileAttributes Ex: " & sFileName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                                    End Try
                                    File.Delete(sFileName)
                                End If
                            Catch ex As Exception
                                ' A failed delete ends the whole method, so files later in
                                ' ArrWordFiles are not processed.
                                WriteToEventLog("ImageScaleAuto Error! " & sFileName & " " & ex.ToString, EventLogEntryType.Error)
                                Exit Sub
                            End Try

                            ' The file was just deleted, so opening it with append True creates it
                            ' fresh.
                            If bRead Then
                                sw = New StreamWriter(sFileName, True, System.Text.Encoding.Unicode)
                            Else
                                sw = New StreamWriter(sFileName, True, System.Text.Encoding.Default)
                            End If
                            sw.Write(content)
                            sw.Close()

                            ' Read-only is set again only when INI_SignaturesReadonly is on;
                            ' otherwise the file stays writable even if it was read-only before.
                            If mySettings.INI_SignaturesReadonly Then
                                Try
                                    If DebugMode Then WriteToEventLog("ImageScaleAuto Set FileAttributes to ReadOnly for: " & sFileName, EventLogEntryType.Information)
                                    File.SetAttributes(sFileName, FileAttributes.ReadOnly)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("ImageScaleAuto Set FileAttribute to ReadOnly Ex: " & sFileName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                                End Try
                            End If

                        Catch ex As Exception
                            WriteToEventLog("ImageScaleAuto FileCreate-Error! " & sFileName & " " & ex.ToString, EventLogEntryType.Error)
                        End Try

                    Catch ex As Exception
                        ' An error reading or scaling one file is logged, and the loop goes on
                        ' with the next file.
                        WriteToEventLog("ImageScaleAuto Error: " & sFileName & " " & ex.Message, EventLogEntryType.Error)
                    End Try
                Next

            Catch ex As Exception

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Skaliert alle Images im Html-Code um sFactor
    ''' </summary>
    ''' <param name="content"></param>
    ''' <param name="sFactor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ImageScaleInContent(ByVal content As String, ByVal sFactor As Single) As String
        ' Works in two passes. First it collects the text of each "<img ... >" tag, then it
        ' rewrites width and height inside each collected tag and replaces that tag text
        ' throughout content. Any exception returns content with the replacements made up to that
        ' point.
        Try
            Dim myHTML As String = content

            If String.IsNullOrEmpty(myHTML) Then Return myHTML

            Dim i As Integer = 0

            Dim listImagesFound As New System.Collections.Generic.List(Of String)
            Dim AktueImage As String = String.Empty
            Dim pos As Integer

            While True
                ' The search is case-sensitive, so "<IMG" tags are not scaled. The next search
                ' starts at the ">" that closed the previous tag. If a "<img" has no later ">",
                ' pos2 is -1 and Substring throws; content comes back unchanged because no
                ' replacement has been made yet.
                pos = myHTML.IndexOf("<img", i)
                If pos > -1 Then
                    Dim pos2 As Integer = myHTML.IndexOf(">", pos)
                    AktueImage = myHTML.Substring(pos, pos2 - pos + 1)
                    listImagesFound.Add(AktueImage)
                    i = pos2
                Else
                    Exit While
                End If
            End While

            For j As Integer = 0 To listImagesFound.Count - 1
                Dim src As String = String.Empty
                Dim width As String = String.Empty
                Dim height As String = String.Empty

                AktueImage = listImagesFound(j)
                Dim AktueImage_new As String = AktueImage

                pos = AktueImage.IndexOf("src=")
                If pos > -1 Then
                    myHTML = AktueImage.Substring(pos + 4)
                    If myHTML.StartsWith("""") Then
                        myHTML = myHTML.Substring(1)
                    End If
                    pos = myHTML.IndexOf(""""c)
                    If pos > -1 Then
                        src = myHTML.Substring(0, pos).Replace("""", "")

                        If src.IndexOf("/") > -1 Then src = src.Substring(src.IndexOf("/") + 1)

                    End If
                End If


                pos = AktueImage.IndexOf("width=")
                If pos > -1 Then
                    ' The value ends at the next space inside the tag. For width=120 height=40,
                    ' width is "120" and width_Orig is "width=120". With width="120", the quotes
                    ' are dropped from width but kept in width_Orig. If width is the last
                    ' attribute with no space before ">", width stays empty and the width of that
                    ' tag is left unscaled.
                    myHTML = AktueImage.Substring(pos + 6)
                    Dim width_Orig As String = AktueImage.Substring(pos)
                    pos = myHTML.IndexOf(" ")
                    If pos > -1 Then
                        width = myHTML.Substring(0, pos).Replace("""", "")

                        width_Orig = width_Orig.Substring(0, width_Orig.IndexOf(" "))

                    End If

                    'handle sFactor
                    Dim width_int As Integer
                    If Integer.TryParse(width, width_int) Then
                        ' Integer times Single gives a Single, and under Option Strict Off the
                        ' assignment rounds to the nearest integer with ties to even. Example: 120
                        ' * 0.5 gives 60, but 125 * 0.5 = 62.5 becomes 62.
                        width_int = width_int * sFactor
                        ' Only the number inside width_Orig is replaced, so surrounding quotes
                        ' survive: width="120" becomes width="60". The new attribute then replaces
                        ' the old one in the tag.
                        Dim width_Orig_new As String = width_Orig.Replace(width, width_int.ToString)
                        AktueImage_new = AktueImage.Replace(width_Orig, width_Orig_new)
                    Else
                        WriteToEventLog("ImageScaleInContent WIDTH value not numeric: " & width_Orig, EventLogEntryType.Information)
                    End If

                Else
                    WriteToEventLog("ImageScaleInContent No WIDTH Tag in Content", EventLogEntryType.Information)
                End If


                ' Height is parsed the same way as width, including the empty result when height
                ' is the last attribute before ">".
                pos = AktueImage.IndexOf("height=")
                If pos > -1 Then
                    myHTML = AktueImage.Substring(pos + 7)
                    Dim height_Orig As String = AktueImage.Substring(pos)
                    pos = myHTML.IndexOf(" ")
                    If pos > -1 Then
                        height = myHTML.Substring(0, pos).Replace("""", "")

                        height_Orig = height_Orig.Substring(0, height_Orig.IndexOf(" "))

                    End If
                    'handle sFactor
                    Dim height_int As Integer
                    If Integer.TryParse(height, height_int) Then
                        height_int = height_int * sFactor
                        Dim height_Orig_real As String = height_Orig.Replace(height, height_int.ToString)

                        ' Applied to AktueImage_new, not AktueImage, so a width already scaled
                        ' above is kept.
                        AktueImage_new = AktueImage_new.Replace(height_Orig, height_Orig_real)
                    Else
                        WriteToEventLog("ImageScaleInContent HEIGHT value not numeric: " & height_Orig, EventLogEntryType.Information)
                    End If
                Else
                    WriteToEventLog("ImageScaleInContent No HEIGHT Tag in Content", EventLogEntryType.Information)
                End If


                ' Replace changes every identical tag in content at once. When the same tag text
                ' was listed twice, the second pass no longer finds the original text, so each tag
                ' is scaled only once.
                content = content.Replace(AktueImage, AktueImage_new)

            Next

        Catch ex As Exception

        End Try

        ImageScaleInContent = content

    End Function


    'Get the Encoder for our ImageCodecInfo object
    ''' <summary>
    ''' Methode die das Quality-Objekt für Bild-Compression zurückgibt
    ''' </summary>
    ''' <param name="format"></param>
    ''' <returns>Codec-Objekt</returns>
    ''' <remarks></remarks>
    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo

        ' Searches the installed image decoders and returns the first whose FormatID equals the
        ' format's Guid. It returns Nothing when none matches, so callers must check for Nothing.
        Dim codecs As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As System.Drawing.Imaging.ImageCodecInfo
        For Each codec In codecs
            If (codec.FormatID = format.Guid) Then
                Return codec
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Kopiert Unterordner, wenn notwendig
    ''' </summary>
    ''' <param name="myPath"></param>
    ''' <param name="myFile"></param>
    ''' <remarks></remarks>
    Private Sub HTML2016Code(ByVal myPath As String, ByVal myFile As String)

        If DebugMode Then WriteToEventLog("HTML2016Code Path: " & myPath & " File: " & myFile, EventLogEntryType.Information)
        If myFile.ToLower.StartsWith("*.htm") Then
            myFile = myFile.Replace("""", "")
            Dim ArrWordFiles() As System.IO.FileInfo = Nothing
            Dim ObjDir As System.IO.DirectoryInfo
            ObjDir = New System.IO.DirectoryInfo(myPath)
            Try
                ArrWordFiles = ObjDir.GetFiles(myFile)
            Catch ex As Exception

            End Try
            ' A failed listing leaves ArrWordFiles as Nothing and the method returns. An empty
            ' listing gives UBound -1, and the loop is skipped.
            If ArrWordFiles Is Nothing Then Exit Sub
            Dim foldername As String = "_files"

            For i As Integer = 0 To UBound(ArrWordFiles)

                Dim foundOne As Boolean = False
                Try
                    ' Looks for an existing sibling folder that belongs to this file. For
                    ' "Sig.htm" the base name is "Sig", and any folder whose name starts with
                    ' "Sig_" or "Sig-" counts. StartsWith here is case-sensitive despite Option
                    ' Compare Text. If the folder listing throws, the file is treated as having no
                    ' folder.
                    Dim arrFD() As String = Directory.GetDirectories(myPath)
                    For Each d As String In arrFD
                        Dim pos As Integer = d.LastIndexOf("\")
                        Dim nameFolder As String = d.Substring(pos + 1)
                        If nameFolder.StartsWith(ArrWordFiles(i).Name.Substring(0, ArrWordFiles(i).Name.Length - ArrWordFiles(i).Extension.Length) & "_") Then
                            foundOne = True
                            Exit For
                        ElseIf nameFolder.StartsWith(ArrWordFiles(i).Name.Substring(0, ArrWordFiles(i).Name.Length - ArrWordFiles(i).Extension.Length) & "-") Then
                            foundOne = True
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    foundOne = False
                End Try

                ' The file is processed when it still lacks the vml html tag or has no folder of
                ' its own. A file that already has both is left alone.
                Dim bCheck As Boolean = CheckForHandleOutlook2016File(ArrWordFiles(i).FullName)
                If bCheck OrElse Not foundOne Then
                    ' The target folder is always the base name plus "_files", for example
                    ' "Sig_files", even when the folder found above used "-". Images are copied
                    ' from the "images" folder under myPath.
                    Dim newFoldername As String = ArrWordFiles(i).Name.Substring(0, ArrWordFiles(i).Name.Length - ArrWordFiles(i).Extension.Length) & foldername
                    Dim listFiles As List(Of String) = CopySamplePicturesIfRequired(ArrWordFiles(i).FullName, Path.Combine(myPath, "images"), Path.Combine(myPath, newFoldername))
                    ' Any old filelist.xml is removed before the copied images are counted. A run
                    ' that copies nothing therefore leaves the folder without a filelist.xml and
                    ' skips HandleOutlook2016File.
                    If System.IO.File.Exists(Path.Combine(myPath, newFoldername) & "\filelist.xml") Then
                        System.IO.File.Delete(Path.Combine(myPath, newFoldername) & "\filelist.xml")
                    End If
                    If listFiles.Count > 0 Then
                        'Create filelist.xml
                        Dim filelistXML As String = ""
                        ' The list names the HTML file one level up as MainFile, each copied image
                        ' by its bare name, and filelist.xml itself. For "Sig.htm" with one copied
                        ' "logo.png" the entries are MainFile "../Sig.htm", File "logo.png" and
                        ' File "filelist.xml".
                        filelistXML &= "<xml xmlns:o=""urn:schemas-microsoft-com:office:office"">" & System.Environment.NewLine
                        filelistXML &= "<o:MainFile HRef=""../" & ArrWordFiles(i).Name & """/>" & System.Environment.NewLine
                        For j As Integer = 0 To listFiles.Count - 1
                            filelistXML &= "<o:File HRef=""" & listFiles(j) & """/>" & System.Environment.NewLine
                        Next
                        filelistXML &= "<o:File HRef=""filelist.xml""/>" & System.Environment.NewLine
                        filelistXML &= "</xml>"
                        System.IO.File.WriteAllText(Path.Combine(myPath, newFoldername) & "\filelist.xml", filelistXML)

                        ' Called only after the images and filelist.xml exist, because the
                        ' rewritten HTML links to both.
                        HandleOutlook2016File(ArrWordFiles(i).FullName, myPath, newFoldername)
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks if Outlook 2016 file has to be handled
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <remarks></remarks>
    Private Function CheckForHandleOutlook2016File(ByVal Filename As String) As Boolean
        ' Returns True by default, including when the file is missing or reading throws. It
        ' returns False only for an empty file, or for one that already contains the exact vml
        ' html opening tag that HandleOutlook2016File writes. That match is case-sensitive and
        ' needs xmlns:v to be the first attribute.
        Try
            MyValue = 0
            If File.Exists(Filename) = True Then
                If DebugMode Then WriteToEventLog("HandleOutlook2016File: Open File: " & Filename, EventLogEntryType.Information)

                Dim bRead As Boolean = LoadSaveUnicode
                Dim sr As StreamReader
                If IsUnicode(Filename) Then
                    sr = New StreamReader(Filename, System.Text.Encoding.Unicode)
                Else
                    sr = New StreamReader(Filename, System.Text.Encoding.Default)
                End If
                Dim sHTML As String
                sHTML = sr.ReadToEnd
                sr.Close()


                Dim content As String
                content = sHTML

                If content = "" Then Return False

                If content.IndexOf("<html xmlns:v=""urn:schemas-microsoft-com:vml""") > -1 Then
                    WriteToEventLog("EXIT CheckForHandleOutlook2016File because schemas-microsoft-com:vml already inside! " & Filename, EventLogEntryType.Information)
                    Return False
                End If

            End If

        Catch ex As Exception

        End Try

        Return True
    End Function


    ''' <summary>
    ''' Sonder-Handling für compatibility from Outlook 2016
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <param name="Path"></param>
    ''' <param name="foldername"></param>
    ''' <remarks></remarks>
    Public Sub HandleOutlook2016File(ByVal Filename As String, ByVal Path As String, ByVal foldername As String)
        ' Inside this method Path is the String parameter, which hides System.IO.Path. It is
        ' passed to ReplaceImageWithVShape as the folder that image paths are joined to.
        Try
            MyValue = 0
            If File.Exists(Filename) = True Then
                If DebugMode Then WriteToEventLog("HandleOutlook2016File: Open File: " & Filename, EventLogEntryType.Information)

                Dim bRead As Boolean = LoadSaveUnicode
                Dim sr As StreamReader
                If IsUnicode(Filename) Then
                    sr = New StreamReader(Filename, System.Text.Encoding.Unicode)
                Else
                    sr = New StreamReader(Filename, System.Text.Encoding.Default)
                End If
                Dim sHTML As String
                sHTML = sr.ReadToEnd
                sr.Close()


                Dim content As String
                content = sHTML

                If content = "" Then Exit Sub

                ' "<v:shapetype>" is part of the markup ReplaceImageWithVShape writes when
                ' bAddVml1 is set. Its presence marks a file that was already converted and makes
                ' a repeated call do nothing.
                If content.IndexOf("<v:shapetype>") > -1 Then
                    WriteToEventLog("EXIT HandleOutlook2016File because v:shapetype already inside! " & Filename, EventLogEntryType.Information)
                    Exit Sub
                End If

                'insert Link-Tag
                Dim linkToInsert As String = "<link rel=File-List href=""" & foldername & "/filelist.xml"">"
                ' The link goes right after every literal "<head>". A head tag with attributes, or
                ' in upper case, is not matched, and then no link is added.
                If content.IndexOf(linkToInsert) = -1 Then
                    content = content.Replace("<head>", "<head>" & linkToInsert)
                End If


                ' The whole first "<html ...>" tag, attributes included, is replaced by one that
                ' declares the v, o, w, m and default namespaces, so any other attributes it had
                ' are dropped.
                If content.IndexOf("html xmlns:v=""urn:schemas-microsoft-com:vml""") = -1 Then
                    'insert necessary xml namespaces
                    Dim contentHtmlTag As String = String.Empty
                    Dim positionHtmlTag As Integer = content.IndexOf("<html")
                    Dim positionHtmlTag2 As Integer = -1
                    If positionHtmlTag > -1 Then
                        positionHtmlTag2 = content.IndexOf(">", positionHtmlTag)
                        contentHtmlTag = content.Substring(positionHtmlTag, positionHtmlTag2 - positionHtmlTag + 1)
                    End If
                    Dim contenttoInsert As String = "<html xmlns:v=""urn:schemas-microsoft-com:vml"" " &
                        "xmlns:o = ""urn:schemas-microsoft-com:office:office"" xmlns:w = ""urn:schemas-microsoft-com:office:word"" " &
                        "xmlns:m = ""http://schemas.microsoft.com/office/2004/12/omml"" xmlns=""http://www.w3.org/TR/REC-html40"">"
                    ' If there is no "<html", contentHtmlTag stays empty and String.Replace throws
                    ' on an empty search string. The outer catch then logs an error and the file
                    ' is not rewritten.
                    content = content.Replace(contentHtmlTag, contenttoInsert)
                End If

                ' Image tags are converted last, after the head and html tags are in place.
                content = ReplaceImageWithVShape(content, foldername, Path)

                Try
                    Dim sw As StreamWriter

                    Try
                        ' Uses the same sequence as ImageScaleAuto: clear read-only, delete, write
                        ' anew, then optionally set read-only again. A failed delete is logged and
                        ' leaves the old file in place.
                        If File.Exists(Filename) = True Then
                            Try
                                '2018-01-17 Set FileAttributes
                                Dim fInfo As New FileInfo(Filename)
                                If fInfo.IsReadOnly Then
                                    If DebugMode Then WriteToEventLog("Set FileAttributes to normal for: " & Filename, EventLogEntryType.Information)
                                    File.SetAttributes(Filename, FileAttributes.Normal)
                                Else
                                    If DebugMode Then WriteToEventLog("FileAttributes is not ReadOnly for: " & Filename, EventLogEntryType.Information)
                                End If
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("Set FileAttributes Ex: " & Filename & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                            End Try
                            File.Delete(Filename)
                        End If
                    Catch ex As Exception
                        WriteToEventLog("HandleOutlook2016File-Delete Error! " & Filename & " " & ex.ToString, EventLogEntryType.Error)
                        Exit Sub
                    End Try

                    ' The encoding follows LoadSaveUnicode, not the encoding the file was read
                    ' with.
                    If bRead Then
                        sw = New StreamWriter(Filename, True, System.Text.Encoding.Unicode)
                    Else
                        sw = New StreamWriter(Filename, True, System.Text.Encoding.Default)
                    End If
                    sw.Write(content)
                    sw.Close()

                    If mySettings.INI_SignaturesReadonly Then
                        Try
                            If DebugMode Then WriteToEventLog("Set FileAttributes to ReadOnly for: " & Filename, EventLogEntryType.Information)
                            File.SetAttributes(Filename, FileAttributes.ReadOnly)
                        Catch ex As Exception
                            If DebugMode Then WriteToEventLog("Set FileAttribute to ReadOnly Ex: " & Filename & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                        End Try
                    End If

                Catch ex As Exception
                    WriteToEventLog("HandleOutlook2016File FileCreate-Error! " & Filename & " " & ex.ToString, EventLogEntryType.Error)
                End Try

            Else
                WriteToEventLog("HandleOutlook2016File Template File " & Filename & " not found.", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            WriteToEventLog("HandleOutlook2016File Error: " & Filename & " " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Replaced alle img-Tags mit v::shape... und src auf "foldername"
    ''' </summary>
    ''' <param name="content"></param>
    ''' <param name="foldername"></param>
    ''' <param name="path"></param>
    ''' <returns></returns>
    Public Function ReplaceImageWithVShape(ByVal content As String, ByVal foldername As String, ByVal path As String) As String

        ' Collects img tags the same way as ImageScaleInContent and replaces each one with markup
        ' built from its src, width and height. Any exception, such as an unreadable image file,
        ' stops the loop. Content then comes back with only the tags handled so far replaced.
        Try
            Dim myHTML As String = content

            If String.IsNullOrEmpty(myHTML) Then Return myHTML

            Dim i As Integer = 0

            Dim listImagesFound As New System.Collections.Generic.List(Of String)
            Dim AktueImage As String = String.Empty
            Dim pos As Integer

            While True
                pos = myHTML.IndexOf("<img", i)
                If pos > -1 Then
                    Dim pos2 As Integer = myHTML.IndexOf(">", pos)
                    AktueImage = myHTML.Substring(pos, pos2 - pos + 1)
                    listImagesFound.Add(AktueImage)
                    i = pos2
                Else
                    Exit While
                End If
            End While

            For j As Integer = 0 To listImagesFound.Count - 1
                Dim src As String = String.Empty
                Dim width As String = String.Empty
                Dim height As String = String.Empty

                AktueImage = listImagesFound(j)

                pos = AktueImage.IndexOf("src=")
                If pos > -1 Then
                    myHTML = AktueImage.Substring(pos + 4)
                    If myHTML.StartsWith("""") Then
                        myHTML = myHTML.Substring(1)
                    End If
                    pos = myHTML.IndexOf(""""c)
                    If pos > -1 Then
                        src = myHTML.Substring(0, pos).Replace("""", "")

                        ' Only the text up to the first "/" is dropped, and foldername is put in
                        ' front. So "old_files/logo.png" becomes "Sig_files/logo.png", while
                        ' "a/b/c.png" becomes "Sig_files/b/c.png".
                        If src.IndexOf("/") > -1 Then src = src.Substring(src.IndexOf("/") + 1)

                        src = foldername & "/" & src

                    End If
                End If


                ' Width and height are read as in ImageScaleInContent: the text after "=" up to
                ' the next space, without quotes, or empty when no space follows.
                pos = AktueImage.IndexOf("width=")
                If pos > -1 Then
                    myHTML = AktueImage.Substring(pos + 6)
                    pos = myHTML.IndexOf(" ")
                    If pos > -1 Then
                        width = myHTML.Substring(0, pos).Replace("""", "")
                    End If
                End If


                pos = AktueImage.IndexOf("height=")
                If pos > -1 Then
                    myHTML = AktueImage.Substring(pos + 7)
                    pos = myHTML.IndexOf(" ")
                    If pos > -1 Then
                        height = myHTML.Substring(0, pos).Replace("""", "")
                    End If
                End If

                Dim ReadFromImage As Boolean = False
                ' If either width or height is missing, the image file itself supplies both
                ' values, overriding any one that was found.
                If String.IsNullOrEmpty(width) Then ReadFromImage = True
                If String.IsNullOrEmpty(height) Then ReadFromImage = True
                Dim sContent As String
                If ReadFromImage Then
                    ' path and src are joined with no separator, so path must end with "\" for the
                    ' file to be found. A file that cannot be opened throws and ends the whole
                    ' conversion.
                    Dim sFile As String = path & src.Replace("/", "\")
                    Dim bmpImportFile1 As Bitmap = New Bitmap(sFile)
                    ' The file-backed bitmap is copied and disposed at once, which releases the
                    ' file before the dimensions are read.
                    Dim bmpImportFile2 As New Bitmap(CType(bmpImportFile1, Image))
                    bmpImportFile1.Dispose()
                    height = bmpImportFile2.Height.ToString
                    width = bmpImportFile2.Width.ToString
                    bmpImportFile2.Dispose()
                End If

                sContent = String.Empty
                ' With bImagePathComplete set, src becomes PathForSave plus src, with all
                ' backslashes turned into "/". For example "C:\x" and "Sig_files/logo.png" give
                ' "C:/x/Sig_files/logo.png".
                If bImagePathComplete Then
                    src = PathForSave & "\" & src
                    src = src.Replace("\", "/")
                End If
                ' bAddVml1 emits a vml shape inside a conditional comment, sized in px from width
                ' and height. bAddVml2 emits a fallback img for readers without vml. With both
                ' flags off, sContent is empty and the img tag is removed.
                If bAddVml1 Then
                    sContent &= "<!--[if gte vml 1]><v:shapetype></v:shapetype><v:shape style='width:" & width & "px; height:" & height & "px'>"
                    sContent &= "<v:imagedata src=""" & src & """ o:title=""""/></v:shape><![endif]-->"
                End If
                If bAddVml2 Then
                    ' The v:shapes id uses the current minute with two digits and the second
                    ' without padding. At 10:05:07 it is "_x0000_i057", so tags converted within
                    ' the same second share an id.
                    sContent &= "<![if !vml]><img width=" & width & " height=" & height & " src=""" & src & """ v:shapes=""_x0000_i" & Now.Minute.ToString("00") & Now.Second.ToString & """><![endif]>"
                End If

                ' Every identical occurrence of the tag is replaced at once.
                content = content.Replace(AktueImage, sContent)

            Next
        Catch ex As Exception

        End Try

        Return content
    End Function

    ''' <summary>
    ''' Copies Sample Pictures if required (if filename is linked in HTML Code)
    ''' </summary>
    ''' <param name="TemplateName"></param>
    ''' <param name="FromPath"></param>
    ''' <param name="ToPath"></param>
    ''' <returns>List of copied files</returns>
    ''' <remarks></remarks>
    Public Function CopySamplePicturesIfRequired(ByVal TemplateName As String, ByVal FromPath As String, ByVal ToPath As String) As List(Of String)
        ' The result list is created before the Try, so the caller always gets a list, empty when
        ' the template cannot be read.
        CopySamplePicturesIfRequired = New List(Of String)
        Try
            Dim Range_Bildnamen As New List(Of String)
            ' The True argument lets the reader pick the encoding from a byte order mark.
            Dim MyFile As New StreamReader(TemplateName, True)
            Dim Html_Code As String = MyFile.ReadToEnd
            MyFile.Close()

            Dim myHTML As String = Html_Code
            Dim pos As Integer

            While True
                ' Each pass cuts myHTML after the found "src=", so the next IndexOf finds the
                ' following attribute. An opening quote is skipped and the value runs to the next
                ' quote. A value with no later quote ends the scan.
                pos = myHTML.IndexOf("src=")
                If pos > -1 Then
                    myHTML = myHTML.Substring(pos + 4)
                    If myHTML.StartsWith("""") Then
                        myHTML = myHTML.Substring(1)
                    End If
                    pos = myHTML.IndexOf(""""c)
                    If pos > -1 Then

                        Dim bAdd As Boolean = True
                        ' "%20" is turned into a space so the name matches the file on disk.
                        ' Values that start with file, http or www, in any case, are skipped.
                        Dim imgfromsource As String = myHTML.Substring(0, pos).Replace("""", "").Replace("%20", " ")

                        If imgfromsource.ToLower.StartsWith("file") Then bAdd = False
                        If imgfromsource.ToLower.StartsWith("http") Then bAdd = False
                        If imgfromsource.ToLower.StartsWith("www") Then bAdd = False

                        If bAdd Then
                            Dim parr() As String = imgfromsource.Split("/"c)

                            ' Only the last path segment is kept, so "Sig_files/my%20logo.png"
                            ' gives "my logo.png". Contains compares case-sensitively, so
                            ' "Logo.png" and "logo.png" are both kept.
                            If Not Range_Bildnamen.Contains(parr(parr.Length - 1)) Then Range_Bildnamen.Add(parr(parr.Length - 1))

                        End If

                    Else
                        Exit While
                    End If
                Else
                    Exit While
                End If
            End While

            If Range_Bildnamen.Count > 0 Then
                ' The target folder is created only when there is something to copy.
                EnsureDirectoryExist(ToPath)
            End If
            'alle Dateien kopieren
            For pos = 0 To Range_Bildnamen.Count - 1
                ' When FromPath does not exist, nothing is copied and the list stays empty. Copy
                ' overwrites existing files. A failed copy, such as a missing source image, is
                ' skipped and left out of the returned list, so the list names only files that
                ' reached ToPath.
                If IO.Directory.Exists(FromPath) = True Then
                    If IO.Directory.Exists(ToPath) = False Then
                        IO.Directory.CreateDirectory(ToPath)
                    End If

                    Try
                        IO.File.Copy(FromPath & "\" & Range_Bildnamen(pos), ToPath & "\" & Range_Bildnamen(pos), True)
                        CopySamplePicturesIfRequired.Add(Range_Bildnamen(pos))
                    Catch ex As Exception

                    End Try

                End If
            Next

        Catch ex As Exception

        End Try

    End Function

    Public Sub EnsureInitialized()
        ' The _initialized flag keeps the handler from being attached twice. It must run before
        ' code touches any of the embedded assemblies.
        If Not _initialized Then
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
            _initialized = True
        End If
    End Sub
    Private Function AssemblyResolve(ByVal sender As Object, ByVal e As ResolveEventArgs) As System.Reflection.Assembly

        ' Only the simple name of the requested assembly is compared, so any version or culture in
        ' the request is ignored. The five named libraries are loaded from byte arrays in the
        ' project resources. Returning Nothing for any other name lets the runtime report its
        ' normal load failure.
        Dim myAssembly As System.Reflection.AssemblyName = New System.Reflection.AssemblyName(e.Name)

        Select Case myAssembly.Name

            Case "Independentsoft.Webdav.Exchange"
                Return System.Reflection.Assembly.Load(My.Resources.Independentsoft_Webdav_Exchange)

            Case "AbcnetqrLib"
                Return System.Reflection.Assembly.Load(My.Resources.AbcnetqrLib)

            Case "SautinSoft.HtmlToRtf"
                Return System.Reflection.Assembly.Load(My.Resources.SautinSoft_HtmlToRtf)

            Case "Newtonsoft.Json"
                Return System.Reflection.Assembly.Load(My.Resources.Newtonsoft_Json)

            Case "Spire.Barcode"
                Return System.Reflection.Assembly.Load(My.Resources.Spire_Barcode)

        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Ensures tat directory exist
    ''' </summary>
    ''' <param name="sDir">full path to directory</param>
    ''' <returns></returns>
    ''' <remarks>Adds multiple retry - Created 2018-06-15</remarks>
    Public Function EnsureDirectoryExist(ByVal sDir As String) As Boolean
        If IO.Directory.Exists(sDir) Then
            Return True
        End If

        ' Makes six attempts (0 To 5) and pauses 500 ms after each one that did not produce the
        ' folder, so it gives up after about three seconds and returns False. An exception from
        ' CreateDirectory is not caught and reaches the caller.
        For i As Integer = 0 To 5
            System.IO.Directory.CreateDirectory(sDir)
            If IO.Directory.Exists(sDir) Then Return True
            System.Threading.Thread.Sleep(500)
        Next

        Return False
    End Function

End Module
