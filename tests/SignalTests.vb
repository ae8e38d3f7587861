''' <summary>
''' Tests the signal window frm3 that btnForm3 opens and the lamp sequence that btnTentou starts.
''' The sequence runs on timers of the UI thread, so each step is awaited with PumpUntil polling a
''' panel's BackColor, never by a single read. Measure mode and times are set on currentConfig
''' before the windows open. The tests cover start timing in mode 1, flying starts in modes 0 and 2,
''' a cancelled and repeated signal, and the course image with its inversion. A bib set in txtZekken
''' is used to find the run's line in lstHistory.
''' </summary>
Public Class SignalTests
    <Fact>
    Public Sub SignalInMode1StartsTimingAfterTheGoSignal()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.currentConfig.MeasureModeIndex = 1
                         f.currentConfig.DisplayTimeSec = 1
                         f.btnForm3.PerformClick()
                         f.btnTentou.PerformClick()
                         ' Ready shows as soon as the signal is pressed, before any lamp is lit.
                         Assert.True(f.frm3.lblReady.Visible)
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed2.BackColor = Color.Red))
                         ' Once pnlRed2 is red, Ready must be hidden and Split still disabled.
                         Assert.False(f.frm3.lblReady.Visible)
                         Assert.False(f.btnSplit.Enabled)
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Lime))
                         ' Split must become enabled within 1000 ms of pnlRed0 turning Lime.
                         Assert.True(PumpUntil(Function() f.btnSplit.Enabled, 1000))
                     End Sub)
    End Sub

    <Fact>
    Public Sub StartDuringTheLampsIsAFlyingDQ()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.btnForm3.PerformClick()
                         f.txtZekken.Text = "7"
                         f.btnTentou.PerformClick()
                         ' Pressing Start while pnlRed0 is red counts as a start during the lamps,
                         ' which brings up the foul label.
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Red))
                         f.btnStart.PerformClick()
                         Assert.True(f.frm3.lblFoul.Visible)
                         ' After 1500 ms pnlRed1 still must not be red, so the foul stops the lamp
                         ' sequence.
                         Pump(1500)
                         Assert.NotEqual(Color.Red, f.frm3.pnlRed1.BackColor)
                         f.btnStop.PerformClick()
                         ' The history line for bib 7 must record a flying start in place of a
                         ' time.
                         Assert.StartsWith("ゼッケン: 7 ,タイム: フライング ,", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub SignalCancelledAndPressedAgainWaitsItsOwnTwoSeconds()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.btnForm3.PerformClick()
                         Dim clock = Stopwatch.StartNew()
                         f.btnTentou.PerformClick()
                         ' The second press, 300 ms in, cancels the signal and hides Ready; the
                         ' third press comes 1000 ms after the first.
                         Pump(300)
                         f.btnTentou.PerformClick()
                         Assert.False(f.frm3.lblReady.Visible)
                         Pump(700)
                         f.btnTentou.PerformClick()
                         ' At 2500 ms from the first press (1500 ms after the third), a two-second
                         ' wait counted from the first press would have run out; Ready must still
                         ' be showing.
                         PumpUntil(Function() clock.ElapsedMilliseconds >= 2500)
                         Assert.True(f.frm3.lblReady.Visible)
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Red))
                     End Sub)
    End Sub

    <Fact>
    Public Sub StopLeavesAFlyingRunnerInModeTwoToTheStartButton()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.currentConfig.MeasureModeIndex = 2
                         ' With ChataTimeSec at 0, mode 2 adds no extra waiting time to the run.
                         f.currentConfig.ChataTimeSec = 0
                         f.btnForm3.PerformClick()
                         f.txtZekken.Text = "7"
                         f.btnTentou.PerformClick()
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Red))
                         f.btnStart.PerformClick()
                         f.btnStop.PerformClick()
                         ' The flying entry is expected only after this second Start, since Stop
                         ' before it leaves the flying runner waiting for the start button.
                         f.btnStart.PerformClick()
                         Assert.StartsWith("ゼッケン: 7 ,タイム: フライング ,", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    ''' <summary>A course image whose pixel (0, 0) is (10, 20, 30).</summary>
    Private Shared Function CourseImageFile() As String
        ' GetTempFileName creates an empty file, and appending .png gives a second path with an
        ' image extension.
        Dim path = IO.Path.GetTempFileName() & ".png"
        ' Only pixel (0, 0) is set and checked; the rest of the 2×2 image is left as it is.
        Using bmp As New Bitmap(2, 2)
            bmp.SetPixel(0, 0, Color.FromArgb(10, 20, 30))
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' Only R, G and B are returned, so alpha plays no part in the comparisons.
    ''' </summary>
    Private Shared Function PixelOf(pic As PictureBox) As Integer()
        Dim px = CType(pic.Image, Bitmap).GetPixel(0, 0)
        Return {px.R, px.G, px.B}
    End Function

    <Fact>
    Public Sub CourseImageIsShownAndInverted()
        UiThread.Run(Sub()
                         Dim path = CourseImageFile()
                         Dim f = NewMainForm()
                         f.currentConfig.CourseImagePath = path
                         f.btnForm3.PerformClick()
                         Assert.Equal({10, 20, 30}, PixelOf(f.frm3.picBackground))
                         f.currentConfig.InvertCourseImage = True
                         f.ApplyConfigToUI()
                         ' Inversion takes each channel from 255: 255−10=245, 255−20=235,
                         ' 255−30=225.
                         Assert.Equal({245, 235, 225}, PixelOf(f.frm3.picBackground))
                         ' An empty path must clear the picture rather than keep the last image.
                         f.currentConfig.CourseImagePath = ""
                         f.ApplyConfigToUI()
                         Assert.Null(f.frm3.picBackground.Image)
                     End Sub)
    End Sub

    <Fact>
    Public Sub CourseImageChosenInTheSettingsReachesTheOpenSignalWindowBeforeSave()
        UiThread.Run(Sub()
                         Dim path = CourseImageFile()
                         Dim f = NewMainForm()
                         f.btnForm3.PerformClick()
                         Assert.Null(f.frm3.picBackground.Image)
                         f.btnOpenConfig.PerformClick()
                         Dim s = Application.OpenForms.OfType(Of Form4)().Last()
                         ' A .png file that holds plain text, so it has the right extension but no
                         ' image data.
                         Dim notAnImage = IO.Path.GetTempFileName() & ".png"
                         IO.File.WriteAllText(notAnImage, "course")
                         ' The answer must be queued before the box is checked, because checking
                         ' it opens the modal file dialog and does not return until that dialog
                         ' closes.
                         Dim choose = Sub(file As String)
                                          AnswerDialogs(Sub(d)
                                                            FileNameBox(d).Text = file
                                                            d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                                        End Sub)
                                          s.chkSelectImage.Checked = True
                                      End Sub
                         choose(notAnImage)
                         ' The file that is not an image is refused: the box unchecks itself and
                         ' no preview is shown.
                         Assert.False(s.chkSelectImage.Checked)
                         Assert.Null(s.picPreview.Image)
                         choose(path)
                         Assert.Equal({10, 20, 30}, PixelOf(f.frm3.picBackground))
                         s.chkInvertImage.Checked = True
                         ' Inverting in the settings also takes effect in the signal window at
                         ' once.
                         Assert.Equal({245, 235, 225}, PixelOf(f.frm3.picBackground))
                         s.Close()
                     End Sub)
    End Sub
End Class
