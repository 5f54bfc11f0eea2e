' Stands in for autoupdate.exe, the updater that ci-web's self-update starts (004 frmMain.vb) and that
' 002's "Create CI-Web" packs into ciw.zip beside ci-web.exe; the maker's updater can't be had. Started
' as autoupdate.exe "<dir>\webupdate" "<dir>" "<dir>\ci-web.exe": once the ci-web process has ended,
' it copies the files of the first folder into the second, then starts the third.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length < 3 Then Return 1
        Do While Runs(args(2))
            Thread.Sleep(200)
        Loop
        For Each f As String In Directory.GetFiles(args(0))
            File.Copy(f, Path.Combine(args(1), Path.GetFileName(f)), True)
        Next
        Process.Start(args(2))
        Return 0
    End Function

    ''' <summary>
    ''' True while a process other than this one runs the program: found by its name, or, under Mono,
    ''' where every managed program's process bears mono's name, by the program on its command line.
    ''' </summary>
    Private Function Runs(ByVal program As String) As Boolean
        If Process.GetProcessesByName(Path.GetFileNameWithoutExtension(program)).Length > 0 Then Return True
        If Not Directory.Exists("/proc") Then Return False
        Dim own As String = Process.GetCurrentProcess().Id.ToString()
        For Each d As String In Directory.GetDirectories("/proc")
            ' Process folders only (not /proc/self), and not this process's own.
            If Path.GetFileName(d) = own OrElse Not IsNumeric(Path.GetFileName(d)) Then Continue For
            Try
                For Each word As String In File.ReadAllText(Path.Combine(d, "cmdline")).Split(ChrW(0))
                    If String.Equals(Path.GetFileName(word), Path.GetFileName(program), StringComparison.OrdinalIgnoreCase) Then Return True
                Next
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function
End Module
