Option Compare Text
Option Strict Off
Option Explicit On

Partial Module garbeLor

    ''' <summary>
    ''' Works out, without Outlook and without touching the registry, which signatures the user's
    ''' accounts get for new mails and replies, as the registry writers would set them, and keeps
    ''' them in last_NEW_Signature and last_FR_Signature (for the info files that follow). With
    ''' INI_Allacounts every account takes FileNamePrefix; otherwise the first account entry that
    ''' applies to any account ("*") or to the user's mail address is used. False ("Key not found")
    ''' when no entry applies. bPreview only marks the log lines.
    ''' </summary>
    Public Function SimulateWithoutOutlook(ByVal bPreview As Boolean) As Boolean
        Dim NewPrefix As String = String.Empty
        Dim FRPrefix As String = String.Empty
        Dim found As Boolean = False

        If mySettings.INI_Allacounts Then
            NewPrefix = FileNamePrefix
            FRPrefix = FileNamePrefix
            found = Not String.IsNullOrEmpty(FileNamePrefix)
        ElseIf strAccountName IsNot Nothing Then
            For i As Integer = 0 To strAccountName.Length - 1
                If strAccountName(i) = "*" OrElse (Not String.IsNullOrEmpty(CurrentUser.Mail) AndAlso strAccountName(i) = CurrentUser.Mail) Then
                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(i), CurrentUser, mySettings)
                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(i), CurrentUser, mySettings)
                    found = True
                    Exit For
                End If
            Next
        End If

        If Not found Then Return False

        If NewPrefix.LastIndexOf("|") > -1 Then NewPrefix = NewPrefix.Substring(NewPrefix.LastIndexOf("|") + 1)
        If FRPrefix.LastIndexOf("|") > -1 Then FRPrefix = FRPrefix.Substring(FRPrefix.LastIndexOf("|") + 1)
        If NewPrefix = "<nothing>" Then NewPrefix = ""
        If FRPrefix = "" Then FRPrefix = "<nothing>"

        last_NEW_Signature = NewPrefix
        last_FR_Signature = FRPrefix
        If DebugMode Then WriteToEventLog(If(bPreview, "Preview ", "") & "Simulate: New Signature: " & last_NEW_Signature & " --- Reply-Forward Signature: " & last_FR_Signature, EventLogEntryType.Information)
        Return True
    End Function

End Module
