Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one thread that keeps a Windows Forms message loop, as the program's own UI
''' thread does, and answers the modal dialogs that the program opens.
''' </summary>
Public Module Gui
    Private m_Invoker As Control

    Private Sub EnsureThread()
        If m_Invoker IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     m_Invoker = New Control()
                                     m_Invoker.CreateControl()
                                     ready.Set()
                                     ' Application.Exit, as the program's Exit does, ends a loop; the next one starts.
                                     Do
                                         Application.Run()
                                     Loop
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs the action on the UI thread and rethrows what it throws.</summary>
    Public Sub Run(ByVal action As Action)
        EnsureThread()
        Dim failure As Exception = Nothing
        m_Invoker.Invoke(New MethodInvoker(Sub()
                                               Try
                                                   action()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Runs the action on a thread of its own. The function returned tells whether it has ended,
    ''' and throws what it threw, so that a failure there fails the test instead of the runner.
    ''' </summary>
    Public Function InBackground(ByVal action As Action) As Func(Of Boolean)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         action()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub) With {.IsBackground = True}
        worker.Start()
        Return Function()
                   If worker.IsAlive Then Return False
                   If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
                   Return True
               End Function
    End Function

    ''' <summary>On the UI thread: handles messages until the condition holds, or fails after the time.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Clicks the button with this text on the next dialog that opens, from a timer on the UI
    ''' thread, so that the modal call which opens it returns. prepare runs on the dialog first.
    ''' </summary>
    Public Sub AnswerNextDialog(ByVal buttonText As String, Optional ByVal prepare As Action(Of Form) = Nothing)
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms
                                       If Not dialog.Modal OrElse Not dialog.Visible Then Continue For
                                       Dim button As Button = FindButton(dialog, buttonText)
                                       If button Is Nothing Then Continue For
                                       timer.Stop()
                                       dialog.Invoke(New MethodInvoker(Sub()
                                                                           If prepare IsNot Nothing Then prepare(dialog)
                                                                           button.PerformClick()
                                                                       End Sub))
                                       Return
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Private Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim found As Button = FindButton(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Module

''' <summary>The program's main window as it starts, and the parts of it that tests read.</summary>
Public Module MainWindow
    Public ReadOnly Property Documents As String
        Get
            Return My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Video Download Converter\"
        End Get
    End Property

    ''' <summary>On the UI thread: shows Form1's default instance, as the application framework does.</summary>
    Public Function Open() As VDC.Form1
        Dim form As VDC.Form1 = VDC.My.MyProject.Forms.Form1
        form.Show()
        Gui.WaitFor(Function() form.Visible)
        Return form
    End Function

    ''' <summary>Runs the action on the UI thread with the main window open, and closes it after.</summary>
    Public Sub Use(ByVal action As Action(Of VDC.Form1))
        Gui.Run(Sub()
                    Dim form = Open()
                    Try
                        action(form)
                    Finally
                        form.Close()
                    End Try
                End Sub)
    End Sub

    Public Function Capturer(ByVal form As VDC.Form1) As VDC.ProxyServerCapturer
        Return GetType(VDC.Form1).GetField("_capturer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
    End Function
End Module
