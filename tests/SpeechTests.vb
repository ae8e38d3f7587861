Imports System.Net

Public Class SpeechTests
    <Fact>
    Public Sub FinishedRunInSpeakMode2ReachesTheReader()
        Using listener As New HttpListener()
            ' With SpeakMode 2 a finished result goes out as an HTTP request; this listener on
            ' port 50080 receives it.
            listener.Prefixes.Add("http://localhost:50080/")
            listener.Start()
            ' The wait for a request starts before the run, so an early request is not missed.
            Dim received = listener.GetContextAsync()
            UiThread.Run(Sub()
                             Dim f = NewMainForm()
                             f.currentConfig.SpeakMode = 2
                             f.btnStart.PerformClick()
                             ' The run lasts about 1.1 seconds, so the time read out is in whole
                             ' seconds.
                             Pump(1100)
                             f.btnStop.PerformClick()
                             Assert.True(PumpUntil(Function() received.IsCompleted, 5000))
                         End Sub)
            ' Result is read after UiThread.Run returns, so the UI thread never blocks on it; the
            ' response is then closed so the sender is not left waiting.
            Dim ctx = received.Result
            Assert.Equal("/talk", ctx.Request.Url.AbsolutePath)
            Assert.Matches("^ベストレコード!、。1秒 \S+$", ctx.Request.QueryString("text"))
            ctx.Response.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TimesAreReadAsMinutesSecondsAndDigits()
        ' In the default speak mode the spoken text goes to Console output, which is captured here
        ' and restored in Finally.
        Dim spoken As New IO.StringWriter()
        Dim original = Console.Out
        Console.SetOut(spoken)
        Try
            UiThread.Run(Sub()
                             Dim f = NewMainForm()
                             ' SpeakResult is private, so it is called through reflection and its
                             ' returned Task is pumped until it completes.
                             Dim speak = GetType(Form1).GetMethod("SpeakResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                             For Each t In {"1:05.120", "1:00.000", "1:00.500", "42.317", "ミスコース"}
                                 Dim task = CType(speak.Invoke(f, {"P", t}), Threading.Tasks.Task)
                                 Assert.True(PumpUntil(Function() task.IsCompleted))
                             Next
                         End Sub)
        Finally
            Console.SetOut(original)
        End Try
        ' "1:05.120" becomes 1 minute 5 seconds and then the fraction read digit by digit,
        ' "1:00.000" is read with the flat word, "1:00.500" keeps "0秒", "42.317" has no minutes,
        ' and ミスコース gives the disqualification sentence.
        Assert.Equal({"P。1分 5秒 イチニイゼロ", "P。1分 フラット", "P。1分 0秒 ゴオゼロゼロ", "P。42秒 サンイチナナ",
                      "ただいまの走行は、ミスコース で、失格です"},
                     spoken.ToString().Split({Environment.NewLine}, StringSplitOptions.None).Where(Function(l) l.StartsWith("P。") OrElse l.Contains("ミスコース")))
    End Sub
End Class
