''' <summary>
''' Checks that a fresh main window writes appconfig.xml with measure mode 0 and shows the default
''' start key and measure-mode label.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithDefaults()
        UiThread.Run(Sub()
                         Dim f = NewMainForm()
                         Assert.True(IO.File.Exists("appconfig.xml"))
                         Assert.Equal(0, AppConfig.Load().MeasureModeIndex)
                         Assert.Equal("START( Space )", f.btnStart.Text)
                         Assert.Equal("光電管スタート", f.lblMeasureMode.Text)
                     End Sub)
    End Sub
End Class
