''' <summary>
''' Follows the time window frm2 through a run. FieldOf reads its private fields to see the text it
''' shows. The test checks that the time and result stay after Stop, and that a disqualification
''' replaces the effect text and stays. It then checks that the settings window's buttons maximise,
''' restore and close the window.
''' </summary>
Public Class TimeWindowTests
    <Fact>
    Public Sub TimeWindowFollowsTheRunHoldsTheResultAndClosesFromTheSettings()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.currentConfig.ChataTimeSec = 0
                         f.btnForm2.PerformClick()
                         Dim w = f.frm2
                         f.btnStart.PerformClick()
                         f.btnP1_Add.PerformClick()
                         Pump(300)
                         ' About 300 ms into the run, the shown time must start with 0.1 to 0.9.
                         Assert.Matches("^0\.[1-9]", FieldOf(w, "_timeText"))
                         f.btnStop.PerformClick()
                         Pump(200)
                         Assert.Equal(f.lblMainDisplay.Text, FieldOf(w, "_timeText"))
                         Assert.Equal("ベストレコード!", FieldOf(w, "_effectText"))
                         ' One press of btnP1_Add during the run must count once.
                         Assert.Equal(1, FieldOf(w, "_p1Count"))
                         f.btnDisqualified.PerformClick()
                         Assert.True(CBool(FieldOf(w, "_isDQMode")))
                         Assert.Equal("ミスコース", FieldOf(w, "_effectText"))
                         ' Over a further 5200 ms the disqualification text must stay and not be
                         ' cleared by any timer.
                         Pump(5200)
                         Assert.Equal("ミスコース", FieldOf(w, "_effectText"))

                         f.btnOpenConfig.PerformClick()
                         Dim s = Application.OpenForms.OfType(Of Form4)().Last()
                         ' The same button toggles between maximised and normal, and PumpUntil
                         ' waits for the state to change.
                         s.btnMaximizeForm2.PerformClick()
                         Assert.True(PumpUntil(Function() w.WindowState = FormWindowState.Maximized))
                         s.btnMaximizeForm2.PerformClick()
                         Assert.True(PumpUntil(Function() w.WindowState = FormWindowState.Normal))
                         s.btnCloseForm2.PerformClick()
                         Assert.True(w.IsDisposed)
                         ' Closing from the settings must also clear the main window's frm2
                         ' reference.
                         Assert.Null(f.frm2)
                         s.Close()
                     End Sub)
    End Sub
End Class
