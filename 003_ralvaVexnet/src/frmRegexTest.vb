' Runs the typed pattern over the sample text. Each match becomes a row with its number, position,
' value and groups, and the replace text is applied to the whole sample. Closing the page, by the
' back button or otherwise, hides the configuration dialog's panel when its Disposed handler runs.
Option Compare Text

Imports System.Text.RegularExpressions

''' <summary>
''' Tries a regular expression on a sample text: lists the matches with their groups and shows
''' the text after replacing. Shown inside the configuration dialog's panel.
''' </summary>
Public Class frmRegexTest

    Private Sub frmRegexTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Me.Text = "Reguläre Ausdrücke - Test"
            lblPattern.Text = "Regulärer Ausdruck:"
            lblReplace.Text = "Ersetze durch:"
            cbIgnoreCase.Text = "Groß-/Kleinschreibung ignorieren"
            bnTest.Text = "Testen"
            lblInput.Text = "Text:"
            lblMatches.Text = "Treffer:"
            lblResult.Text = "Ergebnis:"
        Else
            Me.Text = "Regular expression - Test"
        End If
        lblConfigInfo.Text = Me.Text
    End Sub

    Private Sub bnTest_Click(sender As Object, e As EventArgs) Handles bnTest.Click
        RunTest()
    End Sub

    ''' <summary>
    ''' An invalid expression is reported in the result box.
    ''' </summary>
    Private Sub RunTest()
        lvMatches.Items.Clear()
        Try
            Dim opt As RegexOptions = RegexOptions.None
            ' Only IgnoreCase can be chosen, and Option Compare Text does not reach Regex, so case
            ' handling follows this box alone.
            If cbIgnoreCase.Checked Then opt = RegexOptions.IgnoreCase
            Dim rx As New Regex(tbPattern.Text, opt)
            Dim i As Integer = 0
            For Each m As Match In rx.Matches(tbInput.Text)
                i += 1
                Dim lvi As New ListViewItem(i.ToString)
                lvi.SubItems.Add(m.Index.ToString)
                lvi.SubItems.Add(m.Value)
                Dim lstGroups As New List(Of String)
                ' Group 0 is the whole match, already shown as the value, so groups start at 1.
                ' GroupNameFromNumber gives the number as text for an unnamed group, as in
                ' "1=abc".
                For g As Integer = 1 To m.Groups.Count - 1
                    lstGroups.Add(rx.GroupNameFromNumber(g) & "=" & m.Groups(g).Value)
                Next
                lvi.SubItems.Add(String.Join(", ", lstGroups.ToArray))
                lvMatches.Items.Add(lvi)
            Next
            tbResult.Text = rx.Replace(tbInput.Text, tbReplace.Text)
        Catch ex As ArgumentException
            tbResult.Text = ex.Message
        End Try
    End Sub

    Private Sub bnBack_Click(sender As Object, e As EventArgs) Handles bnBack.Click
        BackButton()
    End Sub

    Public Sub BackButton()
        Me.Close()
    End Sub

    Private Sub frmRegexTest_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The panel is hidden only while it is still shown.
        If cf IsNot Nothing AndAlso cf.pnlConfig.Visible Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

End Class
