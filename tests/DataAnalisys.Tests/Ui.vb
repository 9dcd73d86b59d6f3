Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's UI code in tests the way the program runs it: on one UI thread with a message
''' loop (My.Forms default instances are per thread), answering the modal dialogs the code opens.
''' Message boxes are recorded in Messages and answered with MessageAnswer; Mono's file dialogs take
''' the next path of FileAnswers (Nothing, or an empty queue, cancels).
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly FileAnswers As New Queue(Of String)
    Public MessageAnswer As DialogResult = DialogResult.OK
    ''' <summary>Answers for the program's own dialogs, by form type name: run once when such a form shows.</summary>
    Public ReadOnly FormAnswers As New Dictionary(Of String, Action(Of Form))

    Private ReadOnly ready As New ManualResetEventSlim()
    Private uiContext As ApplicationContext
    Private invoker As Control
    Private WithEvents dialogTimer As System.Windows.Forms.Timer
    ''' <summary>Dialogs whose answer is posted and has not run yet.</summary>
    Private ReadOnly answering As New HashSet(Of Form)

    ''' <summary>Runs the action on the UI thread and waits for it; its exceptions reach the test.</summary>
    Public Sub Run(action As Action)
        StartUiThread()
        Dim failure As Exception = Nothing
        Dim pending = invoker.BeginInvoke(Sub()
                                           Try
                                               action()
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                       End Sub)
        ' A UI thread that stays busy fails the test instead of hanging the run.
        If Not pending.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("The UI thread did not finish the action.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the message loop run (async handlers, timers) until the condition holds.</summary>
    Public Sub Pump(condition As Func(Of Boolean), Optional seconds As Double = 20)
        StartUiThread()
        Dim watch = Stopwatch.StartNew()
        Do Until condition()
            If watch.Elapsed.TotalSeconds > seconds Then Throw New TimeoutException("The UI did not reach the expected state.")
            ' Only the UI thread runs its loop: X events taken by another thread can stall it.
            If Not invoker.InvokeRequired Then Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Lets the message loop run for the given time.</summary>
    Public Sub Wait(seconds As Double)
        Dim watch = Stopwatch.StartNew()
        Pump(Function() watch.Elapsed.TotalSeconds >= seconds, seconds + 5)
    End Sub

    Private Sub StartUiThread()
        SyncLock ready
            If invoker IsNot Nothing Then Return
            Dim t As New Thread(Sub()
                                    invoker = New Control()
                                    invoker.CreateControl()
                                    dialogTimer = New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                                    uiContext = New ApplicationContext()
                                    ready.Set()
                                    Application.Run(uiContext)
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.Wait()
            ' When the tests end, the windows are closed and the loop ends on the UI thread itself, so
            ' unloading the tests never stops that thread in the middle of a paint; a UI thread stuck
            ' in a failed test does not hold the unload.
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                                 invoker.BeginInvoke(Sub()
                                                                                    For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                                                                        f.Dispose()
                                                                                    Next
                                                                                    uiContext.ExitThread()
                                                                                End Sub)
                                                                 t.Join(5000)
                                                             End Sub
        End SyncLock
    End Sub

    Private Sub AnswerDialogs() Handles dialogTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse answering.Contains(f) Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(Field(f, "msgbox_text")))
                    f.DialogResult = MessageAnswer
                Case "DialogForm"
                    Dim dialog = TryCast(Field(f, "owner"), FileDialog)
                    If dialog Is Nothing Then Continue For
                    Dim path As String = If(FileAnswers.Count > 0, FileAnswers.Dequeue(), Nothing)
                    If path Is Nothing Then
                        f.DialogResult = DialogResult.Cancel
                    Else
                        Post(f, Sub()
                                    CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
                                    GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {dialog, EventArgs.Empty})
                                End Sub)
                    End If
                Case Else
                    Dim answer As Action(Of Form) = Nothing
                    If FormAnswers.TryGetValue(f.GetType().Name, answer) Then
                        FormAnswers.Remove(f.GetType().Name)
                        Post(f, Sub() answer(f))
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Answers the dialog after the tick: Mono skips a timer's ticks while its tick runs, so a window
    ''' that the answer opens (Mono's overwrite prompt, the form's own message) would stay unanswered.
    ''' </summary>
    Private Sub Post(f As Form, answer As Action)
        answering.Add(f)
        invoker.BeginInvoke(Sub()
                                answering.Remove(f)
                                answer()
                            End Sub)
    End Sub

    Private Function Field(target As Object, name As String) As Object
        Dim t = target.GetType()
        Do While t IsNot Nothing
            Dim fi = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return fi.GetValue(target)
            t = t.BaseType
        Loop
        Return Nothing
    End Function
End Module
