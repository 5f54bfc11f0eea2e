' Fills a list view from the log lines of this run. Each line is split into type, time, user and
' entry, and error lines are coloured, with an option to show only them. The list is rebuilt on
' load and each time the filter box changes. The copy button joins the shown rows back into the
' same " | " layout.
Option Compare Text

''' <summary>
''' The on-screen log: the lines this run has logged (garbeLor.sLog, "type | time | user | entry"),
''' optionally the errors only.
''' </summary>
Public Class frmLog

    Private Sub frmLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings IsNot Nothing AndAlso mySettings.INI_Language.ToLower.StartsWith("de") Then
            chType.Text = "Typ"
            chTime.Text = "Zeit"
            chUser.Text = "Benutzer"
            chEntry.Text = "Eintrag"
            cbOnlyErrors.Text = "Nur Fehler"
            bnCopy.Text = "Kopieren"
            bnClose.Text = "Schließen"
        End If
        FillLog()
    End Sub

    Private Sub FillLog()
        lvLog.BeginUpdate()
        lvLog.Items.Clear()
        For Each sLine As String In sLog.ToArray
            ' The split stops at four parts, so an entry that itself contains " | " stays whole. A
            ' line without separators yields one part, and the loop below pads the missing columns
            ' with empty texts. bnCopy relies on that padding when it reads sub-items 1 to 3.
            Dim parts As String() = sLine.Split(New String() {" | "}, 4, StringSplitOptions.None)
            ' Under Option Compare Text this type comparison ignores case.
            If cbOnlyErrors.Checked AndAlso parts(0) <> EventLogEntryType.Error.ToString Then Continue For
            Dim lvi As New ListViewItem(parts(0))
            For i As Integer = 1 To 3
                If i < parts.Length Then lvi.SubItems.Add(parts(i)) Else lvi.SubItems.Add(String.Empty)
            Next
            If parts(0) = EventLogEntryType.Error.ToString Then lvi.ForeColor = Color.DarkRed
            lvLog.Items.Add(lvi)
        Next
        lvLog.EndUpdate()
        If lvLog.Items.Count > 0 Then lvLog.EnsureVisible(lvLog.Items.Count - 1)
    End Sub

    Private Sub cbOnlyErrors_CheckedChanged(sender As Object, e As EventArgs) Handles cbOnlyErrors.CheckedChanged
        FillLog()
    End Sub

    ''' <summary>
    ''' Copies the shown lines to the clipboard.
    ''' </summary>
    Private Sub bnCopy_Click(sender As Object, e As EventArgs) Handles bnCopy.Click
        Dim sb As New System.Text.StringBuilder
        For Each lvi As ListViewItem In lvLog.Items
            sb.AppendLine(lvi.Text & " | " & lvi.SubItems(1).Text & " | " & lvi.SubItems(2).Text & " | " & lvi.SubItems(3).Text)
        Next
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString)
    End Sub

    Private Sub bnClose_Click(sender As Object, e As EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

End Class
