' Wraps one log4net logger. LogMessage writes at Info level, while the method start and end traces
' go through DebugDump, which writes at Debug level only when the IsDebugDumpOn setting is on.
Imports log4net

' log4net reads its settings (the ql.log file) from the exe's config.
<Assembly: log4net.Config.XmlConfigurator(Watch:=False)>

Public Module bas_99_Logfile
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger("bas_99_Logfile")

    Public Sub LogMessage(Intext As String)
        log.Info(Intext)
    End Sub

    Public Sub LogFlush()
        ' Waits up to 3000 milliseconds for buffered appenders to write out.
        LogManager.Flush(3000)
    End Sub

    ''' <summary>Method-trace entry and exit, through DebugDump.</summary>
    Public Sub LoggerMethodStart(methodName As String)
        DebugDump(methodName, "start")
    End Sub

    Public Sub LoggerMethodEnd(methodName As String)
        DebugDump(methodName, "end")
    End Sub

    '------------------------------------------------------
    Function DebugDump(ByRef p_FunctionName As String, msgText As String) As Integer
        ' When the setting is off, nothing is logged.
        If My.Settings.IsDebugDumpOn Then
            log.Debug(p_FunctionName & ":" & msgText)
        End If
    End Function

End Module
