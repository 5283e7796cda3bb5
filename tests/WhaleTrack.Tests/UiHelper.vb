Option Strict Off
Option Explicit On

' The program's forms share one UI thread and global state (SYSMOD), so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs test code on one long-lived STA thread with a WinForms message loop, and answers
''' the program's message boxes and file dialogs as a person would, recording each message box text.
''' Queue answers with Answer before the action that shows them: a MsgBoxResult for a message box,
''' a String path for a file dialog, Nothing to cancel a file dialog, a DialogResult to close a colour
''' dialog with it. An unexpected message box is answered with its most cautious button (No, Cancel,
''' else OK); an unexpected file or colour dialog is cancelled.
''' </summary>
Public NotInheritable Class UiHelper
    Private Shared UiThread As Threading.Thread
    Private Shared Marshaller As Control
    Private Shared WithEvents Watch As Windows.Forms.Timer
    Private Shared ReadOnly Answers As New Queue(Of Object)
    Public Shared ReadOnly Messages As New List(Of String)

    ''' <summary>Runs body on the UI thread and rethrows what it throws.</summary>
    Public Shared Sub Run(ByVal body As Action)
        EnsureUi()
        Dim err As Exception = Nothing
        Marshaller.Invoke(New MethodInvoker(Sub()
                                                Try
                                                    body()
                                                Catch ex As Exception
                                                    err = ex
                                                End Try
                                            End Sub))
        If err IsNot Nothing Then Throw New Exception(err.GetType().Name & ": " & err.Message, err)
    End Sub

    ''' <summary>Queues answers for the next dialogs, in order.</summary>
    Public Shared Sub Answer(ByVal ParamArray items() As Object)
        SyncLock Answers
            For Each i As Object In items
                Answers.Enqueue(i)
            Next
        End SyncLock
    End Sub

    ''' <summary>Clears the queued answers and the recorded messages.</summary>
    Public Shared Sub Reset()
        SyncLock Answers
            Answers.Clear()
            Messages.Clear()
        End SyncLock
    End Sub

    ''' <summary>On the UI thread: lets the message loop run (timers, invokes) for ms milliseconds.</summary>
    Public Shared Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>Without a window manager (Xvfb) Mono raises no Activated: raises it as activation does.</summary>
    Public Shared Sub Activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Runs body with this process's local time zone set to zone (a tz database name), then restores it.</summary>
    Public Shared Sub InZone(ByVal zone As String, ByVal body As Action)
        Dim old As String = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", zone)
        TimeZoneInfo.ClearCachedData()
        Try
            body()
        Finally
            Environment.SetEnvironmentVariable("TZ", old)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    ''' <summary>On the UI thread: pumps until cond holds or timeoutMs passes; returns cond.</summary>
    Public Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 5000) As Boolean
        Dim until As Date = Now.AddMilliseconds(timeoutMs)
        Do
            If cond() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
        Return cond()
    End Function

    ''' <summary>
    ''' The main form's Update_Objects loop resumes past a thread abort under Mono, so the runtime
    ''' would wait for it forever at exit: the test process ends itself once the runner is done.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc", EntryPoint:="_exit")>
    Private Shared Sub ExitNow(ByVal code As Integer)
    End Sub

    Private Shared Sub EnsureUi()
        If UiThread IsNot Nothing Then Return
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() ExitNow(Environment.ExitCode)
        Dim ready As New Threading.ManualResetEvent(False)
        UiThread = New Threading.Thread(Sub()
                                            Marshaller = New Control()
                                            Marshaller.CreateControl()
                                            Dim h As IntPtr = Marshaller.Handle
                                            Watch = New Windows.Forms.Timer With {.Interval = 100}
                                            Watch.Start()
                                            ready.Set()
                                            Application.Run()
                                        End Sub)
        UiThread.SetApartmentState(Threading.ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        ready.WaitOne()
    End Sub

    Private Shared Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim kind As String = f.GetType().Name
            If kind = "MessageBoxForm" Then
                AnswerMessageBox(f)
            ElseIf kind = "DialogForm" AndAlso f.Modal Then
                AnswerFileDialog(f)
            End If
        Next
    End Sub

    Private Shared Function NextAnswer() As Object
        SyncLock Answers
            If Answers.Count = 0 Then Return "(none)"
            Return Answers.Dequeue()
        End SyncLock
    End Function

    Private Shared Sub AnswerMessageBox(ByVal f As Form)
        Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        SyncLock Answers
            Messages.Add(CStr(fi.GetValue(f)))
        End SyncLock
        Dim a As Object = NextAnswer()
        If TypeOf a Is MsgBoxResult OrElse TypeOf a Is DialogResult Then
            f.DialogResult = CType(CInt(a), DialogResult)
            Return
        End If
        Dim captions = f.Controls.OfType(Of Button)().Select(Function(b) b.Text).ToList()
        If captions.Contains("No") Then
            f.DialogResult = DialogResult.No
        ElseIf captions.Contains("Cancel") Then
            f.DialogResult = DialogResult.Cancel
        Else
            f.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Shared Sub AnswerFileDialog(ByVal f As Form)
        Dim a As Object = NextAnswer()
        If TypeOf a Is DialogResult Then
            f.DialogResult = a
            Return
        End If
        If Not TypeOf a Is String OrElse CStr(a) = "(none)" Then
            f.DialogResult = DialogResult.Cancel
            Return
        End If
        ' The dialog's form keeps its FileDialog in the field "owner": the name is given to it and the form
        ' closed with OK, as its Save/Open button would (clicking it can deadlock Mono's thumbnail thread;
        ' the dialog's own closing would turn the answer into Cancel).
        Dim dlg = CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), FileDialog)
        dlg.FileName = CStr(a)
        GetType(FileDialog).GetField("disable_form_closed_event", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dlg, True)
        f.DialogResult = DialogResult.OK
    End Sub

End Class
