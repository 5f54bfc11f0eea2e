Option Strict Off
Option Explicit On
Imports System.Net

''' <summary>
''' The EWS work that clsWebService (on-premises) and clsWebSCloud (cloud) share: signature
''' templates kept as contacts named "&lt;name&gt;@defaultdomain.com" in the Contacts folder of
''' the mailbox (as clsServiceMailbox.Service_Template_* keep theirs), and the mailbox's OWA
''' signature options.
''' </summary>
Public Module modShareEWS

    ''' <summary>
    ''' Every template contact's address ends in this domain; DeleteTemplates checks that ending so
    ''' that ordinary contacts in the same folder are never deleted.
    ''' </summary>
    Private Const TemplateDomain As String = "@defaultdomain.com"

    Private Function TemplateMail(ByVal sTemplateName As String) As String
        Dim newName As String = sTemplateName
        If sTemplateName.LastIndexOf("\") > -1 Then
            newName = sTemplateName.Substring(sTemplateName.LastIndexOf("\") + 1)
        End If
        Return newName & TemplateDomain
    End Function

    ''' <summary>
    ''' Deletes the contacts of the Contacts folder whose address starts with sPrefix and ends with
    ''' the template domain. True when at least one was deleted or none was there.
    ''' </summary>
    Private Function DeleteTemplates(ByVal svc As Independentsoft.Exchange.Service, ByVal mbx As Independentsoft.Exchange.Mailbox, ByVal sPrefix As String) As Boolean
        ' The search covers only the Contacts folder of the given mailbox, not the service
        ' account's own folder.
        Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mbx)
        ' The server returns contacts whose Email1Address starts with sPrefix, ignoring case. With
        ' an empty prefix, as Delete_All passes, only the domain check below limits what gets
        ' deleted.
        Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sPrefix, Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
        Dim offset As Integer = 0
        Do
            ' Each page holds at most 100 items and starts at offset.
            Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)
            Dim response As Independentsoft.Exchange.FindItemResponse = svc.FindItem(contactsFolder, Independentsoft.Exchange.ContactPropertyPath.AllPropertyPaths, containsRestriction, pagingview)
            Dim iDeleted As Integer = 0
            For i As Integer = 0 To response.Items.Count - 1
                If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim c As Independentsoft.Exchange.Contact = response.Items(i)
                    ' Only contacts whose address ends in the template domain are hard-deleted.
                    If c.Email1Address IsNot Nothing AndAlso c.Email1Address.ToLower.EndsWith(TemplateDomain) Then
                        svc.DeleteItem(response.Items(i).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)
                        iDeleted += 1
                    End If
                End If
            Next
            ' Once the next offset reaches the number of items in the view, no further pages
            ' remain.
            If response.IndexedPagingOffset >= response.TotalItemsInView Then
                Exit Do
            End If
            ' Deleted items leave the view, so the next page must start earlier by that many. For
            ' example, with 250 matches all deleted, the offsets go 0, 0, 0; the third pass
            ' returns offset 50 against a total of 50 and ends the loop.
            offset = response.IndexedPagingOffset - iDeleted
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Stores (replaces) the template sTemplateName with its content.
    ''' </summary>
    Public Function Shared_Service_Template_Create(ByVal svc As Independentsoft.Exchange.Service, ByVal mbx As Independentsoft.Exchange.Mailbox, ByVal sTemplateName As String, ByVal content As String) As Boolean
        Try
            Dim sTemplateMail As String = TemplateMail(sTemplateName)
            If garbeLor.DebugMode Then WriteToEventLog("Shared_Service_Template_Create: " & sTemplateMail)
            ' Earlier copies of the same name are removed first, so one contact per template
            ' remains and a second Create replaces the first.
            DeleteTemplates(svc, mbx, sTemplateMail)

            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mbx)
            Dim newContact As New Independentsoft.Exchange.Contact
            ' The address, subject and surname all carry the template address, which is what the
            ' prefix search and the domain check match on.
            newContact.Email1Address = sTemplateMail
            newContact.Subject = sTemplateMail
            newContact.Surname = sTemplateMail
            newContact.FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastSpaceFirst
            newContact.Email1Type = "SMTP"
            ' The template content is stored as the contact's plain-text body.
            newContact.Body = New Independentsoft.Exchange.Body(content)
            newContact.Body.Type = Independentsoft.Exchange.BodyType.Text
            svc.CreateItem(newContact, contactsFolder)
            Return True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            WriteToEventLog("Error SRE: " & ex.Message, EventLogEntryType.Error)
        Catch ex As WebException
            WriteToEventLog("Error: " & ex.Message, EventLogEntryType.Error)
        End Try
        Return False
    End Function

    Public Function Shared_Service_Template_Delete_Single(ByVal svc As Independentsoft.Exchange.Service, ByVal mbx As Independentsoft.Exchange.Mailbox, ByVal tName As String) As Boolean
        Try
            If garbeLor.DebugMode Then WriteToEventLog("Shared_Service_Template_Delete_Single: " & tName)
            ' Matches on the full template address as prefix, so together with the domain check
            ' only that template's contact is removed.
            Return DeleteTemplates(svc, mbx, TemplateMail(tName))
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            WriteToEventLog("Error SRE: " & ex.Message, EventLogEntryType.Error)
        Catch ex As WebException
            WriteToEventLog("Error: " & ex.Message, EventLogEntryType.Error)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes every template of the mailbox; other contacts stay.
    ''' </summary>
    Public Function Shared_Service_Template_Delete_All(ByVal svc As Independentsoft.Exchange.Service, ByVal mbx As Independentsoft.Exchange.Mailbox) As Boolean
        Try
            If garbeLor.DebugMode Then WriteToEventLog("Shared_Service_Template_Delete_All")
            ' The empty prefix lets the search consider every contact, and DeleteTemplates keeps
            ' those outside the template domain.
            Return DeleteTemplates(svc, mbx, String.Empty)
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            WriteToEventLog("Error SRE: " & ex.Message, EventLogEntryType.Error)
        Catch ex As WebException
            WriteToEventLog("Error: " & ex.Message, EventLogEntryType.Error)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The OWA signature options of the mailbox; Nothing when they can't be read.
    ''' </summary>
    Public Function Shared_GetOptionsFromMailbox(ByVal svc As Independentsoft.Exchange.Service, ByVal mailbox As String) As Independentsoft.Exchange.OwaOptions
        Try
            ' mailbox names the mailbox whose options are read through the given service; any
            ' failure is logged and gives Nothing.
            Return svc.GetOwaOptions(mailbox)
        Catch ex As Exception
            WriteToEventLog("Error Shared_GetOptionsFromMailbox: " & mailbox & " - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the given OWA options to the mailbox; True on success, and any exception is logged
    ''' and gives False.
    ''' </summary>
    Public Function Shared_SetOptionsToMailbox(ByVal svc As Independentsoft.Exchange.Service, ByVal mailbox As String, ByVal UserOwaOptions As Independentsoft.Exchange.OwaOptions) As Boolean
        Try
            svc.SetOwaOptions(UserOwaOptions, mailbox)
            Return True
        Catch ex As Exception
            WriteToEventLog("Error Shared_SetOptionsToMailbox: " & mailbox & " - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return False
    End Function

End Module
