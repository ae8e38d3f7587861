''' <summary>
''' Checks the run history list on the main form: editing a line by double-click through three text
''' prompts, deleting a line from the context menu, resetting after a confirmation, and saving to a
''' CSV file. After each change the best-time label is recomputed. MainFormWithRuns builds the
''' history by driving Start, P1 presses and Stop. The dialogs each action raises are answered in
''' order by the handlers queued with AnswerDialogs.
''' </summary>
Public Class HistoryTests
    ''' <summary>
    ''' Each argument makes one run with that many P1 presses, so MainFormWithRuns(1, 0) gives two
    ''' lines and no arguments give an empty history.
    ''' </summary>
    Private Shared Function MainFormWithRuns(ParamArray touches As Integer()) As Form1
        Dim f = NewMainForm()
        f.currentConfig.ChataTimeSec = 0
        f.currentConfig.DisplayTimeSec = 0.2D
        For Each n In touches
            f.btnStart.PerformClick()
            For i = 1 To n
                f.btnP1_Add.PerformClick()
            Next
            Pump(100)
            f.btnStop.PerformClick()
            ' This 400 ms wait outlasts the 0.2 s DisplayTimeSec set above before the next run is
            ' started.
            Pump(400)
        Next
        Return f
    End Function

    ''' <summary>
    ''' Fills the dialog's first text box and closes it with OK, standing in for a typed answer.
    ''' </summary>
    Private Shared Function Typed(text As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of TextBox)().First().Text = text
                   d.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Takes the second comma field, drops its label and parses either m:ss.fff or s.fff, since a
    ''' fresh run writes a time like 3.105 and an edited line writes 0:00.105.
    ''' </summary>
    Private Shared Function TimeOf(line As Object) As TimeSpan
        Dim t = line.ToString().Split(","c)(1).Replace("タイム:", "").Trim()
        Return TimeSpan.ParseExact(t, {"m\:ss\.fff", "s\.fff"}, Nothing)
    End Function

    <Fact>
    Public Sub EditDeleteAndResetRecomputeTheBest()
        UiThread.Run(Sub()
                         Dim f = MainFormWithRuns(1, 0)
                         Dim slow = TimeOf(f.lstHistory.Items(1))
                         f.lstHistory.SelectedIndex = 1
                         ' The three prompts take the bib, touches and falls in that order, so
                         ' this edit sets bib 5 and clears the single touch of the older run.
                         AnswerDialogs(Typed("5"), Typed("0"), Typed("0"))
                         Raise(f.lstHistory, "OnDoubleClick", EventArgs.Empty)
                         ' Removing one touch takes 3 s off the time, so a first run of about
                         ' 3.105 s becomes about 0.105 s.
                         Dim edited = slow.Subtract(TimeSpan.FromSeconds(3))
                         Assert.Matches("^ゼッケン: 5 ,タイム: " & edited.ToString("m\:ss\.fff").Replace(".", "\.") & " ,走行時刻: \d\d:\d\d ,タッチ: 0 ,転倒: 0$", f.lstHistory.Items(1).ToString())
                         Dim fast = TimeOf(f.lstHistory.Items(0))
                         Dim best = If(edited < fast, edited, fast)
                         Assert.Equal("BEST TIME: " & best.ToString("m\:ss\.fff"), f.lblBestDisplay.Text)

                         f.lstHistory.SelectedIndex = 0
                         ' Deleting the newest line leaves only the edited one, so it becomes the
                         ' best.
                         AnswerDialogs(Answer(DialogResult.Yes))
                         f.この履歴を削除ToolStripMenuItem.PerformClick()
                         Assert.Equal(1, f.lstHistory.Items.Count)
                         Assert.Equal("BEST TIME: " & edited.ToString("m\:ss\.fff"), f.lblBestDisplay.Text)

                         ' Answering No leaves the history as it was; only Yes clears it and
                         ' returns the best label to its placeholder.
                         AnswerDialogs(Answer(DialogResult.No))
                         f.btnResetHistory.PerformClick()
                         Assert.Equal(1, f.lstHistory.Items.Count)
                         AnswerDialogs(Answer(DialogResult.Yes))
                         f.btnResetHistory.PerformClick()
                         Assert.Equal(0, f.lstHistory.Items.Count)
                         Assert.Equal("BEST TIME: -:--.---", f.lblBestDisplay.Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub EditingAnOldLineLeavesTheRunnerOnCourseAlone()
        UiThread.Run(Sub()
                         Dim f = MainFormWithRuns(0)
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         f.lstHistory.SelectedIndex = 0
                         AnswerDialogs(Typed("5"), Typed("3"), Typed("2"))
                         Raise(f.lstHistory, "OnDoubleClick", EventArgs.Empty)
                         Assert.EndsWith(",タッチ: 3 ,転倒: 2", f.lstHistory.Items(0).ToString())
                         f.btnStop.PerformClick()
                         Assert.EndsWith(",タッチ: 1 ,転倒: 0", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub CsvSaveWritesEveryLineThenOffersTheReset()
        UiThread.Run(Sub()
                         Dim f = MainFormWithRuns()
                         Dim seen As New List(Of Form)
                         AnswerDialogs(Sub(d)
                                           seen.Add(d)
                                           d.DialogResult = DialogResult.OK
                                       End Sub)
                         f.btnSaveCSV.PerformClick()
                         Assert.Single(seen)
                         Pump(100)

                         f = MainFormWithRuns(0, 1)
                         ' Old files are removed first so exactly one matching file remains after
                         ' this save.
                         For Each old In IO.Directory.GetFiles(".", "LapLog_*.csv")
                             IO.File.Delete(old)
                         Next
                         Dim lines = f.lstHistory.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
                         ' Mono's save dialog opens in the folder it used last, so the name the program
                         ' offers is given this folder, then its Save button is taken.
                         AnswerDialogs(Sub(d)
                                           FileNameBox(d).Text = IO.Path.GetFullPath(FileNameBox(d).Text)
                                           d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                       End Sub,
                                       Answer(DialogResult.OK), Answer(DialogResult.Yes))
                         f.btnSaveCSV.PerformClick()
                         Dim saved = IO.Directory.GetFiles(".", "LapLog_*.csv").Single()
                         ' The file must hold every history line as shown, in list order, read
                         ' back as UTF-8.
                         Assert.Equal(lines, IO.File.ReadAllLines(saved, Text.Encoding.UTF8))
                         Assert.Equal(0, f.lstHistory.Items.Count)
                     End Sub)
    End Sub
End Class
