Option Strict Off
Option Explicit On
Imports System.Globalization
Imports System.IO

''' <summary>
''' The languages of the user-edit label files "ci-edit-lng-&lt;code&gt;.xml": the list of
''' languages a new file can be made for (LC: name to two-letter code) and the files there are.
''' </summary>
Module modEditLng

    Public LC As New Dictionary(Of String, String)

    Public Sub InitLC()
        LC = New Dictionary(Of String, String)
        Dim names As New List(Of String)
        For Each ci As CultureInfo In CultureInfo.GetCultures(CultureTypes.NeutralCultures)
            Dim code As String = ci.TwoLetterISOLanguageName
            If String.IsNullOrEmpty(ci.Name) OrElse code.Length <> 2 OrElse ci.Name.Contains("-") Then Continue For
            If Not LC.ContainsKey(ci.EnglishName) AndAlso Not LC.ContainsValue(code) Then
                LC.Add(ci.EnglishName, code)
            End If
        Next
        ' sorted by name, as the country list shows them
        Dim sorted As New Dictionary(Of String, String)
        For Each k As String In LC.Keys.OrderBy(Function(x) x)
            sorted.Add(k, LC(k))
        Next
        LC = sorted
    End Sub

    ''' <summary>
    ''' The code of the chosen language, "-" when there is none.
    ''' </summary>
    Public Function GetCountryCode(ByVal sSelection As String, ByVal lc As Dictionary(Of String, String)) As String
        If lc IsNot Nothing AndAlso Not String.IsNullOrEmpty(sSelection) AndAlso lc.ContainsKey(sSelection) Then
            Return lc(sSelection)
        End If
        Return "-"
    End Function

    ''' <summary>
    ''' Fills the combo with the label files there are, as "Name [code]" (the service mailbox's
    ''' setting files when user data goes over EWS, else the template folder). With bSelectFirst
    ''' the first is selected.
    ''' </summary>
    Public Sub GetAvailableEditLanguages(ByVal cb As ComboBox, ByVal bSelectFirst As Boolean)
        If LC.Count = 0 Then InitLC()
        cb.Items.Clear()
        Dim files As New List(Of String)
        Try
            If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                If EWSServiceInitComplete() Then
                    For Each s As String In garbeLor.cWServiceMailbox.Service_Template_List_All("_cylavik-settingfile_")
                        files.Add(s)
                    Next
                End If
            ElseIf Directory.Exists(garbeLor.PathForOpen) Then
                For Each f As String In Directory.GetFiles(garbeLor.PathForOpen, "ci-edit-lng-*.xml")
                    files.Add(Path.GetFileName(f))
                Next
            End If
        Catch ex As Exception
            WriteToEventLog("GetAvailableEditLanguages: " & ex.Message, EventLogEntryType.Error)
        End Try

        For Each f As String In files
            Dim name As String = f
            If name.Contains(";") Then name = name.Substring(0, name.IndexOf(";"))
            If Not name.ToLower.StartsWith("ci-edit-lng-") OrElse Not name.ToLower.EndsWith(".xml") Then Continue For
            Dim code As String = name.Substring(name.LastIndexOf("-") + 1)
            code = code.Substring(0, code.LastIndexOf("."))
            Dim display As String = name
            For Each k As String In LC.Keys
                If LC(k) = code.ToLower Then
                    display = k & " [" & code & "]"
                    Exit For
                End If
            Next
            cb.Items.Add(display)
        Next
        If bSelectFirst AndAlso cb.Items.Count > 0 Then cb.SelectedIndex = 0
    End Sub

End Module
