' Converts HTML files in a folder to RTF with the SautinSoft HtmlToRtf library. The folder comes
' from the first command-line argument, and a file name or "*.htm" pattern comes from the second,
' which is expanded to the matching names before each is converted with the same settings.
Imports System.Windows.Forms

Module startconv
    Public myPath As String = String.Empty
    Public myFile As String = String.Empty
    Sub main()
        ' Element 0 is the program itself, so the folder is element 1 and the file is element 2.
        Dim myCommands() As String = Environment.GetCommandLineArgs
        If myCommands.Length < 2 Then
            MessageBox.Show("Parameter erwartet: von, nach [,zu startende Anwendung]", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            myPath = myCommands(1)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        End Try

        ' The trailing backslash is dropped because paths are later built as folder & "\" & name.
        If myPath.EndsWith("\") Then
            myPath = myPath.Substring(0, myPath.Length - 1)
        End If

        Try
            myFile = myCommands(2)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        End Try

        Dim _files = New List(Of String)
        If myFile.ToLower.StartsWith("*.htm") Then
            ' Quotes are removed so the pattern works as a GetFiles search filter.
            myFile = myFile.Replace("""", "")
            Dim files() As IO.FileInfo = Nothing
            Dim dirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(myPath)
            Dim myDirs As String = String.Empty
            Try
                files = dirInfo.GetFiles(myFile)
            Catch ex As Exception
                ' On failure, files stays Nothing and nothing is converted.
                Exit Try
            End Try

            If files IsNot Nothing Then
                For i As Integer = 0 To UBound(files)
                    _files.Add(files(i).Name)
                Next
            End If
        Else
            _files.Add(myFile)
        End If

        Dim createAndExit As Boolean
        createAndExit = True

        If Not IO.Directory.Exists(myPath) Then
            Exit Sub
        End If

        For i As Integer = 0 To _files.Count - 1
            ' The first missing file ends the whole run, so any later files are skipped.
            If Not IO.File.Exists(myPath & "\" & _files(i)) Then
                Exit Sub
            End If

            Dim h2r As SautinSoft.HtmlToRtf = New SautinSoft.HtmlToRtf()
            If h2r IsNot Nothing Then
                h2r.Serial = "YOUR_SERIAL_KEY"
                h2r.PreserveHyperlinks = True
                h2r.FontFace = SautinSoft.HtmlToRtf.eFontFace.Arial
                h2r.FontSize = 10
                h2r.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.RTF
                ' The folder is passed as the output location.
                h2r.ConvertFile(myPath & "\" & _files(i), myPath)
            End If
        Next

    End Sub

End Module
