Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests' one UI thread: every form of the program is made and used on it, as in the program,
''' and modal dialogs the code opens are answered from a timer on that thread.
''' </summary>
Friend Module UI

    Private _thread As Thread
    Private _invoker As Form
    Private ReadOnly _answers As New Queue(Of Action(Of Form))
    Private _known As New HashSet(Of Form)
    Private WithEvents _dialogTimer As Windows.Forms.Timer
    Private WithEvents _closedPanelTimer As Windows.Forms.Timer
    Private ReadOnly _mainForms As New HashSet(Of Form)
    Private ReadOnly _closedPanels As New List(Of Control)

    ''' <summary>Runs work on the UI thread (at once when called there) and waits for it; its exception is thrown here.</summary>
    Friend Sub Run(work As Action, Optional timeoutSeconds As Integer = 180)
        Start()
        If Thread.CurrentThread Is _thread Then
            work()
            Return
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        _invoker.BeginInvoke(New Action(Sub()
                                            Try
                                                work()
                                            Catch ex As Exception
                                                failure = ex
                                            Finally
                                                done.Set()
                                            End Try
                                        End Sub))
        If Not done.WaitOne(timeoutSeconds * 1000) Then Throw New TimeoutException("The UI work did not finish.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Friend Function Run(Of T)(work As Func(Of T)) As T
        Dim result As T = Nothing
        Run(Sub() result = work())
        Return result
    End Function

    ''' <summary>
    ''' Queues answers for the next dialogs the code shows, one answer each, in order. An answer gets
    ''' the dialog form (a message box, input box or the program's own dialog) and closes it.
    ''' </summary>
    Friend Sub AnswerDialogs(ParamArray answers As Action(Of Form)())
        Run(Sub()
                For Each a In answers
                    _answers.Enqueue(a)
                Next
                _known = New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
                _dialogTimer.Start()
            End Sub)
    End Sub

    ''' <summary>Dialogs left unanswered (0 when every queued answer was used).</summary>
    Friend Function PendingAnswers() As Integer
        Return Run(Function() _answers.Count)
    End Function

    Friend Sub ClearAnswers()
        Run(Sub() _answers.Clear())
    End Sub

    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles _dialogTimer.Tick
        If _answers.Count = 0 Then
            _dialogTimer.Stop()
            Return
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Visible AndAlso f.Modal AndAlso Not _known.Contains(f) Then
                _known.Add(f)
                Dim answer = _answers.Dequeue()
                answer(f)
                Return
            End If
        Next
    End Sub

    ''' <summary>Answers a dialog by pressing its button with this text (OK, Yes, No, Cancel...).</summary>
    Friend Function Press(buttonText As String) As Action(Of Form)
        Return Sub(f) FindControls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
    End Function

    ''' <summary>Answers an input box: types the text and presses OK.</summary>
    Friend Function Type(text As String) As Action(Of Form)
        Return Sub(f)
                   FindControls(Of TextBox)(f).First().Text = text
                   FindControls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Clicks any control, a Label too, or tool strip item, as the user's click raises its Click event.</summary>
    Friend Sub Click(target As Object)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Raises a control's (or tool strip item's) protected On... method, as the user's mouse or key does.</summary>
    Friend Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>The program's main window, as its start makes it.</summary>
    Friend Function Main() As fMain
        Dim openMain As fMain = Global.GalneTec.My.MyProject.Forms.fMain
        TrackPanels(openMain)
        Return openMain
    End Function

    ''' <summary>Shows fMain and presses its side-bar button; returns the control of type T in that panel.</summary>
    Friend Function OpenPanel(Of T As Control)(button As String, panelName As String) As T
        Return Run(Function()
                       Main().Show()
                       DirectCast(Main().Controls.Find(button, True).First(), Button).PerformClick()
                       Application.DoEvents()
                       Return FindControls(Of T)(Main().Controls.Find(panelName, True).First()).Last()
                   End Function)
    End Function

    ''' <summary>A short unique text, for names a test makes.</summary>
    Friend Function Tag() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function

    ''' <summary>The dialog's title, a message box's message and every control's text.</summary>
    Friend Function TextOf(f As Form) As String
        Dim boxText = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & vbLf & If(boxText?.GetValue(f), "").ToString & vbLf &
            String.Join(vbLf, FindControls(Of Control)(f).Select(Function(c) c.Text))
    End Function

    Friend Function FindControls(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(FindControls(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Drops unused answers and closes fMain on the utilities panel, so the next start opens there;
    ''' answers given are for the dialogs that the close shows.
    ''' </summary>
    Friend Sub CloseMain(ParamArray answers As Action(Of Form)())
        ClearAnswers()
        AnswerDialogs(answers)
        Run(Sub()
                Main().btnUtilities.PerformClick()
                Main().Close()
            End Sub)
        ClearAnswers()
    End Sub

    ''' <summary>A new empty folder for one test.</summary>
    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "t" & Guid.NewGuid().ToString("N").Substring(0, 8))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Answers an open or save file dialog: types the path as the file name and presses Open or Save.</summary>
    Friend Function PickFile(path As String) As Action(Of Form)
        Return Sub(f)
                   FindControls(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   FindControls(Of Button)(f).First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Ends the UI thread's message loop before the test domain unloads, so Mono's finalizers of the
    ''' program's controls don't wait on it.
    ''' </summary>
    Private Sub StopThread(sender As Object, e As EventArgs)
        _invoker.BeginInvoke(New Action(Sub()
                                            ClosedPanelTimer_Tick(Nothing, EventArgs.Empty)
                                            GC.Collect()
                                            GC.WaitForPendingFinalizers()
                                            Application.ExitThread()
                                        End Sub))
        _thread.Join(10000)
    End Sub

    ''' <summary>
    ''' fMain drops the controls of its panels when it closes or restarts, without disposing them. They are
    ''' disposed here, on the UI thread: under Mono their finalizers would otherwise dispose their tool
    ''' strips on the finalizer thread when the test domain unloads, which can crash it.
    ''' </summary>
    Private Sub ClosedPanelTimer_Tick(sender As Object, e As EventArgs) Handles _closedPanelTimer.Tick
        For Each openMain As fMain In Application.OpenForms.OfType(Of fMain)().ToList()
            TrackPanels(openMain)
        Next
        For Each closed As Control In _closedPanels.Where(Function(c) c.Parent Is Nothing AndAlso Not c.IsDisposed).ToList()
            closed.Dispose()
        Next
        _closedPanels.RemoveAll(Function(c) c.IsDisposed)
    End Sub

    Private Sub TrackPanels(openMain As fMain)
        If Not _mainForms.Add(openMain) Then Return
        For Each formPanel As Panel In openMain.pnlForms.Controls.OfType(Of Panel)()
            AddHandler formPanel.ControlRemoved, Sub(s, args) _closedPanels.Add(args.Control)
        Next
    End Sub

    Private Sub Start()
        If _thread IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        _thread = New Thread(Sub()
                                 _invoker = New Form With {.ShowInTaskbar = False}
                                 Dim h = _invoker.Handle
                                 _dialogTimer = New Windows.Forms.Timer With {.Interval = 200}
                                 _closedPanelTimer = New Windows.Forms.Timer With {.Interval = 250}
                                 _closedPanelTimer.Start()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.IsBackground = True
        _thread.Start()
        ready.WaitOne()
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopThread
    End Sub

End Module
