' Provides the logging entry points for the program. LogManager hands out ILogger instances from a
' settable factory and falls back to a do-nothing factory when none is set. It also offers helpers
' that format messages and exception chains without throwing. NullLogger ignores most calls, yet
' its interface Debug methods still write to the event log while garbeLor.DebugMode is on. Log is
' a shared front end that forwards straight to the event log writers and uses no factory at all.
Imports System.Text

Friend Class LogManager
    Private Shared _logFactory As ILogFactory

    ''' <summary>
    ''' A ParamArray call with no arguments passes an empty array, not Nothing, so
    ''' SafeFormat("plain") still goes through String.Format. SafeFormat("{0} {1}", "x") fails there
    ''' and returns "{0} {1} [clf]" instead of throwing.
    ''' </summary>
    Public Shared Function SafeFormat(format As String, ParamArray args() As Object) As String
        If args Is Nothing Then
            Return format
        Else
            Dim s As String = format
            Try
                s = String.Format(format, args)
            Catch ex As Exception
                s += " [clf]"
            End Try
            Return s
        End If
    End Function

    ''' <summary>
    ''' Walks the InnerException chain and indents each level by two more spaces, so an outer
    ''' exception prints at column 0 and its inner one at column 2. Passing includeInnerException
    ''' False stops after the outermost exception.
    ''' </summary>
    Public Shared Function FormatExceptionString(ex As Exception, Optional includeInnerException As Boolean = True, Optional includeStackTrace As Boolean = True, Optional includeSource As Boolean = True) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim level As Integer = 0

        While (Not ex Is Nothing)
            Dim indent As String = String.Empty.PadRight(level)
            sb.AppendLine(indent & String.Format("*** Exception Information ***", ex.[GetType]()))
            sb.AppendLine(indent & String.Format("{0}", ex.[GetType]()))
            sb.AppendLine(indent & String.Format("Message     : {0}", ex.Message))

            If includeSource Then

                sb.AppendLine(indent & String.Format("Source      : {0}", ex.Source))
            End If

            If includeStackTrace Then

                sb.AppendLine(indent & String.Format("Stack trace : {0}", ex.StackTrace))
            End If

            If Not (ex.Data Is Nothing) AndAlso (ex.Data.Count > 0) Then

                sb.AppendLine(indent & String.Format("Exception data:"))
                Dim enumerator As Collections.IDictionaryEnumerator = ex.Data.GetEnumerator()

                Do While enumerator.MoveNext()
                    Dim item As Collections.DictionaryEntry = enumerator.Entry
                    sb.AppendLine(indent & String.Format(" Name: {0}. Value: {1}.", item.Key, item.Value))
                Loop
            End If

            ' The level is raised before the inner-exception check, so it only matters when the
            ' loop goes on to the next exception.
            level += 2

            If Not includeInnerException Then
                Exit While
            End If

            ex = ex.InnerException
        End While

        Return sb.ToString()
    End Function

    Public Shared Function GetLogger(typeName As String) As ILogger
        Return LogManager.LogFactory.GetLogger(typeName)
    End Function

    Public Shared Function GetLogger(type As Type) As ILogger
        Return LogManager.LogFactory.GetLogger(type)
    End Function

    Public Shared Property LogFactory As ILogFactory
        Set(value As ILogFactory)
            _logFactory = value
        End Set
        Get
            ' A new NullLoggerFactory is made on every get while nothing is set. Assigning Nothing
            ' later reverts to this fallback.
            If _logFactory Is Nothing Then
                Return New NullLoggerFactory()
            Else
                Return _logFactory
            End If
        End Get
    End Property
End Class

Friend Class NullLoggerFactory
    Implements ILogFactory

    Public Function GetLogger(typeName As String) As ILogger Implements ILogFactory.GetLogger
        Return New NullLogger()
    End Function

    Public Function GetLogger(type As Type) As ILogger Implements ILogFactory.GetLogger
        Return New NullLogger()
    End Function
End Class

Friend Class NullLogger
    Implements ILogger
    Public Sub LogMessage(level As LogLevel, exception As Exception, format As String, ParamArray args() As Object)
        ' null implementation
    End Sub

    Public Shared Instance As NullLogger = New NullLogger()

    ''' <summary>
    ''' Reached through ILogger.Debug with an event type. It writes only when garbeLor.DebugMode is
    ''' on.
    ''' </summary>
    Public Sub Debug1(msg As String, EventType As EventLogEntryType)
        If Not garbeLor.DebugMode Then Exit Sub
        WriteToEventLog(msg, EventType)
    End Sub

    Private Sub ILogger_Debug(msg As String, EventType As EventLogEntryType) Implements ILogger.Debug
        Debug1(msg, EventType)
    End Sub

    Public Sub SetVariable(variableName As String, variableValue As Object) Implements ILogger.SetVariable
        ' null implementation
    End Sub

    ''' <summary>
    ''' This overload is not bound to the interface and writes nothing. A caller holding a
    ''' NullLogger directly gets different behaviour here than a caller going through ILogger.
    ''' </summary>
    Public Sub Debug(msg As String, EventType As EventLogEntryType)
        ' null implementation
    End Sub

    ''' <summary>
    ''' Unlike the other members, this one logs: it writes an Information entry when
    ''' garbeLor.DebugMode is on.
    ''' </summary>
    Public Sub Debug(msg As String) Implements ILogger.Debug
        Dim EventType As EventLogEntryType = EventLogEntryType.Information
        If Not garbeLor.DebugMode Then Exit Sub

        WriteToEventLog(msg, EventType)
    End Sub

    Public Sub Trace(msg As String) Implements ILogger.Trace
        ' null implementation
    End Sub

    Public Sub [Error](msg As String) Implements ILogger.Error
        ' null implementation
    End Sub

    Public Function EnterVariableScope(variableName As String, variableValue As Object) As ILogVariableScope Implements ILogger.EnterVariableScope
        ' null implementation
        Return New NullLoggerVariableScope()
    End Function

    ''' <summary>
    ''' Returns String.Empty rather than Nothing, so a caller can use the result as a string without
    ''' a null check.
    ''' </summary>
    Public Function GetVariable(variableName As String) As Object Implements ILogger.GetVariable
        ' null implementation
        Return String.Empty
    End Function
End Class

Public Class Log
    ''' <summary>
    ''' Warning and Error keep their type, and every other EventLogEntryType, such as SuccessAudit,
    ''' is written as Information. DebugMode is not checked here.
    ''' </summary>
    Public Shared Sub Debug(msg As String, EventType As EventLogEntryType)
        If EventType = EventLogEntryType.Warning Then
            WriteToEventLog(msg, EventLogEntryType.Warning)
            Exit Sub
        ElseIf EventType = EventLogEntryType.Error Then
            WriteToEventLog(msg, EventLogEntryType.Error)
            Exit Sub
        End If

        WriteToEventLog(msg, EventLogEntryType.Information)
    End Sub
    Public Shared Sub [Error](msg As String)
        WriteToEventLogError(msg)
    End Sub
End Class
