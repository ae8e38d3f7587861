Imports System.Threading

''' <summary>
''' Runs every test body on one long-lived UI thread with a message loop, as the program runs
''' Form1, and answers the modal dialogs that a job opens.
''' </summary>
Public Module UiThread
    Private ReadOnly marshal As Control = StartUiThread()
    Private current As Form1
    Private ReadOnly answering As New List(Of Windows.Forms.Timer)

    Private Function StartUiThread() As Control
        Dim ready As New ManualResetEventSlim()
        Dim c As Control = Nothing
        Dim t As New Thread(Sub()
                                c = New Control()
                                c.CreateControl()
                                Dim h = c.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.Wait()
        Return c
    End Function

    Public Sub Run(body As Action)
        Dim err As Exception = Nothing
        marshal.Invoke(New Action(Sub()
                                      Try
                                          body()
                                      Catch ex As Exception
                                          err = ex
                                      End Try
                                  End Sub))
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Pumps the UI thread's messages until the condition holds or the time runs out.</summary>
    Public Function PumpUntil(cond As Func(Of Boolean), Optional timeoutMs As Integer = 10000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < timeoutMs
        Return cond()
    End Function

    Public Sub Pump(ms As Integer)
        PumpUntil(Function() False, ms)
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs that the job opens next, in order: each answer is given the
    ''' dialog's form and closes it.
    ''' </summary>
    Public Sub AnswerDialogs(ParamArray answers As Action(Of Form)())
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim answered As Form = Nothing
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If d Is Nothing OrElse d Is answered Then Return
                               answered = d
                               queue.Dequeue()(d)
                               If queue.Count = 0 Then t.Stop()
                           End Sub
        answering.Add(t)
        t.Start()
    End Sub

    Public Function Answer(result As DialogResult) As Action(Of Form)
        Return Sub(d) d.DialogResult = result
    End Function

    ''' <summary>The file name box of Mono's file dialog: its last plain ComboBox.</summary>
    Public Function FileNameBox(dialog As Form) As ComboBox
        Return dialog.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox))
    End Function

    ''' <summary>Raises a control's protected On... event method, as the user's action would.</summary>
    Public Sub Raise(target As Control, onMethod As String, args As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance,
                                   Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>Reads a form's private field, where a job keeps what it shows.</summary>
    Public Function FieldOf(target As Object, name As String) As Object
        Return target.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>The program's main window, made fresh from the default settings and shown.</summary>
    Public Function NewMainForm() As Form1
        answering.ForEach(Sub(t) t.Stop())
        If current IsNot Nothing Then
            ' The program has one main window for its life; stop the last one's timers before it goes.
            For Each fld In GetType(Form1).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim t = TryCast(fld.GetValue(current), Windows.Forms.Timer)
                If t IsNot Nothing Then t.Stop()
            Next
            If current.frm2 IsNot Nothing Then current.frm2.Close()
            If current.frm3 IsNot Nothing Then current.frm3.Close()
        End If
        My.MyProject.Forms.Form1 = Nothing
        IO.File.Delete("appconfig.xml")
        Dim f = My.MyProject.Forms.Form1
        current = f
        f.Show()
        Pump(100)
        Return f
    End Function
End Module
