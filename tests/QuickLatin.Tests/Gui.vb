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
    Public Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>The program's own forms (My.Forms of QuickLatin).</summary>
    Public ReadOnly Property Forms As Global.QuickLatin.My.MyProject.MyForms
        Get
            Return Global.QuickLatin.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Starts the program as My.Application does, once, and waits for frmMain.</summary>
    Public Sub StartProgram()
        Run(Sub()
                If Forms.frmMain.Visible Then Exit Sub
                Global.QuickLatin.form.main.basStartup.basStartupMain()
                WaitFor(Function() Forms.frmMain.Visible)
            End Sub)
    End Sub
End Module
