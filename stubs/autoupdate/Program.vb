' Stands in for autoupdate.exe, the updater that ci-web's self-update starts (004 frmMain.vb) and that
' 002's "Create CI-Web" packs into ciw.zip beside ci-web.exe; the maker's updater can't be had. Started
' as autoupdate.exe "<dir>\webupdate" "<dir>" "<dir>\ci-web.exe": once the ci-web process has ended,
' it copies the files of the first folder into the second, then starts the third.
Imports System.Diagnostics
Imports System.IO

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length < 3 Then Return 1
        WaitUntilEnded(args(2))
        For Each f As String In Directory.GetFiles(args(0))
            File.Copy(f, Path.Combine(args(1), Path.GetFileName(f)), True)
        Next
        Process.Start(args(2))
        Return 0
    End Function
End Module
