#Region "Imports"

Imports System.Diagnostics
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports log4net
#End Region

#Region "  About basStartup"
'---------------------------------------------------------------------
' Module    : basStartup
' Purpose   : startup main module - schema or project
' Date      : Dec 2013
' Notes     :
'---------------------------------------------------------------------
#End Region

Namespace form.main

Public Module basStartup
    Private ReadOnly log As ILog = LogManager.GetLogger("basStartup")

#Region "vb.net vs VBA      "

    'eg instead of: item = Dir(filespec,vbDirectory)
    'is now: item = My.Computer.FileSystem.GetFiles(filespec).FirstOrDefault

#End Region

    ''' <summary>
    ''' The list includes this process, so an upper bound above 0 means a second process of the same
    ''' name is running, whatever program it is.
    ''' </summary>
    Function PrevInstance() As Boolean

        Dim processesLikeMe() As Diagnostics.Process

        processesLikeMe = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)

        If UBound(processesLikeMe) > 0 Then

            Return True

        Else

            Return False

        End If

    End Function


    Sub basStartupMain()


        Try


            If PrevInstance() Then
                ' End comes after the message box and stops the process at once, before any form
                ' is shown.
                MsgBox("Already running - exiting", vbExclamation)
                End
            End If

            log.Info("basStartup.Main:Started.  Home directory='" & My.Application.Info.DirectoryPath & "' Version='2.2'")

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''""
            'One Off Start up Settings Actions
            '    -note this is here as such a setting cannot be changed on the fly
            '     e.g CACHE_PATH , by explicit choice of the user
            ''----------------------------------------------------------------""

            'syncopation on or off
            GlobalSyncopationOn = Convert.ToInt32(My.Settings.SyncopationOn)
            log.Debug("basStartup.Main: About to run Splash")
            ' Show does not wait for the splash form, so this sub returns as soon as the form
            ' appears.
            frmSplashForm.Show()

        Catch ex As System.Exception

            ' Any startup failure is logged, then reported, then the process ends.
            log.Error(ex)

            MsgBox("Unexpected error - terminating", vbCritical, "QuickLatin")
            End

        End Try

    End Sub

End Module
End Namespace
