Public Class SignalTests
    <Fact>
    Public Sub SignalInMode1StartsTimingAfterTheGoSignal()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         f.currentConfig.MeasureModeIndex = 1
                         f.currentConfig.DisplayTimeSec = 1
                         f.btnForm3.PerformClick()
                         f.btnTentou.PerformClick()
                         Assert.True(f.frm3.lblReady.Visible)
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed2.BackColor = Color.Red))
                         Assert.False(f.frm3.lblReady.Visible)
                         Assert.False(f.btnSplit.Enabled)
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Lime))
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
                         Assert.True(PumpUntil(Function() f.frm3.pnlRed0.BackColor = Color.Red))
                         f.btnStart.PerformClick()
                         Assert.True(f.frm3.lblFoul.Visible)
                         Pump(1500)
                         Assert.NotEqual(Color.Red, f.frm3.pnlRed1.BackColor)
                         f.btnStop.PerformClick()
                         Assert.StartsWith("ゼッケン: 7 ,タイム: フライング ,", f.lstHistory.Items(0).ToString())
                     End Sub)
    End Sub

    <Fact>
    Public Sub CourseImageIsShownAndInverted()
        UiThread.Run(Sub()
                         Dim path = IO.Path.GetTempFileName() & ".png"
                         Using bmp As New Bitmap(2, 2)
                             bmp.SetPixel(0, 0, Color.FromArgb(10, 20, 30))
                             bmp.Save(path, Imaging.ImageFormat.Png)
                         End Using
                         Dim f = NewMainForm()
                         f.currentConfig.CourseImagePath = path
                         f.btnForm3.PerformClick()
                         Dim px = CType(f.frm3.picBackground.Image, Bitmap).GetPixel(0, 0)
                         Assert.Equal({10, 20, 30}, {CInt(px.R), CInt(px.G), CInt(px.B)})
                         f.currentConfig.InvertCourseImage = True
                         f.ApplyConfigToUI()
                         px = CType(f.frm3.picBackground.Image, Bitmap).GetPixel(0, 0)
                         Assert.Equal({245, 235, 225}, {CInt(px.R), CInt(px.G), CInt(px.B)})
                         f.currentConfig.CourseImagePath = ""
                         f.ApplyConfigToUI()
                         Assert.Null(f.frm3.picBackground.Image)
                     End Sub)
    End Sub
End Class
