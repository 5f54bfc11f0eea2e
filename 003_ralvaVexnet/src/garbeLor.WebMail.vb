' Publishes a generated mail signature to a mailbox's web mail options and rewrites the
' signature's picture tags so they work in that target. writeCloudOffice365 and writeOWA2010
' follow the same path through different service objects (cWC and cWS): read the mailbox options,
' load the signature files from PathForSave, pass the HTML through ReplacePictureInHTM, then write
' the options back. ReplacePictureInHTM reduces pictures to alt text, points local images at
' externalPicturepath, or hands off to PictureBase64InHTMNew, which inlines local images as data
' URIs; PictureBase64FromHTM reverses this by saving data URI images as files. loginOWA2010
' creates cWS and opens its session, so it has to run before writeOWA2010 can reach the mailbox.
' Option Compare Text makes string = and Select Case comparisons case-insensitive.
Option Compare Text
Option Explicit On
Option Infer Off
Imports System.IO
Imports System.Text.RegularExpressions
Imports Independentsoft.Exchange

Partial Module garbeLor

    ''' <summary>
    ''' Returns False only when reading, building or saving the options throws. The template upload
    ''' that follows logs its own errors and still returns True.
    ''' </summary>
    Public Function writeCloudOffice365() As Boolean
        Try
            ' The options object read here is changed in place and then written back to the same
            ' address by SetOptionsToMailbox.
            Dim owaSettings As Independentsoft.Exchange.OwaOptions = cWC.GetOptionsFromMailbox(cWC.cwsMailbox.EmailAddress)

            ' A non-empty useFixedOWASignature takes precedence over last_NEW_Signature. Either
            ' one is a file base name in PathForSave, to which ".htm" or ".txt" is appended.
            If useFixedOWASignature <> String.Empty Then
                If DebugMode Then WriteToEventLog("CylaVik Cloud FixedOWA: " & useFixedOWASignature, EventLogEntryType.Information)
                ' With INI_UseTxtforOWA the HTML signature is built from the plain text file. Each
                ' Environment.NewLine becomes <br>, so "Name" + CRLF + "Phone" turns into
                ' "Name<br>Phone".
                If mySettings.INI_UseTxtforOWA Then
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".txt"))
                    owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace(Environment.NewLine, "<br>")
                    ' The wrap happens only when the start tag is set, so an end tag on its own is
                    ' never added.
                    If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                        owaSettings.SignatureHtml = mySettings.INI_UseTxtforOWAStartTag & _
                            owaSettings.SignatureHtml & _
                            mySettings.INI_UseTxtforOWAEndTag
                    End If
                Else
                    ' The HTML file is passed through ReplacePictureInHTM, which turns its
                    ' pictures into alt text, external paths or data URIs according to the
                    ' settings.
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".htm"))
                    owaSettings.SignatureHtml = ReplacePictureInHTM(owaSettings.SignatureHtml)
                End If
                ' SignatureText always comes from the .txt file, whichever file fed SignatureHtml.
                owaSettings.SignatureText = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".txt"))
            Else
                If DebugMode Then WriteToEventLog("CylaVik Cloud last_NEW_Signature: " & last_NEW_Signature, EventLogEntryType.Information)
                If mySettings.INI_UseTxtforOWA Then
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".txt"))
                    owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace(Environment.NewLine, "<br>")
                    If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                        owaSettings.SignatureHtml = mySettings.INI_UseTxtforOWAStartTag & _
                            owaSettings.SignatureHtml & _
                            mySettings.INI_UseTxtforOWAEndTag
                    End If
                Else
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".htm"))
                    owaSettings.SignatureHtml = ReplacePictureInHTM(owaSettings.SignatureHtml)
                End If
                owaSettings.SignatureText = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".txt"))
            End If

            ' Only the value "1" turns auto-add on. Any other value, including an empty one, turns
            ' it off.
            If mySettings.INI_autoaddsignature = "1" Then
                owaSettings.AutoAddSignature = True
            Else
                owaSettings.AutoAddSignature = False
            End If

            ' The en dash (code point 8211) becomes a plain hyphen. In the HTML only its numeric
            ' entity form is matched; in the text only the literal character is matched.
            owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace("&#8211;", "-")
            owaSettings.SignatureText = owaSettings.SignatureText.Replace(ChrW(8211), "-")

            owaSettings.AutoAddSignatureOnReply = mySettings.INI_AutoAddSignatureOnReply
            ' The options are saved to the same address they were read from.
            cWC.SetOptionsToMailbox(cWC.cwsMailbox.EmailAddress, owaSettings)
            WriteToEventLog("CylaVik Cloud SAVED", EventLogEntryType.Information)
        Catch ex As Exception
            ' Any failure while reading the files or the options ends the method here, so the
            ' template upload below is skipped.
            WriteToEventLog("CylaVik Cloud Exit Step 0: " & ex.Message.ToString, EventLogEntryType.Error)
            Return False
        End Try
        ' When SetContact is set, every signature file in PathForSave is also stored as a named
        ' template on the service.
        If SetContact Then
            Try
                Dim success As Boolean = False
                If mySettings.INI_DeleteOtherSignatures Then
                    cWC.Service_Template_Delete_Single("*.*") 'Delete all Template
                End If
                Dim info As New IO.DirectoryInfo(PathForSave)
                ' Each .htm file is uploaded under its own file name. The old template is deleted
                ' first, and the new one is created only when that delete reports success, so a
                ' False result skips creation for that file.
                For Each signature As IO.FileInfo In info.GetFiles("*.htm")
                    Dim SignatureHTML As String = OpenFile(signature.FullName)
                    SignatureHTML = ReplacePictureInHTM(SignatureHTML)
                    success = cWC.Service_Template_Delete_Single(signature.Name)
                    If success Then
                        success = cWC.Service_Template_Create(signature.Name, SignatureHTML)
                    End If
                Next
                ' Text files are uploaded exactly as read, without picture processing.
                For Each signature As IO.FileInfo In info.GetFiles("*.txt")
                    Dim SignatureTXT As String = OpenFile(signature.FullName)
                    success = cWC.Service_Template_Delete_Single(signature.Name)
                    If success Then
                        success = cWC.Service_Template_Create(signature.Name, SignatureTXT)
                    End If
                Next
                info = New IO.DirectoryInfo(PathForSave)
                ' The pattern is the account name plus ".xml", with no wildcard added here. The
                ' user's own XML file is therefore picked, and it is stored under the fixed
                ' template name "settings.xml".
                For Each xml As IO.FileInfo In info.GetFiles(CurrentUser.sAMAccountName & ".xml")
                    Dim SignatureXML As String = OpenFile(xml.FullName)
                    ' Any img tags in the XML get the same picture treatment as the HTML
                    ' signatures.
                    SignatureXML = ReplacePictureInHTM(SignatureXML)
                    success = cWC.Service_Template_Delete_Single("settings.xml")
                    If success Then
                        success = cWC.Service_Template_Create("settings.xml", SignatureXML)
                    End If
                Next
            Catch ex As Exception
                ' Upload errors are only logged, because the signature options were already saved
                ' above.
                WriteToEventLog("CylaVik Cloud SetContact: " & ex.Message, EventLogEntryType.Error)
            End Try
        End If


        Return True
    End Function

    ''' <summary>
    ''' Same flow as writeCloudOffice365 but through cWS. The result of SetOptionsToMailbox is only
    ''' logged: True is returned whenever no exception occurs, even if the save reports False.
    ''' </summary>
    Public Function writeOWA2010() As Boolean
        Try
            Dim owaSettings As Independentsoft.Exchange.OwaOptions = cWS.GetOptionsFromMailbox(cWS.ewsMailbox.EmailAddress)

            ' When the mailbox returns no options, a new empty object is used so the signature
            ' fields can still be filled and sent.
            If owaSettings Is Nothing Then
                If DebugMode Then
                    WriteToEventLog("CylaVikEx2k10/13 Useroptions are NOTHING...  Create new!", EventLogEntryType.Error)
                End If
                owaSettings = New Independentsoft.Exchange.OwaOptions
            End If

            ' IsNullOrEmpty treats both Nothing and "" as "no fixed signature", so
            ' last_NEW_Signature is used in either case.
            If Not String.IsNullOrEmpty(useFixedOWASignature) Then
                If DebugMode Then WriteToEventLog("CylaVikEx2k10/13 FixedOWA: " & useFixedOWASignature, EventLogEntryType.Information)
                If mySettings.INI_UseTxtforOWA Then
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".txt"))
                    owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace(Environment.NewLine, "<br>")
                    If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                        owaSettings.SignatureHtml = mySettings.INI_UseTxtforOWAStartTag & _
                            owaSettings.SignatureHtml & _
                            mySettings.INI_UseTxtforOWAEndTag
                    End If
                Else
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".htm"))
                    owaSettings.SignatureHtml = ReplacePictureInHTM(owaSettings.SignatureHtml)
                End If
                owaSettings.SignatureText = OpenFile(Path.Combine(PathForSave, useFixedOWASignature & ".txt"))
            Else
                If DebugMode Then WriteToEventLog("CylaVikEx2k10/13 last_NEW_Signature: " & last_NEW_Signature, EventLogEntryType.Information)
                If mySettings.INI_UseTxtforOWA Then
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".txt"))
                    owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace(Environment.NewLine, "<br>")
                    If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                        owaSettings.SignatureHtml = mySettings.INI_UseTxtforOWAStartTag & _
                            owaSettings.SignatureHtml & _
                            mySettings.INI_UseTxtforOWAEndTag
                    End If
                Else
                    owaSettings.SignatureHtml = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".htm"))
                    owaSettings.SignatureHtml = ReplacePictureInHTM(owaSettings.SignatureHtml)
                End If
                ' Here too SignatureText always comes from the .txt file.
                owaSettings.SignatureText = OpenFile(Path.Combine(PathForSave, last_NEW_Signature & ".txt"))
            End If

            If mySettings.INI_autoaddsignature = "1" Then
                owaSettings.AutoAddSignature = True
            Else
                owaSettings.AutoAddSignature = False
            End If

            owaSettings.SignatureHtml = owaSettings.SignatureHtml.Replace("&#8211;", "-")
            owaSettings.SignatureText = owaSettings.SignatureText.Replace(ChrW(8211), "-")

            owaSettings.AutoAddSignatureOnReply = mySettings.INI_AutoAddSignatureOnReply
            ' erfolg only feeds the log line below and does not change the return value.
            Dim erfolg As Boolean = cWS.SetOptionsToMailbox(cWS.ewsMailbox.EmailAddress, owaSettings)

            WriteToEventLog("CylaVikEx2k10/13 SAVED: " & erfolg.ToString, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            ' A missing file, a failed read or a service error all end here with False.
            WriteToEventLog("CylaVikEx2k10/13 FAILED TO SAVE: " & ex.Message.ToString, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks the HTML one img tag at a time and handles each one in one of three ways. With
    ''' INI_RemovePictureInOwa set, the tag is replaced by its alt text. Otherwise, remote
    ''' http/https sources are kept; local sources are either repointed to externalPicturepath or,
    ''' when that is empty, handed to PictureBase64InHTMNew. An unterminated tag or an exception
    ''' returns the input unchanged.
    ''' </summary>
    Public Function ReplacePictureInHTM(ByVal str_Source As String) As String
        Try
            Dim searchString As String = "<img"
            Dim a As Integer = 0

            Dim IMaGe As String = str_Source
            ' Only the exact upper-case form is normalised; the case-insensitive InStr below finds
            ' mixed-case tags anyway.
            IMaGe = IMaGe.Replace("<IMG", "<img")

            Dim r As Integer = 0
            Dim pp As Integer
            Do While True
                ' r is non-zero only after a picture was swapped for its alt text. Pulling a back
                ' by r restarts the search right after the inserted text. Example: a 20-character tag
                ' at 11 to 30 with alt "Logo" gives a = 30 - 16 = 14, so InStr starts at 15.
                a = a - r
                r = 0
                ' InStr is 1-based and a holds the position of the last ">" handled, so each
                ' search resumes after the previous tag.
                pp = InStr(a + 1, IMaGe, searchString, CompareMethod.Text)
                If pp <= 0 Then Exit Do
                Dim pe As Integer = InStr(pp + 1, IMaGe, ">", CompareMethod.Text)
                ' A tag with no closing ">" returns the original input, discarding any changes
                ' made earlier in the loop.
                If pe = 0 Then Return str_Source
                a = pe
                Dim s As String = IMaGe
                ' Example: a tag spanning characters 11 to 30 gives leftPart as characters 1 to
                ' 10, imgTag as characters 11 to 30 (20 long) and rightPart from character 31
                ' onward.
                Dim leftPart As String = Mid(s, 1, pp - 1)
                Dim rightPart As String = Mid(s, pe + 1)
                Dim imgTag As String = Mid(s, pp, pe - pp + 1)

                Dim imagePath As String = String.Empty
                Try
                    ' The pattern captures a quoted src value. An unquoted src, or no src at all,
                    ' leaves imagePath empty.
                    Dim r3 As Regex = _
                        New Regex("<img[^>]+src=[""']([^""']+)[""']", _
                                  RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    Dim m3 As Match = r3.Match(imgTag)

                    If m3.Success Then
                        imagePath = m3.Groups(1).Value.Trim()
                    End If
                Catch ex As Exception
                End Try

                If Not mySettings.INI_RemovePictureInOwa Then
                    ' Remote sources are left untouched. Because a already points past this tag,
                    ' the loop moves on to the next one.
                    If imagePath.IndexOf("http://") > -1 Then Continue Do
                    If imagePath.IndexOf("https://") > -1 Then Continue Do

                    ' Local sources are repointed: everything up to the first "/" is dropped and
                    ' the rest is appended to externalPicturepath. For example,
                    ' "sig_files/logo.png" becomes externalPicturepath & "logo.png", and
                    ' "a/b/c.png" becomes externalPicturepath & "b/c.png".
                    If Not String.IsNullOrEmpty(externalPicturepath) Then
                        Dim r3 As Regex = _
                           New Regex("<img[^>]+src=[""']([^""']+)[""']", _
                                     RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                        Dim m3 As Match = r3.Match(imgTag)

                        If m3.Success Then
                            Dim imageFromSignature As String = m3.Groups(1).Value.Trim()
                            Dim IMAGE_File As String = String.Empty

                            IMAGE_File = imageFromSignature
                            Dim DirSep As Integer = IMAGE_File.IndexOf("/")
                            If DirSep > -1 Then
                                IMAGE_File = IMAGE_File.Substring(DirSep + 1)
                            End If

                            Dim temp_MID As String = imgTag
                            temp_MID = temp_MID.Replace(imageFromSignature, externalPicturepath & IMAGE_File)
                            ' String.Replace changes every identical copy of this tag in the
                            ' document, not only the one just found.
                            IMaGe = IMaGe.Replace(imgTag, temp_MID)
                        End If
                        Continue Do

                    Else
                        ' externalPicturepath does not change during the loop, so nothing has been
                        ' rewritten before this point. Passing str_Source therefore loses no work;
                        ' the callee processes every tag itself. A tag with no src also reaches
                        ' this line.
                        Return PictureBase64InHTMNew(str_Source)

                    End If

                Else
                    ' The alt value starts one character after "alt=", skipping the opening quote,
                    ' and runs to the next double quote. alt="Logo" gives "Logo". A tag without
                    ' alt is removed completely. A single-quoted alt has no double quote to end
                    ' on, so Substring throws and the outer Catch returns the input unchanged.
                    pp = imgTag.IndexOf("alt=")
                    Dim alt As String = String.Empty
                    Dim parts() As String = Split(imgTag, " ")
                    If pp > -1 Then
                        alt = imgTag.Substring(pp + "alt=".Length + 1)
                        Dim pp2 As Integer = alt.IndexOf(Chr(34))
                        alt = alt.Substring(0, pp2)
                    End If

                    ' r is the net shrink of the text, which the top of the loop subtracts from a.
                    r = imgTag.Length
                    r = r - alt.Length
                    IMaGe = leftPart & alt & rightPart
                    Continue Do
                End If

            Loop
            Return IMaGe

        Catch ex As Exception
            WriteToEventLog("ReplacePictureInHTM ERROR " & ex.Message, EventLogEntryType.Error)
            Return str_Source
        End Try
    End Function

    ''' <summary>
    ''' First collects a data URI for each distinct local src, then replaces them all in one pass at
    ''' the end. Tags are never edited inside the loop, so tag positions stay valid. In service mode
    ''' images are read from PathForOpen, with a cache and a PathForSave fallback in PreviewMode;
    ''' otherwise they are read from PathForSave. Every cached image is disposed in Finally.
    ''' </summary>
    Public Function PictureBase64InHTMNew(ByVal str_Source As String) As String
        Dim ImageCache As New Dictionary(Of String, System.Drawing.Image)
        Dim replaceDir As New Dictionary(Of String, String)
        Try
            Dim searchString As String = "<img"
            Dim a As Integer = 0

            Dim IMaGe As String = str_Source
            IMaGe = IMaGe.Replace("<IMG", "<img")

            Dim pp As Integer
            Do While True
                ' a is set to the end of the previous tag, and the string is not changed until
                ' after the loop.
                pp = InStr(a + 1, IMaGe, searchString, CompareMethod.Text)
                If pp <= 0 Then Exit Do
                Dim pe As Integer = InStr(pp + 1, IMaGe, ">", CompareMethod.Text)
                If pe = 0 Then Return str_Source
                a = pe
                Dim s As String = IMaGe
                Dim leftPart As String = Mid(s, 1, pp - 1)
                Dim rightPart As String = Mid(s, pe + 1)
                Dim imgTag As String = Mid(s, pp, pe - pp + 1)
                Dim imagePath As String = String.Empty
                Try
                    Dim r3 As Regex = _
                        New Regex("<img[^>]+src=[""']([^""']+)[""']", _
                                  RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    Dim m3 As Match = r3.Match(imgTag)

                    If m3.Success Then
                        imagePath = m3.Groups(1).Value.Trim()
                    End If
                Catch ex As Exception
                End Try

                If imagePath.IndexOf("http://") > -1 Then Continue Do
                If imagePath.IndexOf("https://") > -1 Then Continue Do

                Dim r2 As Regex = _
                    New Regex("<img[^>]+src=[""']([^""']+)[""']", _
                              RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim m2 As Match = r2.Match(imgTag)
                If m2.Success Then
                    Dim imageFromSignature As String = m2.Groups(1).Value.Trim()

                    ' Sources that are already data URIs are only logged and left as they are.
                    If imageFromSignature.StartsWith("data:") Then
                        WriteToEventLog("PictureBase64InHTM already base64")
                    Else
                        ' IMAGE_File is overwritten with the data URI further down. The file
                        ' itself is located through imageFromSignature.
                        Dim IMAGE_File As String = imageFromSignature

                        Dim DirSep As Integer = IMAGE_File.IndexOf("/")
                        If DirSep > -1 Then IMAGE_File = IMAGE_File.Substring(DirSep + 1)

                        Dim bm As System.Drawing.Image = Nothing
                        Dim filename As String = String.Empty
                        If CreateSignaturesInAzureAsService Then
                            ' Path.Combine returns imageFromSignature as it is when it is already
                            ' rooted. Forward slashes become the folder separator after combining.
                            Dim fullPath As String = Path.Combine(PathForOpen, imageFromSignature).Replace("/"c, Path.DirectorySeparatorChar)

                            ' The cache is keyed by full path, so two different src strings that
                            ' resolve to the same file load it only once.
                            If ImageCache.ContainsKey(fullPath) Then
                                If ImageCache.TryGetValue(fullPath, bm) AndAlso DebugMode Then
                                    WriteToEventLog("Image from cache: " & fullPath, EventLogEntryType.Information)
                                End If
                            Else
                                filename = fullPath
                                If File.Exists(fullPath) Then
                                    bm = System.Drawing.Image.FromFile(fullPath)
                                    If bm IsNot Nothing AndAlso Not ImageCache.ContainsKey(fullPath) Then
                                        ImageCache.Add(fullPath, bm)
                                    End If
                                ElseIf PreviewMode Then
                                    fullPath = Path.Combine(PathForSave, imageFromSignature).Replace("/"c, Path.DirectorySeparatorChar)
                                    If File.Exists(fullPath) Then
                                        bm = System.Drawing.Image.FromFile(fullPath)
                                        If bm IsNot Nothing AndAlso Not ImageCache.ContainsKey(fullPath) Then
                                            ImageCache.Add(fullPath, bm)
                                        End If
                                    Else
                                        WriteToEventLog("PictureBase64InHTM ERROR FILE NOT (PREVIEW) FOUND: " & fullPath, EventLogEntryType.Error)
                                    End If
                                Else
                                    WriteToEventLog("PictureBase64InHTM ERROR FILE NOT FOUND: " & fullPath, EventLogEntryType.Error)
                                End If
                            End If
                        Else
                            ' This branch does not cache, so the image is disposed right after it
                            ' is encoded.
                            Dim fullPath As String = Path.Combine(PathForSave, imageFromSignature).Replace("/"c, Path.DirectorySeparatorChar)
                            filename = fullPath
                            If File.Exists(fullPath) Then
                                bm = System.Drawing.Image.FromFile(fullPath)
                            Else
                                WriteToEventLog("PictureBase64InHTM ERROR FILE NT FOUND: " & fullPath, EventLogEntryType.Error)
                            End If
                        End If

                        If bm IsNot Nothing Then
                            ' The extension is everything from the last dot. A src without a dot
                            ' makes Substring throw, and the outer Catch then returns the input
                            ' unchanged.
                            Dim ext As String = imageFromSignature.Substring(imageFromSignature.LastIndexOf("."))
                            Dim imageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg
                            Dim imageType As String = "jpeg"
                            Dim imageAsBase64 As String
                            ' Formats other than gif, png and emf, such as ".jpg" or ".bmp", are
                            ' encoded as JPEG.
                            Select Case ext.ToLower()
                                Case ".gif"
                                    imageFormat = System.Drawing.Imaging.ImageFormat.Gif
                                    imageType = "gif"
                                Case ".png"
                                    imageFormat = System.Drawing.Imaging.ImageFormat.Png
                                    imageType = "png"
                                Case ".emf"
                                    imageFormat = System.Drawing.Imaging.ImageFormat.Emf
                                    imageType = "emf"
                            End Select

                            ' filename holds the first path tried. It stays empty when the image
                            ' came from the cache, and in the preview fallback it still names the
                            ' PathForOpen path.
                            imageAsBase64 = modForEWS.ImageToBase64(filename, bm, imageFormat)
                            ' Cached images stay alive for possible reuse and are disposed only in
                            ' Finally.
                            If Not ImageCache.ContainsValue(bm) Then bm.Dispose()
                            IMAGE_File = "data:image/" & imageType & ";base64," & imageAsBase64
                            ' Only the first data URI for each src string is kept.
                            If Not replaceDir.ContainsKey(imageFromSignature) Then
                                replaceDir.Add(key:=imageFromSignature, value:=IMAGE_File)
                            End If
                        End If
                    End If

                End If

            Loop

            For Each rep As KeyValuePair(Of String, String) In replaceDir
                ' The src text is replaced everywhere it occurs in the document. Two tags that
                ' both use "img/a.png" are both rewritten, as is the same text outside any tag.
                IMaGe = IMaGe.Replace(rep.Key, rep.Value)
            Next

            Return IMaGe
        Catch ex As Exception
            WriteToEventLog("PictureBase64InHTM Error " & ex.Message, EventLogEntryType.Error)
            ' On error the input is returned, and Finally still disposes the cached images.
            Return str_Source
        Finally
            For Each cached As System.Drawing.Image In ImageCache.Values
                cached.Dispose()
            Next
        End Try
    End Function

    ''' <summary>
    ''' Reverse of the base64 inlining: each data URI image is saved as a JPEG under
    ''' PathForSave\images, and its src is rewritten to the relative path "images\ciimgN.jpg".
    ''' Remote and non-data sources stay unchanged.
    ''' </summary>
    Public Function PictureBase64FromHTM(ByVal str_Source As String) As String
        Try
            Dim searchString As String = "<img"
            Dim a As Integer = 0

            Dim IMaGe As String = str_Source
            IMaGe = IMaGe.Replace("<IMG", "<img")

            Dim i As Integer = 0
            Dim pp As Integer
            Do While True
                ' i counts loop passes, not saved images. A remote tag followed by a data tag
                ' produces ciimg2.jpg, and files with the same number are overwritten on later
                ' calls.
                i = i + 1
                pp = InStr(a + 1, IMaGe, searchString, CompareMethod.Text)
                If pp <= 0 Then Exit Do
                Dim pe As Integer = InStr(pp + 1, IMaGe, ">", CompareMethod.Text)
                If pe = 0 Then Return str_Source
                ' a is the start of the tag, not its end. The rewritten tag still starts at pp, so
                ' the next search at pp + 1 moves past it.
                a = pp
                Dim s As String = IMaGe
                Dim leftPart As String = Mid(s, 1, pp - 1)
                Dim rightPart As String = Mid(s, pe + 1)
                Dim imgString As String = Mid(s, pp, pe - pp + 1)

                ' This check looks at the whole tag text, so http in any attribute, not only in
                ' src, causes the tag to be skipped.
                If imgString.IndexOf("http://") > -1 Then Continue Do
                If imgString.IndexOf("https://") > -1 Then Continue Do


                Dim r2 As Regex = _
                    New Regex("<img[^>]+src=[""']([^""']+)[""']", _
                              RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim m2 As Match = r2.Match(imgString)
                If m2.Success Then
                    Dim imageFromSignature As String = m2.Groups(1).Value.Trim()
                    If Not imageFromSignature.StartsWith("data:") Then Continue Do

                    Dim IMAGE_File As String = String.Empty

                    IMAGE_File = imageFromSignature
                    Dim DirSep As Integer = IMAGE_File.IndexOf("/")
                    ' "data:image/png;base64,XYZ" becomes "png;base64,XYZ" after the first "/",
                    ' and the base64 payload "XYZ" is taken after the first "," in the next line.
                    If DirSep > -1 Then IMAGE_File = IMAGE_File.Substring(DirSep + 1)

                    Dim bm As System.Drawing.Image = modForEWS.Base64ToImage(IMAGE_File.Substring(IMAGE_File.IndexOf(",") + 1))

                    Dim ImageFolder As String = System.IO.Path.Combine(PathForSave, "images")
                    If Not System.IO.Directory.Exists(ImageFolder) Then System.IO.Directory.CreateDirectory(ImageFolder)
                    Dim new_IMAGE_File As String = "ciimg" & i.ToString & ".jpg"

                    ' The image is always saved as JPEG, whatever the original format was.
                    bm.Save(System.IO.Path.Combine(ImageFolder, new_IMAGE_File), System.Drawing.Imaging.ImageFormat.Jpeg)
                    bm.Dispose()
                    IMAGE_File = "images\" & new_IMAGE_File

                    Dim temp_imgString As String = imgString
                    temp_imgString = temp_imgString.Replace(imageFromSignature, IMAGE_File)
                    ' Every identical copy of this tag in the document is rewritten.
                    IMaGe = IMaGe.Replace(imgString, temp_imgString)
                End If
            Loop

            Return IMaGe

        Catch ex As Exception
            WriteToEventLog("PictureBase64FromHTM ERROR " & ex.Message, EventLogEntryType.Error)
            Return str_Source
        End Try
    End Function

    ''' <summary>
    ''' Builds the connection from mySettings, creates cWS if it does not exist yet and opens the
    ''' session on the resolved mailbox. Only after the session opens are the values copied into
    ''' Settings.Instance; LoginMethod is set before that.
    ''' </summary>
    Public Function loginOWA2010() As Boolean
        Dim ssl As Boolean = False
        Dim loginMethode As LoginMethodEnum

        ' This overwrites INI_ExchangeServer in mySettings itself, so every later reader sees the
        ' user's home server.
        If use_msExchHomeServerName Then mySettings.INI_ExchangeServer = CurrentUser.msExchHomeServerName

        ' Under Option Compare Text this match ignores case. Any other protocol value leaves SSL
        ' off.
        If mySettings.INI_Protocol = "https://" Then ssl = True
        If DebugMode Then WriteToEventLog("OWA2k10 SSLuse: " & ssl, EventLogEntryType.Information)

        'Proxy
        If mySettings.INI_ProxyServer = "" Then
            ' With no proxy server the port is cleared, so Settings.Instance.Proxy becomes just
            ' ":". A server "proxy" with port "8080" gives "proxy:8080".
            mySettings.INI_ProxyPort = String.Empty
        End If
        If DebugMode Then WriteToEventLog("OWA2k10 Proxy: " & mySettings.INI_ProxyServer, EventLogEntryType.Information)

        ' The same transformed password is given to cWS and to Settings.Instance.
        Dim PassWordCrypt As String = PassWordEnCrypt(mySettings.INI_ExchangeServerPass)
        ' A mode matching none of the four cases leaves loginMethode at the enum's zero value.
        Select Case mySettings.INI_AuthenticationMode.ToUpper.ToString
            Case "NTLM"
                loginMethode = LoginMethodEnum.NTLM
            Case "BASIC"
                loginMethode = LoginMethodEnum.Basic
            Case "FBAUSER"
                loginMethode = LoginMethodEnum.FBA_User
            Case "FBADOMAINUSER"
                loginMethode = LoginMethodEnum.FBA_Domain_User
        End Select

        Settings.Instance.LoginMethod = loginMethode
        If DebugMode Then WriteToEventLog("mySettings.ini_AuthenticationMode: " & mySettings.INI_AuthenticationMode, EventLogEntryType.Information)

        Try
            Dim mailbox As String = String.Empty
            If Not String.IsNullOrEmpty(mySettings.INI_UserExchangeAccount) Then
                ' The configured account template has its variables replaced for CurrentUser.
                ' Without one, the "@@mail" placeholder is resolved instead.
                mailbox = clsReplacements.ReplaceTxTVariable(mySettings.INI_UserExchangeAccount, CurrentUser, mySettings)
            Else
                mailbox = clsReplacements.ReplaceTxTVariable("@@mail", CurrentUser, mySettings)
            End If
            If DebugMode Then WriteToEventLog("Mailbox: " & mailbox, EventLogEntryType.Information)

            ' cWS is created only once. Later calls reuse it with the credentials it was first
            ' given, and only NTLM mode sets its final flag.
            If cWS Is Nothing Then cWS = New clsWebService(mySettings.INI_ExchangeServerUser, PassWordCrypt, mySettings.INI_ExchangeServerDomain, IIf(loginMethode = LoginMethodEnum.NTLM, True, False))

            ' If the session fails, Settings.Instance keeps its LoginMethod change but none of the
            ' values below.
            If Not cWS.InitSession2010(mySettings.INI_Protocol, mySettings.INI_ExchangeServer, mailbox) Then
                Return False
            End If

            Settings.Instance.ExchangeServer = mySettings.INI_ExchangeServer
            If DebugMode Then WriteToEventLog("Settings.Instance.ExchangeServer: " & Settings.Instance.ExchangeServer, EventLogEntryType.Information)

            Settings.Instance.Proxy = mySettings.INI_ProxyServer & ":" & mySettings.INI_ProxyPort
            If DebugMode Then WriteToEventLog("Settings.Instance.Proxy: " & Settings.Instance.Proxy, EventLogEntryType.Information)

            Settings.Instance.User = mySettings.INI_ExchangeServerUser
            If DebugMode Then WriteToEventLog("Settings.Instance.User: " & Settings.Instance.User, EventLogEntryType.Information)

            Settings.Instance.Password = PassWordCrypt
            If DebugMode Then WriteToEventLog("Settings.Instance.Password: will not show in this context!", EventLogEntryType.Information)

            Settings.Instance.Domain = mySettings.INI_ExchangeServerDomain
            If DebugMode Then WriteToEventLog("Settings.Instance.Domain: " & Settings.Instance.Domain, EventLogEntryType.Information)

            Settings.Instance.Mailbox = mailbox
            If DebugMode Then WriteToEventLog("Settings.Instance.Mailbox: " & Settings.Instance.Mailbox, EventLogEntryType.Information)

            Settings.Instance.UseSSL = ssl
            If DebugMode Then WriteToEventLog("Settings.Instance.UseSSL: " & Settings.Instance.UseSSL, EventLogEntryType.Information)

            Return True
        Catch ex As Exception
            ' Any exception while resolving the mailbox or opening the session is logged, and
            ' False is returned.
            WriteToEventLog("CylaVikEx2k10 Login...  2010" & ex.Message.ToString, EventLogEntryType.Error)
            Return False
        End Try
    End Function

End Module
