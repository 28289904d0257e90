' Hooks application start and shutdown: startup hands control to the startup routine, and shutdown
' writes a closing entry through the logfile module.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' Passed as the procedure name that labels the log entry.
            Dim strProcedure As String = "MyApplication_Shutdown"
            Call Global.QuickLatin.bas_99_Logfile.DebugDump(strProcedure, "Shutting down")
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' All startup work is delegated to this routine.
            Call Global.QuickLatin.form.main.basStartup.basStartupMain()
        End Sub

    End Class

End Namespace
