Imports System.Threading

''' <summary>
''' Runs every test body on one long-lived UI thread with a message loop, as the program runs
''' Form1, and answers the modal dialogs that a job opens.
''' </summary>
Public Module UiThread
    Private ReadOnly marshal As Control = StartUiThread()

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

    ''' <summary>The program's main window, made fresh from the default settings and shown.</summary>
    Public Function NewMainForm() As Form1
        My.MyProject.Forms.Form1 = Nothing
        IO.File.Delete("appconfig.xml")
        Dim f = My.MyProject.Forms.Form1
        f.Show()
        Pump(100)
        Return f
    End Function
End Module
