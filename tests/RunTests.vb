Imports System.Text.RegularExpressions

Public Class RunTests
    ''' <summary>
    ''' ChataTimeSec 0 and DisplayTimeSec 0.3 keep each run's follow-up short; the 500 ms pump in
    ''' WaitResultEnd outlasts the 0.3 s display.
    ''' </summary>
    Private Shared Function MainForm() As Form1
        Dim f = NewMainForm()
        f.currentConfig.ChataTimeSec = 0
        f.currentConfig.DisplayTimeSec = 0.3D
        Return f
    End Function

    Private Shared Sub WaitResultEnd()
        Pump(500)
    End Sub

    <Fact>
    Public Sub TimedRunAddsPenaltyRecordsHistoryAndKeepsTheBest()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         f.txtZekken.Text = "12"
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         Pump(300)
                         f.btnStop.PerformClick()
                         Dim shown = f.lblMainDisplay.Text
                         ' One P1 touch adds 3 s, so a 300 ms run shows about 3.3 s; the upper
                         ' bound leaves room for a slow pump.
                         Assert.InRange(TimeSpan.ParseExact(shown, "s\.fff", Nothing).TotalSeconds, 3.3, 4.5)
                         Assert.Matches("^ゼッケン: 12 ,タイム: " & Regex.Escape(shown) & " ,走行時刻: \d\d:\d\d ,タッチ: 1 ,転倒: 0$", f.lstHistory.Items(0).ToString())
                         ' The best label writes m:ss.fff, so a shown 3.312 becomes BEST TIME:
                         ' 0:03.312; this string join holds only for times under 10 s.
                         Assert.Equal("BEST TIME: 0:0" & shown, f.lblBestDisplay.Text)
                         ' No split was taken, so the best split stays zero.
                         Assert.Equal("SPLIT TIME: 0:00.000", f.lblBestSplit.Text)
                         Assert.Equal("12", f.lblBestCarNo.Text)
                         WaitResultEnd()
                         f.txtZekken.Text = "13"
                         f.btnStart.PerformClick()
                         f.btnP2_Add.PerformClick()
                         ' Bib 13 stops at once with one P2 mark, yet the best stays with bib 12,
                         ' so the P2 penalty here outweighs bib 12's whole time.
                         f.btnStop.PerformClick()
                         Assert.Equal(2, f.lstHistory.Items.Count)
                         Assert.Equal("BEST TIME: 0:0" & shown, f.lblBestDisplay.Text)
                         Assert.Equal("12", f.lblBestCarNo.Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub PenaltiesNeverGoBelowZeroAndGoToTheNextRunner()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         f.btnP1_Cancel.PerformClick()
                         ' A second cancel with no touches left keeps the count at zero.
                         f.btnP1_Cancel.PerformClick()
                         f.btnP2_Add.PerformClick()
                         f.btnP2_Add.PerformClick()
                         f.btnP2_Cancel.PerformClick()
                         Assert.Equal(0, f.flowP1Icons.Controls.Count)
                         Assert.Equal(1, f.flowP2Icons.Controls.Count)
                         ' Start while a run is on course begins an overlapping runner, and the P1
                         ' press after it goes to the next-runner icons.
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         Assert.Equal(0, f.flowP1Icons.Controls.Count)
                         Assert.Equal(1, f.flowP1NextIcons.Controls.Count)
                         ' Stop finishes the first runner with its own counts: no touches after
                         ' the cancels, and one fall from P2.
                         f.btnStop.PerformClick()
                         Assert.Matches(",タッチ: 0 ,転倒: 1$", f.lstHistory.Items(0).ToString())
                         f.btnP2_Add.PerformClick()
                         ' After Stop the overlapping runner becomes the main one, so its P1 icon
                         ' moves into flowP1Icons beside the new P2 mark.
                         Assert.True(PumpUntil(Function() f.flowP1Icons.Controls.Count = 1 AndAlso f.flowP2Icons.Controls.Count = 1))
                     End Sub)
    End Sub

    <Fact>
    Public Sub MissCourseDisqualifiesTheRunOrTheNextRunner()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         f.btnStart.PerformClick()
                         ' A miss course during a run replaces the time with the placeholder; the
                         ' line is recorded as ミスコース, and the best stays empty.
                         f.btnDisqualified.PerformClick()
                         Assert.Equal("-:--.---", f.lblMainDisplay.Text)
                         f.btnStop.PerformClick()
                         Assert.Contains(",タイム: ミスコース ,", f.lstHistory.Items(0).ToString())
                         Assert.Equal("BEST TIME: -:--.---", f.lblBestDisplay.Text)
                         WaitResultEnd()
                         f.btnStart.PerformClick()
                         Pump(100)
                         f.btnStop.PerformClick()
                         ' Pressed after Stop, the mark leaves the finished line's numeric time
                         ' and empty bib as they are, yet the display still turns to the
                         ' placeholder.
                         f.btnDisqualified.PerformClick()
                         Assert.Matches("^ゼッケン:  ,タイム: \d", f.lstHistory.Items(0).ToString())
                         Assert.True(PumpUntil(Function() f.lblMainDisplay.Text = "-:--.---"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub OverlappingRunnerBecomesTheMainRunner()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         f.txtZekken.Text = "1"
                         f.btnStart.PerformClick()
                         f.txtZekken.Text = "2"
                         ' A second Start with bib 1 on course makes bib 2 the overlapping runner,
                         ' which takes the P2 mark.
                         f.btnStart.PerformClick()
                         f.btnP2_Add.PerformClick()
                         Pump(200)
                         Assert.StartsWith("No.2 ON COURSE : 0:00.", f.lblNextIndicator.Text)
                         f.btnStop.PerformClick()
                         Assert.StartsWith("ゼッケン: 1 ,", f.lstHistory.Items(0).ToString())
                         ' Once bib 1 is recorded the indicator resets, and bib 2 moves to the
                         ' main display as the runner awaited at the goal.
                         Assert.True(PumpUntil(Function() f.lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"))
                         Pump(100)
                         Assert.Equal("ゴール待ち:2", f.lblZekken.Text)
                         Assert.InRange(TimeSpan.ParseExact(f.lblMainDisplay.Text, "s\.fff", Nothing).TotalSeconds, 0.5, 5)
                         f.btnStop.PerformClick()
                         Assert.Matches("^ゼッケン: 2 ,.*,タッチ: 0 ,転倒: 1$", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub StopWhileTheResultShowsFinishesTheOverlappingRunner()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         ' A 5 s display keeps bib 1's result on screen while the second Stop is
                         ' pressed.
                         f.currentConfig.DisplayTimeSec = 5
                         f.txtZekken.Text = "1"
                         f.btnStart.PerformClick()
                         Pump(300)
                         f.txtZekken.Text = "2"
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         Pump(300)
                         f.btnStop.PerformClick()
                         f.btnStop.PerformClick()
                         Assert.Equal(2, f.lstHistory.Items.Count)
                         ' Bib 2 ran about 300 ms plus 3 s for the P1 touch it took as the next
                         ' runner, so its time starts with 3 or 4.
                         Assert.Matches("^ゼッケン: 2 ,タイム: [34]\.\d{3} ,.*,タッチ: 1 ,転倒: 0$", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub ModeTwoChosenOnTheModeTabStartsAndStopsWithStart()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         AnswerDialogs(Sub(d)
                                           Dim s = CType(d, Form4)
                                           s.chkMode0.Checked = False
                                           s.chkMode2.Checked = True
                                           ' The answer handler edits the settings dialog's mode
                                           ' check boxes and confirms with Button1, which must
                                           ' save mode index 2.
                                           s.Button1.PerformClick()
                                       End Sub)
                         f.btnModeChange.PerformClick()
                         Assert.Equal("シングル光電管スタート", f.lblMeasureMode.Text)
                         Assert.Equal(2, AppConfig.Load().MeasureModeIndex)
                         f.btnStart.PerformClick()
                         ' In this mode START is the only control: it reads STOP while a run is
                         ' on, and the STOP button is disabled.
                         Assert.True(PumpUntil(Function() f.btnStart.Text = "STOP( Space )"))
                         Assert.Equal("NO USE...", f.btnStop.Text)
                         Assert.False(f.btnStop.Enabled)
                         f.currentConfig.DisplayTimeSec = 1
                         f.btnStart.PerformClick()
                         Assert.Equal(1, f.lstHistory.Items.Count)
                         f.txtZekken.Text = "8"
                         f.btnStart.PerformClick()
                         Pump(100)
                         f.txtZekken.Text = "9"
                         f.btnStart.PerformClick()
                         ' Start pressed with bib 8 on course begins bib 9, and bib 8 is named as
                         ' the runner awaited at the goal; the next press finishes bib 8.
                         Assert.True(PumpUntil(Function() f.lblZekken.Text = "ゴール待ち:8"))
                         f.btnStart.PerformClick()
                         Assert.StartsWith("ゼッケン: 8 ,", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub SplitShowsTargetThenTheDifferenceToTheBest()
        UiThread.Run(Sub()
                         Dim f = MainForm()
                         f.btnForm2.PerformClick()
                         f.btnStart.PerformClick()
                         Pump(200)
                         f.btnSplit.PerformClick()
                         ' With no best split yet, the split difference text is TARGET SPLIT.
                         Assert.Equal("TARGET SPLIT", FieldOf(f.frm2, "_splitDiffText"))
                         f.btnStop.PerformClick()
                         ' The split taken after about 200 ms becomes the best split.
                         Assert.Matches("^SPLIT TIME: 0:00\.[1-9]", f.lblBestSplit.Text)
                         WaitResultEnd()
                         f.btnStart.PerformClick()
                         Pump(50)
                         f.btnSplit.PerformClick()
                         ' A split at about 50 ms is earlier than the best of about 200 ms, giving
                         ' a negative difference such as -0.150.
                         Assert.Matches("^-0\.\d{3}$", FieldOf(f.frm2, "_splitDiffText"))
                         ' A runner who took over the clock after 65 seconds.
                         GetType(Form1).GetField("swOffset", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, TimeSpan.FromSeconds(65))
                         ' The split time counts swOffset as well, so 65 s plus a few ms reads as
                         ' 1:05.xxx in m:ss.fff form.
                         f.btnSplit.PerformClick()
                         Assert.Matches("^1:05\.\d{3}$", FieldOf(f.frm2, "_splitTimeText"))
                     End Sub)
    End Sub
End Class
