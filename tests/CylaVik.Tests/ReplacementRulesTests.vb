Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports ralvaVex.net
Imports Xunit

' The rules the signature jobs rest on, called as the program calls them: the replacements of
' clsReplacements (variables, by group, by date), the {##name} blocks of __intern files, and the other-users
' list as frm_OUsersEdit keeps it and Main reads it. They touch the module state of garbeLor, so they run
' alone (not beside the other test classes that set it).
<Collection("CylaVikModule")>
Public Class ReplacementRulesTests
    Implements IDisposable

    ''' <summary>
    ''' Temporary folder of one test. The constructor gives each instance a GUID-named folder, and
    ''' Dispose removes it again.
    ''' </summary>
    Private ReadOnly dir As String

    Public Sub New()
        ' Runs before each test, so every test gets a new folder and freshly loaded settings.
        dir = Path.Combine(Path.GetTempPath(), "cvrules_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Reloading CylaVik.xml from beside the test assembly resets the rule lists that the
        ' ByGroup, ByIp and ByDate tests append to. Without it, rules added by one test would
        ' still apply in the next.
        garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(Path.GetDirectoryName(GetType(ReplacementRulesTests).Assembly.Location), "CylaVik.xml"))
        garbeLor.DebugMode = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The folder is deleted with all its contents. Any exception is swallowed, so a failed
            ' cleanup never fails a test.
            Directory.Delete(dir, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' First sample user: mail, department and company are filled, the DN holds OU=Sales, and the
    ''' only group is G-Vertrieb. The Variables and ByGroup assertions depend on exactly these
    ''' fields.
    ''' </summary>
    Private Shared Function Anna() As CIUser
        Dim u As New CIUser With {.sAMAccountName = "anna", .givenName = "Anna", .sn = "Berg", .Mail = "anna@corp.example",
                                  .department = "Vertrieb", .company = "Muster GmbH",
                                  .DistinguishedName = "CN=Anna Berg,OU=Sales,OU=Berlin,DC=corp,DC=example"}
        u.MemberOf.Add("G-Vertrieb")
        Return u
    End Function

    ''' <summary>
    ''' Second sample user: no company, OU=IT in the DN, and group G-Technik. With these, every
    ''' group or OU rule that matches the first user misses this one, and the reverse.
    ''' </summary>
    Private Shared Function Ben() As CIUser
        Dim u As New CIUser With {.sAMAccountName = "ben", .givenName = "Ben", .sn = "Kurz", .Mail = "ben@corp.example",
                                  .department = "Technik", .DistinguishedName = "CN=Ben Kurz,OU=IT,OU=Hamburg,DC=corp,DC=example"}
        u.MemberOf.Add("G-Technik")
        Return u
    End Function

    <Fact>
    Public Sub Variables_AreFilledFromTheUser()
        ' Each @@ token is replaced by the matching field in place, with the surrounding text and
        ' punctuation kept. @@mail is filled from the Mail property.
        Dim text = clsReplacements.ReplaceTxTVariable("@@givenName @@sn <@@mail>, @@department, @@company", Anna(), garbeLor.mySettings)
        Assert.Equal("Anna Berg <anna@corp.example>, Vertrieb, Muster GmbH", text)
    End Sub

    <Fact>
    Public Sub Variables_FilledSubFieldsOfXDataStayInTheText()
        Dim u As CIUser = Anna()
        ' Slot 2 of the user's indexer holds a ";"-separated value. ##xData2x0 takes the part
        ' before the ";" and ##xData2x1 the part after it; here that is "Wien" and "1010".
        u(2) = "Wien;1010"
        Dim text = clsReplacements.ReplaceTxTVariable("Ort: ##xData2x0" & vbCrLf & "PLZ: ##xData2x1" & vbCrLf & "Ende", u, garbeLor.mySettings)
        Assert.Equal("Ort: Wien" & vbCrLf & "PLZ: 1010" & vbCrLf & "Ende", text)
    End Sub

    <Fact>
    Public Sub Variables_EmptyOneOnTheLastLineRemovesOnlyThatLine()
        Dim text = clsReplacements.ReplaceInTXT("Anna" & vbCrLf & "Fax ##fax" & vbCrLf & "Berg" & vbCrLf & "Mobil ##fax", "##fax")
        Assert.Equal("Anna" & vbCrLf & "Berg", text)
    End Sub

    <Fact>
    Public Sub ByGroup_MembersGetTheFirstTextOthersTheSecond()
        ' Rule form: condition;placeholder;text if matched;text otherwise. A bare name is tested
        ' against MemberOf, and $oub=IT against the OU part of the DN. So the first user gets
        ' "Team Vertrieb" and "Zentrale", while the second gets "Team" and "IT Hamburg".
        garbeLor.mySettings.INI_3_DefReplaceByMemberOrOU.Add("G-Vertrieb;[[team]];Team Vertrieb;Team")
        garbeLor.mySettings.INI_3_DefReplaceByMemberOrOU.Add("$oub=IT;[[ort]];IT Hamburg;Zentrale")
        Assert.Equal("Team Vertrieb / Zentrale", clsReplacements.ReplaceByMemberOrOU("[[team]] / [[ort]]", Anna(), garbeLor.mySettings))
        Assert.Equal("Team / IT Hamburg", clsReplacements.ReplaceByMemberOrOU("[[team]] / [[ort]]", Ben(), garbeLor.mySettings))
    End Sub

    <Fact>
    Public Sub ByIp_AnAddressOfThisMachineMatchesWithAndWithoutAWildcard()
        ' Takes the first IPv4 address of this host. First throws if the host has none, which
        ' fails the test before any rule is added.
        Dim ip = Net.Dns.GetHostEntry(Net.Dns.GetHostName()).AddressList.First(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork).ToString()
        garbeLor.mySettings.INI_3_DefReplaceByMemberOrOU.Add("$ip=" & ip & ";[[netz]];Intern;Extern")
        ' The wildcard rule keeps only the first octet and appends ".*". Both this rule and the
        ' exact one must match the same host for the result to read "Intern / Büro".
        garbeLor.mySettings.INI_3_DefReplaceByMemberOrOU.Add("$ip=" & ip.Split("."c)(0) & ".*;[[ort]];Büro;Unterwegs")
        Assert.Equal("Intern / Büro", clsReplacements.ReplaceByMemberOrOU("[[netz]] / [[ort]]", Anna(), garbeLor.mySettings))
    End Sub

    <Fact>
    Public Sub ByDate_InsideTheRangeAndOutside()
        Dim culture = Thread.CurrentThread.CurrentCulture
        ' Rules and the passed date are written day.month.year, so the thread culture is switched
        ' to de-DE for the calls. The Finally block restores the original culture for the tests
        ' that follow.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            ' Date rules carry a range, a placeholder, an in-range text, an out-of-range text and
            ' an optional last condition. The first rule has no condition. The second is limited
            ' to $user=ben and has an empty out-of-range text.
            garbeLor.mySettings.INI_5_DefReplaceByDate.Add("Every;Day;24Hours;01.12.2026-24.12.2026;[[gruss]];Frohe Weihnachten;Viele Grüße;")
            garbeLor.mySettings.INI_5_DefReplaceByDate.Add("Every;Day;24Hours;01.12.2026-31.12.2026;[[team]];Technik im Advent;;$user=ben")
            ' The date lies inside the first range, so its first text is used. The second rule's
            ' condition does not hold for this user, so [[team]] stays in the text as it is, not
            ' even replaced by the empty out-of-range text.
            Assert.Equal("Frohe Weihnachten [[team]]", clsReplacements.ReplaceByDate("[[gruss]] [[team]]", "24.12.2026", Anna(), garbeLor.mySettings))
            ' The date is after the end of the first range, so the placeholder gets the rule's
            ' second text instead.
            Assert.Equal("Viele Grüße [[team]]", clsReplacements.ReplaceByDate("[[gruss]] [[team]]", "27.12.2026", Anna(), garbeLor.mySettings))
            ' For the user the second rule names, the date lies within the longer range. Both
            ' placeholders are therefore filled.
            Assert.Equal("Viele Grüße Technik im Advent", clsReplacements.ReplaceByDate("[[gruss]] [[team]]", "27.12.2026", Ben(), garbeLor.mySettings))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Blocks_ComeFromTheInternFileOfTheSignatureFolder()
        ' SpecialVariables looks for __intern.<type> in PathForSave, so the lookup points at this
        ' test's folder.
        garbeLor.PathForSave = dir
        ' A block runs from {##name} to {end ##name}. Only the text between the markers replaces
        ' the placeholder, and the surrounding html tags are not copied.
        File.WriteAllText(Path.Combine(dir, "__intern.htm"), "<html>{##disclaimer}<i>Vertraulich</i>{end ##disclaimer}{##gruss}Gruß{end ##gruss}</html>")
        ' Each {##name} placeholder becomes its block's content, and the text around the
        ' placeholders is kept. Trace: "{##disclaimer} - {##gruss}" becomes "<i>Vertraulich</i> -
        ' Gruß".
        Assert.Equal("<p>Anna</p><i>Vertraulich</i> - Gruß", garbeLor.SpecialVariables("<p>Anna</p>{##disclaimer} - {##gruss}", "htm"))
    End Sub

    ' frm_OUsersEdit keeps each user's list of other users as <name>.txt in the share; Main reads the file
    ' of the logged-on user with spaces in the name turned into "-".
    <Fact>
    Public Sub OtherUsers_ListSavedByTheEditorIsTheOneMainReads()
        Dim share = dir & Path.DirectorySeparatorChar
        garbeLor.CurrentUser = New CIUser With {.sAMAccountName = "Anna Berg"}
        ' Not disposed: its Disposed handler hides the config dialog's panel it is shown in.
        Dim editor As New frm_OUsersEdit
        ' Init must return True on the share before any of its lists can be saved or read.
        Assert.True(editor.Init(share, False))
        ' SaveTemplateManager is private, so it is reached through reflection with the list text
        ' and False. The list has two lines, the second carrying a domain prefix.
        GetType(frm_OUsersEdit).GetMethod("SaveTemplateManager", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {"ben" & vbCrLf & "CORP\asmith" & vbCrLf, False})
        Dim readUserFile = GetType(garbeLor).GetMethod("ReadUserFile", BindingFlags.NonPublic Or BindingFlags.Static)
        ' ReadUserFile gets the dashed name, the share and an empty list. It returns one string
        ' array per line of that user's file.
        Dim lists = CType(readUserFile.Invoke(Nothing, {"Anna Berg".Replace(" ", "-"), share, New List(Of String)}), List(Of String()))
        Assert.Equal(2, lists.Count)
        Assert.Contains("/user:ben", lists(0))
        ' The "CORP\" prefix of the second line is gone in the argument, leaving only the account
        ' name after /user:.
        Assert.Contains("/user:asmith", lists(1))
    End Sub

    ' "Select" in frm_OUsersEdit opens the address list; the row chosen there lands in the user's list.
    <Fact>
    Public Sub OtherUsers_AddressListSelectionIsHandedBack()
        ' Only the name matters for this test; no other field is filled.
        garbeLor.CurrentUser = New CIUser With {.sAMAccountName = "anna"}
        Dim editor As New frm_OUsersEdit
        Assert.True(editor.Init(dir & Path.DirectorySeparatorChar, False))
        Dim chosen As Boolean = False
        ' Invoke below does not return while the address list is open. The list is therefore
        ' driven from a WinForms timer, whose Tick runs in the message loop active during that
        ' time.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim list = Application.OpenForms.OfType(Of AdressList)().FirstOrDefault()
                                   ' Ticks before the list appears do nothing. The chosen flag
                                   ' stops a second tick from adding another row while the first
                                   ' click is still being handled.
                                   If list Is Nothing OrElse chosen Then Return
                                   chosen = True
                                   timer.Stop()
                                   ' The row carries the name and, as its first sub-item, the mail
                                   ' address. OK is enabled by hand before the click.
                                   Dim row = list.lvDetails.Items.Add("Max Mustermann")
                                   row.SubItems.Add("mmuster@corp.example")
                                   row.Selected = True
                                   list.bnOK.Enabled = True
                                   list.bnOK.PerformClick()
                               End Sub
        timer.Start()
        GetType(frm_OUsersEdit).GetMethod("SelectOtherUser", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, Nothing)
        ' The timer is disposed only after SelectOtherUser has returned, since its Tick must stay
        ' alive while the list is open.
        timer.Dispose()
        Assert.True(chosen)
        ' Only the mail column of the chosen row is handed back, followed by Environment.NewLine.
        Assert.Equal("mmuster@corp.example" & Environment.NewLine, editor.tbContent.Text)
    End Sub

    ' Adding a name whose entry exists (its file has "-" for the spaces) keeps that entry's list.
    <Fact>
    Public Sub OtherUsers_AddingAnExistingNameKeepsItsList()
        ' The existing list is written as UTF-16 with a byte-order mark. File.ReadAllText below
        ' detects the BOM, so the final assertion compares text, not raw bytes.
        File.WriteAllText(Path.Combine(dir, "Anna-Berg.txt"), "ben", Text.Encoding.Unicode)
        garbeLor.CurrentUser = New CIUser With {.sAMAccountName = "jdoe"}
        Dim editor As New frm_OUsersEdit
        Assert.True(editor.Init(dir & Path.DirectorySeparatorChar, False))
        ' Answering gets "OK" and the spaced name. Its scope ends with the Using block, right
        ' after cmdAdd_Click.
        Using ConfigDialogTests.Answering("OK", "Anna Berg")
            GetType(frm_OUsersEdit).GetMethod("cmdAdd_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {Nothing, EventArgs.Empty})
        End Using
        ' The file of the existing entry still holds its original list and was not replaced by an
        ' empty one.
        Assert.Equal("ben", File.ReadAllText(Path.Combine(dir, "Anna-Berg.txt")))
    End Sub

    ' An entry without its .txt file (any file of the share is listed) shows no list, not the one shown before.
    <Fact>
    Public Sub OtherUsers_EntryWithoutItsTextFileShowsNoList()
        ' Only an .ini file exists for this entry. The entry is still listed, under its file name
        ' without the extension.
        File.WriteAllText(Path.Combine(dir, "aaron.ini"), "[x]")
        garbeLor.CurrentUser = New CIUser With {.sAMAccountName = "jdoe"}
        Dim editor As New frm_OUsersEdit
        Assert.True(editor.Init(dir & Path.DirectorySeparatorChar, False))
        editor.Show()
        ' tbContent is set first, so the last assertion shows the text was cleared rather than
        ' never filled.
        editor.tbContent.Text = "ben"
        editor.ShowSelectedUser()
        ' ShowSelectedUser made the only listed entry current, so CurrentUser changes from jdoe to
        ' the file's base name.
        Assert.Equal("aaron", garbeLor.CurrentUser.sAMAccountName)
        Assert.Equal("", editor.tbContent.Text)
    End Sub

    ' Picking another entry asks to save the edited list; Yes saves it to the entry it was edited for.
    <Fact>
    Public Sub OtherUsers_EditsAreSavedWhenAnotherEntryIsPicked()
        File.WriteAllText(Path.Combine(dir, "anna.txt"), "ben", Text.Encoding.Unicode)
        ' Two entries exist. Items(1) below is the second one, whose list ends up in tbContent.
        File.WriteAllText(Path.Combine(dir, "max.txt"), "jdoe", Text.Encoding.Unicode)
        garbeLor.CurrentUser = New CIUser With {.sAMAccountName = "jdoe"}
        Dim editor As New frm_OUsersEdit
        Assert.True(editor.Init(dir & Path.DirectorySeparatorChar, False))
        editor.Show()
        editor.tbContent.Text = "ben" & vbCrLf & "asmith"
        ' The KeyPress handler is called directly, as typing would call it. This marks the list as
        ' edited before another entry is picked.
        GetType(frm_OUsersEdit).GetMethod("tbContent_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {editor.tbContent, New KeyPressEventArgs("h"c)})
        Using ConfigDialogTests.Answering("Yes")
            ' Selecting the other item raises the save question. Yes writes the edited text to the
            ' entry it was edited for, then loads the newly picked entry's list.
            editor.lvwFiles.Items(1).Selected = True
        End Using
        Assert.Equal("ben" & vbCrLf & "asmith", File.ReadAllText(Path.Combine(dir, "anna.txt")))
        Assert.Equal("jdoe", editor.tbContent.Text)
    End Sub

End Class

''' <summary>
''' Every class marked Collection("CylaVikModule") runs in this one collection, with parallel runs
''' disabled, so no two of them change garbeLor's module state at the same time.
''' </summary>
<CollectionDefinition("CylaVikModule", DisableParallelization:=True)>
Public Class CylaVikModuleCollection
End Class
