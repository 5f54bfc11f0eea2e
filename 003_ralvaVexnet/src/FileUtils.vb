' Wraps common System.IO file calls in a retry loop, so a failing call is tried again after
' growing pauses before its exception is passed on to the caller. Each public wrapper hands a
' lambda, an attempt budget, a starting delay and an increment to AttemptsFunction or AttemptsSub,
' and both helpers share the same counting rules. A FileNotFoundException is handled apart from
' other errors and gets one short retry only. The private constructor leaves the class usable only
' through its shared members.
Imports System.IO
Imports System.Threading

Imports System.Security.Cryptography
Imports System.Text
Imports System.Management

Public Class FileUtils
    ''' <summary>
    ''' Only the two-argument OpenText takes this lock, so it serialises those reads against each
    ''' other but not against the retrying wrappers.
    ''' </summary>
    Private Shared obj As New Object

    Private Sub New()

    End Sub

    Public Shared Function OpenRead(path As String) As FileStream
        Return AttemptsFunction(Of FileStream)(Function() File.OpenRead(path), 5, TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(1))
    End Function

    Public Shared Function ReadAllLines(path As String) As String()
        Return AttemptsFunction(Of String())(Function() File.ReadAllLines(path), 5, TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(1))
    End Function

    Public Shared Function OpenText(path As String) As StreamReader
        Return AttemptsFunction(Of StreamReader)(Function() File.OpenText(path), 5, TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(1))
    End Function

    ''' <summary>
    ''' Reads the whole file once under the lock, with no retry. Any failure returns String.Empty,
    ''' which a caller cannot tell apart from an empty file.
    ''' </summary>
    Public Shared Function OpenText(path As String, s As String) As String
        SyncLock obj
            Try
                Using objReader As StreamReader = File.OpenText(path)
                    Return objReader.ReadToEnd()
                End Using
            Catch caught As Exception
                Return String.Empty
            End Try
        End SyncLock
    End Function

    Public Shared Function CreateText(path As String) As StreamWriter
        Return AttemptsFunction(Of StreamWriter)(Function() File.CreateText(path), 5, TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(1))
    End Function

    Public Shared Function ReadAllText(path As String) As String
        ' These wrappers start at 1 second instead of 5, so five ordinary failures pause for 1, 2,
        ' 3, 4 and 5 seconds before the sixth failure throws.
        Return AttemptsFunction(Of String)(Function() File.ReadAllText(path), 5, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
    End Function

    Public Shared Function ReadAllText(path As String, encoding As Encoding) As String
        Return AttemptsFunction(Of String)(Function() File.ReadAllText(path, encoding), 5, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
    End Function

    Public Shared Sub WriteAllText(path As String, contents As String, encoding As Encoding)
        AttemptsSub(Sub() File.WriteAllText(path, contents, encoding), 5, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
    End Sub

    Public Shared Sub Delete(path As String)
        AttemptsSub(Sub() File.Delete(path), 5, TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(1))
    End Sub

    ''' <summary>
    ''' An attempts value of 0 or less gives a single try, because the first failure drops the count
    ''' below zero and rethrows.
    ''' </summary>
    Public Shared Sub Delete(path As String, attempts As Integer, delaySeconds As Integer, incrementSeconds As Integer)
        AttemptsSub(Sub() File.Delete(path), attempts, TimeSpan.FromSeconds(delaySeconds), TimeSpan.FromSeconds(incrementSeconds))
    End Sub

    ''' <summary>
    ''' Example with attempts 5, delay 5s and increment 1s: repeated ordinary failures sleep 5, 6,
    ''' 7, 8 and 9 seconds, and the sixth failure rethrows. That is six calls and 35 seconds of
    ''' waiting in total.
    ''' </summary>
    Private Shared Function AttemptsFunction(Of T)(proc As Func(Of T), attempts As Integer, delay As TimeSpan, delayIncrement As TimeSpan) As T
        While True
            Try
                Return proc.Invoke()
            Catch caught As FileNotFoundException

                attempts -= 1
                If attempts < 0 Then
                    Throw
                End If
                ' Forcing the budget to 0 makes the next failure of any kind rethrow. A missing
                ' file therefore gets exactly one more try, after a fixed 2 second pause, however
                ' many attempts were left.
                attempts = 0
                delay = TimeSpan.FromSeconds(2)
                Thread.Sleep(delay)
            Catch caught As Exception
                attempts -= 1
                If attempts < 0 Then
                    Throw
                End If

                Thread.Sleep(delay)
                delay += delayIncrement
            End Try
        End While
    End Function

    Private Shared Sub AttemptsSub(proc As Action, attempts As Integer, delay As TimeSpan, delayIncrement As TimeSpan)
        While True
            Try
                proc.Invoke()
                ' The loop needs an explicit exit on success because, unlike the Function version,
                ' there is no Return value to leave it with.
                Exit While
            Catch caught As FileNotFoundException
                attempts -= 1
                If attempts < 0 Then
                    Throw
                End If
                attempts = 0
                delay = TimeSpan.FromSeconds(2)
                Thread.Sleep(delay)
            Catch caught As Exception
                attempts -= 1
                If attempts < 0 Then
                    Throw
                End If

                Thread.Sleep(delay)
                delay += delayIncrement
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Each character that Path.GetInvalidFileNameChars reports becomes an underscore, so on
    ''' Windows "a:b?.txt" becomes "a_b_.txt". The length is kept.
    ''' </summary>
    Friend Shared Function SafeFilename(filename As String) As String
        For Each c As Char In Path.GetInvalidFileNameChars()
            filename = filename.Replace(c.ToString(), "_")
        Next
        Return filename
    End Function
End Class
