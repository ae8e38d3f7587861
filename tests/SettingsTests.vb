''' <summary>
''' Tests the settings window that btnOpenConfig opens, on the shared UI thread, and the AppConfig
''' file behind it. They check that saved values are shown, that start keys are filtered, and that
''' Apply updates the main window and appconfig.xml. Modal dialogs are answered by AnswerDialogs
''' callbacks queued before the click that opens them, in the order the dialogs appear. Each UI test
''' begins with NewMainForm, which deletes appconfig.xml, so every test starts from the defaults.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub SettingsOpenWithSavedValuesCheckKeysAndApplyOnSave()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.btnOpenConfig.PerformClick()
                         ' The click returns no reference to the window, so it is taken from
                         ' Application.OpenForms; Last picks the most recently opened instance.
                         Dim s = Application.OpenForms.OfType(Of Form4)().Last()
                         Assert.Equal("Space", s.txtStart.Text)
                         Assert.True(s.rbWindows.Checked)
                         Assert.True(s.chkMode0.Checked)

                         ' The OK answer is queued before Z is pressed, so the modal box that the
                         ' rejected key brings up is closed and the key handler can return.
                         AnswerDialogs(Answer(DialogResult.OK))
                         Raise(s.txtStart, "OnKeyDown", New KeyEventArgs(Keys.Z))
                         ' Tag keeps the Keys value while Text shows its name, so Z being refused
                         ' leaves Tag at Space.
                         Assert.Equal(Keys.Space, s.txtStart.Tag)
                         Raise(s.txtStart, "OnKeyDown", New KeyEventArgs(Keys.F2))
                         ' The mode moves from 0 to 1 and DQ sync is switched on; the saved file
                         ' later shows the DQ colour and the flying font name copied from the
                         ' effect settings.
                         s.chkMode0.Checked = False
                         s.chkMode1.Checked = True
                         s.chkSyncDQ.Checked = True
                         s.btnApply.PerformClick()
                         Assert.Equal("START( F2 )", f.btnStart.Text)
                         Assert.Equal("シグナルスタート", f.lblMeasureMode.Text)
                         ' Reading the file back proves that Apply saved the values and did not
                         ' only change the UI.
                         Dim saved = AppConfig.Load()
                         Assert.Equal(Keys.F2, saved.StartKey)
                         Assert.Equal(saved.EffectFontColor, saved.DQFontColor)
                         Assert.Equal(saved.EffectFontName, saved.FlyingFontName)

                         f.btnOpenConfig.PerformClick()
                         s = Application.OpenForms.OfType(Of Form4)().Last()
                         Assert.Equal("F2", s.txtStart.Text)
                         ' Two answers in order: Yes for the confirmation raised by the defaults
                         ' button, then OK for the box that follows it.
                         AnswerDialogs(Answer(DialogResult.Yes), Answer(DialogResult.OK))
                         s.TabControl1.SelectedIndex = 1
                         s.btnDefo.PerformClick()
                         Assert.Equal("Space", s.txtStart.Text)
                         Assert.Equal(Keys.Space, s.txtStart.Tag)
                         s.Close()
                     End Sub)
    End Sub

    <Fact>
    Public Sub SettingsFileLoadsBackOrGivesTheDefaults()
        Dim c As New AppConfig With {.StartKey = Keys.F3, .DisplayTimeSec = 2.5D, .DQPhrase = "DQ", .EffectFontColor = Color.Blue.ToArgb()}
        c.CustomColors(3) = 7
        c.Save()
        Dim back = AppConfig.Load()
        ' Both sides are compared as string arrays, so one assertion covers values of mixed types.
        Assert.Equal({Keys.F3.ToString(), "2.5", "DQ", Color.Blue.ToArgb().ToString(), "7"},
                     {back.StartKey.ToString(), back.DisplayTimeSec.ToString(), back.DQPhrase, back.EffectFontColor.ToString(), back.CustomColors(3).ToString()})
        ' A truncated XML file must load as the defaults rather than throw.
        IO.File.WriteAllText("appconfig.xml", "<AppConfig><StartKey>")
        Assert.Equal(Keys.Space, AppConfig.Load().StartKey)
        IO.File.Delete("appconfig.xml")
        ' A missing file also gives the defaults.
        Assert.Equal(Keys.Space, AppConfig.Load().StartKey)
    End Sub

    Private Shared Sub PressOK(dialog As Form)
        ' The dialog's own OK button is clicked, not DialogResult set, so the dialog's handler
        ' runs and keeps the selection.
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    <Fact>
    Public Sub FontAndColourChosenInTheDialogsAreKept()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.btnOpenConfig.PerformClick()
                         Dim s = Application.OpenForms.OfType(Of Form4)().Last()
                         Dim chosen As String = Nothing
                         ' Both answers belong to the one click on btnChangeEffectFont: the first
                         ' handles the font dialog, the second the colour dialog that follows it.
                         AnswerDialogs(Sub(d)
                                           ' The font dialog holds several list boxes; the family
                                           ' list is the one whose current text names an installed
                                           ' font family.
                                           Dim families = d.Controls.OfType(Of ListBox)().First(Function(l) FontFamily.Families.Any(Function(ff) ff.Name = l.Text))
                                           ' Any item other than the current one is selected, so
                                           ' the change can be seen.
                                           families.SelectedItem = families.Items.Cast(Of Object)().First(Function(o) o.ToString() <> families.Text)
                                           chosen = families.SelectedItem.ToString()
                                           PressOK(d)
                                       End Sub,
                                       Sub(d)
                                           ' The swatch grid is found by its type name, and one of
                                           ' its children is clicked as the user would.
                                           Dim swatches = d.Controls.OfType(Of Control)().First(Function(c) c.GetType().Name = "BaseColorControl")
                                           Raise(swatches.Controls(20), "OnClick", EventArgs.Empty)
                                           PressOK(d)
                                       End Sub)
                         s.btnChangeEffectFont.PerformClick()
                         Dim colour = f.currentConfig.EffectFontColor
                         ' The exact swatch colour is not pinned down; the test checks only that
                         ' it is not Pink and that the same value reaches the preview box.
                         Assert.NotEqual(Color.Pink.ToArgb(), colour)
                         Assert.Equal({chosen, colour.ToString()}, {s.txtBestPhrase.Font.Name, s.txtBestPhrase.ForeColor.ToArgb().ToString()})

                         ' The font dialog is confirmed and the colour dialog cancelled, so the DQ
                         ' colour must stay Red.
                         AnswerDialogs(AddressOf PressOK, Answer(DialogResult.Cancel))
                         s.btnChangeDQFont.PerformClick()
                         Assert.Equal(Color.Red.ToArgb(), f.currentConfig.DQFontColor)
                         Assert.Equal(Color.Red.ToArgb(), s.txtDQPhrase.ForeColor.ToArgb())

                         s.btnApply.PerformClick()
                         Dim saved = AppConfig.Load()
                         ' The loaded file must hold the chosen font name and colour, with the DQ
                         ' font size at 24.
                         Assert.Equal({chosen, colour.ToString(), "24"}, {saved.EffectFontName, saved.EffectFontColor.ToString(), saved.DQFontSize.ToString()})
                     End Sub)
    End Sub
End Class
