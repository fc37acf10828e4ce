Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own forms in-process: each test body on an STA thread of its own (so it
''' gets its own default form instances), a poller that answers the dialogs in the order a user
''' would, and reflection onto the forms' private members.
''' </summary>
Friend Module Ui
    Private Class DialogStep
        Public Match As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
        Public Name As String
    End Class

    Private ReadOnly Steps As New List(Of DialogStep)
    Private LastActed As Form
    Private SeenOther As Boolean = True
    Private Poller As Timer
    Private Stale As Form() = {}
    ''' <summary>Every message box text that a step answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Runs the body on a new STA thread, with the program's command line set to Args. Dialog
    ''' answers queued before or during the run are taken in order; those left are dropped.
    ''' </summary>
    Sub RunSta(body As Action, ParamArray args As String())
        Dim failure As Exception = Nothing
        SyncLock Steps
            Messages.Clear() : LastActed = Nothing : SeenOther = True : Stale = OpenForms()
        End SyncLock
        Dim thr As New Thread(Sub()
                                  Try
                                      SetProperty(Global.SimpleFileEncryption.My.MyProject.Application, "InternalCommandLine", New ObjectModel.ReadOnlyCollection(Of String)(args))
                                      body()
                                  Catch ex As Exception
                                      failure = ex
                                  Finally
                                      For Each frm As Form In OpenForms()
                                          If TypeOf frm Is Global.SimpleFileEncryption.FrmProgrs Then DirectCast(frm, Global.SimpleFileEncryption.FrmProgrs).BoolAllowExit = True
                                          If Not frm.InvokeRequired Then frm.Dispose()
                                      Next
                                  End Try
                              End Sub)
        thr.SetApartmentState(ApartmentState.STA)
        If Poller Is Nothing Then Poller = New Timer(AddressOf Poll, Nothing, 100, 100)
        thr.Start()
        Dim ended As Boolean = thr.Join(45000)
        SyncLock Steps
            Steps.Clear()
        End SyncLock
        If Not ended Then Throw New TimeoutException("The test's UI thread did not end; open: " & Describe())
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Pumps the thread's messages until the condition holds.</summary>
    Sub WaitUntil(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Throw New TimeoutException("Timed out; open: " & Describe() & "; steps left: " & StepsLeft())
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits until every queued dialog step has been taken.</summary>
    Sub WaitForSteps(Optional seconds As Integer = 30)
        WaitUntil(Function() StepsLeft() = "", seconds)
    End Sub

    Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form).ToArray()
        Catch ex As InvalidOperationException
            Return New Form() {}
        End Try
    End Function

    Private Function TopForm() As Form
        Return OpenForms().LastOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed AndAlso Not Stale.Contains(f))
    End Function

    Private Function Describe() As String
        Return String.Join(", ", OpenForms().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & " '" & TextOf(f) & "'"))
    End Function

    Function StepsLeft() As String
        SyncLock Steps
            Return String.Join(", ", Steps.Select(Function(s) s.Name))
        End SyncLock
    End Function

    Private Sub Poll(state As Object)
        Try
            Dim top As Form = TopForm()
            SyncLock Steps
                If top Is Nothing Then Exit Sub
                ' Under Mono the progress window is at times asked to close while it works (not by
                ' the tests); the question that follows is answered No, as the work goes on.
                If IsMessageBox(top) AndAlso TextOf(top) = "Are you sure you want to Cancel the process?" AndAlso top IsNot LastActed Then
                    LastActed = top
                    top.BeginInvoke(New MethodInvoker(Sub() ClickButton(top, "No")))
                    Exit Sub
                End If
                If Steps.Count = 0 Then Exit Sub
                If top IsNot LastActed Then SeenOther = True
                If Not SeenOther OrElse Not Steps(0).Match(top) Then Exit Sub
                Dim nextStep As DialogStep = Steps(0)
                Steps.RemoveAt(0)
                LastActed = top : SeenOther = False
                If IsMessageBox(top) Then Messages.Add(TextOf(top))
                top.BeginInvoke(New MethodInvoker(Sub()
                                                      ' A dialog shown again (the same instance) counts as new once it was hidden
                                                      AddHandler top.VisibleChanged, Sub() If Not top.Visible Then SeenOther = True
                                                      nextStep.Act(top)
                                                  End Sub))
            End SyncLock
        Catch
        End Try
    End Sub

    ''' <summary>Queues an answer for the next dialog of type T.</summary>
    Sub Answer(Of T As Form)(act As Action(Of T))
        Queue(GetType(T).Name, Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)))
    End Sub

    ''' <summary>Queues a click on a message box whose text holds Expected.</summary>
    Sub Msg(expected As String, Optional button As String = "OK")
        Queue("message '" & expected & "'", Function(f) IsMessageBox(f) AndAlso TextOf(f).Contains(expected), Sub(f) ClickButton(f, button))
    End Sub

    ''' <summary>Queues an answer to an input box.</summary>
    Sub Input(text As String, Optional button As String = "OK")
        Queue("input '" & text & "'", Function(f) f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any(),
              Sub(f)
                  f.Controls.OfType(Of TextBox).First().Text = text
                  ClickButton(f, button)
              End Sub)
    End Sub

    Private Sub Queue(name As String, match As Func(Of Form, Boolean), act As Action(Of Form))
        SyncLock Steps
            Steps.Add(New DialogStep With {.Name = name, .Match = match, .Act = act})
        End SyncLock
    End Sub

    Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Function TextOf(f As Form) As String
        If IsMessageBox(f) Then Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        Return f.Text
    End Function

    Sub ClickButton(f As Control, text As String)
        For Each ctl As Control In f.Controls
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = text Then
                DirectCast(ctl, Button).PerformClick()
                Exit Sub
            End If
            If ctl.HasChildren Then ClickButton(ctl, text)
        Next
    End Sub

    ''' <summary>Reads a private or friend field of the program's object.</summary>
    Function GetField(obj As Object, name As String) As Object
        Return obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    Sub SetField(obj As Object, name As String, value As Object)
        obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(obj, value)
    End Sub

    Sub SetProperty(obj As Object, name As String, value As Object)
        Dim t As Type = obj.GetType()
        Do Until t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly) IsNot Nothing
            t = t.BaseType
        Loop
        t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).SetValue(obj, value)
    End Sub

    ''' <summary>Pumps messages for a while, so that timers and other threads can run.</summary>
    Sub Pause(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        WaitUntil(Function() Now > until)
    End Sub

    ''' <summary>Calls a private method of the program's object.</summary>
    Function CallPrivate(obj As Object, name As String, ParamArray args As Object()) As Object
        Return obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>A new empty folder for one test.</summary>
    Function NewFolder() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sfe-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Answers an open or save file dialog with a full path.</summary>
    Sub PickFile(path As String)
        Queue("file dialog '" & path & "'", Function(f) f.GetType().Name = "DialogForm" AndAlso EditBox(f) IsNot Nothing,
              Sub(f)
                  EditBox(f).Text = path
                  ClickButton(f, "Open") : ClickButton(f, "Save")
              End Sub)
    End Sub

    Private Function EditBox(f As Control) As ComboBox
        For Each ctl As Control In f.Controls
            If ctl.GetType() Is GetType(ComboBox) AndAlso DirectCast(ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return DirectCast(ctl, ComboBox)
            If ctl.HasChildren AndAlso EditBox(ctl) IsNot Nothing Then Return EditBox(ctl)
        Next
        Return Nothing
    End Function

    ''' <summary>Answers a folder dialog with OK; the test sets its SelectedPath before.</summary>
    Sub PickFolder()
        Queue("folder dialog", Function(f) f.GetType().Name = "DialogForm" AndAlso EditBox(f) Is Nothing, Sub(f) ClickButton(f, "OK"))
    End Sub

    ''' <summary>Answers the password dialog with a password, its confirmation and a hint.</summary>
    Sub Password(pass As String, Optional confirm As String = Nothing, Optional hint As String = Nothing)
        Answer(Of Global.SimpleFileEncryption.FrmPasswrd)(
            Sub(f)
                f.TxtBxPass.Text = pass
                If f.TxtBxPassCon.Enabled Then f.TxtBxPassCon.Text = If(confirm, pass)
                If hint IsNot Nothing Then f.TxtBxMsg.Text = hint
                f.BtnOK.PerformClick()
            End Sub)
    End Sub
End Module
