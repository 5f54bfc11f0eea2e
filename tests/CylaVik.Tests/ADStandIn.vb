Imports System.Diagnostics
Imports System.IO
Imports Xunit

' Brings up the Active Directory stand-in (stubs/ActiveDirectory/ad-standin.sh: slapd behind 127.0.0.1:389,
' domain corp.example, seed data of seed.ldif) for the tests of the "AD" collection. If it already ran
' (started by .ci/run) it is left running afterwards; otherwise it is stopped again.
Public Class ADStandIn
    Implements IDisposable

    Public Const BaseDN As String = "DC=corp,DC=example"
    Public Const AdminDN As String = "CN=svc-signature,CN=Users,DC=corp,DC=example"
    Public Const AdminPassword As String = "Service123!"
    Public Const UserPassword As String = "Passw0rd!"

    Private ReadOnly ranBefore As Boolean

    Public Sub New()
        ranBefore = Answers()
        If Not ranBefore Then
            Dim rc = Script("start")
            If rc <> 0 Then Throw New InvalidOperationException("AD stand-in did not start (" & rc & ")")
        End If
    End Sub

    ' Whether something answers on the stand-in's port (127.0.0.1:389).
    Private Shared Function Answers() As Boolean
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", 389)
                Return True
            End Using
        Catch ex As Net.Sockets.SocketException
            Return False
        End Try
    End Function

    Public Shared Function RootFolder() As String
        Dim dir = Path.GetDirectoryName(GetType(ADStandIn).Assembly.Location)
        While dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(dir, "stubs", "ActiveDirectory", "ad-standin.sh"))
            dir = Path.GetDirectoryName(dir)
        End While
        Return dir
    End Function

    Private Shared Function Script(command As String) As Integer
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(RootFolder(), "stubs", "ActiveDirectory", "ad-standin.sh") & """ " & command)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not ranBefore Then Script("stop")
    End Sub

    ' Runs the program of psi (one minute at most) and returns its exit code. Mono's LDAP library
    ' (Novell.Directory.Ldap under System.DirectoryServices) now and then throws from its reader thread or a
    ' connection's finalizer when a connection closes, which ends the process: the program's config in the
    ' run's folder gets Mono's legacyUnhandledExceptionPolicy, under which such an exception ends that
    ' thread only. The library may then block the runtime's finalizers at exit, or Mono aborts (exit code
    ' 134, seen once in five runs of the assembly): a run that does not end is stopped, and such a run is
    ' started again (three runs at most), after beforeRetry.
    Public Shared Function RunProgram(psi As ProcessStartInfo, Optional beforeRetry As Action = Nothing) As Integer
        Dim program = psi.Arguments.Split(" "c)(0)
        Dim config = Path.Combine(psi.WorkingDirectory, program & ".config")
        If File.Exists(config) AndAlso Not File.ReadAllText(config).Contains("legacyUnhandledExceptionPolicy") Then
            File.WriteAllText(config, File.ReadAllText(config).Replace("<runtime>", "<runtime><legacyUnhandledExceptionPolicy enabled=""1"" />"))
        End If
        For attempt = 1 To 3
            Using p = Process.Start(psi)
                p.BeginOutputReadLine()
                p.BeginErrorReadLine()
                If p.WaitForExit(60000) Then
                    p.WaitForExit()
                    If p.ExitCode <> 134 Then Return p.ExitCode
                Else
                    p.Kill()
                End If
            End Using
            If beforeRetry IsNot Nothing Then beforeRetry()
        Next
        Assert.True(False, program & " did not end")
        Return -1
    End Function
End Class

' Not run beside other test classes: the runs here share the directory and the program's module state.
<CollectionDefinition("AD", DisableParallelization:=True)>
Public Class ADCollection
    Implements ICollectionFixture(Of ADStandIn)
End Class
