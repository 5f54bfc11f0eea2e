Option Strict Off
Option Explicit On

''' <summary>
''' The logging contracts that LogManager hands out; NullLoggerFactory/NullLogger
''' (LogFactory.vb) implement them and write through modEventLog.
''' </summary>
Friend Interface ILogFactory
    Function GetLogger(typeName As String) As ILogger
    Function GetLogger(type As Type) As ILogger
End Interface

Friend Interface ILogger
    Sub Debug(msg As String, EventType As EventLogEntryType)
    Sub Debug(msg As String)
    Sub SetVariable(variableName As String, variableValue As Object)
    Sub Trace(msg As String)
    Sub [Error](msg As String)
    Function EnterVariableScope(variableName As String, variableValue As Object) As ILogVariableScope
    Function GetVariable(variableName As String) As Object
End Interface

''' <summary>
''' A variable set for the logger while the scope lives; Dispose ends it.
''' </summary>
Friend Interface ILogVariableScope
    Inherits IDisposable
End Interface

Friend Class NullLoggerVariableScope
    Implements ILogVariableScope

    Public Sub Dispose() Implements IDisposable.Dispose
        ' null implementation
    End Sub
End Class

Friend Enum LogLevel
    Trace
    Debug
    Info
    Warning
    [Error]
End Enum
