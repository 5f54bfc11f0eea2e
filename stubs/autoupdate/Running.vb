' Part of the updaters' stand-ins (stubs/autoupdate, stubs/cylavik-ews-update): how they wait until the
' program they replace has ended.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading

Module Running

    ''' <summary>
    ''' Returns once no process runs the program (see Runs).
    ''' </summary>
    Public Sub WaitUntilEnded(ByVal program As String)
        Do While Runs(program)
            Thread.Sleep(200)
        Loop
    End Sub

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
