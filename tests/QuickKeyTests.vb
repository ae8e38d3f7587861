''' <summary>
''' Checks that clicking START, STOP or MISS COURSE while Ctrl or Shift is held opens a key-capture
''' dialog rather than acting: the key pressed in it is shown in the button text and saved to the
''' config. Closing the dialog without a key leaves STOP showing Z. xdotool presses the real
''' modifier on the X display, because Control.ModifierKeys reads the live keyboard state.
''' </summary>
Public Class QuickKeyTests
    Private Shared Sub Xdotool(args As String)
        Process.Start("xdotool", args).WaitForExit()
    End Sub

    ''' <summary>Clicks the button while the modifier key is held down on the X keyboard.</summary>
    Private Shared Sub ClickHolding(modifier As String, held As Keys, button As Button)
        Xdotool("keydown " & modifier)
        Try
            ' The click is made only once the form sees the modifier; keyup and the wait after it
            ' run in Finally, so a failed wait leaves no key held down.
            Assert.True(PumpUntil(Function() (Control.ModifierKeys And held) = held))
            button.PerformClick()
        Finally
            Xdotool("keyup " & modifier)
            PumpUntil(Function() Control.ModifierKeys = Keys.None)
        End Try
    End Sub

    <Fact>
    Public Sub CtrlOrShiftClickTakesTheNextKeyForThatButton()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is f))
                         AnswerDialogs(Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.F5)))
                         ClickHolding("ctrl", Keys.Control, f.btnStart)
                         Assert.Equal("START( F5 )", f.btnStart.Text)
                         Assert.Equal(Keys.F5, AppConfig.Load().StartKey)
                         Dim sw = CType(FieldOf(f, "sw"), Stopwatch)
                         Assert.False(sw.IsRunning)

                         AnswerDialogs(Sub(d) d.Close())
                         ClickHolding("ctrl", Keys.Control, f.btnStop)
                         Assert.Equal("STOP( Z )", f.btnStop.Text)

                         AnswerDialogs(Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.D7)))
                         ClickHolding("shift", Keys.Shift, f.btnDisqualified)
                         Assert.Equal("MISS COURSE" & Environment.NewLine & "( 7 )", f.btnDisqualified.Text)
                         Assert.Equal(Keys.D7, AppConfig.Load().DQKey)
                     End Sub)
    End Sub
End Class
