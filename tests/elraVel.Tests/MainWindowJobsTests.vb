Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Xunit
Imports elraVel

''' <summary>
''' The cases of this collection share the main window and the forms kept in StartMod, so they must
''' run one after another.
''' </summary>
<CollectionDefinition("Main window", DisableParallelization:=True)>
Public Class MainWindowCollection
End Class

' The jobs the main window starts, through the forms it hosts: special variables (parser, validity
' on the Testcenter's date, save with .rtf/.txt), the RTF/TXT/Unicode commands, deploy and import
' copies, compare, the CI-Web zips, the update check and the language switch.
<Collection("Main window")>
Public Class MainWindowJobsTests

    ''' <summary>
    ''' The project folder of the current case; xUnit builds a new instance for each case, so each
    ''' case gets its own folder.
    ''' </summary>
    Private ReadOnly dir As String

    ''' <summary>
    ''' Runs before each case and puts the shared module state back to a known start: English texts,
    ''' no test date, Unicode auto off, nobody logged in, and a fresh project folder.
    ''' </summary>
    Public Sub New()
        StartMod.gSettings = New GlobalSettings With {.UserLanguage = "en"}
        If Not StartMod.clr.ContainsKey("en") Then
            StartMod.clr.Add("en", New clsLanguageStringContainer(Path.GetTempPath(), "en"))
        End If
        ' The main window is built once and kept; every later case works on the same instance.
        If StartMod.myMainForm Is Nothing Then StartMod.myMainForm = New Mainform()
        ' The forms of an earlier case would read their file again when the date below changes.
        StartMod.formSpecialVar = Nothing
        ' With the calendar unchecked, the validity of special variables is not judged on a date
        ' set by an earlier case.
        StartMod.myMainForm.CalendarCombo1.Checked = False
        StartMod.myMainForm.bcwpcompatible.Checked = False
        modManagerXML.INI_ManagerUnicodeAuto = False
        StartMod.cLoggedInUser = Nothing
        dir = Path.Combine(Path.GetTempPath(), "elravel_jobs_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The forms read and write the project's files under MyProjectPath, so pointing it at the
        ' new folder keeps each case's files apart.
        StartMod.MyProjectPath = dir
    End Sub

    ''' <summary>
    ''' Finds the member by name through reflection, public or not, so event handlers and private
    ''' helpers run without the form being shown.
    ''' </summary>
    Private Shared Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>The special-variable forms as init hosts them, reading sFile of the project.</summary>
    Private Sub OpenSpecialVariables(sFile As String)
        ' ReadSpecialVariables gets only the folder, so the file name reaches it through the
        ' combo's single entry and its text.
        StartMod.myMainForm.cbcSpecialVar.Items.Clear()
        StartMod.myMainForm.cbcSpecialVar.Items.Add(sFile)
        StartMod.myMainForm.cbcSpecialVar.Text = sFile
        ' Both forms are built new, so no grid rows or editor text from an earlier read remain.
        StartMod.formSpecialVarList = New SpezVarList
        StartMod.formSpecialVar = New SpezVar
        StartMod.formSpecialVar.ReadSpecialVariables(dir)
    End Sub

    ''' <summary>Runs a job, closing each message box it shows; returns their captions.</summary>
    Private Shared Function MessageBoxesOf(job As Action) As List(Of String)
        Dim captions As New List(Of String)
        ' A box that a tick closes may still be listed at the next tick: each box counts once.
        Dim seen As New HashSet(Of System.Windows.Forms.Form)
        ' A Windows Forms timer ticks on the UI thread only while messages are pumped, which a
        ' modal message box does; so while job waits in a box, a tick closes it and job goes on.
        Using t As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' Boxes are found by the type name of the form that shows them;
                                   ' ToList takes a copy because closing a form changes OpenForms
                                   ' while the loop runs.
                                   For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                       If seen.Add(f) Then captions.Add(f.Text)
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            ' The job runs on this thread; leaving the Using block disposes the timer, so no tick
            ' fires after the job has returned.
            job()
        End Using
        Return captions
    End Function

    ''' <summary>
    ''' Reads one column of the special-variable list, row by row in grid order; Convert.ToString
    ''' turns a Nothing cell into an empty string and a Boolean into "True" or "False".
    ''' </summary>
    Private Function GridColumn(column As String) As List(Of String)
        Dim g = StartMod.formSpecialVarList.GridEX2
        Dim l As New List(Of String)
        For i As Integer = 0 To g.RowCount - 1
            l.Add(Convert.ToString(g.GetRow(i).Cells(column).Value))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Two blocks with start and end dates as day.month.year: Winter from 01.12.2026 to 28.02.2027,
    ''' Fair from 01.03.2027 to 31.03.2027; Fair is closed with an upper-case END.
    ''' </summary>
    Private Const TwoBlocks As String = "<html><head></head><body>{##Winter}{dats 01.12.2026}{date 28.02.2027}<b>Winter sale</b>{end ##Winter}<br><br>" & vbCrLf &
        "{##Fair}{dats 01.03.2027}{date 31.03.2027}Meet us at the fair{END ##Fair}<br><br>" & vbCrLf & "</body></html>"

    <Fact>
    Public Sub SpecialVariables_ReadInFileOrderWithValidityOnTheTestcentersDate()
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        ' 15.12.2026 lies inside Winter's range and before Fair starts, so the Valid column reads
        ' True, False.
        StartMod.myMainForm.CalendarCombo1.Value = New Date(2026, 12, 15)
        StartMod.myMainForm.CalendarCombo1.Checked = True
        OpenSpecialVariables("Marketing.htm")

        ' A block closed as {END ##x} is a block of its own.
        Assert.Equal({"Winter", "Fair"}, GridColumn("Variable").ToArray())
        Assert.Equal({"True", "False"}, GridColumn("Valid").ToArray())

        ' 31.03.2027 is Fair's end date and lies after Winter's end, so Fair becomes valid on its
        ' last day and Winter no longer; the file is read again so the grid shows the new date.
        StartMod.myMainForm.CalendarCombo1.Value = New Date(2027, 3, 31)
        StartMod.formSpecialVar.ReadSpecialVariables(dir)
        Assert.Equal({"False", "True"}, GridColumn("Valid").ToArray())
    End Sub

    <Fact>
    Public Sub SpecialVariables_BlocksWithoutDatesAreAlwaysValidAndOnlyStartIsOpenEnded()
        ' Always has no dates, Later starts in 2099 and Over ended in 2000; with the calendar left
        ' unchecked by the constructor, True, False, False holds for any day between those years.
        File.WriteAllText(Path.Combine(dir, "Sv.htm"), "<html><body>{##Always}x{end ##Always}{##Later}{dats 01.01.2099}y{end ##Later}{##Over}{date 01.01.2000}z{end ##Over}</body></html>", Encoding.Default)
        OpenSpecialVariables("Sv.htm")
        Assert.Equal({"Always", "Later", "Over"}, GridColumn("Variable").ToArray())
        Assert.Equal({"True", "False", "False"}, GridColumn("Valid").ToArray())
    End Sub

    <Fact>
    Public Sub SpecialVariables_SaveWritesTheBlockWithItsDatesAndTheRtfAndTxt()
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        OpenSpecialVariables("Marketing.htm")
        ' Row 0 selects Winter, so the new editor text becomes Winter's value; the save replaces
        ' only the block's content and keeps its markers and dates.
        StartMod.formSpecialVarList.GridEX2.Row = 0
        StartMod.formSpecialVar.Editor.Text = "<html><head></head><body>Spring <b>offer</b></body></html>"
        StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()

        Dim htm As String = File.ReadAllText(Path.Combine(dir, "Marketing.htm"))
        Assert.Contains("{##Winter}{dats 01.12.2026}{date 28.02.2027}Spring <b>offer</b>{end ##Winter}", htm)
        Assert.Contains("Meet us at the fair", htm)
        ' The RTF file must begin with the RTF header group.
        Assert.StartsWith("{\rtf", File.ReadAllText(Path.Combine(dir, "Marketing.rtf")))
        Dim txt As String = File.ReadAllText(Path.Combine(dir, "Marketing.txt"))
        Assert.Contains("Spring offer", txt)
        ' The text file holds the words of the block without HTML tags.
        Assert.DoesNotContain("<b>", txt)
        ' The save leaves no file named after the template with a "1" appended.
        Assert.False(File.Exists(Path.Combine(dir, "Marketing.htm1")))
    End Sub

    <Fact>
    Public Sub SpecialVariables_ABlockWithoutItsTextKeepsItWhenTheSelectionMovesOn()
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        OpenSpecialVariables("Marketing.htm")
        ' The selection moves from Winter to Fair and back without any edit; Fair's text, never
        ' typed into the editor, must still be written by the save.
        StartMod.formSpecialVarList.GridEX2.Row = 0
        StartMod.formSpecialVarList.GridEX2.Row = 1
        StartMod.formSpecialVarList.GridEX2.Row = 0
        StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()
        Assert.Contains("Meet us at the fair", File.ReadAllText(Path.Combine(dir, "Marketing.htm")))
    End Sub

    <Fact>
    Public Sub SpecialVariables_EditorTextStaysWithItsVariableWhenTheFilterRowHidesIt()
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        OpenSpecialVariables("Marketing.htm")
        Dim g = StartMod.formSpecialVarList.GridEX2
        g.Row = 0
        StartMod.formSpecialVar.Editor.Text = "<html><head></head><body>Spring offer</body></html>"
        ' The filter row's box for the Variable column is a TextBox inside one of the grid's
        ' panels, found by its Tag being that column object; First throws if there is none.
        Dim filter = g.Controls.OfType(Of System.Windows.Forms.Panel)().SelectMany(Function(p) p.Controls.OfType(Of System.Windows.Forms.TextBox)()).First(Function(tb) tb.Tag Is g.RootTable.Columns("Variable"))
        ' Filtering on "Fair" hides Winter's row while the editor still holds Winter's new text.
        filter.Text = "Fair"
        ' Saved while the filter still hides it.
        StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()
        Assert.Contains("{##Winter}{dats 01.12.2026}{date 28.02.2027}Spring offer{end ##Winter}", File.ReadAllText(Path.Combine(dir, "Marketing.htm")))
        filter.Text = ""
        ' With the filter cleared, row 0 (Winter) holds the edited text and row 1 (Fair) its text
        ' from the file.
        Assert.Contains("Spring offer", GridColumn("Value")(0))
        Assert.Contains("Meet us at the fair", GridColumn("Value")(1))
    End Sub

    <Fact>
    Public Sub SpecialVariables_APatternPartOfOnlyAStarShowsEveryVariable()
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        ' A user whose pattern is only "*"; the constructor sets no user for the other cases.
        StartMod.cLoggedInUser = New clsLoggedInUser("jdoe") With {.SvPattern = "*"}
        OpenSpecialVariables("Marketing.htm")
        Assert.Equal({"Winter", "Fair"}, GridColumn("Variable").ToArray())
    End Sub

    <Fact>
    Public Sub SpecialVariables_AFileThatCannotBeReadWholeIsReportedAndNotOverwritten()
        Dim sFile As String = Path.Combine(dir, "Dup.htm")
        ' Block A appears twice, so the file cannot be read as one set of variables.
        File.WriteAllText(sFile, "<html><body>{##A}x{end ##A}{##A}y{end ##A}{##B}z{end ##B}</body></html>", Encoding.Default)
        ' Opening the file shows exactly one message box.
        Assert.Single(MessageBoxesOf(Sub() OpenSpecialVariables("Dup.htm")))
        ' The save's message boxes are closed but not counted; what matters is that B's block is
        ' still in the file afterwards.
        MessageBoxesOf(Sub() StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt())
        Assert.Contains("{##B}z{end ##B}", File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub SpecialVariables_UnicodeAutoSavesUtf16AndAnOddReplacementListKeepsItsPairs()
        File.WriteAllText(Path.Combine(dir, "Odd.htm"), "<html><body>{##A}old text{end ##A}</body></html>", Encoding.Default)
        ' The replacement list is named after the template, its dot turned into an underscore, and
        ' lies in the startup folder; its three lines are the pair old/new and a third line with
        ' no partner.
        Dim sReplace As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Odd_htm.txt")
        File.WriteAllText(sReplace, "old" & Environment.NewLine & "new" & Environment.NewLine & "dangling", Encoding.Default)
        ' The list lies outside the case folder, so Finally deletes it even when an assertion
        ' fails, lest later saves use it.
        Try
            modManagerXML.INI_ManagerUnicodeAuto = True
            OpenSpecialVariables("Odd.htm")
            StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()
            ' A second save finds the files Unicode already.
            StartMod.formSpecialVar.SaveSpecialVarsAndCreateRtfTxt()
            Dim bytes() As Byte = File.ReadAllBytes(Path.Combine(dir, "Odd.htm"))
            ' FF FE is the UTF-16 little-endian byte order mark, which Encoding.Unicode writes.
            Assert.Equal(New Byte() {&HFF, &HFE}, bytes.Take(2).ToArray())
            Dim htm As String = File.ReadAllText(Path.Combine(dir, "Odd.htm"), Encoding.Unicode)
            ' "old" became "new", and the unpaired third line changed nothing.
            Assert.Contains("{##A}new text{end ##A}", htm)
            Assert.True(StartMod.IsUnicode(Path.Combine(dir, "Odd.txt")))
        Finally
            File.Delete(sReplace)
        End Try
    End Sub

    <Fact>
    Public Sub SpecialVariables_CopiedDescriptionIsKeptUnderTheNewName()
        ' Saving a second description under the same key replaces the first, so the list still has
        ' one entry.
        Dim list = StartMod.cDescription.SaveDescription("##Winter", "Shown in winter")
        Assert.Equal("Shown in winter", list.Single().Description)
        list = StartMod.cDescription.SaveDescription("##Winter", "Dec-Feb")
        Assert.Equal(1, list.Count)
        File.WriteAllText(Path.Combine(dir, "Marketing.htm"), TwoBlocks, Encoding.Default)
        OpenSpecialVariables("Marketing.htm")
        ' Winter shows the last description saved for "##Winter"; Fair has none, so its cell reads
        ' as an empty string.
        Assert.Equal({"Dec-Feb", ""}, GridColumn("Description").ToArray())
    End Sub

    <Fact>
    Public Sub RtfTxtCommands_WriteTheVariantsOfTheOpenTemplate()
        Dim sFile As String = Path.Combine(dir, "Standard.htm")
        File.WriteAllText(sFile, "<html><body><b>Jane Doe</b><br>Sales<br><img src=""images/logo.png"" alt=""Logo""></body></html>", Encoding.Default)
        ' The two flags choose the outputs: True, False writes only the RTF file.
        StartMod.myMainForm.CreateRtfTxt(sFile, True, False)
        Assert.StartsWith("{\rtf", File.ReadAllText(Path.Combine(dir, "Standard.rtf")))
        Assert.False(File.Exists(Path.Combine(dir, "Standard.txt")))

        StartMod.myMainForm.CreateRtfTxt(sFile, False, True)
        Dim txt As String = File.ReadAllText(Path.Combine(dir, "Standard.txt"))
        Assert.Contains("Jane Doe", txt)
        ' The image's alt text is carried into the plain text.
        Assert.Contains("Logo", txt)
        Assert.False(File.Exists(sFile & "1"))

        ' With RTF/TXT auto on, saving the template in the editor writes both again.
        File.Delete(Path.Combine(dir, "Standard.rtf"))
        File.Delete(Path.Combine(dir, "Standard.txt"))
        StartMod.htmlEd = New Editor_frm
        StartMod.htmlEd.Init(sFile, dir)
        ' The auto flag is module state shared by all cases, so Finally turns it off again.
        modManagerXML.INI_ManagerRTFTextAuto = True
        Try
            Call New AutoTextfrm().SaveFile()
        Finally
            modManagerXML.INI_ManagerRTFTextAuto = False
        End Try
        Assert.True(File.Exists(Path.Combine(dir, "Standard.rtf")))
        Assert.True(File.Exists(Path.Combine(dir, "Standard.txt")))
    End Sub

    <Fact>
    Public Sub Editor_OpeningATemplateDropsTheXmlDeclarationBeforeTheDoctype()
        Dim sFile As String = Path.Combine(dir, "Decl.htm")
        ' Written without an encoding argument, so the file is UTF-8 without a byte order mark.
        File.WriteAllText(sFile, "<?xml version=""1.0""?><!DOCTYPE html><html><body>Sig</body></html>")
        StartMod.htmlEd = New Editor_frm
        StartMod.htmlEd.Init(sFile, dir)
        ' Only the XML declaration is gone; the doctype and the rest are kept as they were.
        Assert.Equal("<!DOCTYPE html><html><body>Sig</body></html>", StartMod.htmlEd.Editor.Text)
    End Sub

    <Fact>
    Public Sub UnicodeCommand_RewritesHtmAndTxtAsUtf16()
        StartMod.htmlEd = New Editor_frm
        ' The umlaut and sharp s are outside ASCII, so the test shows the files were decoded in
        ' the default encoding before being rewritten.
        File.WriteAllText(Path.Combine(dir, "Sig.htm"), "<html><body>Grüße</body></html>", Encoding.Default)
        File.WriteAllText(Path.Combine(dir, "Sig.txt"), "Grüße", Encoding.Default)
        StartMod.CreateUnicodeFilesManually(Path.Combine(dir, "Sig.htm"), False)
        Assert.True(StartMod.IsUnicode(Path.Combine(dir, "Sig.htm")))
        ' Read as UTF-16, the text file gives back the same word.
        Assert.Equal("Grüße", File.ReadAllText(Path.Combine(dir, "Sig.txt"), Encoding.Unicode))
        ' With no template open the command only says so.
        Assert.Single(MessageBoxesOf(Sub() StartMod.CreateUnicodeFilesManually("", False)))
    End Sub

    <Fact>
    Public Sub FileCharReplace_AppliesPairsWithEnterAndIgnoresAMissingList()
        Dim sTarget As String = Path.Combine(dir, "a.txt")
        ' Lines are split and <enter> stands for a line break as the platform writes them.
        Dim nl As String = Environment.NewLine
        File.WriteAllText(sTarget, "Phone: 1" & nl & "Fax: 2", Encoding.Default)
        StartMod.FileCharReplace(Path.Combine(dir, "none.txt"), sTarget, Encoding.Default)
        Assert.Equal("Phone: 1" & nl & "Fax: 2", File.ReadAllText(sTarget, Encoding.Default))
        ' The list's two lines make one pair: "<enter>" turns into a line break, so "1", break,
        ' "Fax" matches across the end of the first line and becomes "1 | Fax", giving "Phone: 1 |
        ' Fax: 2".
        File.WriteAllText(Path.Combine(dir, "r.txt"), "1<enter>Fax" & nl & "1 | Fax", Encoding.Default)
        StartMod.FileCharReplace(Path.Combine(dir, "r.txt"), sTarget, Encoding.Default)
        Assert.Equal("Phone: 1 | Fax: 2", File.ReadAllText(sTarget, Encoding.Default))
    End Sub

    <Fact>
    Public Sub Deploy_LockedModeCopiesTheProjectTreeAndImportCopiesBackByType()
        File.WriteAllText(Path.Combine(dir, "Standard.htm"), "sig")
        File.WriteAllText(Path.Combine(dir, "CylaVik.xml"), "<Optionen/>")
        Directory.CreateDirectory(Path.Combine(dir, "images"))
        File.WriteAllText(Path.Combine(dir, "images", "logo.png"), "png")
        ' The share is a sibling of the project folder, not inside it, so the copy never copies
        ' into its own tree.
        Dim target As String = dir & "_share"
        Directory.CreateDirectory(target)
        Using d As New Deploy
            d.CopyFolderInLockedMode(dir, target, True)
        End Using
        ' Locked mode copies the pictures of the tree; the templates are copied one by one.
        Assert.False(File.Exists(Path.Combine(target, "Standard.htm")))
        Assert.True(File.Exists(Path.Combine(target, "images", "logo.png")))
        ' The template is copied by hand, so the share holds one .htm file besides the pictures.
        File.Copy(Path.Combine(dir, "Standard.htm"), Path.Combine(target, "Standard.htm"))

        Dim back As String = dir & "_back"
        Directory.CreateDirectory(back)
        Using i As New Import
            ' Only top-level files matching "*.htm" come back; the picture in images does not.
            i.CopyFilesByType(target, back, "*.htm")
        End Using
        Assert.Equal({"Standard.htm"}, Directory.GetFiles(back).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub Compare_MarksEqualDifferentAndMissingFiles()
        File.WriteAllText(Path.Combine(dir, "same.htm"), "a")
        File.WriteAllText(Path.Combine(dir, "changed.htm"), "b")
        File.WriteAllText(Path.Combine(dir, "new.htm"), "c")
        Dim share As String = dir & "_cmp"
        Directory.CreateDirectory(share)
        File.WriteAllText(Path.Combine(share, "same.htm"), "a")
        File.WriteAllText(Path.Combine(share, "changed.htm"), "B")
        Using f As New frmCompare
            f.lblPath.Text = share
            ' The all-files view: a description starting with "0" marks an equal file, "1" a file
            ' that differs or has no match in the share.
            CallPrivate(f, "StartComparing", True)
            Dim result As New Dictionary(Of String, String)
            For r As Integer = 0 To f.GridEXLeft.RowCount - 1
                result(CStr(f.GridEXLeft.GetRow(r).Cells("File").Value)) = CStr(f.GridEXLeft.GetRow(r).Cells("Description").Value)
            Next
            Assert.StartsWith("0", result("same.htm"))
            ' "b" against "B" counts as different, so the file contents are compared with case
            ' taken into account.
            Assert.Equal("1 Keine Übereinstimmung.", result("changed.htm"))
            Assert.Equal("1 Datei nicht gefunden.", result("new.htm"))

            ' The Difference view keeps only the files that differ.
            CallPrivate(f, "StartComparing", False)
            Assert.Equal(2, f.GridEXLeft.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub CiWeb_ZipsThePackageFolderWithTheZipPassword()
        File.WriteAllText(Path.Combine(dir, "Standard.htm"), "sig")
        Directory.CreateDirectory(Path.Combine(dir, "images"))
        File.WriteAllText(Path.Combine(dir, "images", "logo.png"), "png")
        Dim zip As String = dir & "_cit.zip"
        Using f As New Forms.FrmFTPint
            Dim pass As FieldInfo = f.GetType().GetField("webPassword", BindingFlags.Instance Or BindingFlags.NonPublic)
            ' The password field is private, so it is set through reflection before zipping.
            pass.SetValue(f, "zip-secret")
            CallPrivate(f, "Zip_Folder", dir, zip, True)
        End Using
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zip)
            ' Directory entries end with "/", which TrimEnd drops; paths inside the archive use
            ' forward slashes.
            Dim names = z.Entries.Select(Function(x) x.FileName.TrimEnd("/"c)).ToList()
            Assert.Contains("Standard.htm", names)
            Assert.Contains("images/logo.png", names)
            Dim ms As New MemoryStream
            ' The entry can be read back with the password, and its bytes give the file's text.
            z("Standard.htm").ExtractWithPassword(ms, "zip-secret")
            Assert.Equal("sig", Encoding.UTF8.GetString(ms.ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_FindsANewerCylaVikInTheWebServersInfoFile()
        Dim web As String = dir & "_web"
        Directory.CreateDirectory(web)
        ' Each line is "version;address"; the web server address is the folder's file URI, so the
        ' info file is read from disk.
        File.WriteAllText(Path.Combine(web, "ci-web-info.txt"), "9.1.0.0;http://web.example/cylavik-web/cic.zip" & vbCrLf & "1.0.0.0;http://web.example/cylavik-web/cit.zip")
        modManagerXML.INI_ManagerWebServerUrl = New Uri(web).AbsoluteUri
        ' The whole line of the newer cic.zip entry comes back; the cit.zip line is passed over.
        Assert.Equal("9.1.0.0;http://web.example/cylavik-web/cic.zip", StartMod.myMainForm.CheckForUpdate())

        ' Only the cylavik line (cic.zip) counts.
        File.WriteAllText(Path.Combine(web, "ci-web-info.txt"), "9.1.0.0;http://web.example/cylavik-web/cit.zip")
        ' A line for cit.zip alone gives an empty string, whatever its version.
        Assert.Equal(String.Empty, StartMod.myMainForm.CheckForUpdate())
    End Sub

    <Fact>
    Public Sub Ribbon_UnicodeAutoAndRtfTxtAutoAreStoredInElraVelXml()
        Dim ini As String = Path.Combine(dir, "ElraVel.xml")
        Dim oldIni As String = modManagerXML.IniManagerFile
        ' The settings file is pointed into the case folder, and Finally restores the old path so
        ' later cases read their usual file.
        modManagerXML.IniManagerFile = ini
        Try
            Dim m = StartMod.myMainForm
            modManagerXML.INI_ManagerUnicodeAuto = True
            m.cbUnicodeAuto.Checked = False
            ' The ribbon's command handler is called with the Unicode auto command, whose state is
            ' now unchecked.
            CallPrivate(m, "Ribbon1_CommandClick", m.Ribbon1, New Janus.Windows.Ribbon.CommandEventArgs(m.cbUnicodeAuto))
            m.cbRtfTxtAuto.Checked = True
            CallPrivate(m, "cbRtfTxtAuto_Click", m.cbRtfTxtAuto, New Janus.Windows.Ribbon.CommandEventArgs(m.cbRtfTxtAuto))
            ' The values in memory are set against what was stored, so reading the file back shows
            ' it holds the stored values.
            modManagerXML.INI_ManagerUnicodeAuto = True
            modManagerXML.INI_ManagerRTFTextAuto = False
            modManagerXML.XMLManagerReader(ini)
            Assert.False(modManagerXML.INI_ManagerUnicodeAuto)
            Assert.True(modManagerXML.INI_ManagerRTFTextAuto)
        Finally
            modManagerXML.IniManagerFile = oldIni
            modManagerXML.INI_ManagerRTFTextAuto = False
        End Try
    End Sub

    <Fact>
    Public Sub Language_SwitchIsStoredAsStartupLanguage()
        Dim ini As String = Path.Combine(dir, "ElraVel.xml")
        Dim oldIni As String = modManagerXML.IniManagerFile
        Dim oldPath As String = StartMod.PathForOpen
        modManagerXML.IniManagerFile = ini
        StartMod.PathForOpen = dir & Path.DirectorySeparatorChar
        Try
            ' The handler is called with no sender; switching to German writes "de-base.xml" into
            ' PathForOpen and relabels the window.
            CallPrivate(StartMod.myMainForm, "uibGerman_Click", Nothing, EventArgs.Empty)
            Assert.Equal("de", StartMod.gSettings.UserLanguage)
            Assert.Equal("Beenden", StartMod.myMainForm.bcExit.Text)
            Assert.True(File.Exists(Path.Combine(dir, "de-base.xml")))
            ' Cleared before the file is read, so the German value can only come from the file.
            modManagerXML.INI_ManagerStartUp_Language = String.Empty
            modManagerXML.XMLManagerReader(ini)
            Assert.Equal("de", modManagerXML.INI_ManagerStartUp_Language)

            CallPrivate(StartMod.myMainForm, "uibEnglish_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Exit", StartMod.myMainForm.bcExit.Text)

            ' A further language: its texts come from its own file.
            File.WriteAllText(Path.Combine(dir, "fr-base.xml"), "<language><MsgError>Erreur</MsgError></language>")
            StartMod.myMainForm.cboLanguages.Text = "fr"
            ' The language is taken from the combo's text; accepting stores it as startup language
            ' and loads its texts into StartMod.clr under "fr".
            CallPrivate(StartMod.myMainForm, "uibAcceptOther_Click", Nothing, EventArgs.Empty)
            modManagerXML.XMLManagerReader(ini)
            Assert.Equal("fr", modManagerXML.INI_ManagerStartUp_Language)
            Assert.Equal("Erreur", StartMod.clr("fr").ReturnLngString(clsLanguageStringContainer.LngString.MsgError))
        Finally
            modManagerXML.IniManagerFile = oldIni
            StartMod.PathForOpen = oldPath
            ' The language is set back to English for the cases that follow.
            StartMod.gSettings.UserLanguage = "en"
        End Try
    End Sub

End Class
