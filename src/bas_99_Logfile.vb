Imports log4net

Public Module bas_99_Logfile
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger("bas_99_Logfile")

    Public Sub LogMessage(Intext As String)
        log.Info(Intext)
    End Sub

    Public Sub LogFlush()
        ' Waits at most 3000 ms for pending log events.
        LogManager.Flush(3000)
    End Sub

    '------------------------------------------------------
    Function DebugDump(ByRef p_FunctionName As String, msgText As String) As Integer
        ' Also gated by the IsDebugDumpOn setting.
        If My.Settings.IsDebugDumpOn Then
            log.Debug(p_FunctionName & ":" & msgText)
        End If
    End Function

End Module
