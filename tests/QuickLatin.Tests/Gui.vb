Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs every test's form work on one thread, as the program does: the default form instances
''' (My.Forms) belong to the thread that makes them.
''' </summary>
Friend Module Gui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly thread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    Public Sub Run(action As Action)
        Dim failure As Exception = Nothing
        Using finished As New ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             action()
                         Catch ex As Exception
                             failure = ex
                         End Try
                         finished.Set()
                     End Sub)
            finished.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Pumps the message loop until the condition holds, for at most 10 s.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>Texts of the message boxes the program showed; each is answered with its default button.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents answerer As System.Windows.Forms.Timer

    ''' <summary>Answers message boxes and runs pending actions while the program waits in its own loops.</summary>
    Public Sub AnswerMessageBoxes()
        If answerer IsNot Nothing Then Exit Sub
        answerer = New System.Windows.Forms.Timer With {.Interval = 100}
        answerer.Start()
    End Sub

    Public DuringWork As Action

    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        If DuringWork IsNot Nothing Then
            Dim a As Action = DuringWork
            DuringWork = Nothing
            a()
        End If
        For Each f As System.Windows.Forms.Form In Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Field(f, "msgbox_text")))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Calls a private member of the program, as its own event wiring does.</summary>
    Public Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Dim m = target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Return m.Invoke(target, args)
    End Function

    ''' <summary>While a dialog of the program is open, picks what the user would and presses its OK button.</summary>
    Public Sub AnswerDialog(dialog As CommonDialog, textBoxField As String, text As String, okButtonField As String)
        DuringWork = Sub()
                         CType(Field(dialog, textBoxField), Control).Text = text
                         CType(Field(dialog, okButtonField), Button).PerformClick()
                     End Sub
    End Sub

    ''' <summary>A private field of a form or dialog, looked up through its base types.</summary>
    Public Function Field(target As Object, name As String) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim f = t.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Moves the real pointer over a character of a box, as the user's mouse does, and waits for
    ''' what the move should bring about.
    ''' </summary>
    Public Sub PointAt(box As RichTextBox, charIndex As Integer, Optional shows As Func(Of Boolean) = Nothing)
        Dim p As Point = box.GetPositionFromCharIndex(charIndex)
        box.FindForm().BringToFront()
        box.FindForm().Activate()
        Cursor.Position = box.PointToScreen(New Point(p.X + 2, p.Y + box.Font.Height \ 2))
        WaitFor(Function() False, 100)
        Cursor.Position = box.PointToScreen(New Point(p.X + 3, p.Y + box.Font.Height \ 2))
        If shows Is Nothing Then
            WaitFor(Function() False, 300)
        Else
            WaitFor(shows, 5000)
        End If
    End Sub

    ''' <summary>Types text into the Latin box and presses Translate.</summary>
    Public Sub Translate(latin As String)
        Forms.frmMain.LatinBox.Text = latin
        Forms.frmMain.TranslateButton1.PerformClick()
    End Sub

    Public ReadOnly Property Settings As Global.QuickLatin.My.MySettings
        Get
            Return Global.QuickLatin.My.MySettings.Default
        End Get
    End Property

    ''' <summary>The program's own forms (My.Forms of QuickLatin).</summary>
    Public ReadOnly Property Forms As Global.QuickLatin.My.MyProject.MyForms
        Get
            Return Global.QuickLatin.My.MyProject.Forms
        End Get
    End Property

    Public SplashShown As Boolean
    Public LatinTextAtStart As String

    ''' <summary>Starts the program as My.Application does, once, and waits for frmMain.</summary>
    Public Sub StartProgram()
        Run(Sub()
                If Forms.frmMain.Visible Then Exit Sub
                Global.QuickLatin.form.main.basStartup.basStartupMain()
                SplashShown = Forms.frmSplashForm.Visible
                WaitFor(Function() Forms.frmMain.Visible AndAlso Not Forms.frmSplashForm.Visible)
                LatinTextAtStart = Forms.frmMain.LatinBox.Text
                AnswerMessageBoxes()
            End Sub)
    End Sub
End Module
