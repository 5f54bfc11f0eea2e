' Builds the editable grids of this settings form from list settings in garbeLor.mySettings, and
' exports or imports registry sections by running reg.exe and regedit.exe. Each grid routine
' follows the same order: choose the language, call InitializeGrid, set language-specific column
' names, set column widths, register the dropdown lists per column, fill rows from
' semicolon-joined setting strings, then call CILayout and ResizeMe. Column widths are addressed
' from 1, dropdown lists from 0, and data rows are written from row 1 upward. Any exception in a
' grid routine is shown to the user as the full exception text. Option Compare Text makes string
' comparisons with operators in this file case-insensitive.
Option Compare Text
Imports ralvaVex.net.garbeLor
Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the five-column grid from INI_5_DefFormatRAC, one row per stored entry.
    ''' </summary>
    Private Sub InitGridRACFormat()
        Try

            Dim columns As Integer = 5
            Dim rows As Integer = garbeLor.mySettings.INI_5_DefFormatRAC.Count
            Dim Language As String = Me.cboLanguage.Text.ToLower
            ' Until StartupComplete is set, the saved INI_Language value replaces the combo box
            ' text, so the grid follows the stored setting during form startup.
            If StartupComplete = False Then Language = garbeLor.mySettings.INI_Language.ToLower
            Me.gvRacFormat.InitializeGrid(rows, columns, 12, Language)

            ' Any language code starting with "de" gets German headers; every other value,
            ' including an empty one, falls back to English.
            If Language.StartsWith("de") = True Then
                Me.gvRacFormat.SetColumnNames(New String() {"Datei", "Format", "Suche nach", "Ersetze durch", "Gruppe"})
            Else
                Me.gvRacFormat.SetColumnNames(New String() {"File", "Format", "Search for", "Replace with", "Group"})
            End If
            ' Each column gets a fifth of the grid width minus 5, except the second, which loses
            ' 50; with a width of 1000 that is 195 for most columns and 150 for column 2.
            Me.gvRacFormat.SetColumnWidth(1, CInt(Me.gvRacFormat.Width / columns) - 5)
            Me.gvRacFormat.SetColumnWidth(2, CInt(Me.gvRacFormat.Width / columns) - 50)
            Me.gvRacFormat.SetColumnWidth(3, CInt(Me.gvRacFormat.Width / columns) - 5)
            Me.gvRacFormat.SetColumnWidth(4, CInt(Me.gvRacFormat.Width / columns) - 5)
            Me.gvRacFormat.SetColumnWidth(5, CInt(Me.gvRacFormat.Width / columns) - 5)
            ' Each list passed to Content offers the suggested entries for one zero-based column;
            ' placeholders such as "<File>" and "<Text>" only show what kind of value belongs
            ' there.
            Dim ItemTemplate0 As New List(Of String)(New String() {"<File>"})
            Me.gvRacFormat.Content(ItemTemplate0, 0)
            Dim ItemTemplate1 As New List(Of String)(New String() {"HTM", "RTF", "TXT"})
            Me.gvRacFormat.Content(ItemTemplate1, 1)
            Dim ItemTemplate4 As New List(Of String)(New String() {"<AD-Group>", "$User=<Account>"})
            Me.gvRacFormat.Content(ItemTemplate4, 4)
            Dim ItemTemplate2 As New List(Of String)(New String() {"<Text>", "[semicolon]", "[space]", "[linebreak]"})
            Me.gvRacFormat.Content(ItemTemplate2, 2)
            Dim ItemTemplate3 As New List(Of String)(New String() {"<Text>", "[semicolon]", "[space]", "[linebreak]", "[newline]", "@@empty", "##empty"})
            Me.gvRacFormat.Content(ItemTemplate3, 3)

            ' Stored entries have the form File;Format;Search;Replace;Group, so "a.htm;HTM;x;y;G1"
            ' splits into five cells; an entry holding more semicolons yields more parts than
            ' there are columns, and they are passed on as they are.
            For i As Integer = 0 To garbeLor.mySettings.INI_5_DefFormatRAC.Count - 1
                Me.gvRacFormat.SetFullRow(i + 1, Split(garbeLor.mySettings.INI_5_DefFormatRAC.Item(i), ";"))
            Next
            Me.gvRacFormat.CILayout()
            Me.gvRacFormat.ResizeMe()


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the three-column grid from INI_3_DefmyDeleteIfEmpty, where the first column may itself
    ''' hold several semicolon-separated variables.
    ''' </summary>
    Private Sub InitGridDeleteIfEmpty()
        Try
            Dim columns As Integer = 3
            Dim rows As Integer = garbeLor.mySettings.INI_3_DefmyDeleteIfEmpty.Count
            Dim Language As String = Me.cboLanguage.Text.ToLower
            If StartupComplete = False Then Language = garbeLor.mySettings.INI_Language.ToLower
            Me.gvDeleteIfEmpty.InitializeGrid(rows, columns, 8, Language)
            If Language.StartsWith("de") = True Then
                Me.gvDeleteIfEmpty.SetColumnNames(New String() {"Variable(n)", "Suche nach", "Ersetze mit"})
            Else
                Me.gvDeleteIfEmpty.SetColumnNames(New String() {"Variable(s)", "Search for", "Replace with"})
            End If
            Me.gvDeleteIfEmpty.SetColumnWidth(1, CInt(Me.gvDeleteIfEmpty.Width / columns) - 5)
            Me.gvDeleteIfEmpty.SetColumnWidth(2, CInt(Me.gvDeleteIfEmpty.Width / columns) - 5)
            Me.gvDeleteIfEmpty.SetColumnWidth(3, CInt(Me.gvDeleteIfEmpty.Width / columns) - 5)
            ' The first list offers an empty choice followed by the variable names that can be
            ' picked for the first column.
            Dim ItemTemplate0 As New List(Of String)(New String() {"", "givenName", "firstchargivenName", "initials", "sn", "displayName", "description", "PhysicalDeliveryOfficeName", "telephoneNumber", "otherTelephone", "mail", "mailNickname", "wWWHomepage", "url", "streetAdress", "postOfficeBox", "l", "st", "postalCode", "c", "CO", "UserPrincipalName", "sAMAccountName", "logonWorkstations", "profilePath", "scriptPath", "homeDirectory", "homeDrive", "homePhone", "otherHomePhone", "pager", "otherPager", "mobile", "otherMobile", "facsimileTelephoneNumber", "otherFacsimileTelephoneNumber", "ipPhone", "otherIpPhone", "info", "title", "preferredLanguage", "department", "departmentNumber", "msExchHomeServerName", "company", "manager", "cn", "distinguishedName", "employeeType", "msExchAssistantName", "personalTitle", "extensionName", "middleName", "division", "info00", "info01", "info02", "info03", "info04", "info05", "info06", "info07", "info08", "info09", "xData1", "xData2", "xData3", "xData4", "xData5", "xData6", "xData7", "xData8", "xData9", "xData10", "xData11", "xData12", "xData13", "xData14", "xData15", "xData2_x0", "xData2_x1", "xData2_x2", "xData3_x0", "xData3_x1", "xData3_x2", "xData4_x0", "xData4_x1", "xData4_x2", "xData5_x0", "xData5_x1", "xData5_x2", "xData6_x0", "xData6_x1", "xData6_x2", "xData7_x0", "xData7_x1", "xData7_x2", "xData8_x0", "xData8_x1", "xData8_x2", "xData9_x0", "xData9_x1", "xData9_x2"})
            Me.gvDeleteIfEmpty.Content(ItemTemplate0, 0)
            Dim ItemTemplate1 As New List(Of String)(New String() {"<Text>", "[semicolon]", "[space]"})
            Me.gvDeleteIfEmpty.Content(ItemTemplate1, 1)
            ' An empty entry heads the replacement list, so "no replacement" can be picked.
            Dim ItemTemplate2 As New List(Of String)(New String() {"", "@@empty", "##empty", "[semicolon]", "[space]"})
            Me.gvDeleteIfEmpty.Content(ItemTemplate2, 2)
            For i As Integer = 0 To garbeLor.mySettings.INI_3_DefmyDeleteIfEmpty.Count - 1
                Dim myGotRow As String() = Split(garbeLor.mySettings.INI_3_DefmyDeleteIfEmpty.Item(i), ";")
                Dim myPutRow(2) As String
                ' More parts than columns means the variable column contained semicolons: every
                ' part except the last two is joined back into column 0, and the last two become
                ' search and replace text.
                If myGotRow.Length > columns Then
                    myPutRow(0) = ""
                    ' With "givenName;sn;[space];##empty" the split gives 4 parts, x runs from 0
                    ' to 1, and column 0 becomes "givenName;sn;" before the trailing semicolon is
                    ' cut.
                    For x As Integer = 0 To myGotRow.Length - 3
                        myPutRow(0) = myPutRow(0) & myGotRow(x)
                        myPutRow(0) = myPutRow(0) & ";"
                    Next

                    ' The loop runs at least once here, so a trailing semicolon is always present
                    ' and is removed.
                    If myPutRow(0).EndsWith(";") Then
                        myPutRow(0) = myPutRow(0).Substring(0, myPutRow(0).Length - 1)
                    End If
                    myPutRow(1) = myGotRow(myGotRow.Length - 2)
                    myPutRow(2) = myGotRow(myGotRow.Length - 1)
                Else
                    ' An entry with 3 or fewer parts is used as is, replacing the three-slot
                    ' array, so a short entry fills fewer cells.
                    myPutRow = myGotRow

                End If
                Me.gvDeleteIfEmpty.SetFullRow(i + 1, myPutRow)
            Next
            Me.gvDeleteIfEmpty.CILayout()
            Me.gvDeleteIfEmpty.ResizeMe()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the four-column grid from INI_5_DefReplaceInVariables, splitting each stored entry the
    ''' same way as the delete-if-empty grid but keeping the last three parts separate.
    ''' </summary>
    Private Sub InitGridreplaceInVariables()
        Try
            Dim columns As Integer = 4
            Dim rows As Integer = garbeLor.mySettings.INI_5_DefReplaceInVariables.Count
            Dim Language As String = Me.cboLanguage.Text.ToLower
            If StartupComplete = False Then Language = garbeLor.mySettings.INI_Language.ToLower
            Me.gvReplaceInVarAtRuntime.InitializeGrid(rows, columns, 4, Language)
            If Language.StartsWith("de") = True Then
                Me.gvReplaceInVarAtRuntime.SetColumnNames(New String() {"Variable(n)", "Suche nach", "Ersetze mit", "Gruppe"})
            Else
                Me.gvReplaceInVarAtRuntime.SetColumnNames(New String() {"Variable(s)", "Search for", "Replace with", "Group"})
            End If
            Me.gvReplaceInVarAtRuntime.SetColumnWidth(1, CInt(Me.gvReplaceInVarAtRuntime.Width / columns) - 5)
            Me.gvReplaceInVarAtRuntime.SetColumnWidth(2, CInt(Me.gvReplaceInVarAtRuntime.Width / columns) - 5)
            Me.gvReplaceInVarAtRuntime.SetColumnWidth(3, CInt(Me.gvReplaceInVarAtRuntime.Width / columns) - 5)
            Me.gvReplaceInVarAtRuntime.SetColumnWidth(4, CInt(Me.gvReplaceInVarAtRuntime.Width / columns) - 5)

            Dim ItemTemplate0 As New List(Of String)(New String() {"", "givenName", "firstchargivenName", "initials", "sn", "displayName", "description", "PhysicalDeliveryOfficeName", "telephoneNumber", "otherTelephone", "mail", "mailNickname", "wWWHomepage", "url", "streetAdress", "postOfficeBox", "l", "st", "postalCode", "c", "CO", "UserPrincipalName", "sAMAccountName", "logonWorkstations", "profilePath", "scriptPath", "homeDirectory", "homeDrive", "homePhone", "otherHomePhone", "pager", "otherPager", "mobile", "otherMobile", "facsimileTelephoneNumber", "otherFacsimileTelephoneNumber", "ipPhone", "otherIpPhone", "info", "title", "preferredLanguage", "department", "departmentNumber", "msExchHomeServerName", "company", "manager", "cn", "distinguishedName", "employeeType", "msExchAssistantName", "personalTitle", "extensionName", "middleName", "division", "info00", "info01", "info02", "info03", "info04", "info05", "info06", "info07", "info08", "info09", "xData1", "xData2", "xData3", "xData4", "xData5", "xData6", "xData7", "xData8", "xData9", "xData10", "xData11", "xData12", "xData13", "xData14", "xData15"})
            Me.gvReplaceInVarAtRuntime.Content(ItemTemplate0, 0)
            ' Besides free text, the search column offers bracketed keywords that are stored
            ' verbatim in the setting.
            Dim ItemTemplate1 As New List(Of String)(New String() {"<Text>", "[Fillvariable]", "[space]", "[tolower]", "[toupper]", "[firstchartoupper]"})
            Me.gvReplaceInVarAtRuntime.Content(ItemTemplate1, 1)
            Dim ItemTemplate2 As New List(Of String)(New String() {"<Text>", "[space]", "[@@Variable]"})
            Me.gvReplaceInVarAtRuntime.Content(ItemTemplate2, 2)
            Dim ItemTemplate3 As New List(Of String)(New String() {"<AD-Group>", "$User=<Account>"})
            Me.gvReplaceInVarAtRuntime.Content(ItemTemplate3, 3)

            For i As Integer = 0 To garbeLor.mySettings.INI_5_DefReplaceInVariables.Count - 1
                Dim myGotRow As String() = Split(garbeLor.mySettings.INI_5_DefReplaceInVariables.Item(i), ";")
                Dim myPutRow(3) As String
                ' With "mail;sn;[tolower];;G1" the split gives 5 parts, x runs from 0 to 1, and
                ' the row becomes "mail;sn", "[tolower]", "" and "G1"; an empty replacement stays
                ' an empty cell.
                If myGotRow.Length > columns Then
                    myPutRow(0) = ""
                    For x As Integer = 0 To myGotRow.Length - 4
                        myPutRow(0) = myPutRow(0) & myGotRow(x)
                        myPutRow(0) = myPutRow(0) & ";"
                    Next

                    If myPutRow(0).EndsWith(";") Then
                        myPutRow(0) = myPutRow(0).Substring(0, myPutRow(0).Length - 1)
                    End If
                    myPutRow(1) = myGotRow(myGotRow.Length - 3)
                    myPutRow(2) = myGotRow(myGotRow.Length - 2)
                    myPutRow(3) = myGotRow(myGotRow.Length - 1)
                Else
                    ' Four or fewer parts are passed through unchanged, so a short entry fills
                    ' fewer cells.
                    myPutRow = myGotRow

                End If
                Me.gvReplaceInVarAtRuntime.SetFullRow(i + 1, myPutRow)

            Next
            Me.gvReplaceInVarAtRuntime.CILayout()
            Me.gvReplaceInVarAtRuntime.ResizeMe()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the eight-column grid from INI_5_DefReplaceByDate; each stored entry is split on
    ''' semicolons straight into cells.
    ''' </summary>
    Sub InitGridgvReplaceByDay()
        Try
            Dim columns As Integer = 8
            Dim rows As Integer = garbeLor.mySettings.INI_5_DefReplaceByDate.Count
            ' Unlike the other grids, this reads the combo box of garbeLor.cf and has no startup
            ' fallback to INI_Language.
            Dim Language As String = garbeLor.cf.cboLanguage.Text.ToLower
            Me.gvReplaceByDay.InitializeGrid(rows, columns, 10, Language)
            If Language.StartsWith("de") = True Then
                Me.gvReplaceByDay.SetColumnNames(New String() {"Ausführung", "Tag", "Zeit", "Bereich", "Suche nach", "Ersetze, wenn Wahr", "Ersetze, wenn Falsch", "Gruppe"})
            Else
                Me.gvReplaceByDay.SetColumnNames(New String() {"Execute", "Day", "Time", "Range", "Search for", "Replace if true", "Replace if false", "Group"})
            End If
            Me.gvReplaceByDay.SetColumnWidth(1, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(2, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(3, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(4, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(5, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(6, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(7, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Me.gvReplaceByDay.SetColumnWidth(8, CInt(Me.gvReplaceByDay.Width / columns) - 5)
            Dim ItemTemplate0 As New List(Of String)(New String() {"Every", "First", "Second", "Third", "Fourth", "Last"})
            Me.gvReplaceByDay.Content(ItemTemplate0, 0)
            Dim ItemTemplate1 As New List(Of String)(New String() {"Day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
            Me.gvReplaceByDay.Content(ItemTemplate1, 1)
            Dim ItemTemplate2 As New List(Of String)(New String() {"24Hours", "00-12", "12-24"})
            Me.gvReplaceByDay.Content(ItemTemplate2, 2)
            ' The range column offers "month" or sample single dates and a date span as fill-in
            ' patterns.
            Dim ItemTemplate3 As New List(Of String)(New String() {"month", "01.01.2014", "24.12.2014", "05.05.2014-15.05.2014"})
            Me.gvReplaceByDay.Content(ItemTemplate3, 3)
            Dim ItemTemplate4 As New List(Of String)(New String() {"<Text>"})
            Me.gvReplaceByDay.Content(ItemTemplate4, 4)
            ' The same list serves both the "replace if true" and "replace if false" columns.
            Dim ItemTemplate5 As New List(Of String)(New String() {"", "@@empty", "##empty"})
            Me.gvReplaceByDay.Content(ItemTemplate5, 5)
            Me.gvReplaceByDay.Content(ItemTemplate5, 6)
            Dim ItemTemplate6 As New List(Of String)(New String() {"<AD-Group>", "$User=<Account>"})
            Me.gvReplaceByDay.Content(ItemTemplate6, 7)

            ' Entries are not rejoined here, so a semicolon inside any field shifts the following
            ' values into later columns.
            For i As Integer = 0 To garbeLor.mySettings.INI_5_DefReplaceByDate.Count - 1
                Me.gvReplaceByDay.SetFullRow(i + 1, Split(garbeLor.mySettings.INI_5_DefReplaceByDate.Item(i), ";"))
            Next
            Me.gvReplaceByDay.CILayout()
            Me.gvReplaceByDay.ResizeMe()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the two-column grid from INI_3_DefExceptions: a condition type and the name it is
    ''' checked against.
    ''' </summary>
    Private Sub InitGridExceptions()
        Try

            Dim columns As Integer = 2
            Dim rows As Integer = garbeLor.mySettings.INI_3_DefExceptions.Count
            Dim Language As String = Me.cboLanguage.Text.ToLower
            If StartupComplete = False Then Language = garbeLor.mySettings.INI_Language.ToLower
            Me.gvExceptions.InitializeGrid(rows, columns, 5, Language)

            If Language.StartsWith("de") = True Then
                Me.gvExceptions.SetColumnNames(New String() {"Typ", "Name"})
            Else
                Me.gvExceptions.SetColumnNames(New String() {"Type", "Name"})
            End If
            ' Dividing by the literal 2 equals dividing by columns here, so both columns get half
            ' the width minus 5.
            Me.gvExceptions.SetColumnWidth(1, CInt(Me.gvExceptions.Width / 2) - 5)
            Me.gvExceptions.SetColumnWidth(2, CInt(Me.gvExceptions.Width / columns) - 5)
            ' Condition types end in "=" or "<>", so a stored entry pairs a type with a name, for
            ' example "MemberOf=;SomeGroup".
            Dim ItemTemplate0 As New List(Of String)(New String() {"User=", "System=", "MemberOf=", "FileExist=", "FileNotExist=", "DirectoryExist=", "DirectoryNotExist=", "$OUb=", "$OUc=", "$OUe=", "$OUx=", "MemberOf<>", "$OUb<>", "$OUc<>", "$OUe<>", "$OUx<>"})
            Me.gvExceptions.Content(ItemTemplate0, 0)
            ' The second hint shows that names may carry a leading or trailing asterisk as a
            ' wildcard.
            Dim ItemTemplate1 As New List(Of String)(New String() {"<Text>", "System: Text, Text*, *Text, *Text*"})
            Me.gvExceptions.Content(ItemTemplate1, 1)

            ' Each stored entry is split on semicolons, and any parts beyond the second are passed
            ' to SetFullRow unchanged.
            For i As Integer = 0 To garbeLor.mySettings.INI_3_DefExceptions.Count - 1
                Me.gvExceptions.SetFullRow(i + 1, Split(garbeLor.mySettings.INI_3_DefExceptions.Item(i), ";"))
            Next
            Me.gvExceptions.CILayout()
            Me.gvExceptions.ResizeMe()


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one registry section to a file by launching reg.exe export in a hidden window,
    ''' without waiting for it to finish.
    ''' </summary>
    Public Sub ExportSettings(ByVal FileName As String, ByVal Section As String)
        Try
            ' All double quotes are stripped and the path is wrapped in one pair of quotes, so a
            ' path with spaces stays a single command-line argument.
            FileName = """" & Replace(FileName, """", "") & """"

            ' Trimming the quote characters gives the plain path back for the file checks.
            If IO.File.Exists(FileName.Trim(""""c)) Then
                ' Removing an existing file first means the export writes a fresh file; a failed
                ' delete is ignored and the export still runs.
                Try
                    IO.File.Delete(FileName.Trim(""""c))
                Catch ex As Exception
                End Try
            End If

            ' Section is put on the command line as is, unquoted. Because the call does not wait,
            ' the file may not exist yet when this method returns, and the empty outer Catch hides
            ' any failure to start reg.exe.
            Shell("reg.exe " & "export " & Section & " " & FileName, AppWinStyle.Hide, False, -1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Merges a .reg file into the registry by launching regedit.exe in a hidden window, without
    ''' waiting for the import to finish.
    ''' </summary>
    Public Sub ImportSettings(ByVal FileName As String, Optional ByVal Silent As Boolean = True)

        ' Quotes are stripped and re-added in the same way as in ExportSettings so that a path
        ' with spaces stays one argument.
        FileName = """" & Replace(FileName, """", "") & """"
        If Silent Then
            ' The /s switch makes regedit import without asking for confirmation; it must come
            ' before the file name.
            FileName = "/s " & FileName
        End If
        ' No Try block surrounds this call, so an error while starting regedit.exe reaches the
        ' caller, unlike in ExportSettings.
        Shell("regedit.exe " & FileName, AppWinStyle.Hide, False, -1)

    End Sub
End Class
