Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

''' <summary>
''' modForEWS: the program's file, image and service-mailbox helpers. PassWordEnCrypt and
''' PassWordCrypt are the ones of modCrypt (004_ciweb/src/modCrypt.vb, linked), so these helpers
''' join that module and the project imports the name modForEWS for it.
''' </summary>
Partial Module modCrypt

    ''' <summary>
    ''' The whole text of a template, list or XML file: UTF-16 when the file has that byte order
    ''' mark (garbeLor.IsUnicode), otherwise the system's default code page, as EditFile reads
    ''' templates. A file that can't be read gives an empty string.
    ''' </summary>
    Public Function OpenFile(ByVal sFilename As String) As String
        Try
            If Not File.Exists(sFilename) Then Return String.Empty
            If garbeLor.IsUnicode(sFilename) Then
                Return FileUtils.ReadAllText(sFilename, Encoding.Unicode)
            Else
                Return FileUtils.ReadAllText(sFilename, Encoding.Default)
            End If
        Catch ex As Exception
            WriteToEventLog("Error OpenFile: " & sFilename & " - " & ex.Message, EventLogEntryType.Error)
            Return String.Empty
        End Try
    End Function

    Public Function Base64ToImage(ByVal base64String As String) As System.Drawing.Image
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
        Dim ms As New MemoryStream(imageBytes, 0, imageBytes.Length)
        ms.Write(imageBytes, 0, imageBytes.Length)
        Return System.Drawing.Image.FromStream(ms, True)
    End Function

    ''' <summary>
    ''' The Base64 text of an image: the file's own bytes where a file name is given (so the image
    ''' stays as it is stored, EMF included), otherwise the image saved in the given format.
    ''' </summary>
    Public Function ImageToBase64(ByVal sFilename As String, ByVal image As System.Drawing.Image, ByVal format As System.Drawing.Imaging.ImageFormat) As String
        If Not String.IsNullOrEmpty(sFilename) AndAlso File.Exists(sFilename) Then
            Return Convert.ToBase64String(File.ReadAllBytes(sFilename))
        End If
        Using ms As New MemoryStream()
            image.Save(ms, format)
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Creates garbeLor.cWServiceMailbox from the EWS settings (server, SSL, service mailbox, its
    ''' user and its PassWordCrypt-stored password) once, and connects it. True when the service
    ''' mailbox is ready.
    ''' </summary>
    Public Function EWSServiceInitComplete() As Boolean
        Try
            If String.IsNullOrEmpty(mySettings.INI_EWSServerUrl) Then
                WriteToEventLog("EWSServiceInitComplete: no EWS server set", EventLogEntryType.Warning)
                Return False
            End If
            If garbeLor.cWServiceMailbox Is Nothing Then
                garbeLor.cWServiceMailbox = New clsServiceMailbox(garbeLor.DebugMode, mySettings.INI_EWSServerUrl, mySettings.INI_EWSUseSSL, _
                    mySettings.INI_EWSMail, mySettings.INI_EWSMailboxUser, PassWordEnCrypt(mySettings.INI_EWSMailboxPassword), _
                    String.Empty, mySettings.INI_FixExchangeVersion)
            End If
            Return garbeLor.cWServiceMailbox.InitServiceMailbox()
        Catch ex As Exception
            WriteToEventLog("Error EWSServiceInitComplete: " & ex.Message, EventLogEntryType.Error)
            garbeLor.cWServiceMailbox = Nothing
            Return False
        End Try
    End Function

End Module
