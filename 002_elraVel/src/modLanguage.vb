Option Compare Text

Imports System.Text
Imports System.Xml

''' <summary>
''' Holds the default interface texts of each form and message set and writes them as XML files, one
''' per language and form, keyed by control or message name.
''' </summary>
Module modLanguage
    Public Sub SwapLanguageFiles(ByVal sLanguage As String)
    End Sub

    ''' <summary>
    ''' Makes sure the default text file for one form or message set exists in sPath, named
    ''' "&lt;language&gt;-&lt;form&gt;.xml". Returns True if the file was already there or has just
    ''' been written, and False if any step threw. The texts written are the fixed English
    ''' defaults below; only the manager's own message texts at the end of the "base" set are
    ''' German for a sLanguage starting with "de".
    ''' </summary>
    Public Function CheckLngFiles(ByVal sPath As String, ByVal sFormsName As String, ByVal sLanguage As String) As Boolean
        ' Every failure in the body, from a Nothing form name to an I/O error, is caught and
        ' reported only as False. No exception reaches the caller, and the cause is not kept.
        Try
            ' sPath is joined without adding a separator, so it has to end with one. Example:
            ' sPath "C:\Lng\", sLanguage "en" and sFormsName "Base" give "C:\Lng\en-Base.xml". The
            ' form name keeps the caller's casing in the file name, even though the matching below
            ' ignores case. The & operator joins a Nothing part as an empty string, so a Nothing
            ' sPath gives a file name relative to the current directory.
            Dim sXmlFile As String = sPath & sLanguage & "-" & sFormsName & ".xml"
            ' An existing file is returned as it is and is never rewritten or checked. Keys added
            ' to the lists below only reach files that do not exist yet, so a file for this
            ' language and form has to be deleted before this method writes the new defaults.
            ' File.Exists returns False rather than throwing for a path it cannot check, and that
            ' failure then shows up when the writer opens the file.
            If System.IO.File.Exists(sXmlFile) Then Return True
            ' Entries collected here are written in the order they are added. The list stays empty
            ' when no Case matches.
            Dim arrLanguage As New List(Of clsControl)
            ' All case labels are lower case, and ToLower together with Option Compare Text makes
            ' the match ignore the caller's casing. There is no Case Else, so an unknown form name
            ' leaves the list empty, and the code below still writes a file holding only an empty
            ' "language" root and returns True. A Nothing sFormsName throws at ToLower, and the
            ' Catch turns that into False.
            Select Case sFormsName.ToLower
                ' The "webpage" set puts into one file most of the keys that the dateeditorform,
                ' forwardusercontrol, adresslist and frmrecurrence sets define, plus two
                ' datescontrol entries and its own labels. Each copy is a separate literal, so
                ' changing a text in one Case block does not change it in the other. Every key
                ' occurs only once in this set, so a control name shared by several of those forms
                ' gets a single text here.
                Case "webpage"
                    ' The first group holds the page's own labels for logon, paging, dialogs and
                    ' the menu. Most of these keys occur in no other set, so a text changed here
                    ' reaches only the "webpage" file. btSave is the exception: the userview and
                    ' userviewhtm sets define it as well.
                    arrLanguage.Add(New clsControl("lblHeader", "TorveFen"))
                    ' The same "Email Adress" text is stored again further down under
                    ' GridEX2.E-Mail_Adress. The two keys are separate elements that do not share
                    ' a value, so a translation has to change both of them.
                    arrLanguage.Add(New clsControl("lbltxtEmail", "Email Adress"))
                    arrLanguage.Add(New clsControl("lbltxtUser", "Username"))
                    arrLanguage.Add(New clsControl("lbltxtPass", "Password"))
                    arrLanguage.Add(New clsControl("lblLogon", "Logon"))
                    arrLanguage.Add(New clsControl("msglblChkRememberMe", "Remember me"))
                    arrLanguage.Add(New clsControl("lblViewOnlyCurrent", "This view shows just current state."))
                    arrLanguage.Add(New clsControl("lblNext", "Next"))
                    arrLanguage.Add(New clsControl("lblPrevious", "Previous"))
                    arrLanguage.Add(New clsControl("lblSelectUser", "Select user for Forwarding:"))
                    ' The base text lblMsgSelectBeforeApply names this caption by its English word
                    ' "Apply". A translation that changes the text here should change that base
                    ' message too, or the two will no longer match on screen.
                    arrLanguage.Add(New clsControl("lblbtnAccept", "Apply"))
                    arrLanguage.Add(New clsControl("btSave", "Save"))
                    arrLanguage.Add(New clsControl("lblmsgSearch", "Search"))
                    arrLanguage.Add(New clsControl("lblmsgTemplates", "Templates:"))
                    arrLanguage.Add(New clsControl("lblClose", "Close"))
                    arrLanguage.Add(New clsControl("lblYes", "Yes"))
                    arrLanguage.Add(New clsControl("lblNo", "No"))
                    arrLanguage.Add(New clsControl("lblDetails", "Details"))
                    ' lblDeactivate carries "In Office", the same text as rbOofDisabled below. The
                    ' two keys are written as separate elements and do not share a value.
                    arrLanguage.Add(New clsControl("lblDeactivate", "In Office"))
                    arrLanguage.Add(New clsControl("lblNew", "New"))
                    arrLanguage.Add(New clsControl("lblNewSerie", "New Serie"))
                    arrLanguage.Add(New clsControl("lblEdit", "Edit"))
                    arrLanguage.Add(New clsControl("lblDelete", "Delete"))
                    arrLanguage.Add(New clsControl("lblMsgLogOff", "Logoff"))
                    ' The base set has a key lblmsgOtherMailBox with another text. The names
                    ' differ only in letter case, but they sit in different files. XML element
                    ' names are case-sensitive, and Option Compare Text affects only VB string
                    ' comparisons, so the two keys are never treated as one.
                    arrLanguage.Add(New clsControl("lblMsgOtherMailbox", "Other mailbox..."))
                    arrLanguage.Add(New clsControl("lblMsgDesign", "Design"))
                    ' The base set holds a related lblMsgHelpUrl entry under its own key in its
                    ' own file. This label and that entry are written independently, so changing
                    ' one never changes the other.
                    arrLanguage.Add(New clsControl("lblMsgHelp", "Help"))
                    arrLanguage.Add(New clsControl("lblMsgShowEMail", "Show email address"))
                    arrLanguage.Add(New clsControl("lblmsgAbout", "About"))
                    arrLanguage.Add(New clsControl("lblmsgCopy", "copy"))

                    ' rbOofDisabled and rbOofEnabled carry the same texts as in the userpreview
                    ' and userview sets. From bnUseFromTime to uiGBPreview the keys follow the
                    ' dateeditorform set in the same order, with lblbtnGetTemplate added and that
                    ' form's "Me" caption left out.
                    arrLanguage.Add(New clsControl("rbOofDisabled", "In Office"))
                    arrLanguage.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    arrLanguage.Add(New clsControl("bnUseFromTime", "use start time"))
                    ' btCancel and btOk are also keys of the frmrecurrence set. Each key appears
                    ' only once in this set, so the recurrence block further down leaves these two
                    ' out, and these entries serve it as well.
                    arrLanguage.Add(New clsControl("btCancel", "Cancel"))
                    arrLanguage.Add(New clsControl("btOk", "Ok"))
                    arrLanguage.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    arrLanguage.Add(New clsControl("gbOptions", "Options"))
                    arrLanguage.Add(New clsControl("gbRecipient", "Recipient"))
                    arrLanguage.Add(New clsControl("jcbOOF", "All day - out Of office"))
                    arrLanguage.Add(New clsControl("jcbSched", "Scheduled out of office"))
                    arrLanguage.Add(New clsControl("lblCategory", "Category:"))
                    arrLanguage.Add(New clsControl("lblUser", "User:"))
                    arrLanguage.Add(New clsControl("lblInputRequired", "* Input required"))
                    ' lblFrom and lblTo use the capitalised dateeditorform texts. The userpreview,
                    ' userview and userviewhtm sets store "from:" and "to:" under the same keys in
                    ' their own files, and frmtimeline stores "to" under lblTo.
                    arrLanguage.Add(New clsControl("lblFrom", "From:"))
                    arrLanguage.Add(New clsControl("lblTo", "To:"))
                    arrLanguage.Add(New clsControl("lblNotice", "Note:"))
                    arrLanguage.Add(New clsControl("lblSwitch", "Switch at:"))
                    arrLanguage.Add(New clsControl("uiSwitchOnNow", "Now"))
                    ' This key is lbMessageInternal without the second "l". The messageview set
                    ' stores the same text under lblMessageInternal, which is a different element
                    ' name.
                    arrLanguage.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    arrLanguage.Add(New clsControl("lblMessage", "Message:"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    arrLanguage.Add(New clsControl("lblTimezone", "Timezone:"))
                    ' The leading asterisk is part of the stored text. It matches the "*"
                    ' convention spelled out by the lblInputRequired text above, so it is written
                    ' and read back together with the word.
                    arrLanguage.Add(New clsControl("lblNotes", "*Subject:"))
                    arrLanguage.Add(New clsControl("lblTemplate", "Template:"))
                    ' lblbtnGetTemplate is not a key of the dateeditorform set. It carries its own
                    ' "Template" text, separate from the "Template:" of lblTemplate just above.
                    arrLanguage.Add(New clsControl("lblbtnGetTemplate", "Template"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype0", "Default"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype1", "Just a Calendar-Entry"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype2", "No Calendar-Entry"))
                    arrLanguage.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    arrLanguage.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    arrLanguage.Add(New clsControl("btPreview", "Refresh preview"))
                    arrLanguage.Add(New clsControl("uiGBPreview", "Preview (Changes are not saved)"))
                    ' ddcSetNow and ddcShowText are the two entries taken from the datescontrol
                    ' set, with the same texts. ddcUpdateText, the view buttons and llLegend from
                    ' that set are not part of this file.
                    arrLanguage.Add(New clsControl("ddcSetNow", "Set out-of-office with selected appointment"))
                    arrLanguage.Add(New clsControl("ddcShowText", "Show out-of-office message"))

                    ' From cbDeliverAndRedirect to llLast the keys follow the forwardusercontrol
                    ' set key for key and in the same order. The only differences are the two
                    ' texts noted in that Case block.
                    arrLanguage.Add(New clsControl("cbDeliverAndRedirect", "Send Message to recipient and alternate recipient"))
                    arrLanguage.Add(New clsControl("cbForward", "Forward to:"))
                    ' cbfwdInfoOnly and RadioButton1 hold identical text in this set, and so do
                    ' cbDeliverAndRedirect and RadioButton2. Each pair is two elements, so both
                    ' members have to be translated.
                    arrLanguage.Add(New clsControl("cbfwdInfoOnly", "Forward only as Information (information only; no forwarding)"))
                    ' A single "*" is not an empty string. It is written as is and never replaced
                    ' by the "@@empty" marker.
                    arrLanguage.Add(New clsControl("lblfwdrequired", "*"))
                    arrLanguage.Add(New clsControl("RadioButton1", "Forward only as Information (information only; no forwarding)"))
                    arrLanguage.Add(New clsControl("RadioButton2", "Send Message to recipient and alternate recipient"))
                    arrLanguage.Add(New clsControl("RadioButton3", "Send Message to recipient only"))
                    arrLanguage.Add(New clsControl("llLast", "last"))

                    ' This set has room for only one "Me" key. It carries the address-list title,
                    ' not the captions that the frmrecurrence and dateeditorform sets give to
                    ' "Me".
                    arrLanguage.Add(New clsControl("Me", "Select name from Global Address List"))
                    ' The number in this text is caption wording only. Nothing in this method
                    ' reads it or enforces a minimum search length.
                    arrLanguage.Add(New clsControl("lblInfo", "For a search, enter at least 2 characters and click Start search"))
                    arrLanguage.Add(New clsControl("lblSearch", "Search:"))
                    arrLanguage.Add(New clsControl("bnSearch", "Start search"))
                    arrLanguage.Add(New clsControl("lblMaxResults", "Max results:"))
                    ' bnClose carries "Cancel" and bnOK carries "OK", as in the adresslist set.
                    ' btOk above holds "Ok" with a lower-case k. These are different keys, and
                    ' each keeps its own spelling.
                    arrLanguage.Add(New clsControl("bnClose", "Cancel"))
                    arrLanguage.Add(New clsControl("bnOK", "OK"))
                    ' Grid column keys are the grid name, a dot and the column name. An XML name
                    ' cannot hold a space, so multi-word column names use underscores.
                    arrLanguage.Add(New clsControl("GridEX2.Name", "Name"))
                    ' A hyphen is valid inside an XML name, so E-Mail_Adress is written unchanged.
                    ' Like the dot, it may not be the first character of a key.
                    arrLanguage.Add(New clsControl("GridEX2.E-Mail_Adress", "Email Adress"))
                    arrLanguage.Add(New clsControl("GridEX2.Position", "Position"))
                    arrLanguage.Add(New clsControl("GridEX2.Business_telephone", "Telephone"))
                    arrLanguage.Add(New clsControl("GridEX2.Office", "Office"))
                    arrLanguage.Add(New clsControl("GridEX2.Department", "Department"))
                    arrLanguage.Add(New clsControl("GridEX2.Company", "Company"))
                    arrLanguage.Add(New clsControl("GridEX2.Alias", "Alias"))

                    ' These GridEX1 column keys differ from the GridEX1 keys of the groupview set.
                    ' Each file has its own set of keys, so the same prefix can name different
                    ' columns.
                    arrLanguage.Add(New clsControl("GridEX1.Subject", "Subject"))
                    arrLanguage.Add(New clsControl("GridEX1.Startdate", "Startdate"))
                    arrLanguage.Add(New clsControl("GridEX1.From", "From"))
                    arrLanguage.Add(New clsControl("GridEX1.Enddate", "Enddate"))
                    arrLanguage.Add(New clsControl("GridEX1.To", "To"))
                    arrLanguage.Add(New clsControl("GridEX1.Info", "Info"))
                    arrLanguage.Add(New clsControl("GridEX1.Forward", "Forward"))
                    arrLanguage.Add(New clsControl("GridEX1.ItemID", "ItemID"))

                    ' lblRecurring carries "Recurring Date Definition", the same text that the
                    ' frmrecurrence set stores as its "Me" caption. Here that text sits under a
                    ' key of its own.
                    arrLanguage.Add(New clsControl("lblRecurring", "Recurring Date Definition"))
                    ' From btDelete to chkWednesday the keys follow the frmrecurrence set in the
                    ' same order. Its btCancel and btOk are left out because this set already
                    ' holds them above.
                    arrLanguage.Add(New clsControl("btDelete", "Delete"))
                    arrLanguage.Add(New clsControl("UiTabPage1", "Daily"))
                    arrLanguage.Add(New clsControl("UiTabPage2", "Weekly"))
                    arrLanguage.Add(New clsControl("UiTabPage3", "Monthly"))
                    arrLanguage.Add(New clsControl("UiTabPage4", "Yearly"))
                    arrLanguage.Add(New clsControl("lblxStart", "Start Date:"))
                    ' The limits 20 and +11 in these texts are wording only, and no code here uses
                    ' them. The base text Endatemaximummonthreached states the same +11 limit, so
                    ' a change to the limit has to be made in each text separately.
                    arrLanguage.Add(New clsControl("lblXOccurrences", "occurrences (max. 20)"))
                    arrLanguage.Add(New clsControl("lblMaxDate", "(max. +11 month)"))
                    arrLanguage.Add(New clsControl("radioOccurrences", "End after:"))
                    arrLanguage.Add(New clsControl("radioEndBy", "End By:"))
                    arrLanguage.Add(New clsControl("rbMDay", "Day"))
                    arrLanguage.Add(New clsControl("rbMThe", "The"))
                    arrLanguage.Add(New clsControl("lblWeeklyRecurEvery", "Recur every"))
                    arrLanguage.Add(New clsControl("lblWeeklyWeeksOn", "week(s) on:"))
                    arrLanguage.Add(New clsControl("lblMonthlyOfEvery", "of every"))
                    arrLanguage.Add(New clsControl("lblMonthDayMonth", "Month(s)"))
                    arrLanguage.Add(New clsControl("lblDEvery", "Every"))
                    arrLanguage.Add(New clsControl("lblDDays", "Day(s)"))

                    ' The weekday checkboxes are listed in alphabetical order of key, not in week
                    ' order, and the file keeps that order. The base set stores weekday texts of
                    ' its own under plain day-name keys.
                    arrLanguage.Add(New clsControl("chkFriday", "Friday"))
                    arrLanguage.Add(New clsControl("chkMonday", "Monday"))
                    arrLanguage.Add(New clsControl("chkSaturday", "Saturday"))
                    arrLanguage.Add(New clsControl("chkSunday", "Sunday"))
                    arrLanguage.Add(New clsControl("chkThursday", "Thursday"))
                    arrLanguage.Add(New clsControl("chkTuesday", "Tuesday"))
                    arrLanguage.Add(New clsControl("chkWednesday", "Wednesday"))

                ' The "base" set holds message, caption and status texts, keyed mostly by message
                ' name rather than by the controls of one form.
                Case "base"
                    ' The four FreeBusy entries are one message per outcome of the
                    ' representative's free/busy check. Each is its own element and can be
                    ' translated on its own.
                    arrLanguage.Add(New clsControl("FreeBusySameTime", "The selected representative has inside the same absence period at least one appointment with absence"))
                    arrLanguage.Add(New clsControl("FreeBusyCheckOK", "Free/busy of the selected representative checked. No conflict."))
                    arrLanguage.Add(New clsControl("FreeBusyReadState", "Read free/busy of the selected representative..."))
                    arrLanguage.Add(New clsControl("FreeBusyError", "Can't read free/busy of the selected representative."))
                    arrLanguage.Add(New clsControl("Startdatepast", "Startdate is in the past."))
                    arrLanguage.Add(New clsControl("EndatemustbegreaterthenStartdate", "Endate must be greater then Startdate."))
                    ' This +11 month limit matches the lblMaxDate caption in the webpage and
                    ' frmrecurrence sets. The texts are separate literals, so changing the number
                    ' in one does not change the others.
                    arrLanguage.Add(New clsControl("Endatemaximummonthreached", "Endate maximum +11 month reached."))
                    arrLanguage.Add(New clsControl("ErrorinRecurevery", "Error in Recur every."))
                    arrLanguage.Add(New clsControl("NoWeekdayselected", "No Weekday selected."))
                    arrLanguage.Add(New clsControl("EmailEmptyOrInvalid", "Invalid eMail Adress"))
                    arrLanguage.Add(New clsControl("AppointmentWithoutSeries", "This Appointment is without time series"))
                    arrLanguage.Add(New clsControl("AppointmentWithSeries", "This Appointment have a time series."))
                    arrLanguage.Add(New clsControl("AppointmentWithSeriesNoEdit", "This Appointment have a time series. Edit not possible."))
                    ' MainSettingsNotFound repeats the ContactServiceDesk sentence inside its own
                    ' text instead of referring to that key. A change to the wording has to be
                    ' made in both entries.
                    arrLanguage.Add(New clsControl("MainSettingsNotFound", "Mainsettings not found. Please contact your responsible IT Service Desk."))
                    arrLanguage.Add(New clsControl("ContactServiceDesk", "Please contact your responsible IT Service Desk."))
                    ' A leading underscore is allowed in an XML name, so "_of" is written as an
                    ' element with exactly that name. A leading digit would not be allowed.
                    arrLanguage.Add(New clsControl("_of", "of"))
                    arrLanguage.Add(New clsControl("Aborted", "Aborted"))
                    ' The digit at the end of Author2, Editor3 and Reviewer1 belongs to the key
                    ' name. Lookups have to use these exact keys, including the digit.
                    arrLanguage.Add(New clsControl("Author2", "Author (can read and create items)"))
                    arrLanguage.Add(New clsControl("backToVersion", "Go back to the previous version or extend your support in order to use this version."))
                    arrLanguage.Add(New clsControl("calculate", "calculating..."))
                    arrLanguage.Add(New clsControl("Cancelled", "Cancelled"))
                    arrLanguage.Add(New clsControl("CanSetOnlyFullDay", "You can set only Full-day-Appointments to Out-of-Office State"))
                    arrLanguage.Add(New clsControl("CantSelectYourself", "Can 't select yourself in forwarding. Please change."))
                    arrLanguage.Add(New clsControl("contact", "Our contact details can be found at www.oof-vendor.example"))
                    arrLanguage.Add(New clsControl("ContactSupport", "Contact our Support."))
                    arrLanguage.Add(New clsControl("CouldNotDeleteInPersonal", "Item could not be deleted in personal folder."))
                    ' The appended vbTab becomes part of the stored text inside the element, and
                    ' indented formatting leaves it in place. The same applies to
                    ' DownloadErrorOccured, DownloadSuccesfull and Editor3.
                    arrLanguage.Add(New clsControl("CouldNotDeleteInPublic", "Item could not be deleted in public folder." & vbTab))
                    arrLanguage.Add(New clsControl("CouldNotSetInPersonal", "Could not set Item in personal folder"))
                    arrLanguage.Add(New clsControl("CouldNotSetInPublic", "Could not set Item in public folder"))
                    arrLanguage.Add(New clsControl("CurrentDayinRange", "In Schedule is current day or any setting that should switch now."))
                    arrLanguage.Add(New clsControl("DataBaseNotFound", "Database not found!"))
                    arrLanguage.Add(New clsControl("DateNotInRange", "The Schedule-Range does not include current day. Change state to inside office?"))
                    arrLanguage.Add(New clsControl("DateTodeleteIncludeCurrent", "The date to delete include current day. Change state to inside office?"))
                    ' The apostrophe at the start lies inside the string literal. VB does not
                    ' treat it as a comment there, so the quote mark is stored as the first
                    ' character of the text. PIAFile below starts the same way.
                    arrLanguage.Add(New clsControl("DirElraVel", "' located at elravel directory!"))
                    arrLanguage.Add(New clsControl("DownloadAborted", "Download aborted"))
                    ' DownloadErrorOccured is followed by the numbered DownloadFileNotExist and
                    ' DownloadServerError texts. The three are separate keys, so a translation has
                    ' to keep the "1)" and "2)" numbering inside the texts itself.
                    arrLanguage.Add(New clsControl("DownloadErrorOccured", "An error occurred while downloading file. Possibe causes:" & vbTab))
                    arrLanguage.Add(New clsControl("DownloadFileNotExist", "1) File doesn't exist"))
                    arrLanguage.Add(New clsControl("Downloading", "Downloading"))
                    arrLanguage.Add(New clsControl("DownloadServerError", "2) Remote server error"))
                    arrLanguage.Add(New clsControl("Downloadspeed", "Download speed:"))
                    arrLanguage.Add(New clsControl("DownloadSuccesfull", "Successfully downloaded" & vbTab))
                    arrLanguage.Add(New clsControl("Editor3", "Editor (can read, create and modify items)" & vbTab))
                    arrLanguage.Add(New clsControl("ErrorDeleteTemplate", "The template was not deleted due to an error."))
                    ' ErrorInfo and MsgError both hold "Error". Likewise Info and MsgInformation
                    ' both hold "Information", and Question and MsgQuestion both hold "Question".
                    ' Each key is a separate element and keeps its own text.
                    arrLanguage.Add(New clsControl("ErrorInfo", "Error"))
                    arrLanguage.Add(New clsControl("ErrorInitZip", "Init of ZIP-Modul failed!"))
                    arrLanguage.Add(New clsControl("File", "File"))
                    ' Texts with {0}, {1} or {2} markers, here and under From0To1,
                    ' InfoForwardinfo, MaximumRangeReached and couldNotLogonToMailbox, are stored
                    ' with the markers unchanged. A translation needs to keep the same numbered
                    ' markers, in whatever order its grammar requires.
                    arrLanguage.Add(New clsControl("File0NotFound", "File {0} not found!"))
                    arrLanguage.Add(New clsControl("FileNotFound", "File not found:"))
                    arrLanguage.Add(New clsControl("Filesize", "File size:"))
                    ' FolderEditorNotFound is German text that sits outside the language check
                    ' below. It is therefore written unchanged into the base file of every
                    ' language.
                    arrLanguage.Add(New clsControl("FolderEditorNotFound", "Der Ordner 'Editor' wurde nicht gefunden!"))
                    arrLanguage.Add(New clsControl("ForwardIsAlreadyActive", "Forwarding is already active. Do you wish to deactivate it?"))
                    arrLanguage.Add(New clsControl("Forwarduserrequired", "A user for forwarding is required"))
                    ' In this set the weekday texts are scattered among the other messages in
                    ' alphabetical key order, Friday here and Monday, Saturday and the rest
                    ' further down.
                    arrLanguage.Add(New clsControl("Friday", "Friday"))
                    arrLanguage.Add(New clsControl("From", "from"))
                    ' If String.Format fills this text with "Mon", "Fri" and "Note", the result is
                    ' "From Mon to Fri. Note". Leaving a marker out drops that value. A marker
                    ' number higher than the number of values supplied makes String.Format throw a
                    ' FormatException.
                    arrLanguage.Add(New clsControl("From0To1", "From {0} to {1}. {2}"))
                    arrLanguage.Add(New clsControl("Info", "Information"))
                    ' If String.Format fills this with "A" and "B", the result is "A forward to
                    ' B". A translation may put {1} before {0}, and the values still land in the
                    ' right places.
                    arrLanguage.Add(New clsControl("InfoForwardinfo", "{0} forward to {1}"))
                    arrLanguage.Add(New clsControl("InitServiceMailboxError", "Error: Connection to service mailbox failed. Check credentials."))
                    arrLanguage.Add(New clsControl("Insert1Char", "Please enter at least one character for the search."))
                    arrLanguage.Add(New clsControl("InstallComponent", "Install required components by start of"))
                    arrLanguage.Add(New clsControl("InvalidUrl", "Please insert valid URL for download"))
                    arrLanguage.Add(New clsControl("ItemCantbeadded", "This item can't be added."))
                    arrLanguage.Add(New clsControl("ItemCantbeupdated", "This item can't be updated."))
                    arrLanguage.Add(New clsControl("LicenceExpired0", "You are using a version of your current license expires."))
                    arrLanguage.Add(New clsControl("LicenceVaildto", "Your license is valid up to and including the following version:"))
                    arrLanguage.Add(New clsControl("LicenceX1", "You have a trial license that has expired."))
                    arrLanguage.Add(New clsControl("LicenceX2", "If your payment has been received, was sent an unrestricted license key."))
                    arrLanguage.Add(New clsControl("Lizences", "Licences"))
                    arrLanguage.Add(New clsControl("Load", "Load"))
                    arrLanguage.Add(New clsControl("LocalVersion", "Local Version:"))
                    arrLanguage.Add(New clsControl("Loginfailedheader", "Login failed"))
                    arrLanguage.Add(New clsControl("LogonAsAdmin", "Logon with 'Admin'."))
                    arrLanguage.Add(New clsControl("Mailbox", "Mailbox"))
                    arrLanguage.Add(New clsControl("Mailboxes", "Mailboxes"))
                    ' The angle brackets in "<without>" are text, not markup. WriteElementString
                    ' escapes them as &lt; and &gt; in the file, and an XML reader returns the
                    ' brackets unchanged.
                    arrLanguage.Add(New clsControl("MailboxWithout", "Mailbox: <without>"))
                    arrLanguage.Add(New clsControl("Monday", "Monday"))
                    arrLanguage.Add(New clsControl("MsgError", "Error"))
                    arrLanguage.Add(New clsControl("MsgInformation", "Information"))
                    arrLanguage.Add(New clsControl("MsgQuestion", "Question"))
                    arrLanguage.Add(New clsControl("NoADConnection", "No connection to Active Directory."))
                    arrLanguage.Add(New clsControl("None0", "None"))
                    arrLanguage.Add(New clsControl("NotAZipFile", "Invalid Zip-File:"))
                    arrLanguage.Add(New clsControl("NoTemplateSetManually", "No template exist. Set State Manually."))
                    arrLanguage.Add(New clsControl("NotFound", "not found."))
                    arrLanguage.Add(New clsControl("OneTier", "One Tier"))
                    arrLanguage.Add(New clsControl("OOFtemplateIsEmpty", "Template is empty or not exist."))
                    arrLanguage.Add(New clsControl("OOFtemplateNotFound", "Template not found. Please ensure availability."))
                    arrLanguage.Add(New clsControl("OutOfOffice", "Out-Of-Office"))
                    arrLanguage.Add(New clsControl("Path", "Path"))
                    ' PIA1, PIA2, PIAFile and PIAHeader are four separate texts that belong
                    ' together. A translation of that prompt has to touch all four keys.
                    arrLanguage.Add(New clsControl("PIA1", "A required component 'PIA' needs to be installed"))
                    arrLanguage.Add(New clsControl("PIA2", "Will you do this automatically?"))
                    arrLanguage.Add(New clsControl("PIAFile", "'vs90_piaredist.exe' located at elravel directory!"))
                    arrLanguage.Add(New clsControl("PIAHeader", "Missed component"))
                    arrLanguage.Add(New clsControl("PleaseSelectSubject", "Please select out of office category for display in calendar and in other applications (e.g. Outlook)."))
                    arrLanguage.Add(New clsControl("PleaseSelectTemplate", "Please select template from list."))
                    arrLanguage.Add(New clsControl("PleaseSelectUser", "Please select User"))
                    arrLanguage.Add(New clsControl("Question", "Question"))
                    arrLanguage.Add(New clsControl("ReadDatesInfo", "Reading Dates"))
                    arrLanguage.Add(New clsControl("ReadForwardingInfo", "Reading forwarding information"))
                    arrLanguage.Add(New clsControl("ReadMailboxes", "Reading Mailboxes and Groups..."))
                    arrLanguage.Add(New clsControl("ReadOoFState", "Reading Out-of-Office state"))
                    arrLanguage.Add(New clsControl("ReadUserData", "Reading User-Data..."))
                    arrLanguage.Add(New clsControl("RepresentativeRights", "Representative Rights for"))
                    arrLanguage.Add(New clsControl("Reviewer1", "Reviewer (can read items)"))
                    arrLanguage.Add(New clsControl("Saturday", "Saturday"))
                    arrLanguage.Add(New clsControl("SaveForwardInfo", "Saving forwarding information"))
                    arrLanguage.Add(New clsControl("SaveOoFState", "Saving oof state"))
                    arrLanguage.Add(New clsControl("Saveto", "Save to:"))
                    arrLanguage.Add(New clsControl("ScheduleConfilctswithItem", "Schedule item conficts with following items:"))
                    arrLanguage.Add(New clsControl("ScheduleConfilctswithExist", "Schedule item conficts with a exist item!"))
                    arrLanguage.Add(New clsControl("NoTimeDifference", "Scheduled Appointment may not have same start and endtime"))
                    ' Filled by String.Format with 6, the text reads "Max. time duration of 6
                    ' month reached". The word after the marker stays the same whatever number is
                    ' inserted.
                    arrLanguage.Add(New clsControl("MaximumRangeReached", "Max. time duration of {0} month reached"))
                    arrLanguage.Add(New clsControl("CheckConflicts", "Check conflicts, please wait..."))
                    arrLanguage.Add(New clsControl("ScheduleConfilctswithExistEndDatechanged", "Schedule item conficts with a exist item! Enddate was changed."))
                    arrLanguage.Add(New clsControl("SelectUserFirst", "Please Select a Forward-User"))
                    arrLanguage.Add(New clsControl("SetStateManually", "Set State Manually."))
                    arrLanguage.Add(New clsControl("sGroup", "Group"))
                    arrLanguage.Add(New clsControl("ShouldIChangeorRefresh", "Should current state set to out of office?"))
                    arrLanguage.Add(New clsControl("Subject", "Subject"))
                    arrLanguage.Add(New clsControl("Category", "Category"))
                    arrLanguage.Add(New clsControl("Sunday", "Sunday"))
                    arrLanguage.Add(New clsControl("TestFailed", "Test failed."))
                    arrLanguage.Add(New clsControl("TestSuccessfull", "Test successfully."))
                    arrLanguage.Add(New clsControl("TheSelectedTemplate", "Selected Template"))
                    arrLanguage.Add(New clsControl("thisIsVersion", "This Is Version"))
                    arrLanguage.Add(New clsControl("ThreeTiers", "Three Tiers"))
                    ' The Tuesday text is stored under the key Thuesday. XML element names are
                    ' matched exactly, so that spelling has to be used wherever this text is
                    ' looked up.
                    arrLanguage.Add(New clsControl("Thuesday", "Tuesday"))
                    arrLanguage.Add(New clsControl("Thursday", "Thursday"))
                    arrLanguage.Add(New clsControl("Today", "Today"))
                    arrLanguage.Add(New clsControl("TwoTiers", "Two Tiers"))
                    arrLanguage.Add(New clsControl("UpdateAfterRestart", "Your software will be updated after next start."))
                    arrLanguage.Add(New clsControl("UsernameOrPassWrong", "Wrong username or password."))
                    arrLanguage.Add(New clsControl("VersionisUpToDate", "This version is already up to date."))
                    arrLanguage.Add(New clsControl("WaitMessageHeader", "torveFen Manager | Please wait..."))
                    arrLanguage.Add(New clsControl("WasNotFound", "was not found."))
                    arrLanguage.Add(New clsControl("Wednesday", "Wednesday"))
                    ' xallUsersGroup and xAllUsersText differ only by the "(oof)" suffix.
                    ' xtnGroupNode repeats the "Group" text of sGroup under a key of its own.
                    arrLanguage.Add(New clsControl("xallUsersGroup", "All Users (oof)"))
                    arrLanguage.Add(New clsControl("xAllUsersText", "All Users"))
                    arrLanguage.Add(New clsControl("xtnGroupNode", "Group"))
                    arrLanguage.Add(New clsControl("xtnOUNode", "OU"))
                    arrLanguage.Add(New clsControl("xtnRootNode", "Domain"))
                    arrLanguage.Add(New clsControl("xtnUserNode", "User"))

                    ' The template messages from here to TemplateNotUpdated come in
                    ' added/not-added and updated/not-updated pairs. Each message has its own key.
                    arrLanguage.Add(New clsControl("InsertTemplateName", "Insert new template name"))
                    arrLanguage.Add(New clsControl("CreateNewTemplate", "Create new template"))
                    arrLanguage.Add(New clsControl("TemplateAlreadyExist", "Template already exist. Please insert another name."))
                    arrLanguage.Add(New clsControl("TemplateAdded", "New template successfully added."))
                    arrLanguage.Add(New clsControl("TemplateNotAdded", "Could not add template."))
                    arrLanguage.Add(New clsControl("TemplateUpdated", "Template was successfully updated."))
                    arrLanguage.Add(New clsControl("TemplateNotUpdated", "Could not update template."))
                    ' deleteAsk and the later Delete key both hold "Delete?" in the English
                    ' branch. The names differ in case and spelling, and XML names are
                    ' case-sensitive, so they remain two separate entries.
                    arrLanguage.Add(New clsControl("deleteAsk", "Delete?"))
                    arrLanguage.Add(New clsControl("deleteAskAppointment", "Delete Appointment?"))
                    arrLanguage.Add(New clsControl("deleteAskAppointmentLine2", "Note that deletes the entire appointment series with recurring appointments."))
                    arrLanguage.Add(New clsControl("UserNotFound", "User not found."))
                    arrLanguage.Add(New clsControl("UserNotFoundCheckMail", "User not found. Please check user name an primary e-mail address."))
                    arrLanguage.Add(New clsControl("UserNotFoundinContact", "User not found in EWS Contact."))
                    arrLanguage.Add(New clsControl("ReadAppointments", "Read appointments..."))
                    arrLanguage.Add(New clsControl("ReadUsers", "Read users..."))
                    arrLanguage.Add(New clsControl("notDefinedTemplateType", "Template Type incorrect, please select."))
                    arrLanguage.Add(New clsControl("JustWithFullAccess", "You can only access users for which full access rights are granted."))

                    ' UserHasNoAccess and UserHasNoAccess1 to UserHasNoAccess4 split one notice
                    ' into five texts. Each part is a separate element, so a translation has to
                    ' keep the same split.
                    arrLanguage.Add(New clsControl("UserHasNoAccess", "You were not assigned as user and therefore have no access to this software."))
                    arrLanguage.Add(New clsControl("UserHasNoAccess1", "Please contact:"))
                    arrLanguage.Add(New clsControl("UserHasNoAccess2", "Email:"))
                    ' The doubled quotes are the VB escape for one quote character, so the stored
                    ' text reads: Or login as "admin" user.
                    arrLanguage.Add(New clsControl("UserHasNoAccess3", "Or login as ""admin"" user."))
                    arrLanguage.Add(New clsControl("UserHasNoAccess4", "The software ends now."))

                    ' These entries hold the "@@empty" marker literally, so in the file they look
                    ' exactly like entries whose text was empty (see the loop below).
                    arrLanguage.Add(New clsControl("lblForwardTo_OL", "@@empty"))
                    arrLanguage.Add(New clsControl("lblcbDeliverAndRedirect_OL", "@@empty"))
                    arrLanguage.Add(New clsControl("lblcbfwdInfoOnly_OL", "@@empty"))
                    arrLanguage.Add(New clsControl("lblNote_OL", "@@empty"))
                    arrLanguage.Add(New clsControl("msgDeleteAppointment", "Are you sure you want to delete this record(s)?"))
                    arrLanguage.Add(New clsControl("msgNoAppointmensFound", "No appointments found."))
                    arrLanguage.Add(New clsControl("msgNoDataFound", "No data found."))
                    arrLanguage.Add(New clsControl("lblmsgOtherMailBox", "Select mailbox:"))
                    arrLanguage.Add(New clsControl("lblmsgNoOtherMailBox", "You haven't access to any other mailbox."))
                    arrLanguage.Add(New clsControl("lblmsgUserIsNothing", "User is Nothing."))
                    arrLanguage.Add(New clsControl("lblmsgActionHeaderOM", "Open another mailbox"))
                    arrLanguage.Add(New clsControl("msgOofsettingsNothing", "Oof-Settings are 'Nothing'"))

                    arrLanguage.Add(New clsControl("msgLanguageFileNotExist", "LanguageFile not exist!"))

                    arrLanguage.Add(New clsControl("lblMsgSelectBeforeApply", "Select first, before click Apply"))
                    ' Filled by String.Format with a mailbox name, the name replaces {0} at the
                    ' end of the sentence. A translation may move the marker anywhere in its text.
                    arrLanguage.Add(New clsControl("couldNotLogonToMailbox", "Could not Logon at Mailbox {0}"))
                    arrLanguage.Add(New clsControl("msgUsernameIsEmpty", "Username is empty"))
                    arrLanguage.Add(New clsControl("msgForwardReqired", "Select a Delegate is required"))
                    arrLanguage.Add(New clsControl("msgForwardPossible", "Select a Delegate is optional"))

                    ' The single letters S and M are stored as one-character texts. They are not
                    ' empty, so they are written as they are, and a language file can give them
                    ' other letters.
                    arrLanguage.Add(New clsControl("msgSymbolForSerialAppointment", "S"))
                    arrLanguage.Add(New clsControl("msgSymbolForMasterAppointment", "M"))
                    arrLanguage.Add(New clsControl("lblMsgHelpUrl", "/help.html"))
                    arrLanguage.Add(New clsControl("lblMsgDisplayAppointment", "Display Appointment"))
                    arrLanguage.Add(New clsControl("lblMsgEditAppointment", "Edit Appointment"))
                    arrLanguage.Add(New clsControl("lblMsgCreateAppointment", "Create new Appointment"))
                    arrLanguage.Add(New clsControl("lblMsgEditRecurringAppointment", "Edit Recurring Appointment"))
                    arrLanguage.Add(New clsControl("lblMsgCreateRecurringAppointment", "Create new Recurring Appointment"))

                    ' The manager's own messages, in German or English after the file's language.
                    If sLanguage.ToLower.StartsWith("de") Then
                        ' sLanguage is lowered before the test, so "de", "DE" and "de-AT" all get
                        ' these German texts, as does any other value starting with those two
                        ' letters. A Nothing sLanguage gets through the file-name step, because &
                        ' treats it as empty, but it throws at ToLower in the If above. Only the
                        ' "base" set turns it into False, and only when no file of that name
                        ' exists yet.
                        arrLanguage.Add(New clsControl("Delete", "Löschen?"))
                        arrLanguage.Add(New clsControl("DeleteVariable", "Soll die ausgewählte Spezialvariable gelöscht werden?"))
                        arrLanguage.Add(New clsControl("DirectoryNotFound", "Verzeichnis nicht gefunden:"))
                        arrLanguage.Add(New clsControl("EditUser", "Benutzer bearbeiten"))
                        arrLanguage.Add(New clsControl("ErrorCopyHtm", "Fehler beim Kopieren der HTM-Datei"))
                        arrLanguage.Add(New clsControl("ErrorCopyRtf", "Fehler beim Kopieren der RTF-Datei"))
                        arrLanguage.Add(New clsControl("ErrorCopyTxt", "Fehler beim Kopieren der TXT-Datei"))
                        arrLanguage.Add(New clsControl("ErrorCreateFile", "Die Datei konnte nicht erstellt werden:"))
                        arrLanguage.Add(New clsControl("LoginFailed", "Anmeldung fehlgeschlagen"))
                        arrLanguage.Add(New clsControl("NoFileSelected", "Es wurde keine Datei ausgewählt."))
                        arrLanguage.Add(New clsControl("NoValidValue", "Bitte geben Sie einen gültigen Wert ein."))
                        arrLanguage.Add(New clsControl("OperationSuccessfull", "Der Vorgang wurde erfolgreich abgeschlossen."))
                        arrLanguage.Add(New clsControl("RTFTxtCreated", "RTF- und TXT-Dateien wurden erstellt."))
                        arrLanguage.Add(New clsControl("RestartAfterUpdate", "Nach der Aktualisierung muss das Programm neu gestartet werden."))
                        arrLanguage.Add(New clsControl("SaveFirst", "Bitte speichern Sie zuerst Ihre Änderungen."))
                        arrLanguage.Add(New clsControl("SelectDirectory", "Bitte wählen Sie ein Verzeichnis aus."))
                        arrLanguage.Add(New clsControl("UnicodeCreated", "Die Dateien wurden als Unicode gespeichert."))
                        arrLanguage.Add(New clsControl("VarAlreadyExist", "Diese Variable existiert bereits."))
                        arrLanguage.Add(New clsControl("WrongUsernameorPass", "Falscher Benutzername oder falsches Passwort."))
                        arrLanguage.Add(New clsControl("reachLimit", "Die maximale Anzahl an Einträgen wurde erreicht."))
                    Else
                        ' Every other language, such as "en" or "fr", gets these English texts.
                        ' Both branches add the same twenty keys in the same order. The base files
                        ' of two languages therefore differ only in these twenty texts.
                        arrLanguage.Add(New clsControl("Delete", "Delete?"))
                        arrLanguage.Add(New clsControl("DeleteVariable", "Delete the selected special variable?"))
                        arrLanguage.Add(New clsControl("DirectoryNotFound", "Directory not found:"))
                        arrLanguage.Add(New clsControl("EditUser", "Edit user"))
                        arrLanguage.Add(New clsControl("ErrorCopyHtm", "Error copying the HTM file"))
                        arrLanguage.Add(New clsControl("ErrorCopyRtf", "Error copying the RTF file"))
                        arrLanguage.Add(New clsControl("ErrorCopyTxt", "Error copying the TXT file"))
                        arrLanguage.Add(New clsControl("ErrorCreateFile", "The file could not be created:"))
                        arrLanguage.Add(New clsControl("LoginFailed", "Login failed"))
                        arrLanguage.Add(New clsControl("NoFileSelected", "No file selected."))
                        arrLanguage.Add(New clsControl("NoValidValue", "Please enter a valid value."))
                        arrLanguage.Add(New clsControl("OperationSuccessfull", "The operation completed successfully."))
                        arrLanguage.Add(New clsControl("RTFTxtCreated", "RTF and TXT files have been created."))
                        arrLanguage.Add(New clsControl("RestartAfterUpdate", "The program has to be restarted after the update."))
                        arrLanguage.Add(New clsControl("SaveFirst", "Please save your changes first."))
                        arrLanguage.Add(New clsControl("SelectDirectory", "Please select a directory."))
                        arrLanguage.Add(New clsControl("UnicodeCreated", "The files have been saved as Unicode."))
                        arrLanguage.Add(New clsControl("VarAlreadyExist", "This variable already exists."))
                        arrLanguage.Add(New clsControl("WrongUsernameorPass", "Wrong username or password."))
                        arrLanguage.Add(New clsControl("reachLimit", "The maximum number of entries has been reached."))
                    End If

                ' In this set "Me" and TimeLine1 hold the same title text. lblTo holds a
                ' lower-case "to", unlike the "To:" that the dateeditorform set stores under that
                ' key in its own file.
                Case "frmtimeline"
                    arrLanguage.Add(New clsControl("Me", "Out-Of-Office Timeline"))
                    arrLanguage.Add(New clsControl("btDelete", "Delete"))
                    arrLanguage.Add(New clsControl("btGroup", "Group By..."))
                    arrLanguage.Add(New clsControl("btNew", "New..."))
                    arrLanguage.Add(New clsControl("btOpen", "Edit..."))
                    arrLanguage.Add(New clsControl("btPrint", "Print"))
                    arrLanguage.Add(New clsControl("btTimescale", "Time Scale"))
                    arrLanguage.Add(New clsControl("lblTo", "to"))
                    arrLanguage.Add(New clsControl("rbAll", "All"))
                    arrLanguage.Add(New clsControl("rbOOF", "Currently out of office"))
                    arrLanguage.Add(New clsControl("rbTimeRange", "In time range from"))
                    ' rcmdTimescale and btTimescale both hold "Time Scale" as two separate
                    ' elements. Each has to be translated.
                    arrLanguage.Add(New clsControl("rcmdTimescale", "Time Scale"))
                    ' RibbonGroup2 and RibbonTab1 also occur in the userpreview set with other
                    ' texts, "Schedule" and "Start". Each file keeps its own value for these keys.
                    arrLanguage.Add(New clsControl("RibbonGroup1", "Dates"))
                    arrLanguage.Add(New clsControl("RibbonGroup2", "View"))
                    arrLanguage.Add(New clsControl("RibbonTab1", "Main"))
                    arrLanguage.Add(New clsControl("TimeLine1", "Out-Of-Office Timeline"))
                ' These entries repeat part of the "webpage" set as separate literals. A text
                ' changed here stays in step with that file only if it is changed there too.
                Case "frmrecurrence"
                    arrLanguage.Add(New clsControl("Me", "Recurring Date Definition"))
                    arrLanguage.Add(New clsControl("btCancel", "Cancel"))
                    arrLanguage.Add(New clsControl("btOk", "Ok"))
                    arrLanguage.Add(New clsControl("btDelete", "Delete"))
                    arrLanguage.Add(New clsControl("UiTabPage1", "Daily"))
                    arrLanguage.Add(New clsControl("UiTabPage2", "Weekly"))
                    arrLanguage.Add(New clsControl("UiTabPage3", "Monthly"))
                    arrLanguage.Add(New clsControl("UiTabPage4", "Yearly"))
                    arrLanguage.Add(New clsControl("lblxStart", "Start Date:"))
                    arrLanguage.Add(New clsControl("lblXOccurrences", "occurrences (max. 20)"))
                    arrLanguage.Add(New clsControl("lblMaxDate", "(max. +11 month)"))
                    arrLanguage.Add(New clsControl("radioOccurrences", "End after:"))
                    arrLanguage.Add(New clsControl("radioEndBy", "End By:"))
                    arrLanguage.Add(New clsControl("rbMDay", "Day"))
                    arrLanguage.Add(New clsControl("rbMThe", "The"))
                    arrLanguage.Add(New clsControl("lblWeeklyRecurEvery", "Recur every"))
                    arrLanguage.Add(New clsControl("lblWeeklyWeeksOn", "week(s) on:"))
                    arrLanguage.Add(New clsControl("lblMonthlyOfEvery", "of every"))
                    arrLanguage.Add(New clsControl("lblMonthDayMonth", "Month(s)"))
                    arrLanguage.Add(New clsControl("lblDEvery", "Every"))
                    arrLanguage.Add(New clsControl("lblDDays", "Day(s)"))

                    ' The weekday keys and texts repeat those of the webpage set in the same
                    ' alphabetical order. They are separate literals.
                    arrLanguage.Add(New clsControl("chkFriday", "Friday"))
                    arrLanguage.Add(New clsControl("chkMonday", "Monday"))
                    arrLanguage.Add(New clsControl("chkSaturday", "Saturday"))
                    arrLanguage.Add(New clsControl("chkSunday", "Sunday"))
                    arrLanguage.Add(New clsControl("chkThursday", "Thursday"))
                    arrLanguage.Add(New clsControl("chkTuesday", "Tuesday"))
                    arrLanguage.Add(New clsControl("chkWednesday", "Wednesday"))

                ' Same keys and texts as the address-list part of the "webpage" set, kept as
                ' separate literals.
                Case "adresslist"
                    arrLanguage.Add(New clsControl("Me", "Select name from Global Address List"))
                    arrLanguage.Add(New clsControl("lblInfo", "For a search, enter at least 2 characters and click Start search"))
                    arrLanguage.Add(New clsControl("lblSearch", "Search:"))
                    arrLanguage.Add(New clsControl("bnSearch", "Start search"))
                    arrLanguage.Add(New clsControl("lblMaxResults", "Max results:"))
                    arrLanguage.Add(New clsControl("bnClose", "Cancel"))
                    arrLanguage.Add(New clsControl("bnOK", "OK"))
                    arrLanguage.Add(New clsControl("GridEX2.Name", "Name"))
                    arrLanguage.Add(New clsControl("GridEX2.E-Mail_Adress", "Email Adress"))
                    arrLanguage.Add(New clsControl("GridEX2.Position", "Position"))
                    arrLanguage.Add(New clsControl("GridEX2.Business_telephone", "Telephone"))
                    arrLanguage.Add(New clsControl("GridEX2.Office", "Office"))
                    arrLanguage.Add(New clsControl("GridEX2.Department", "Department"))
                    arrLanguage.Add(New clsControl("GridEX2.Company", "Company"))
                    arrLanguage.Add(New clsControl("GridEX2.Alias", "Alias"))
                ' The groupview set has no "Me" entry. Its texts cover buttons, the information
                ' panel and the three GridEX1 column captions.
                Case "groupview"
                    arrLanguage.Add(New clsControl("btDeleteGroup", "Delete settings"))
                    arrLanguage.Add(New clsControl("btSaveGroup", "Save settings"))
                    arrLanguage.Add(New clsControl("lblInfo1", "It can be an absence template for each group are determined."))
                    arrLanguage.Add(New clsControl("lblInfo2", "Priority is running in auto mode from highest to lowest priority!"))
                    ' lblInfo3 ends in the middle of a sentence, and lblInfo4 finishes it. A
                    ' translation has to split its sentence across the same two keys.
                    arrLanguage.Add(New clsControl("lblInfo3", "The group ALL USERS automatically takes the highest priority and"))
                    arrLanguage.Add(New clsControl("lblInfo4", "will be processed accordingly as the first! (if a template is defined)"))
                    arrLanguage.Add(New clsControl("lblPublicFolder", "Public Folder:"))
                    ' lblTemplateCheckInfo holds the same text as OOFtemplateNotFound in the base
                    ' set. It is a separate literal written to a separate file.
                    arrLanguage.Add(New clsControl("lblTemplateCheckInfo", "Template not found. Please ensure availability."))
                    arrLanguage.Add(New clsControl("lblTodo", "ToDo"))
                    arrLanguage.Add(New clsControl("lblLoginAdmin", "Login as 'Admin' to access these features"))
                    arrLanguage.Add(New clsControl("lblGroupName", "Group name"))
                    arrLanguage.Add(New clsControl("lblOof", "Template:"))
                    arrLanguage.Add(New clsControl("lblPrio", "Priority:"))
                    arrLanguage.Add(New clsControl("llUpdateSoftware", "Update this Software"))
                    arrLanguage.Add(New clsControl("cbRessourceMailbox", "Ressource Mailbox (Enter Mailadress)"))
                    arrLanguage.Add(New clsControl("gbInformation", "Information"))
                    arrLanguage.Add(New clsControl("GridEX1.Group", "Group"))
                    arrLanguage.Add(New clsControl("GridEX1.Priority", "Priority"))
                    arrLanguage.Add(New clsControl("GridEX1.Template", "Template"))
                ' This set uses the key lblMessageInternal. The dateeditorform, webpage, userview
                ' and userviewhtm sets store the same text under lbMessageInternal, which is a
                ' different element name.
                Case "messageview"
                    arrLanguage.Add(New clsControl("Me", "Message-View"))
                    arrLanguage.Add(New clsControl("lblMessageInternal", "Message internal:"))
                    arrLanguage.Add(New clsControl("lblMessage", "Message:"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                Case "forwardusercontrol"
                    ' The keys and their order match the forwarding part of the webpage set. Apart
                    ' from the two texts noted below, the values are the same as well.
                    arrLanguage.Add(New clsControl("cbDeliverAndRedirect", "Send Message to recipient and alternate recipient"))
                    arrLanguage.Add(New clsControl("cbForward", "Forward to:"))
                    ' This text and the RadioButton1 text of this set differ from the
                    ' cbfwdInfoOnly and RadioButton1 texts of the "webpage" set, so the two files
                    ' disagree on these keys.
                    arrLanguage.Add(New clsControl("cbfwdInfoOnly", "Forward only as Information, no setting in AD"))
                    arrLanguage.Add(New clsControl("lblfwdrequired", "*"))
                    arrLanguage.Add(New clsControl("RadioButton1", "Forward only as Information, no setting in AD"))
                    arrLanguage.Add(New clsControl("RadioButton2", "Send Message to recipient and alternate recipient"))
                    arrLanguage.Add(New clsControl("RadioButton3", "Send Message to recipient only"))
                    arrLanguage.Add(New clsControl("llLast", "last"))
                ' datescontrol is the only set with ddcUpdateText, the four view buttons and
                ' llLegend. ddcDelete, ddcEdit and ddcNew hold the same words as lblDelete,
                ' lblEdit and lblNew of the webpage set, under other keys.
                Case "datescontrol"
                    arrLanguage.Add(New clsControl("btDayView", "Day"))
                    arrLanguage.Add(New clsControl("btMonthView", "Month"))
                    arrLanguage.Add(New clsControl("btWeekView", "Week"))
                    arrLanguage.Add(New clsControl("btWorkWeekView", "Work Week"))
                    arrLanguage.Add(New clsControl("ddcDelete", "Delete"))
                    arrLanguage.Add(New clsControl("ddcEdit", "Edit"))
                    arrLanguage.Add(New clsControl("ddcNew", "New"))
                    arrLanguage.Add(New clsControl("ddcSetNow", "Set out-of-office with selected appointment"))
                    arrLanguage.Add(New clsControl("ddcShowText", "Show out-of-office message"))
                    arrLanguage.Add(New clsControl("ddcUpdateText", "Update oof message with selected appointment"))
                    arrLanguage.Add(New clsControl("llLegend", "Legend"))
                ' Apart from "Me", these keys also appear in the "webpage" set. Texts changed here
                ' are not carried over to it.
                Case "dateeditorform"
                    arrLanguage.Add(New clsControl("Me", "New / Edit"))
                    arrLanguage.Add(New clsControl("bnUseFromTime", "use start time"))
                    arrLanguage.Add(New clsControl("btCancel", "Cancel"))
                    arrLanguage.Add(New clsControl("btOk", "Ok"))
                    arrLanguage.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    arrLanguage.Add(New clsControl("gbOptions", "Options"))
                    arrLanguage.Add(New clsControl("gbRecipient", "Recipient"))
                    arrLanguage.Add(New clsControl("jcbOOF", "All day - out Of office"))
                    arrLanguage.Add(New clsControl("jcbSched", "Scheduled out of office"))
                    arrLanguage.Add(New clsControl("lblCategory", "Category:"))
                    arrLanguage.Add(New clsControl("lblUser", "User:"))
                    arrLanguage.Add(New clsControl("lblInputRequired", "* Input required"))
                    arrLanguage.Add(New clsControl("lblFrom", "From:"))
                    arrLanguage.Add(New clsControl("lblTo", "To:"))
                    arrLanguage.Add(New clsControl("lblNotice", "Note:"))
                    arrLanguage.Add(New clsControl("lblSwitch", "Switch at:"))
                    arrLanguage.Add(New clsControl("uiSwitchOnNow", "Now"))
                    arrLanguage.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    arrLanguage.Add(New clsControl("lblMessage", "Message:"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    arrLanguage.Add(New clsControl("lblTimezone", "Timezone:"))
                    arrLanguage.Add(New clsControl("lblNotes", "*Subject:"))
                    arrLanguage.Add(New clsControl("lblTemplate", "Template:"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype0", "Default"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype1", "Just a Calendar-Entry"))
                    arrLanguage.Add(New clsControl("rbAppointmenttype2", "No Calendar-Entry"))
                    arrLanguage.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    arrLanguage.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    arrLanguage.Add(New clsControl("btPreview", "Refresh preview"))
                    arrLanguage.Add(New clsControl("uiGBPreview", "Preview (Changes are not saved)"))
                ' Not every text here is a caption. lblAuthenticated stores the word "False" and
                ' txtUserName the word "Admin", both written as ordinary element text.
                Case "frmlogin"
                    arrLanguage.Add(New clsControl("Me", "Login --- Out of Office Manager"))
                    arrLanguage.Add(New clsControl("cmdCancel", "Cancel"))
                    arrLanguage.Add(New clsControl("cmdOK", "OK"))
                    arrLanguage.Add(New clsControl("Label1", "User"))
                    ' The mainform set also has a Label2 key, with the text "Search:". It is
                    ' written to a different file, so the two Label2 entries do not clash.
                    arrLanguage.Add(New clsControl("Label2", "Password"))
                    arrLanguage.Add(New clsControl("lblAuthenticated", "False"))
                    arrLanguage.Add(New clsControl("txtUserName", "Admin"))
                    arrLanguage.Add(New clsControl("bnUserdialogOnly", "Userdialog only..."))
                    ' cbEverInUserdialog carries the same text in the mainform set. The two
                    ' entries are written separately, one in each file.
                    arrLanguage.Add(New clsControl("cbEverInUserdialog", "Always start in Userdialog"))
                ' Several mainform texts are German or bilingual, such as btLanguage, ddcCloseAll,
                ' ddcExit, rcmdnew and uiPanel0. Nothing in this block looks at sLanguage, so
                ' those texts go unchanged into the file of every language.
                Case "mainform"
                    ' An empty text is written as the "@@empty" marker by the loop below. The same
                    ' applies to Ribbon1 in this set and in the user view sets.
                    arrLanguage.Add(New clsControl("bcShowMe", ""))
                    arrLanguage.Add(New clsControl("bcViewUsers", "View Contacts"))
                    arrLanguage.Add(New clsControl("bcSetCategoryState", "Change category state"))
                    arrLanguage.Add(New clsControl("cbcState", "State"))
                    arrLanguage.Add(New clsControl("tbcCategory", "Category"))
                    ' Ribbon1.BackstageMenu uses the dotted key form for a part of Ribbon1.
                    ' Ribbon1 itself appears later in this block with an empty text.
                    arrLanguage.Add(New clsControl("Ribbon1.BackstageMenu", "File"))
                    arrLanguage.Add(New clsControl("bcADGroupSelector", "AD Groups..."))
                    arrLanguage.Add(New clsControl("bcADUserSelector", "AD User..."))
                    arrLanguage.Add(New clsControl("bcCNOUSelector", "CN / OU Selection"))
                    arrLanguage.Add(New clsControl("bcexit", "Exit"))
                    arrLanguage.Add(New clsControl("bcGroupSet", "Run Task"))
                    arrLanguage.Add(New clsControl("bcHelp", "Help"))
                    arrLanguage.Add(New clsControl("bcIgnoreAbsenceUsers", "Ignore users with state out of office"))
                    arrLanguage.Add(New clsControl("bcInternetUpdate", "Internet Update"))
                    arrLanguage.Add(New clsControl("bcJustSelected", "Only selected groups"))
                    arrLanguage.Add(New clsControl("bclastview", "last View"))
                    arrLanguage.Add(New clsControl("bcOptions", "Options..."))
                    arrLanguage.Add(New clsControl("bcOUSelector", "OU Selection..."))
                    arrLanguage.Add(New clsControl("bcParamOoF", "Set OOF-Messages (OoF)"))
                    arrLanguage.Add(New clsControl("bcParamOoFInit", "Initialize OOF-Message (OoFInit)"))
                    arrLanguage.Add(New clsControl("bcParamOoFReset", "Reset OOF-State (OoFReset)"))
                    arrLanguage.Add(New clsControl("bcParamSetAllOff", "Set all users state to out of office (SetAllOff)"))
                    arrLanguage.Add(New clsControl("bcParamSetAllOn", "Set all users state to in office (SetAllOn)"))
                    arrLanguage.Add(New clsControl("bcRefresh", "Refresh"))
                    arrLanguage.Add(New clsControl("bcSearch", "Search"))
                    arrLanguage.Add(New clsControl("bcShowAllAbsentees", "Show absence users"))
                    arrLanguage.Add(New clsControl("bcUpdatePath", "Update-Path"))
                    arrLanguage.Add(New clsControl("bcViewJustGroupsWithOutTemplates", "Show Groups without assigned template"))
                    arrLanguage.Add(New clsControl("btLanguage", "Sprache / Language"))
                    arrLanguage.Add(New clsControl("btTimeline", "Timeline"))
                    arrLanguage.Add(New clsControl("ContainerControlCommand2", "Template:"))
                    arrLanguage.Add(New clsControl("ddcCloseAll", "Collapse all / Alle zuklappen"))
                    ' The & is written escaped as &amp; in the file and reads back as a single &.
                    ' In a Windows Forms control text it marks the next letter as the access key.
                    arrLanguage.Add(New clsControl("ddcExit", "&Beenden"))
                    arrLanguage.Add(New clsControl("ddcExpAll", "Expand all / Alle aufklappen"))
                    arrLanguage.Add(New clsControl("ddcLngEnglish", "English (Englisch)"))
                    arrLanguage.Add(New clsControl("ddcLngGerman", "Deutsch (German)"))
                    arrLanguage.Add(New clsControl("ddcMultiSelect", "Multi-Selection / Multi-Auswahl"))
                    ' ddcProperties uses the same & access-key marker as ddcExit. It is escaped in
                    ' the file and read back in the same way.
                    arrLanguage.Add(New clsControl("ddcProperties", "&Einstellungen..."))
                    arrLanguage.Add(New clsControl("DropDownCommand3", "Sprache (Language)"))
                    arrLanguage.Add(New clsControl("Label2", "Search:"))
                    arrLanguage.Add(New clsControl("rbStatusBar", "RibbonStatusBar1"))
                    arrLanguage.Add(New clsControl("rcmdnew", "Neu... (manuell)"))
                    arrLanguage.Add(New clsControl("rgHelp", "Help"))
                    arrLanguage.Add(New clsControl("rgMainAutomatic", "Run and simulate task"))
                    arrLanguage.Add(New clsControl("rgMainFunctions", "Functions"))
                    arrLanguage.Add(New clsControl("rgMainUpdate", "Update"))
                    arrLanguage.Add(New clsControl("rgMainView", "View"))
                    arrLanguage.Add(New clsControl("Ribbon1", ""))
                    ' RibbonGroup11, RibbonGroup8 and RibbonGroupWF all hold "Workflow". They are
                    ' three elements, so each has to be translated.
                    arrLanguage.Add(New clsControl("RibbonGroup11", "Workflow"))
                    arrLanguage.Add(New clsControl("RibbonGroup8", "Workflow"))
                    arrLanguage.Add(New clsControl("RibbonGroupWF", "Workflow"))
                    arrLanguage.Add(New clsControl("rtAdmin", "Tools"))
                    arrLanguage.Add(New clsControl("rtTask", "Task"))
                    arrLanguage.Add(New clsControl("rtView", "Start"))
                    arrLanguage.Add(New clsControl("sbPanelAlias", "Alias"))
                    arrLanguage.Add(New clsControl("sbPanelCurrentItem", "Item"))
                    arrLanguage.Add(New clsControl("sbPanelLicense", "License"))
                    arrLanguage.Add(New clsControl("sbPanelLogin", "Login"))
                    arrLanguage.Add(New clsControl("sbPanelMailboxes", "Mailboxes"))
                    arrLanguage.Add(New clsControl("sbPanelServer", "Server"))
                    arrLanguage.Add(New clsControl("sbPanelVersion", "Version"))
                    ' uibEnglish and uibGerman name the same two languages as ddcLngEnglish and
                    ' ddcLngGerman. They use different texts under different keys.
                    arrLanguage.Add(New clsControl("uibEnglish", "English"))
                    arrLanguage.Add(New clsControl("uibGerman", "German"))
                    arrLanguage.Add(New clsControl("uiPanel0", "Gruppen CN / Organisationseinheiten OU"))
                    arrLanguage.Add(New clsControl("uiPanelht", "uipht"))
                    arrLanguage.Add(New clsControl("uipContentView", "Content Panel"))
                    arrLanguage.Add(New clsControl("uipDomain", "Panel 01"))
                    arrLanguage.Add(New clsControl("uipNavigator", "Panel 0"))

                    ' The > in "->" is escaped by the writer where needed and reads back as a
                    ' plain > character.
                    arrLanguage.Add(New clsControl("bcAD2Contact", "All AD Users -> Exchange contact"))
                    arrLanguage.Add(New clsControl("cccSyncFrom", "Syncronize from:"))
                    arrLanguage.Add(New clsControl("bcSyncAD2Contact", "Syncronize changed AD Users-> Exchange contact"))
                    ' cbEverInUserdialog holds the same text as in the frmlogin set, as a separate
                    ' literal in a separate file.
                    arrLanguage.Add(New clsControl("cbEverInUserdialog", "Always start in Userdialog"))
                    arrLanguage.Add(New clsControl("cbDoNotShowUsers", "If 'Show Groups without assigned template' active"))
                    arrLanguage.Add(New clsControl("bcGroupEdit", "Groups..."))
                    arrLanguage.Add(New clsControl("bcParamReorg", "Reorganization"))

                ' The userpreview set stores lblFrom and lblTo in lower case, "from:" and "to:".
                ' Its lblUser text "User" has no colon, unlike the "User:" of the dateeditorform
                ' set.
                Case "userpreview"
                    arrLanguage.Add(New clsControl("bcDelegates", "Delegates..."))
                    arrLanguage.Add(New clsControl("btDateDelete", "Delete"))
                    arrLanguage.Add(New clsControl("btDateEdit", "Edit..."))
                    arrLanguage.Add(New clsControl("btDateNew", "New..."))
                    arrLanguage.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    arrLanguage.Add(New clsControl("lblUser", "User"))
                    arrLanguage.Add(New clsControl("lblInformation", "Information"))
                    arrLanguage.Add(New clsControl("lblFrom", "from:"))
                    arrLanguage.Add(New clsControl("lblTo", "to:"))
                    arrLanguage.Add(New clsControl("lblTask", "Task"))
                    arrLanguage.Add(New clsControl("llDetails", "Change absence state / Show more details"))
                    arrLanguage.Add(New clsControl("llDate", "Absence / Schedule appointment"))
                    arrLanguage.Add(New clsControl("rbOofDisabled", "In Office"))
                    arrLanguage.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    ' The key rgADRigths is spelled the same way in the userpreview, userview and
                    ' userviewhtm sets, so the three files agree on it.
                    arrLanguage.Add(New clsControl("rgADRigths", "Rights"))
                    arrLanguage.Add(New clsControl("Ribbon1", ""))
                    arrLanguage.Add(New clsControl("RibbonGroup2", "Schedule"))
                    arrLanguage.Add(New clsControl("RibbonTab1", "Start"))
                    arrLanguage.Add(New clsControl("uiPanel1", "Current Out of Office-State"))
                ' Compared with the userpreview set, this one drops lblUser, lblInformation,
                ' lblTask, llDetails and llDate. It uses rgSchedule where userpreview has
                ' RibbonGroup2, and adds the template, message, recipient and access entries.
                Case "userview"
                    arrLanguage.Add(New clsControl("rgTemplateInfo", "Template"))
                    arrLanguage.Add(New clsControl("bcAppointment", "Appointments"))
                    arrLanguage.Add(New clsControl("bcDelegates", "Delegates..."))
                    arrLanguage.Add(New clsControl("bceMail", "E-Mail"))
                    arrLanguage.Add(New clsControl("bcTask", "Tasks"))
                    arrLanguage.Add(New clsControl("btDateDelete", "Delete"))
                    arrLanguage.Add(New clsControl("btDateEdit", "Edit..."))
                    arrLanguage.Add(New clsControl("btDateNew", "New..."))
                    arrLanguage.Add(New clsControl("btLoadTemplate", "Load Template..."))
                    arrLanguage.Add(New clsControl("btReplaceVar", "Replace Variables"))
                    arrLanguage.Add(New clsControl("btSave", "Save"))
                    arrLanguage.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))
                    arrLanguage.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    arrLanguage.Add(New clsControl("gbRecipient", "Recipient"))
                    arrLanguage.Add(New clsControl("lblFrom", "from:"))
                    arrLanguage.Add(New clsControl("lblTo", "to:"))
                    arrLanguage.Add(New clsControl("lblMessageInfo", "The displayed message is updated automatically."))
                    ' This set stores "Message:" under lbMessage. The dateeditorform and
                    ' messageview sets store that text under lblMessage, a different key.
                    arrLanguage.Add(New clsControl("lbMessage", "Message:"))
                    arrLanguage.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    arrLanguage.Add(New clsControl("rbOofDisabled", "In Office"))
                    arrLanguage.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    arrLanguage.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    arrLanguage.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    arrLanguage.Add(New clsControl("rgAccess", "Access"))
                    arrLanguage.Add(New clsControl("rgADRigths", "Rights"))
                    arrLanguage.Add(New clsControl("Ribbon1", ""))
                    arrLanguage.Add(New clsControl("rgSchedule", "Schedule"))
                    arrLanguage.Add(New clsControl("RibbonTab1", "Start"))
                    arrLanguage.Add(New clsControl("uiPanel1", "Current Out of Office-State"))
                    arrLanguage.Add(New clsControl("uiPanel2", "Out of Office-Scheduler"))
                ' The keys match the userview set except for btSwitchView, uiPanel1Container, and
                ' RibbonGroup2 in place of rgSchedule. The two lists are separate literals and
                ' have to be kept in step by hand.
                Case "userviewhtm"
                    arrLanguage.Add(New clsControl("rgTemplateInfo", "Template"))
                    arrLanguage.Add(New clsControl("bcAppointment", "Appointments"))
                    arrLanguage.Add(New clsControl("bcDelegates", "Delegates..."))
                    arrLanguage.Add(New clsControl("bceMail", "E-Mail"))
                    arrLanguage.Add(New clsControl("bcTask", "Tasks"))
                    arrLanguage.Add(New clsControl("btDateDelete", "Delete"))
                    arrLanguage.Add(New clsControl("btDateEdit", "Edit..."))
                    arrLanguage.Add(New clsControl("btDateNew", "New..."))
                    arrLanguage.Add(New clsControl("btLoadTemplate", "Load Template..."))
                    arrLanguage.Add(New clsControl("btReplaceVar", "Replace Variables"))
                    arrLanguage.Add(New clsControl("btSave", "Save"))
                    arrLanguage.Add(New clsControl("btSwitchView", "HTM Editor"))
                    arrLanguage.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))
                    arrLanguage.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    arrLanguage.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    arrLanguage.Add(New clsControl("gbRecipient", "Recipient"))
                    arrLanguage.Add(New clsControl("lblFrom", "from:"))
                    arrLanguage.Add(New clsControl("lblTo", "to:"))
                    arrLanguage.Add(New clsControl("lblMessageInfo", "The displayed message is updated automatically."))
                    arrLanguage.Add(New clsControl("lbMessage", "Message:"))
                    arrLanguage.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    ' rbOofDisabled reads "In office" here and "In Office" in the userview and
                    ' userpreview sets. The texts are separate literals, so the files differ in
                    ' letter case.
                    arrLanguage.Add(New clsControl("rbOofDisabled", "In office"))
                    arrLanguage.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    arrLanguage.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    arrLanguage.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    arrLanguage.Add(New clsControl("rgAccess", "Access"))
                    arrLanguage.Add(New clsControl("rgADRigths", "Rights"))
                    arrLanguage.Add(New clsControl("Ribbon1", ""))
                    arrLanguage.Add(New clsControl("RibbonGroup2", "Schedule"))
                    arrLanguage.Add(New clsControl("RibbonTab1", "Start"))
                    ' uiPanel1 and uiPanel2 each hold German and English in a single text here,
                    ' unlike the English-only texts of the userview set. That combined text is
                    ' written into every language's file.
                    arrLanguage.Add(New clsControl("uiPanel1", "Aktueller Abwesenheitsstatus / Current Out of Office"))
                    arrLanguage.Add(New clsControl("uiPanel1Container", "ks"))
                    arrLanguage.Add(New clsControl("uiPanel2", "Terminplanung / Scheduled Out of Office"))
            End Select
            ' The default UnicodeEncoding is UTF-16 little-endian with a byte order mark, and the
            ' XML declaration written below names utf-16. Anything that reads or edits these files
            ' has to handle UTF-16.
            Dim utf16 As New UnicodeEncoding()
            ' The writer creates the file and replaces any file of that name. A missing directory
            ' or missing write access raises an exception here, which ends in the Catch and a
            ' False result.
            Dim xtw As New XmlTextWriter(sXmlFile, utf16)
            ' Indented output with four spaces puts each entry on its own line, which keeps the
            ' file editable by hand for translation. Formatting adds whitespace only between
            ' elements, not inside the texts.
            xtw.Formatting = Formatting.Indented
            xtw.Indentation = 4
            ' The file gets an XML declaration and a single "language" root with one child element
            ' per entry.
            xtw.WriteStartDocument()
            ' Each entry is written inside this one root. XML allows a single top-level element,
            ' and after WriteStartDocument the writer throws InvalidOperationException if a second
            ' root is started once this one has been closed.
            xtw.WriteStartElement("language")
            ' Elements appear in the order the entries were added above, so the file follows the
            ' layout of the matching Case block.
            For i As Integer = 0 To arrLanguage.Count - 1
                ' Empty texts are stored as the marker "@@empty", the same value some "base"
                ' entries carry literally, so no element in the file is written without text.
                ' Under VB string comparison a Nothing text also equals String.Empty, so it is
                ' replaced too. The change is made on the list item itself, and the list is local
                ' to this call.
                If arrLanguage(i).Text = String.Empty Then arrLanguage(i).Text = "@@empty"
                ' Each key becomes an element name and its text becomes the element content, for
                ' example <lblYes>Yes</lblYes>. Keys therefore have to be valid XML names.
                ' Letters, digits, dot, hyphen and underscore are allowed, but a space or a
                ' leading digit is not, and names starting with "xml" are reserved. Nothing here
                ' checks for a repeated key; a repeated key is written as a second element with
                ' the same name.
                xtw.WriteElementString(arrLanguage(i).Name, arrLanguage(i).Text)
            Next
            ' Closes the language root. When the list is empty, nothing was written inside the
            ' root, and XmlTextWriter writes it in its short form, <language />.
            xtw.WriteEndElement()
            ' Close flushes the writer and closes the file; the file is complete on disk only
            ' after this call.
            xtw.Close()
            ' True here means a new file was written. The early return above also gives True when
            ' the file already existed, so the caller cannot tell the two cases apart.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
