' Resets a button's look after use by restoring its colors, sliding the pointer just below it so
' hover ends, clearing the form's focus and forcing a repaint.
Imports System.Net.Mail
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.Http
Imports ラップタイマー.Form4
Imports System.Drawing
Imports System.IO.Compression
Imports System.Security.Cryptography

Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Async Sub returns to its caller at the first Await, so the caller continues before the
    ''' pointer's second move happens.
    ''' </summary>
    Private Async Sub ResetButtonStyle(btn As Button)
        ' 1. すぐに白色に戻す
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderColor = Color.Gray

        ' 2. 下部境界線より1px下への強制移動シミュレーション
        ' マウスを移動させることで、ホバー解除条件を確実に満たす
        Dim safeY As Integer = btn.Height - 1

        ' 下に移動
        Cursor.Position = btn.PointToScreen(New Point(CInt(btn.Width / 2), safeY))

        ' 0.02秒待機（1フレーム以上待つ）
        Await Task.Delay(20) ' 20ms

        ' 下部境界線より1px下へ移動
        Cursor.Position = btn.PointToScreen(New Point(CInt(btn.Width / 2), btn.Height + 1))

        ' Clearing ActiveControl leaves no control on the form focused, including this button.
        ActiveControl = Nothing
        btn.Invalidate() ' コントロール全体を再描画するように依頼
        btn.Update()     ' 依頼された描画を即座に実行（待たせない）
    End Sub
End Class
