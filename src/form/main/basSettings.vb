' Stores the syncopation flag in user settings on every call. The main window's bounds, its
' maximized state and both splitter positions are recorded and saved only when window positions
' are enabled and the window is not minimized.
Imports System.Windows.Forms
Imports log4net

Namespace form.main
    Module basSettings


    Public Function SaveMySettings() As Boolean

        ' basStartup loads the global with Convert.ToInt32, so any nonzero value stores True here.
        My.Settings.SyncopationOn = Convert.ToBoolean(GlobalSyncopationOn)

        If My.Settings.SaveWindowPositions = False Then
            Return False
        End If
        Select Case frmMain.WindowState
            Case System.Windows.Forms.FormWindowState.Minimized
                Return False
        End Select
        My.Settings.WindowTop = frmMain.Top
        My.Settings.WindowLeft = frmMain.Left
        My.Settings.WindowHeight = frmMain.Height
        My.Settings.WindowWidth = frmMain.Width
        My.Settings.VerticalSplitterPosition = frmMain.SplitContainerVertical.SplitterDistance
        My.Settings.HorizontalSplitterPosition = frmMain.SplitContainerHorizontal.SplitterDistance
        DebugDump("SaveMySettings", "Saved  - frmMain.SplitContainerVertical.SplitterDistance=" & frmMain.SplitContainerVertical.SplitterDistance)
        DebugDump("SaveMySettings", "Saved  - frmMain.SplitContainerHorizontal.SplitterDistance=" & frmMain.SplitContainerHorizontal.SplitterDistance)
        If frmMain.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            My.Settings.Maximized = True
        Else
            My.Settings.Maximized = False
        End If
        ' Only this path calls Save, so a False return leaves the syncopation value assigned but
        ' not saved here.
        My.Settings.Save()

        Return True

    End Function


    End Module
End Namespace
