Imports System.IO
Imports System.Xml

''' <summary>
''' The message texts of one language, read from "&lt;language&gt;-base.xml" in the folder given
''' (the file modLanguage.CheckLngFiles writes: a "language" root with one element per key, the
''' element's text being the message, "@@empty" standing for an empty text).
''' </summary>
Public Class clsLanguageStringContainer

    ''' <summary>
    ''' The keys the program asks for; each is the element name in the language file.
    ''' </summary>
    Public Enum LngString
        ContactSupport
        Delete
        DeleteVariable
        DirElraVel
        DirectoryNotFound
        EditUser
        ErrorCopyHtm
        ErrorCopyRtf
        ErrorCopyTxt
        ErrorCreateFile
        ErrorInitZip
        File0NotFound
        FileNotFound
        InstallComponent
        LoginFailed
        MsgError
        MsgInformation
        MsgQuestion
        NoFileSelected
        NoValidValue
        OperationSuccessfull
        PIA1
        PIA2
        PIAFile
        PIAHeader
        RTFTxtCreated
        RestartAfterUpdate
        SaveFirst
        SelectDirectory
        UnicodeCreated
        VarAlreadyExist
        WrongUsernameorPass
        reachLimit
    End Enum

    Private ReadOnly _texts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Reads the file of sLanguage from sPath. A missing or unreadable file leaves the container
    ''' empty, and every key then gives an empty text.
    ''' </summary>
    Public Sub New(ByVal sPath As String, ByVal sLanguage As String)
        Dim sFile As String = Path.Combine(sPath, sLanguage & "-base.xml")
        If Not File.Exists(sFile) Then Return
        Try
            Dim doc As New XmlDocument
            doc.Load(sFile)
            For Each node As XmlNode In doc.DocumentElement.ChildNodes
                If node.NodeType <> XmlNodeType.Element Then Continue For
                Dim sText As String = node.InnerText
                If sText = "@@empty" Then sText = String.Empty
                _texts(node.Name) = sText
            Next
        Catch ex As Exception
            WriteToEventLog("Language file " & sFile & ": " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The text of the key in this language; empty when the file has no such entry.
    ''' </summary>
    Public Function ReturnLngString(ByVal key As LngString) As String
        Dim sText As String = Nothing
        If _texts.TryGetValue(key.ToString, sText) Then Return sText
        Return String.Empty
    End Function

End Class
