' A borderless window that shows a scaled race time, effect phrases, measuring and DQ banners, a
' split label and rows of penalty icons. The public methods only store values in the fields and
' invalidate picCanvas. picCanvas_Paint reads those fields and draws everything in one pass. Three
' timers drive later repaints: one toggles the flash phase, one shrinks newly added icons back to
' normal size, and one hides the split label and unfreezes the time. WndProc makes the whole
' window draggable, gives it 15-pixel resize edges, and keeps the height tied to the width at a
' fixed aspect ratio.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Public Class Form2

    ''' <summary>
    ''' Starts as the same sample string that picCanvas_Paint measures, so the first paint fills
    ''' exactly the width the time is sized for.
    ''' </summary>
    Private _timeText As String = "1:88.888"
    Private _effectText As String = ""
    Private _effectColor As Color
    Private _timeFont As Font
    Private _effectFont As Font
    Private _isDQMode As Boolean = False
    Private _isMeasuringMode As Boolean = False
    ''' <summary>
    ''' When set, this font is used only to measure the time sample in picCanvas_Paint; the time
    ''' itself is still drawn with _timeFont.
    ''' </summary>
    Public Shared CustomFontForDisplay As Font
    Private _showOnStopOnly As Boolean = False
    Private _p1Count As Integer = 0
    Private _p2Count As Integer = 0

    Private _iconTouch As Image = My.Resources.Resource1.icon_touch
    Private _iconFall As Image = My.Resources.Resource1.icon_fall
    ''' <summary>
    ''' One scale per drawn icon. A value above 1.0 means the icon is still shrinking from its
    ''' pop-in size. RefreshPenaltyIcons keeps the list length equal to the icon count.
    ''' </summary>
    Private _p1Scales As New List(Of Single)
    Private _p2Scales As New List(Of Single)

    ''' <summary>
    ''' Flash phase toggled by tmrEffectFlash. It hides the DQ banner and the effect phrase while
    ''' False, but the measuring text ignores it.
    ''' </summary>
    Private _flashVisible As Boolean = True
    Private _effectCount As Integer = 0 ' 演出の回数（古い消去を見分ける）
    Private _measuringFlash As Boolean = True
    Private WithEvents tmrEffectFlash As New Timer With {.Interval = 300}

    Private WithEvents tmrAnim As New Timer With {.Interval = 16}

    Private _isSplitVisible As Boolean = False
    Private _isTimeFrozen As Boolean = False ' タイム停止用
    Private _frozenTimeText As String = ""   ' 停止中の時刻文字列
    Private _splitTimeText As String = ""
    Private _splitDiffText As String = ""
    Private _splitBackColor As Color = Color.Transparent
    Private WithEvents tmrSplitHide As New Timer With {.Interval = 3000}

    Public Sub SetShowOnStopOnly(value As Boolean)
        _showOnStopOnly = value
    End Sub
    ''' <summary>
    ''' Zero means the ratio is not yet known. The constructor sets it from the designer size, and
    ''' WM_SIZING falls back to the current size if it is still zero.
    ''' </summary>
    Private TargetAspectRatio As Double = 0

    Public Sub SetDisplayFonts(timeFont As Font, effectFont As Font, col As Color)
        _timeFont = timeFont
        _effectFont = effectFont
        _effectColor = col
        picCanvas.Invalidate()
    End Sub
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '---表示用：Form1のカスタムフォントで同じサイズのフォントを作成---
        If Form1.customFontFamily IsNot Nothing Then
            ' This reads _timeFont.Size, so SetDisplayFonts must have supplied a time font before
            ' the form loads whenever a custom family exists.
            _timeFont = New Font(Form1.customFontFamily, _timeFont.Size, FontStyle.Regular)
        End If

        Me.FormBorderStyle = FormBorderStyle.None
        Me.BackColor = Color.Black
        Me.ShowInTaskbar = True

        ' The form paints its whole background itself, double-buffered, which avoids flicker from
        ' the rapid timer-driven repaints.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)

        Me.UpdateStyles()

        ' 初期色設定
        Dim mainForm As Form1 = CType(Me.Owner, Form1)
        ' The owner is cast to Form1, so an owner of another type throws here. With no owner, the
        ' colour falls back to HotPink.
        If mainForm IsNot Nothing Then
            _effectColor = Color.FromArgb(mainForm.currentConfig.EffectFontColor)
        Else
            _effectColor = Color.HotPink
        End If

        picCanvas.Enabled = False ' 色をグレーにしない代わりに、クリックを「無効」にすることでドラッグ可能にする


        Me.Text = "タイムウィンドウ"

    End Sub

    ''' <summary>
    ''' Built before Load runs, so TargetAspectRatio here reflects the designer size rather than any
    ''' size set later.
    ''' </summary>
    Public Sub New()

        ' コンポーネント初期化
        InitializeComponent()

        ' ウィンドウの初期サイズからアスペクト比を計算し記録
        TargetAspectRatio = Me.Width / Me.Height

        ' Canvasがマウス操作を奪わないよう無効化する
        picCanvas.Enabled = False

        ' コンテクストメニューを構築（アイコン無し、仕切り線あり）

        Dim ctxMenuForm2 As New ContextMenuStrip()

        ' 1. 最大化 / 元に戻す
        Dim itmMaxRestore = New ToolStripMenuItem("最大化 / 元に戻す", Nothing, _
            Sub(sender, e)
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                Else
                    Me.WindowState = FormWindowState.Maximized
                End If
            End Sub)

        ' 2. 閉じる
        Dim itmClose = New ToolStripMenuItem("閉じる", Nothing, _
            Sub(sender, e)
                Me.Close()
            End Sub)

        ' 3. 追加して表示
        ctxMenuForm2.Items.AddRange(New ToolStripItem() {itmMaxRestore, New ToolStripSeparator(), itmClose})
        ' This shadows the ctxMenuForm2 field. The menu built here becomes the form's context
        ' menu, which WndProc lets right-clicks reach.
        Me.ContextMenuStrip = ctxMenuForm2

    End Sub

    Public Sub UpdateEffectText(newPhrase As String)
        _effectText = newPhrase
        picCanvas.Invalidate()
    End Sub

    Public Sub UpdateTime(timeStr As String)
        _timeText = timeStr
        picCanvas.Invalidate()
    End Sub


    ''' <summary>
    ''' Surviving icons keep their current scale, and only newly appended ones pop in at 1.2. Going
    ''' from 2 to 3 touches adds one 1.2 entry; going from 3 to 1 keeps the first entry only.
    ''' </summary>
    Public Sub RefreshPenaltyIcons(p1 As Integer, p2 As Integer)
        ' アニメーション用スケールを先に同期（削除により配列長が変わるのに追いつかせる）
        While _p1Scales.Count < p1 : _p1Scales.Add(1.2F) : End While
        If _p1Scales.Count > p1 Then _p1Scales = _p1Scales.Take(p1).ToList()

        While _p2Scales.Count < p2 : _p2Scales.Add(1.2F) : End While
        If _p2Scales.Count > p2 Then _p2Scales = _p2Scales.Take(p2).ToList()

        _p1Count = p1
        _p2Count = p2

        ' ★瞬時に1.2倍（大きく）始まるように調整。アニメで元に戻る
        tmrAnim.Start()
        picCanvas.Invalidate()
    End Sub
    ''' <summary>
    ''' Each 16 ms tick lowers every scale above 1.0 by 0.02, so a new icon returns from 1.2 in
    ''' about ten ticks (roughly 160 ms). The else branch clamps any float residue to exactly 1.0.
    ''' </summary>
    Private Sub tmrAnim_Tick(sender As Object, e As EventArgs) Handles tmrAnim.Tick
        Dim isAnimating As Boolean = False

        ' P1 (タッチ)
        For i As Integer = 0 To _p1Scales.Count - 1
            If _p1Scales(i) > 1.0F Then
                _p1Scales(i) -= 0.02F
                isAnimating = True
            Else
                _p1Scales(i) = 1.0F
            End If
        Next

        ' P2 (フォール)
        For i As Integer = 0 To _p2Scales.Count - 1
            If _p2Scales(i) > 1.0F Then
                _p2Scales(i) -= 0.02F
                isAnimating = True
            Else
                _p2Scales(i) = 1.0F
            End If
        Next

        ' The timer stops on the first tick that finds nothing above 1.0, after that tick has
        ' already clamped every entry.
        If Not isAnimating Then
            tmrAnim.Stop()
        End If

        picCanvas.Invalidate()
    End Sub

    Public Sub UnlockDisplay()
        _isDQMode = False
        _isMeasuringMode = False
        _effectText = ""
        tmrEffectFlash.Stop()
        picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Clears DQ mode so the time readout returns with the phrase flashing underneath. Nothing is
    ''' invalidated here; the next flash tick repaints.
    ''' </summary>
    Public Sub ShowBestEffect(phrase As String, col As Color)
        _effectText = phrase
        _effectColor = col
        _isDQMode = False
        _flashVisible = True
        tmrEffectFlash.Start()
        ' Each call starts its own 5-second clear of the effect text and flashing, which a later
        ' best or DQ effect replaces.
        EffectCleanupAsync()
    End Sub

    Public Sub ShowDQEffect(col As Color, Optional msg As String = "ミスコース")
        ' Bumping the generation counter makes any pending EffectCleanupAsync return without
        ' clearing, so the DQ text stays until UnlockDisplay is called.
        _effectCount += 1
        _isDQMode = True
        _effectText = msg '  文字列保持
        _effectColor = col
        Me.BackColor = Color.Black
        tmrEffectFlash.Start()
        picCanvas.Invalidate()
    End Sub

    Private Sub picCanvas_Paint(sender As Object, e As PaintEventArgs) Handles picCanvas.Paint
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit

        Dim drawFont = If(CustomFontForDisplay, _timeFont)

        Dim iconSize As Integer
        Dim gap As Integer
        Dim p1PivotX As Integer
        Dim iconY As Integer

        ' 計測中表示（停止時のみタイム表示の設定時）
        If _isMeasuringMode AndAlso _showOnStopOnly Then
            Using br As New SolidBrush(Color.Yellow)
                Dim state = g.Save()
                Dim measText As String = "計測中"
                Dim sz = g.MeasureString(measText, _effectFont)
                ' The banner text is scaled to 70% of the canvas width and stretched 1.1 times
                ' vertically, centred on the canvas.
                Dim fW As Single = picCanvas.Width * 0.7F
                Dim scaleX As Single = fW / sz.Width
                g.TranslateTransform(picCanvas.Width / 2, picCanvas.Height / 2)
                g.ScaleTransform(scaleX, scaleX * 1.1F)
                Dim sfM As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(measText, _effectFont, br, New PointF(0, 0), sfM)
                g.Restore(state)
            End Using
        ElseIf _isDQMode Then
            Using br As New SolidBrush(_effectColor)
                Dim state = g.Save()
                ' An empty effect text falls back to the default DQ wording. The text is scaled to
                ' the full canvas width and stretched 1.2 times vertically.
                Dim txtToDraw As String = If(String.IsNullOrEmpty(_effectText), "失格", _effectText)
                Dim dSize = g.MeasureString(txtToDraw, _effectFont)
                Dim fW As Single = picCanvas.Width * 1.0F
                Dim scaleX As Single = fW / dSize.Width
                g.TranslateTransform(picCanvas.Width / 2, picCanvas.Height / 2)
                g.ScaleTransform(scaleX, scaleX * 1.2F)
                Dim sfD As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                If _flashVisible Then g.DrawString(txtToDraw, _effectFont, br, New PointF(0, 0), sfD)
                g.Restore(state)
            End Using
            ' DQ mode draws nothing else: no effect phrase, split label or penalty icons.
            Return
        Else
            ' While a split is showing, the frozen split time is drawn and updates from UpdateTime
            ' only change _timeText.
            Dim displayTxt As String = If(_isTimeFrozen, _frozenTimeText, _timeText)
            Using br As New SolidBrush(Color.White)
                Dim state = g.Save()
                ' Sizing comes from a fixed sample rather than the live text, so the digits keep
                ' the same size while the time changes.
                Dim timeSize = g.MeasureString("1:88.888", drawFont)
                Dim targetW As Single = picCanvas.Width * 1.2F
                Dim scaleX As Single = targetW / timeSize.Width
                Dim scaleY As Single = scaleX * 1.45F

                ' 描画書き出し位置の調整（右上を基準にオフセットを微調整します）
                Dim xPos As Single = picCanvas.Width * 1.045F
                Dim yPos As Single = 20

                g.TranslateTransform(xPos, yPos)
                g.ScaleTransform(scaleX, scaleY)
                Dim sf As New StringFormat With {
                            .Alignment = StringAlignment.Far,
                            .LineAlignment = StringAlignment.Near
                            }
                g.DrawString(displayTxt, _timeFont, br, New PointF(0, 0), sf)
                g.Restore(state)
            End Using
        End If
        If Not String.IsNullOrEmpty(_effectText) AndAlso _flashVisible Then
            Using br As New SolidBrush(_effectColor)
                Dim state = g.Save()
                ' Sizing comes from a fixed twelve-character full-width sample, so every phrase
                ' uses the same scale whatever its length.
                Dim eSize = g.MeasureString("全角全角全角全角全角全角", _effectFont) ' 文字サイズを固定
                Dim scaleX As Single = (picCanvas.Width - 40) / eSize.Width
                ' The phrase is scaled to the canvas width minus a 20-pixel margin on each side.
                ' Its scaled height is placed 20 pixels above the bottom.
                Dim yPos As Single = picCanvas.Height - (eSize.Height * scaleX * 1.1F) - 20
                g.TranslateTransform(picCanvas.Width / 2, yPos)
                g.ScaleTransform(scaleX, scaleX * 1.1F)
                Dim sfE As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
                g.DrawString(_effectText, _effectFont, br, New PointF(0, 0), sfE)
                g.Restore(state)
            End Using
        End If

        ' --- SPLIT ラベル描画 ---
        If _isSplitVisible Then

            'SPLIT表示は演出用フォント、差分表示はタイム用フォントを使う
            Dim sFontSize As Single = _timeFont.Size * 0.25F
            ' A diff containing "SPLIT" uses the effect font on black. Any other diff uses the
            ' time font on the red or blue colour chosen in ShowSplitEffect.
            Dim fontFamilyToUse = If(_splitDiffText.Contains("SPLIT"), _effectFont.FontFamily, _timeFont.FontFamily)

            '色設定:背景はSPLIT=黒、その他=差分の色、文字は白
            Dim bgColor = If(_splitDiffText.Contains("SPLIT"), Color.Black, _splitBackColor)
            Dim textColor = Color.White

            ' The font is a quarter of the time font's size and is created and disposed on every
            ' paint.
            Using fontToUse = New Font(fontFamilyToUse, sFontSize)
                Using brText = New SolidBrush(textColor)
                    Using brBg = New SolidBrush(bgColor)
                        Dim state = g.Save()
                        Dim txt As String = _splitDiffText
                        Dim sizeVal = g.MeasureString(txt, fontToUse)
                        ' 詳細位置調整:X%値を増加させると右へ、Y%値を減少させると上へ移動
                        Dim xPos As Single = picCanvas.Width / 2
                        Dim yPos As Single = picCanvas.Height * 0.65F

                        ' 背景矩形（文字周りに余白を追加）
                        Dim padX As Integer = 15
                        Dim padY As Integer = 5
                        ' The background box is the measured text plus 15 pixels horizontally and
                        ' 5 vertically on each side. Its top edge sits at 65% of the canvas
                        ' height.
                        Dim bgRect = New RectangleF(xPos - sizeVal.Width / 2 - padX, yPos - padY, sizeVal.Width + padX * 2, sizeVal.Height + padY * 2)
                        g.FillRectangle(brBg, bgRect)
                        ' テキスト中央描画 (座標を計算で補正)
                        Dim sfSp = New StringFormat With {
                            .Alignment = StringAlignment.Center,
                            .LineAlignment = StringAlignment.Center
                            }
                        Dim drawY As Single = yPos + sizeVal.Height / 2
                        g.DrawString(txt, fontToUse, brText, New PointF(xPos, drawY), sfSp)

                        g.Restore(state)
                    End Using
                End Using
            End Using
        End If

        ' --- アイコン描画 (タッチ・フォール) ---
        iconSize = CInt(picCanvas.Height * 0.2F)
        gap = CInt(iconSize * 0.2F)
        p1PivotX = CInt(picCanvas.Width / 2)
        iconY = picCanvas.Height - CInt(iconSize * 1.2F)

        ' P1: Touch
        For i As Integer = 0 To _p1Count - 1
            If _iconTouch IsNot Nothing Then
                Dim scale = If(i < _p1Scales.Count, _p1Scales(i), 1.0F)
                Dim curSize As Integer = CInt(iconSize * scale)
                ' Touch icons grow leftward from the centre. With the numbers above, i = 0 is at x
                ' = 152 and i = 1 is at x = 104.
                Dim x As Integer = p1PivotX - (iconSize + gap) * (i + 1)
                ' Half the growth is subtracted, so an enlarged icon stays centred on its slot. At
                ' scale 1.2, curSize is 48 and the offset is 4.
                Dim offset As Integer = (curSize - iconSize) \ 2
                g.DrawImage(_iconTouch, x - offset, iconY - offset, curSize, curSize)
            End If
        Next

        ' P2: Fall
        For i As Integer = 0 To _p2Count - 1
            If _iconFall IsNot Nothing Then
                Dim scale = If(i < _p2Scales.Count, _p2Scales(i), 1.0F)
                Dim curSize As Integer = CInt(iconSize * scale)
                ' Fall icons grow rightward from the centre plus one gap. With the numbers above,
                ' i = 0 is at x = 208 and i = 1 is at x = 256.
                Dim x As Integer = p1PivotX + gap + (i * (iconSize + gap))
                Dim offset As Integer = (curSize - iconSize) \ 2
                g.DrawImage(_iconFall, x - offset, iconY - offset, curSize, curSize)
            End If
        Next
    End Sub

    Public Sub UpdateEffectFont(fontName As String, fontSize As Single, fontStyle As FontStyle)
        ' The previous effect font is disposed, including one handed in through SetDisplayFonts,
        ' so callers must not keep using that Font.
        If _effectFont IsNot Nothing Then _effectFont.Dispose()
        _effectFont = New Font(fontName, fontSize, fontStyle)
        picCanvas.Invalidate() ' 描画を更新
    End Sub
    Public Sub SetMeasuringMode(isMeasuring As Boolean)
        _isMeasuringMode = isMeasuring

        If _isMeasuringMode Then
            ' ★計測開始時：点滅開始（ON/OFF制御はフラッシュ判定へ移譲）
            tmrEffectFlash.Stop()
            tmrEffectFlash.Interval = 300
            _flashVisible = True
            tmrEffectFlash.Start()
        Else
            ' ★停止時：計測モードを解除
            _isMeasuringMode = False
        End If
        picCanvas.Invalidate()
    End Sub
    Private Sub tmrEffectFlash_Tick(sender As Object, e As EventArgs) Handles tmrEffectFlash.Tick
        _flashVisible = Not _flashVisible
        ' Refresh paints immediately instead of waiting, so the flash keeps a steady 300 ms
        ' rhythm.
        picCanvas.Refresh()
    End Sub

    Private Sub Form2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The timers are not in components, so they are released here.
        tmrEffectFlash.Dispose() : tmrAnim.Dispose() : tmrSplitHide.Dispose()
    End Sub

    Private Sub Form2_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        picCanvas.Invalidate()
        ' アスペクト比の維持はWM_SIZINGで行っているため、ここでの強制的なSizeのセットはしない
    End Sub

    Private Sub 最大化戻すToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 最大化戻すToolStripMenuItem.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub ウィンドウを閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ウィンドウを閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub
    ' Canvasクリック時の挙動（ドラッグ開始、メニュー表示）
    Private Sub picCanvas_MouseDown(sender As Object, e As MouseEventArgs) Handles picCanvas.MouseDown
        If e.Button = MouseButtons.Left Then
            ' ウィンドウのドラッグをシミュレーション
            picCanvas.Capture = False
            ' With capture released, a non-client button-down with HT_CAPTION makes Windows begin
            ' a normal window move.
            Dim msg = Message.Create(Me.Handle, WM_NCLBUTTONDOWN, New IntPtr(HT_CAPTION), IntPtr.Zero)
            Me.DefWndProc(msg)
        ElseIf e.Button = MouseButtons.Right Then
            ' コンテクストメニュー表示
            ContextMenuStrip1.Show(picCanvas, e.Location)
        End If
    End Sub

    ' WndProc オーバーライド (WM_SIZING によるアスペクト比固定)
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Any point within 15 pixels of an edge reports a resize zone, and the left and right
        ' columns check their corners first. In a 400×300 client, (5, 200) is HTLEFT and (5, 5) is
        ' HTTOPLEFT.
        If m.Msg = WM_NCHITTEST Then
            ' 端から一定範囲内ならリサイズ用のヒットテスト結果を返す

            ' X and Y are signed 16-bit words, negative on a monitor left of or above the primary.
            Dim p = Me.PointToClient(New Point(CInt(m.LParam.ToInt64() << 48 >> 48), CInt(m.LParam.ToInt64() << 32 >> 48)))

            Dim resizeArea As Integer = 15
            If p.X <= resizeArea Then
                If p.Y <= resizeArea Then m.Result = New IntPtr(HitTest.HTTOPLEFT) : Return
                If p.Y >= Me.ClientSize.Height - resizeArea Then m.Result = New IntPtr(HitTest.HTBOTTOMLEFT) : Return
                m.Result = New IntPtr(HitTest.HTLEFT) : Return
            ElseIf p.X >= Me.ClientSize.Width - resizeArea Then
                If p.Y <= resizeArea Then m.Result = New IntPtr(HitTest.HTTOPRIGHT) : Return
                If p.Y >= Me.ClientSize.Height - resizeArea Then m.Result = New IntPtr(HitTest.HTBOTTOMRIGHT) : Return
                m.Result = New IntPtr(HitTest.HTRIGHT) : Return
            End If

            If p.Y <= resizeArea Then
                m.Result = New IntPtr(HitTest.HTTOP) : Return
            ElseIf p.Y >= Me.ClientSize.Height - resizeArea Then
                m.Result = New IntPtr(HitTest.HTBOTTOM) : Return
            End If

            ' 右ボタン以外ならタイトルバー扱いにしてドラッグ移動を可能にする
            If Control.MouseButtons <> MouseButtons.Right Then
                m.Result = New IntPtr(HT_CAPTION) : Return
            End If
        End If

        If m.Msg = WM_SIZING Then
            ' The new height is derived from the width only, and Bottom (or Top) is moved. For
            ' example, a ratio of 810/481 ≈ 1.684 turns a width of 1000 into a height of CInt(1000
            ' / 1.684) = 594. Returning 1 tells Windows the rectangle was changed.
            Dim sizingRect = CType(Marshal.PtrToStructure(m.LParam, GetType(RECT)), RECT)
            Dim w As Integer = sizingRect.Right - sizingRect.Left

            ' A zero ratio is recomputed from the current window size before dividing.
            If TargetAspectRatio = 0 Then TargetAspectRatio = Me.Width / Me.Height
            ' Only the width drives the result, so dragging just the top or bottom edge leaves the
            ' width unchanged and the height snaps back to the same value.
            Dim newHeight As Integer = CInt(w / TargetAspectRatio)

            ' A top edge or corner (WMSZ_TOP 3 to WMSZ_TOPRIGHT 5) keeps the bottom in place.
            If m.WParam.ToInt32() >= 3 AndAlso m.WParam.ToInt32() <= 5 Then
                sizingRect.Top = sizingRect.Bottom - newHeight
            Else
                sizingRect.Bottom = sizingRect.Top + newHeight
            End If
            ' The adjusted rectangle is written back into the buffer Windows supplied, which is
            ' how WM_SIZING changes the final size.
            Marshal.StructureToPtr(sizingRect, m.LParam, True)
            m.Result = New IntPtr(1)
            Return
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Standard Win32 WM_NCHITTEST result codes for the resize edges and corners.
    ''' </summary>
    Private Enum HitTest As Integer
        HTLEFT = 10
        HTRIGHT = 11
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
    End Enum


    Private Const WM_SIZING As Integer = &H214
    ' WM_NCHITTEST: キャプション以外からのドラッグを検出してタイトルバーをドラッグ操作させる
    Private Const WM_NCHITTEST As Integer = &H84

    Private ctxMenuForm2 As New ContextMenuStrip()

    ' WM_NCLBUTTONDOWN: タイトルバードラッグに渡すためのメッセージ
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = 2

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ' Split表示
    Public Sub ShowSplitEffect(time As String, diff As String, diffColor As Color)
        _splitTimeText = time
        _splitDiffText = diff
        ' A leading minus sign gives a red background; anything else gives blue.
        _splitBackColor = If(diff.StartsWith("-"), Color.Red, Color.Blue)

        ' 停止時刻を記録し、停止と表示を開始
        _isTimeFrozen = True
        _frozenTimeText = time

        _isSplitVisible = True
        ' Stopping before starting restarts the full 3-second window, so a new split extends the
        ' display instead of being cut short by the old one.
        tmrSplitHide.Stop()
        tmrSplitHide.Start() ' リセットして開始
        picCanvas.Invalidate()
    End Sub

    Private Sub tmrSplitHide_Tick(sender As Object, e As EventArgs) Handles tmrSplitHide.Tick
        ' This ends the split display and unfreezes the time, so the live _timeText shows again on
        ' the repaint.
        _isSplitVisible = False
        ' タイムの停止を解除
        _isTimeFrozen = False
        tmrSplitHide.Stop()
        picCanvas.Invalidate()
    End Sub

    ' 一定時間後に演出表示を消去
    Private Async Sub EffectCleanupAsync()
        ' Generation check: only the most recent call clears the effect. For example, effects at 0
        ' s and 2 s make the first wait see 1 ≠ 2 at 5 s and return, and the second clears at 7 s.
        _effectCount += 1
        Dim thisEffect As Integer = _effectCount
        Await Task.Delay(5000)
        If thisEffect <> _effectCount Then Return
        tmrEffectFlash.Stop()
        _effectText = ""
        _flashVisible = False
        If picCanvas.InvokeRequired Then
            picCanvas.Invoke(New Action(Sub() picCanvas.Invalidate()))
        Else
            picCanvas.Invalidate()
        End If
    End Sub
End Class
