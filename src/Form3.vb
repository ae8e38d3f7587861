Imports System.Drawing.Drawing2D

''' <summary>
''' シグナルウインドウ: three red lamps, the go signal, the ready and flying texts, over the course
''' image in picBackground.
''' </summary>
Public Class Form3

    ''' <summary>
    ''' Dim red for an unlit lamp, set by ResetSignals.
    ''' </summary>
    Private ReadOnly lampOffColor As Color = Color.FromArgb(&H40, 0, 0)

    Public Sub New()
        InitializeComponent()
        ' Clipping each panel to an ellipse of its own size makes it draw as a round lamp; the
        ' region is set once here, so a later resize keeps the old shape.
        For Each lamp In Lamps()
            Dim path As New GraphicsPath()
            path.AddEllipse(0, 0, lamp.Width, lamp.Height)
            lamp.Region = New Region(path)
        Next
        ResetSignals()
    End Sub

    Private Function Lamps() As Panel()
        Return {pnlRed0, pnlRed1, pnlRed2}
    End Function

    ' 全消灯：ランプ、スタート信号、待機文字、フライング文字
    Public Sub ResetSignals()
        ' Stopping the timer first keeps a pending go signal from clearing lamps lit after this
        ' reset.
        tmrGo.Stop()
        For Each lamp In Lamps()
            lamp.BackColor = lampOffColor
        Next
        lblReady.Visible = False
        lblFoul.Visible = False
    End Sub

    Public Sub ShowReadyText(visible As Boolean)
        lblReady.Visible = visible
    End Sub

    Public Sub ShowFoulText(visible As Boolean)
        lblFoul.Visible = visible
    End Sub

    ' index 0～2 の赤ランプを点灯
    Public Sub SetRed(index As Integer)
        ' An index outside 0 to 2 throws from the three-element array.
        Lamps()(index).BackColor = Color.Red
    End Sub

    ' スタート信号を displaySec 秒表示して消灯
    Public Sub GoSignal(displaySec As Decimal)
        For Each lamp In Lamps()
            lamp.BackColor = Color.Lime
        Next
        ' Seconds become milliseconds: 1.5 gives 1500, and the result must be at least 1.
        tmrGo.Interval = CInt(displaySec * 1000)
        tmrGo.Start()
    End Sub

    Private Sub tmrGo_Tick(sender As Object, e As EventArgs) Handles tmrGo.Tick
        ' ResetSignals stops the timer, so each go signal clears only once.
        ResetSignals()
    End Sub

    ' コース画像（空または存在しないパスなら表示なし）
    Public Sub SetCourseImage(path As String, invert As Boolean)
        If picBackground.Image IsNot Nothing Then picBackground.Image.Dispose()
        picBackground.Image = Nothing
        If String.IsNullOrEmpty(path) OrElse Not IO.File.Exists(path) Then Return
        ' The image is copied so this file-backed bitmap can be disposed, releasing the file.
        Using img As New Bitmap(path)
            picBackground.Image = If(invert, Form4.InvertBitmap(img), New Bitmap(img))
        End Using
    End Sub
End Class
