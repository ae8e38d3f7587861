''' <summary>
''' Checks when the main form's focus alert panel appears. Deactivating the main form while its own
''' settings dialog (Form4) is active leaves the alert hidden. Deactivating it after frm2 is opened
''' and activated shows the alert, and activating the main form again hides it and empties
''' txtZekken.
''' </summary>
Public Class FocusTests
    <Fact>
    Public Sub LosingFocusShowsTheAlertAndComingBackClearsTheBib()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         ' The panel is looked up again on each call, and the first check accepts
                         ' Nothing, since the field may still be unset before any alert has been
                         ' shown.
                         Dim alert = Function() TryCast(FieldOf(f, "pnlFocusAlert"), Panel)
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is f))
                         f.btnOpenConfig.PerformClick()
                         Dim s = Application.OpenForms.OfType(Of Form4)().Last()
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is s))
                         Raise(f, "OnActivated", EventArgs.Empty)
                         Raise(f, "OnDeactivate", EventArgs.Empty)
                         Assert.True(alert() Is Nothing OrElse Not alert().Visible)
                         s.Close()
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is f))

                         f.txtZekken.Text = "7"
                         f.btnForm2.PerformClick()
                         f.frm2.Activate()
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is f.frm2))
                         Raise(f, "OnDeactivate", EventArgs.Empty)
                         Assert.True(PumpUntil(Function() alert() IsNot Nothing AndAlso alert().Visible))
                         f.Activate()
                         Assert.True(PumpUntil(Function() Form.ActiveForm Is f))
                         Raise(f, "OnActivated", EventArgs.Empty)
                         Assert.True(PumpUntil(Function() Not alert().Visible))
                         Assert.Equal("", f.txtZekken.Text)
                     End Sub)
    End Sub
End Class
