' Stands in for Microsoft.VisualBasic.Interaction.Shell of the Visual Basic run-time, which starts
' nothing under Mono when the path holds backslashes. A part that calls Shell links this file, so
' the module lands in the part's root namespace and its unqualified Shell calls bind here.
Imports System.Diagnostics
Imports System.IO
Imports System.Collections.Generic
Imports Microsoft.VisualBasic

Module modShell

    ''' <summary>
    ''' Runs the program named at the start of PathName with the rest of PathName as its arguments,
    ''' as the run-time's Shell does, and returns the new process's id. With Wait the call waits up
    ''' to Timeout milliseconds (-1: no limit) and returns 0 when the program ended in that time.
    ''' The program path is turned into this machine's form (backslashes become slashes); a managed
    ''' .exe is started through mono. A program that is not found raises FileNotFoundException.
    ''' </summary>
    Public Function Shell(PathName As String, Optional Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional Wait As Boolean = False, Optional Timeout As Integer = -1) As Integer
        If String.IsNullOrEmpty(PathName) OrElse PathName.Trim = String.Empty Then
            Throw New ArgumentException("Argument 'PathName' is not valid.", "PathName")
        End If

        Dim commandLine As String = PathName.Trim
        Dim program As String = Nothing
        Dim rest As String = String.Empty

        If commandLine.StartsWith("""") Then
            ' A quoted program name ends at the next quote.
            Dim closing As Integer = commandLine.IndexOf(""""c, 1)
            If closing < 0 Then closing = commandLine.Length
            program = FindProgram(commandLine.Substring(1, closing - 1))
            If closing < commandLine.Length Then rest = commandLine.Substring(closing + 1)
        Else
            ' An unquoted name with spaces is guessed as Windows does: the shortest part before a
            ' space that names a program wins, else the part before the first space is taken.
            Dim pos As Integer = commandLine.IndexOf(" "c)
            While pos > 0 AndAlso program Is Nothing
                program = FindProgram(commandLine.Substring(0, pos))
                If program IsNot Nothing Then rest = commandLine.Substring(pos + 1)
                pos = commandLine.IndexOf(" "c, pos + 1)
            End While
            If program Is Nothing Then
                pos = commandLine.IndexOf(" "c)
                If pos < 0 Then
                    program = FindProgram(commandLine)
                Else
                    program = FindProgram(commandLine.Substring(0, pos))
                    rest = commandLine.Substring(pos + 1)
                End If
            End If
        End If

        If program Is Nothing Then
            Throw New FileNotFoundException("File not found.", commandLine)
        End If

        Dim arguments As List(Of String) = SplitArguments(rest)
        Dim info As New ProcessStartInfo()
        info.UseShellExecute = False
        info.WorkingDirectory = Directory.GetCurrentDirectory()
        If IsManaged(program) Then
            info.FileName = "mono"
            arguments.Insert(0, program)
        Else
            info.FileName = program
        End If
        info.Arguments = JoinArguments(arguments)

        Select Case Style
            Case AppWinStyle.Hide
                info.WindowStyle = ProcessWindowStyle.Hidden
            Case AppWinStyle.MinimizedFocus, AppWinStyle.MinimizedNoFocus
                info.WindowStyle = ProcessWindowStyle.Minimized
            Case AppWinStyle.MaximizedFocus
                info.WindowStyle = ProcessWindowStyle.Maximized
            Case Else
                info.WindowStyle = ProcessWindowStyle.Normal
        End Select

        Dim started As Process = Process.Start(info)
        Dim id As Integer = started.Id
        If Wait Then
            If started.WaitForExit(Timeout) Then
                Return 0
            End If
        End If
        Return id
    End Function

    ''' <summary>
    ''' The full path of the program named by name (backslashes taken as slashes), looked up like
    ''' Windows does: as given, with ".exe" added, then in the folders of PATH. Nothing when none
    ''' exists.
    ''' </summary>
    Private Function FindProgram(name As String) As String
        Dim candidate As String = ToLocalPath(name.Trim)
        If candidate = String.Empty Then Return Nothing
        Dim tries As New List(Of String)
        tries.Add(candidate)
        If Not candidate.ToLower.EndsWith(".exe") Then tries.Add(candidate & ".exe")
        If Not candidate.Contains("/") Then
            Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
            If searchPath IsNot Nothing Then
                For Each folder As String In searchPath.Split(Path.PathSeparator)
                    If folder <> String.Empty Then
                        tries.Add(Path.Combine(folder, candidate))
                    End If
                Next
            End If
        End If
        For Each t As String In tries
            If File.Exists(t) Then Return Path.GetFullPath(t)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A drive-less Windows path in this machine's form: backslashes become slashes.
    ''' </summary>
    Private Function ToLocalPath(p As String) As String
        Return p.Replace("\"c, "/"c)
    End Function

    ''' <summary>
    ''' Splits the argument part of a command line the way a Windows program reads it: blanks
    ''' separate, quotes group and are dropped, a backslash before a quote makes it literal. An
    ''' argument that starts with an existing folder of this machine followed by a backslash is a
    ''' path and gets slashes.
    ''' </summary>
    Private Function SplitArguments(text As String) As List(Of String)
        Dim result As New List(Of String)
        Dim current As New System.Text.StringBuilder
        Dim inQuotes As Boolean = False
        Dim hasArgument As Boolean = False
        Dim i As Integer = 0
        While i < text.Length
            Dim c As Char = text(i)
            If c = "\"c Then
                Dim slashes As Integer = 0
                While i < text.Length AndAlso text(i) = "\"c
                    slashes += 1
                    i += 1
                End While
                If i < text.Length AndAlso text(i) = """"c Then
                    current.Append("\"c, slashes \ 2)
                    If slashes Mod 2 = 1 Then
                        current.Append(""""c)
                        i += 1
                    End If
                Else
                    current.Append("\"c, slashes)
                End If
                hasArgument = True
                Continue While
            ElseIf c = """"c Then
                inQuotes = Not inQuotes
                hasArgument = True
            ElseIf (c = " "c OrElse c = ControlChars.Tab) AndAlso Not inQuotes Then
                If hasArgument Then
                    result.Add(current.ToString)
                    current.Clear()
                    hasArgument = False
                End If
            Else
                current.Append(c)
                hasArgument = True
            End If
            i += 1
        End While
        If hasArgument Then result.Add(current.ToString)

        For n As Integer = 0 To result.Count - 1
            Dim slash As Integer = result(n).IndexOf("\"c)
            If slash > 0 AndAlso Directory.Exists(ToLocalPath(result(n).Substring(0, slash))) Then
                result(n) = ToLocalPath(result(n))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Joins arguments into one text that Mono's process start splits back into the same list:
    ''' each one in double quotes, with backslash, quote, dollar and backquote escaped.
    ''' </summary>
    Private Function JoinArguments(arguments As List(Of String)) As String
        Dim parts As New List(Of String)
        For Each a As String In arguments
            Dim escaped As String = a.Replace("\", "\\").Replace("""", "\""").Replace("$", "\$").Replace("`", "\`")
            parts.Add("""" & escaped & """")
        Next
        Return String.Join(" ", parts)
    End Function

    ''' <summary>
    ''' True when the file is a .NET assembly, which this machine runs through mono.
    ''' </summary>
    Private Function IsManaged(program As String) As Boolean
        If Not program.ToLower.EndsWith(".exe") Then Return False
        Try
            System.Reflection.AssemblyName.GetAssemblyName(program)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
