' Compares the files of the folder in MyProjectPath with the same-named files in a folder picked
' from a list, which is loaded from path.txt in the application folder. The left grid shows the
' project file names, and the right grid shows the picked folder's names without extensions.
' StartComparing refills both grids, hashes each left file against its counterpart and writes into
' Description a result that starts with "0" on a match and "1" otherwise. When UiRadioButton1 is
' unchecked, the matching rows are then removed. startUpComplete keeps the list and radio-button
' events from running comparisons before Load has finished.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.io
Imports Janus.Windows.GridEX
Imports Janus.Windows.EditControls


Public Class frmCompare
    ''' <summary>
    ''' List file beside the executable; each line is one folder path that can be picked for the
    ''' right-hand side.
    ''' </summary>
    Dim fpath As String = IO.Path.Combine(Application.StartupPath, "path.txt")
    Dim sLeftPath As String = String.Empty
    Dim sRightPath As String = String.Empty
    ''' <summary>
    ''' Stays False while Load selects the first list item, so the SelectedIndexChanged event raised
    ''' by that selection does not start a comparison.
    ''' </summary>
    Dim startUpComplete As Boolean = False

    ''' <summary>
    ''' Fixed order: captions, then list loading, then the first selection, then the flag, then
    ''' exactly one explicit comparison if the list has any entries.
    ''' </summary>
    Private Sub Editor_frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetLanguage()

        If System.IO.File.Exists(fpath) Then

            Dim sr As StreamReader
            sr = File.OpenText(fpath)
            ' Peek returns -1 at end of stream, so every line, including empty ones, becomes a
            ' list item.
            While sr.Peek > -1
                ListBox1.Items.Add(sr.ReadLine)
            End While
            sr.Close()
        End If
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedItem = ListBox1.Items(0)
        End If

        startUpComplete = True

        If ListBox1.Items.Count > 0 Then
            StartComparing(UiRadioButton1.Checked)
        End If

    End Sub
    ''' <summary>
    ''' When the folder is missing, the method exits before touching sLeftPath or the grid, so both
    ''' keep their previous contents. Names are stored with their extensions because StartComparing
    ''' combines them with both folders.
    ''' </summary>
    Public Sub FillLeftSide(ProjectPath As String)
        Try
            If Not System.IO.Directory.Exists(ProjectPath) Then Exit Sub
            sLeftPath = ProjectPath
            GridEXLeft.BoundMode = BoundMode.Unbound
            GridEXLeft.ClearItems()
            If IO.Directory.Exists(ProjectPath) Then
                Dim di As New System.IO.DirectoryInfo(ProjectPath)
                ' Lists only the folder's top level; subfolders are not searched.
                Dim diar1 As System.IO.FileInfo() = di.GetFiles("*.*")
                For i = 0 To diar1.GetUpperBound(0)
                    Dim row As Janus.Windows.GridEX.GridEXRow = GridEXLeft.AddItem
                    row.BeginEdit()
                    row.Cells("File").Value = diar1(i).Name
                    row.Cells("Description").Value = ""
                    row.EndEdit()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The path and the grid are cleared before the existence check, so a missing folder leaves
    ''' sRightPath empty and StartComparing skips the comparison.
    ''' </summary>
    Public Sub FillRightSide(ProjectPath As String)
        Try
            sRightPath = String.Empty
            GridEXRight.BoundMode = BoundMode.Unbound
            GridEXRight.ClearItems()
            If Not System.IO.Directory.Exists(ProjectPath) Then Exit Sub
            sRightPath = ProjectPath
            If IO.Directory.Exists(ProjectPath) Then
                Dim di As New System.IO.DirectoryInfo(ProjectPath)
                Dim diar1 As System.IO.FileInfo() = di.GetFiles("*.*")
                For i = 0 To diar1.GetUpperBound(0)
                    ' Strips the extension for display: for "main.vb", a name length of 7 minus an
                    ' extension length of 3 gives "main".
                    Dim extLength As Integer = diar1(i).Extension.Length
                    Dim nameLength As Integer = diar1(i).Name.Length
                    nameLength -= extLength
                    Dim row As Janus.Windows.GridEX.GridEXRow = GridEXRight.AddItem
                    row.BeginEdit()
                    row.Cells("File").Value = diar1(i).Name.Substring(0, nameLength)
                    row.Cells("Description").Value = ""
                    row.EndEdit()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub GridEXLeft_SelectionChanged(sender As Object, e As System.EventArgs) Handles GridEXLeft.SelectionChanged

    End Sub
    ''' <summary>
    ''' English captions are set first and kept for any language except those starting with "de",
    ''' which get German captions.
    ''' </summary>
    Private Sub SetLanguage()
        GridEXLeft.RootTable.Columns("File").Caption = "File(s)"
        GridEXLeft.RootTable.Columns("Description").Caption = "Description"
        If Not StartMod.gSettings.UserLanguage.ToLower.StartsWith("en") Then
            If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
                GridEXLeft.RootTable.Columns("File").Caption = "Datei(en)"
                GridEXLeft.RootTable.Columns("Description").Caption = "Beschreibung"
            End If
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Not IsNothing(Me.ListBox1.SelectedItem) Then

            lblPath.Text = Me.ListBox1.SelectedItem.ToString
            ' Expands the %logonserver% placeholder from the environment, so list entries can
            ' point at the logon server's share.
            lblPath.Text = lblPath.Text.Replace("%logonserver%", Environ("logonserver"))
            If startUpComplete Then
                StartComparing(UiRadioButton1.Checked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the left grid is compared; the right grid is just a listing of the other folder.
    ''' </summary>
    Private Sub StartComparing(bAllFiles As Boolean)
        FillLeftSide(MyProjectPath)
        FillRightSide(lblPath.Text)
        If Not String.IsNullOrEmpty(sLeftPath) Then
            If Not String.IsNullOrEmpty(sRightPath) Then
                For i = 0 To GridEXLeft.RowCount - 1
                    Dim row As Janus.Windows.GridEX.GridEXRow = GridEXLeft.GetRow(i)
                    ' A missing row ends the whole method, not just the loop.
                    If IsNothing(row) Then Exit Sub
                    Dim sFile As String = row.Cells("File").Value.ToString
                    Dim sDesc As String = row.Cells("Description").Value.ToString
                    row.BeginEdit()
                    row.Cells("Description").Value = CompareFiles(System.IO.Path.Combine(sLeftPath, sFile), System.IO.Path.Combine(sRightPath, sFile))
                    row.EndEdit()
                Next
                If bAllFiles = False Then
' Deleting a row shifts the indexes of the rows below it, so after each deletion the scan restarts
' from the top. With results 0, 1, 0, the first pass deletes row one, the second pass deletes the
' last row, and the third pass finds no "0" rows and ends.
loop10:
                    For i = 0 To GridEXLeft.RowCount - 1
                        Dim row As Janus.Windows.GridEX.GridEXRow = GridEXLeft.GetRow(i)
                        If IsNothing(row) Then Exit Sub
                        Dim sFile As String = row.Cells("File").Value.ToString
                        Dim sDesc As String = row.Cells("Description").Value.ToString
                        If sDesc.StartsWith("0") Then
                            row.BeginEdit()
                            row.Delete()
                            row.EndEdit()
                            GoTo loop10
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the platform's default hash algorithm and one instance for both files. The left file is
    ''' opened without an existence check, so a missing or locked file lands in the Catch and
    ''' returns "1 " plus the exception message.
    ''' </summary>
    Private Function CompareFiles(sleft As String, sright As String) As String
        Try
            Console.WriteLine("Vergleiche " + sleft + " und " + sright)
            Dim hash As System.Security.Cryptography.HashAlgorithm = Security.Cryptography.HashAlgorithm.Create()
            Dim hashByte1() As Byte
            Using stream1 As New System.IO.FileStream(sleft, IO.FileMode.Open, IO.FileAccess.Read)
                hashByte1 = hash.ComputeHash(stream1)
            End Using
            If System.IO.File.Exists(sright) Then
                Dim hashByte2() As Byte
                Using stream2 As New System.IO.FileStream(sright, IO.FileMode.Open, IO.FileAccess.Read)
                    hashByte2 = hash.ComputeHash(stream2)
                End Using
                ' Compares the hashes through their hex-string forms; equal strings mean identical
                ' content for this algorithm.
                If BitConverter.ToString(hashByte1) = BitConverter.ToString(hashByte2) Then
                    Return "0 Dateien stimmen überein."
                Else
                    Return "1 Keine Übereinstimmung."
                End If
            Else
                Return "1 Datei nicht gefunden."
            End If
        Catch ex As Exception
            Return "1 " + ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Handles both radio buttons and reads only UiRadioButton1, whose checked state selects
    ''' showing all files.
    ''' </summary>
    Private Sub UiRadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles UiRadioButton1.CheckedChanged, UiRadioButton2.CheckedChanged
        If startUpComplete = True Then
            StartComparing(UiRadioButton1.Checked)
        End If
    End Sub

End Class
