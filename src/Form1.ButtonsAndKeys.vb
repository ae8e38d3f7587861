' Handles Form1's buttons, keyboard shortcuts, penalty counting and button appearance for a lap
' timer that runs a main stopwatch (sw) and a second stopwatch (sw2). Penalty buttons route each
' count either to the current run's counters or to the _Next counters, depending on whether sw2 is
' running or a result is on screen. UpdatePenaltyDisplay then rebuilds the icon panels from those
' counters and mirrors them to frm2. Keys come in through ProcessCmdKey, which maps each
' configured key from currentConfig to a button and clicks it. UpdateButtonStates works out the
' enabled state, text and colours of the SIGNAL and SPLIT buttons from the stopwatches, the signal
' wait flags and the measure mode. Most state changes end by calling UpdatePenaltyDisplay and/or
' UpdateButtonStates, so the screen is redrawn from the shared fields rather than updated piece by
' piece.
Imports System.IO

Partial Public Class Form1
    Inherits Form

    Private Sub btnSaveCSV_Click(sender As Object, e As EventArgs) Handles btnSaveCSV.Click
        ' An empty history shows a message and never opens the dialog.
        If lstHistory.Items.Count = 0 Then
            MessageBox.Show("保存する履歴がありません。")
            Exit Sub
        End If

        Dim sfd As New SaveFileDialog()
        ' ★変更点：接頭辞を「LapLog_」に変更するだけで、日時などは継続
        sfd.FileName = $"LapLog_{DateTime.Now:yyyyMMdd_HHmm}.csv"
        sfd.Filter = "CSVファイル|*.csv"

        If sfd.ShowDialog() = DialogResult.OK Then
            Try
                ' Append is False, so an existing file of the same name is overwritten.
                ' Encoding.UTF8 makes StreamWriter write a byte-order mark first. Each history row
                ' is written as one line, exactly as its ToString text appears in the list, with
                ' no header or extra quoting.
                Using sw As New StreamWriter(sfd.FileName, False, System.Text.Encoding.UTF8)
                    For Each item In lstHistory.Items
                        sw.WriteLine(item.ToString())
                    Next
                End Using
                MessageBox.Show("CSVファイルを正常に保存しました。続けて履歴のリセットが出来ます。")

                ' Chains into the reset handler, which asks for its own Yes/No confirmation. A
                ' write error jumps to the Catch, so history is only offered for reset after a
                ' successful save.
                btnResetHistory.PerformClick()

            Catch ex As Exception
                MessageBox.Show("保存失敗: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnResetHistory_Click(sender As Object, e As EventArgs) Handles btnResetHistory.Click
        ' An empty history returns silently, with no confirmation prompt.
        If lstHistory.Items.Count = 0 Then Exit Sub

        If MessageBox.Show("履歴をリセットします。よろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            lstHistory.Items.Clear()
            ' Every recorded time is below MaxValue, so the first new lap after a reset becomes
            ' the best.
            bestTimeSpan = TimeSpan.MaxValue
            bestSplitTimeSpan = TimeSpan.Zero
            lblBestDisplay.Text = "BEST TIME: -:--.---"
            lblBestSplit.Text = "SPLIT TIME: -:--.---"
            lblBestCarNo.Text = "--"
            ' Redraws the penalty icons. The counters themselves are not cleared here.
            UpdatePenaltyDisplay()
        End If
    End Sub

#Region "ペナルティ・表示制御"


    Private Sub btnP1_Add_Click(sender As Object, e As EventArgs) Handles btnP1_Add.Click
        ' Holding Ctrl while clicking rebinds this action's shortcut key instead of counting a
        ' penalty. The same pattern is used by all four penalty buttons.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("パイロンタッチ加算", currentConfig.P1AddKey)
            Exit Sub
        End If
        ' While the second stopwatch runs or a result is showing, the touch goes to the next run's
        ' counter (p1Count_Next). Otherwise it goes to the current run's counter.
        If sw2.IsRunning OrElse isShowingResult Then p1Count_Next += 1 Else p1Count += 1
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP1_Cancel_Click(sender As Object, e As EventArgs) Handles btnP1_Cancel.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("パイロンタッチ取消", currentConfig.P1CancelKey)
            Exit Sub
        End If
        If sw2.IsRunning OrElse isShowingResult Then
            ' Cancels are clamped at zero, so repeated cancel presses never make a counter
            ' negative.
            If p1Count_Next > 0 Then p1Count_Next -= 1
        Else
            If p1Count > 0 Then p1Count -= 1
        End If
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP2_Add_Click(sender As Object, e As EventArgs) Handles btnP2_Add.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("パイロン転倒加算", currentConfig.P2AddKey)
            Exit Sub
        End If
        If sw2.IsRunning OrElse isShowingResult Then p2Count_Next += 1 Else p2Count += 1
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP2_Cancel_Click(sender As Object, e As EventArgs) Handles btnP2_Cancel.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("パイロン転倒取消", currentConfig.P2CancelKey)
            Exit Sub
        End If
        If sw2.IsRunning OrElse isShowingResult Then
            If p2Count_Next > 0 Then p2Count_Next -= 1
        Else
            If p2Count > 0 Then p2Count -= 1
        End If
        UpdatePenaltyDisplay()
    End Sub


    Public Sub btnMaximizeForm2_Click(sender As Object, e As EventArgs)
        If frm2 Is Nothing OrElse frm2.IsDisposed Then Exit Sub
        ' Toggles between maximized and normal. A minimized window becomes maximized.
        frm2.WindowState = If(frm2.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
    End Sub

    Public Sub btnCloseForm2_Click(sender As Object, e As EventArgs)
        ' The reference is cleared after closing, so later null checks treat the display form as
        ' gone.
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then frm2.Close() : frm2 = Nothing
    End Sub
    Private Sub UpdatePenaltyDisplay()
        ' Panels are rebuilt from scratch on every call, so the number of icons always equals the
        ' current count. The old icons are disposed, so their handles don't pile up.
        For Each pnl In {flowP1Icons, flowP2Icons, flowP1NextIcons, flowP2NextIcons}
            ' Each old icon is disposed before the panels are cleared. This way the rebuild below
            ' starts from empty panels and the icon count always matches the counter.
            For Each oldIcon In pnl.Controls.OfType(Of Control)().ToList() : oldIcon.Dispose() : Next
        Next
        flowP1Icons.Controls.Clear()
        flowP2Icons.Controls.Clear()
        ' While a result is showing, the large icons come from the saved result record rather than
        ' the live counters. Without a record, the live counter is used.
        Dim p1 = If(isShowingResult AndAlso lastResultRecord IsNot Nothing, lastResultRecord.P1Count, p1Count)
        Dim p2 = If(isShowingResult AndAlso lastResultRecord IsNot Nothing, lastResultRecord.P2Count, p2Count)
        AddIconsToPanel(flowP1Icons, My.Resources.Resource1.icon_touch, p1, New Size(50, 50))
        AddIconsToPanel(flowP2Icons, My.Resources.Resource1.icon_fall, p2, New Size(50, 50))

        flowP1NextIcons.Controls.Clear()
        flowP2NextIcons.Controls.Clear()
        ' ★調整済み：リザルト時のハネ防止（sw.Isも条件に追加）
        If sw2.IsRunning OrElse isDQ_Next OrElse isFoulStart_Next OrElse (isShowingResult AndAlso sw.IsRunning) Then
            ' 2走目のペナルティカウント（リザルト中かどうかで参照元を変更）
            Dim currentP1 = If(isShowingResult, p1Count, p1Count_Next)
            Dim currentP2 = If(isShowingResult, p2Count, p2Count_Next)

            If Not isShowingResult Then
                ' 通常走行中：2走目がある場合のみ表示
                If sw2.IsRunning OrElse p1Count_Next > 0 OrElse p2Count_Next > 0 Then
                    AddIconsToPanel(flowP1NextIcons, My.Resources.Resource1.icon_touch, currentP1, New Size(25, 25))
                    AddIconsToPanel(flowP2NextIcons, My.Resources.Resource1.icon_fall, currentP2, New Size(25, 25))
                End If
            End If

        End If
        ' The display form receives the same counts used for the large icons here.
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then frm2.RefreshPenaltyIcons(p1, p2)
    End Sub


    Private Sub AddIconsToPanel(panel As FlowLayoutPanel, iconImg As Image, count As Integer, Optional iconSize As Size = Nothing)
        ' A zero or negative count adds nothing, so an empty panel simply stays empty.
        If count <= 0 Then Exit Sub
        ' An omitted size arrives as the default Size (0,0) and is replaced by 32×32.
        Dim sizeToUse As Size = If(iconSize = Nothing, New Size(32, 32), iconSize)
        For i As Integer = 1 To count
            Dim pb As New PictureBox() With {.Image = iconImg, .Size = sizeToUse, .SizeMode = PictureBoxSizeMode.Zoom, .Margin = New Padding(1)}
            panel.Controls.Add(pb)
        Next
    End Sub

    Private Sub ResetRaceState()
        ' Refuses to reset while either stopwatch runs or a result is showing, so a live run or a
        ' displayed result is never wiped.
        If sw.IsRunning OrElse sw2.IsRunning OrElse isShowingResult Then Exit Sub

        sw.Reset() : sw2.Reset() : swOffset = TimeSpan.Zero
        currentZekken = "" : currentZekken_Next = "" : tempZekken = ""
        isDQ = False : isFoulStart = False : isDQ_Next = False : isFoulStart_Next = False
        p1Count = 0 : p2Count = 0 : p1Count_Next = 0 : p2Count_Next = 0
        tempSplit = TimeSpan.Zero
        lblMainDisplay.Text = "0.000" : lblMainDisplay.ForeColor = Color.White
        lblZekken.Text = "ゴール待ち:未入力"
        SetLabelIdleState(lblFlying) : SetLabelIdleState(lblMiss)
        SetLabelIdleState(lblFoulNext) : SetLabelIdleState(lblDQNext)

        ' Refreshes the icons and button states after all counters and flags are zeroed, so the
        ' screen reflects the cleared state.
        UpdatePenaltyDisplay()
        UpdateButtonStates()
    End Sub
#End Region

#Region "測定開始処理"

    Private Sub txtZekken_TextChanged(sender As Object, e As EventArgs) Handles txtZekken.TextChanged
        Dim tb = DirectCast(sender, TextBox)
        Dim maxFontSize As Single = 48
        ' An empty box goes straight back to the 48-point maximum.
        If String.IsNullOrEmpty(tb.Text) Then
            tb.Font = New Font(tb.Font.FontFamily, maxFontSize) : Exit Sub
        End If
        Using g = tb.CreateGraphics()
            ' Shrinks the font one point at a time from 48 until the text fits with a 10-pixel
            ' margin. For example, text that first fits at 30 pt is measured 19 times. The loop
            ' stops at 8 pt without measuring, so very long text is shown at 8 pt even if it
            ' overflows.
            While maxFontSize > 8
                Using f = New Font(tb.Font.FontFamily, maxFontSize)
                    If g.MeasureString(tb.Text, f).Width < (tb.Width - 10) Then Exit While
                    maxFontSize -= 1
                End Using
            End While
        End Using
        tb.Font = New Font(tb.Font.FontFamily, maxFontSize)
    End Sub



#End Region

#Region "Keyboard Shortcuts & Focus Fix"

    Private Sub lstHistory_MouseDown(sender As Object, e As MouseEventArgs) Handles lstHistory.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim index = lstHistory.IndexFromPoint(e.Location)
            ' Right-click first selects the row under the pointer, so the context menu's delete
            ' acts on that row. Clicking empty space shows no menu.
            If index <> ListBox.NoMatches Then lstHistory.SelectedIndex = index : ContextMenuStrip1.Show(lstHistory, e.Location)
        End If
    End Sub

    Private Sub この履歴を削除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles この履歴を削除ToolStripMenuItem.Click
        If lstHistory.SelectedIndex <> -1 Then
            If MessageBox.Show("この履歴を削除しますか？", "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                lstHistory.Items.RemoveAt(lstHistory.SelectedIndex)
                ' The best time is recomputed from the rows that remain, since the deleted row may
                ' have held it.
                RecalculateBestFromHistory()
            End If
        End If
    End Sub

#End Region

#Region "キーボード一括管理"

    Private Function CheckSignalForm() As Boolean
        ' Warns and returns False when the signal form (frm3) is not open. Callers use this to
        ' skip signal actions.
        If frm3 Is Nothing OrElse frm3.IsDisposed Then MessageBox.Show("シグナル画面を開いてください。", "通知", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return False
        Return True
    End Function


    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Modifier bits are masked off, so Ctrl or Shift plus a shortcut key still matches that
        ' shortcut.
        Dim keyValue = keyData And Keys.KeyCode
        Dim targetBtn As Button = Nothing
        With currentConfig
            ' Select Case takes the first match. If two actions share a key, the one listed
            ' earlier wins.
            Select Case keyValue
                Case .StartKey : targetBtn = btnStart
                Case .StopKey : targetBtn = btnStop
                Case .TentouKey : targetBtn = btnTentou
                Case .DQKey : targetBtn = btnDisqualified
                Case .P1AddKey : targetBtn = btnP1_Add
                Case .P1CancelKey : targetBtn = btnP1_Cancel
                Case .P2AddKey : targetBtn = btnP2_Add
                Case .P2CancelKey : targetBtn = btnP2_Cancel
                Case .SplitKey : targetBtn = btnSplit
            End Select
        End With
        ' A disabled target button is not clicked. The key then passes to the base handler, where
        ' it may reach the KeyDown handlers below.
        If targetBtn IsNot Nothing AndAlso targetBtn.Enabled Then
            FlashButton(targetBtn)
            ' Returning True consumes the key, so focused controls such as the bib text box never
            ' receive it.
            targetBtn.PerformClick() : Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        With currentConfig
            ' Only reached for keys that ProcessCmdKey passed on. Split is checked for Enabled
            ' here, while Start and Stop are clicked unconditionally.
            If e.KeyCode = .SplitKey Then
                If btnSplit.Enabled Then btnSplit.PerformClick() : e.Handled = True : e.SuppressKeyPress = True
            ElseIf e.KeyCode = .StartKey Then
                btnStart.PerformClick() : e.Handled = True : e.SuppressKeyPress = True
            ElseIf e.KeyCode = .StopKey Then
                btnStop.PerformClick() : e.Handled = True : e.SuppressKeyPress = True
            End If
        End With
    End Sub

    Private Sub txtZekken_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZekken.KeyDown
        With currentConfig
            Select Case e.KeyCode
                ' Stops shortcut characters from being typed into the bib number box when they are
                ' not consumed as commands.
                Case .StartKey, .StopKey, .TentouKey, .DQKey, .SplitKey, .P1AddKey, .P1CancelKey, .P2AddKey, .P2CancelKey : e.SuppressKeyPress = True
            End Select
        End With
    End Sub


    Public Sub ApplyConfigToUI()
        ' The effect font and colour are built from config values. The colour is stored as an ARGB
        ' integer.
        Dim fnt As New Font(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
        Dim clr As Color = Color.FromArgb(currentConfig.EffectFontColor)
        ' --- 1. フォーム1（ラベル）の見た目を反映 ---
        Me.Text = "ジムカーナラップタイマー" 'Form1は固定で良い
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' フォント、文字列、色をフォーム2に流し込む
            Dim fontF2 = Me.lblMainDisplay.Font
            If customFontFamily IsNot Nothing Then
                ' When a custom font family is loaded, the display form gets it at the main
                ' display label's size, style and unit. Otherwise it gets that label's font
                ' unchanged.
                fontF2 = New Font(customFontFamily,
                         Me.lblMainDisplay.Font.Size,
                         Me.lblMainDisplay.Font.Style,
                         Me.lblMainDisplay.Font.Unit)
            End If
            frm2.SetDisplayFonts(fontF2, fnt, clr)
            frm2.UpdateEffectText(currentConfig.DisplayPhrase)
            frm2.Invalidate()
        End If
        ' --- 2. フォーム3（コース図）の設定を反映 ---
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
            frm3.SetCourseImage(currentConfig.CourseImagePath, currentConfig.InvertCourseImage)
        End If
        '---3. モード名の静的表示を更新 ---
        Dim modes = New String() {"光電管スタート", "シグナルスタート", "シングル光電管スタート", "シングル光電管シグナルスタート"}
        Dim mIdx = currentConfig.MeasureModeIndex
        ' An index outside 0–3 leaves the mode label and the mode icon as they were.
        If mIdx >= 0 AndAlso mIdx < modes.Length Then
            lblMeasureMode.Text = modes(mIdx)
            Select Case mIdx
                ' Photocell modes (0, 2) show in cyan and signal modes (1, 3) in gold.
                Case 0, 2
                    lblMeasureMode.ForeColor = Color.Cyan
                Case 1, 3
                    lblMeasureMode.ForeColor = Color.Gold
            End Select
        End If
        Select Case mIdx
            Case 0 : picCurrentModeIcon.Image = My.Resources.Resource1.mode0
            Case 1 : picCurrentModeIcon.Image = My.Resources.Resource1.mode1
            Case 2 : picCurrentModeIcon.Image = My.Resources.Resource1.mode2
            Case 3 : picCurrentModeIcon.Image = My.Resources.Resource1.mode3
        End Select
        '--- 4. ペナルティのバックエンドデータとアイコンを再表示 ---
        UpdatePenaltyDisplay()
        ' The button captions are rewritten first, and UpdateButtonStates then replaces the SIGNAL
        ' caption whenever a cancel or WAIT state applies.
        UpdateButtonShortcutText() ' ボタン上のテキストも更新
        UpdateButtonStates()
    End Sub

    Public Sub UpdateButtonShortcutText()
        ' Safe to call before a config is loaded. It simply does nothing.
        If currentConfig Is Nothing Then Exit Sub
        With currentConfig
            btnStart.Text = $"START( {GetFriendlyKeyName(.StartKey)} )"
            btnStop.Text = $"STOP( {GetFriendlyKeyName(.StopKey)} )"
            btnTentou.Text = $"SIGNAL( {GetFriendlyKeyName(.TentouKey)} )"
            btnDisqualified.Text = $"MISS COURSE{Environment.NewLine}( {GetFriendlyKeyName(.DQKey)} )"
            btnSplit.Text = $"SPLIT( {GetFriendlyKeyName(.SplitKey)} )"
            btnP1_Add.Text = $"タッチ{Environment.NewLine}( {GetFriendlyKeyName(.P1AddKey)} )"
            btnP1_Cancel.Text = $"タッチ取消{Environment.NewLine}( {GetFriendlyKeyName(.P1CancelKey)} )"
            btnP2_Add.Text = $"転倒{Environment.NewLine}( {GetFriendlyKeyName(.P2AddKey)} )"
            btnP2_Cancel.Text = $"転倒取消{Environment.NewLine}( {GetFriendlyKeyName(.P2CancelKey)} )"

        End With
    End Sub


#End Region

#Region "設定画面呼び出し"

    ''' <summary>
    ''' ボタンの有効/無効状態と表示を更新する
    ''' </summary>

    Public Sub UpdateButtonStates()
        Dim mIdx = currentConfig.MeasureModeIndex
        Dim is2ndMachine = (frm3 IsNot Nothing AndAlso Not frm3.IsDisposed)

        ' --- 1. ゼッケン入力枠のロック判定 ---
        ' タイマーが物理的に走り始めたらロック
        Dim isRunning = If(mIdx = 2 OrElse mIdx = 3, sw.IsRunning, sw.IsRunning AndAlso sw2.IsRunning)

        If isRunning Then
            ' isZekkenLocked makes the lock and unlock steps happen once per transition. The text
            ' is cleared and focus returned only when a locked box becomes unlocked, not on every
            ' call.
            If Not isZekkenLocked Then
                isZekkenLocked = True
                txtZekken.Enabled = False
                txtZekken.BackColor = Color.FromArgb(64, 64, 64) ' 暗いグレーでロック表示
            End If
        ElseIf isZekkenLocked Then
            ' 周回が完了して停止状態に戻ったら解除
            isZekkenLocked = False
            txtZekken.Enabled = True
            txtZekken.BackColor = Color.White
            txtZekken.Text = ""
            txtZekken.Focus()
        End If

        ' --- 2. SIGNALボタンの有効判定 (ステータス維持対策版) ---

        Dim isIncoming As Boolean = False

        Select Case mIdx
            Case 0, 1 ' 光電管スタート、シグナルスタート
                ' In modes 0 and 1, a running sw2 counts as a car already on course. In modes 2
                ' and 3, a running sw counts instead.
                isIncoming = sw2.IsRunning
            Case 2, 3 ' シングル光電管スタート、シングル光電管シグナルスタート
                ' 1台1スピン方式では「走行開始前（アイドル状態）」が 2走目である
                isIncoming = sw.IsRunning
        End Select

        ' イベントで true になればそれを優先（クリアを防止する）
        Dim isWillStartSignal = isWaitingReady OrElse tmrSignal.Enabled


        ' 判定：走行中ではない、または待機状態などの条件を満たしていれば表示（維持）
        Dim shouldBeEnabled = If(Not isIncoming, True, isWillStartSignal)

        ' Example: mode 0 with sw2 running and no wait pending gives False, and the WAIT... branch
        ' below disables the button.
        If btnTentou.Enabled <> shouldBeEnabled Then btnTentou.Enabled = shouldBeEnabled

        If isWillStartSignal Then
            ' WAIT-READY（待機中）またはタイマー動作中ならキャンセル表示
            btnTentou.Text = "SIGNALキャンセル"
            btnTentou.BackColor = Color.Red
            btnTentou.ForeColor = Color.White
        ElseIf Not isIncoming Then
            ' 走行中でなければ”SIGNAL”
            btnTentou.Text = $"SIGNAL( {GetFriendlyKeyName(currentConfig.TentouKey)} )"
            btnTentou.BackColor = Color.Black
            btnTentou.ForeColor = Color.White
            btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            btnTentou.Enabled = False
            btnTentou.Text = "WAIT..."
            btnTentou.ForeColor = Color.FromArgb(64, 64, 64)
            btnTentou.BackColor = Color.FromArgb(64, 64, 64)
        End If


        '3. SPLITボタン 有効判定

        Dim isSplitEnabled = (sw.IsRunning AndAlso Not sw2.IsRunning AndAlso Not isShowingResult)
        If btnSplit.Enabled <> isSplitEnabled Then btnSplit.Enabled = isSplitEnabled
        ' --- 4. マウスホバー時の文字色制御（修正版） ---
        Dim topHandleAtPointer As IntPtr = WindowFromPoint(Cursor.Position)

        If btnTentou.Enabled Then
            If topHandleAtPointer = btnTentou.Handle Then
                btnTentou.ForeColor = Color.Cyan
                btnTentou.FlatAppearance.BorderColor = Color.Cyan
            Else
                btnTentou.ForeColor = Color.White
                btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        Else
            btnTentou.ForeColor = Color.FromArgb(64, 64, 64)
            btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If

        If btnSplit.Enabled Then
            If topHandleAtPointer = btnSplit.Handle Then
                btnSplit.ForeColor = Color.Cyan
                btnSplit.FlatAppearance.BorderColor = Color.Cyan
            Else
                btnSplit.BackColor = Color.Black
                btnSplit.ForeColor = Color.White
                btnSplit.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        Else
            btnSplit.BackColor = Color.FromArgb(64, 64, 64)
            btnSplit.ForeColor = Color.FromArgb(64, 64, 64)
            btnSplit.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If

        ' UpdateSingleButtonVisual runs after the block above and rewrites ForeColor and border
        ' for SIGNAL and SPLIT. Its colours are the final ones, while the BackColor set above
        ' remains.
        UpdateSingleButtonVisual(btnTentou)
        UpdateSingleButtonVisual(btnStart)
        UpdateSingleButtonVisual(btnStop)
        UpdateSingleButtonVisual(btnDisqualified)
        UpdateSingleButtonVisual(btnOpenConfig)
        UpdateSingleButtonVisual(btnP1_Add)
        UpdateSingleButtonVisual(btnP2_Add)
        UpdateSingleButtonVisual(btnP1_Cancel)
        UpdateSingleButtonVisual(btnP2_Cancel)
        UpdateSingleButtonVisual(btnResetHistory)
        UpdateSingleButtonVisual(btnSaveCSV)
        UpdateSingleButtonVisual(btnSplit)
    End Sub


    Public Sub SaveAppConfig()
        ' Settings are persisted on close and after each quick key change.
        currentConfig.Save()
    End Sub


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveAppConfig()
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' フォントの使用が終わってからメモリを解放
        Runtime.InteropServices.Marshal.FreeCoTaskMem(fontPtr)
    End Sub

    Private Sub btnOpenConfig_Click(sender As Object, e As EventArgs) Handles btnOpenConfig.Click
        ' Only one settings window exists at a time. A second click brings the existing window to
        ' the front.
        If frm4 Is Nothing OrElse frm4.IsDisposed Then
            frm4 = New Form4()
            frm4.Show(Me)
        Else
            frm4.Activate()
        End If
    End Sub


    ''' <summary>
    ''' Keysのオブジェクトを、画面表示用のわかりやすい文字列に変換する
    ''' </summary>
    ''' <param name="k">変換するキー</param>
    Private Function GetFriendlyKeyName(k As Keys) As String
        Select Case k
            ' Main-keyboard and numeric-keypad variants of the same symbol show the same
            ' character.
            Case Keys.Add, Keys.Oemplus : Return "+"
            Case Keys.Subtract, Keys.OemMinus : Return "-"
            Case Keys.Multiply : Return "*"
            Case Keys.Divide, Keys.OemQuestion : Return "/"
            Case Keys.Decimal : Return "."
            ' "D5" becomes "5" and "NumPad5" becomes "n5", keeping keypad keys distinguishable
            ' from top-row digits.
            Case Keys.D0 To Keys.D9 : Return k.ToString().Substring(1)
            Case Keys.NumPad0 To Keys.NumPad9 : Return k.ToString().Replace("NumPad", "n")
            Case Else : Return k.ToString()
        End Select
    End Function


    ''' <summary>
    ''' 割り当てキーをその場で変更するダイアログを表示する
    ''' </summary>
    Private Sub QuickSetKey(actionName As String, ByRef targetKey As Keys)
        Dim newKey As Keys = targetKey
        Dim isKeySet As Boolean = False
        Using dlg As New Form()
            dlg.Text = "キー設定の変更"
            dlg.Size = New Size(300, 120)
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.MaximizeBox = False
            dlg.MinimizeBox = False
            Dim lbl As New Label() With {.Text = $"【{actionName}】" & vbCrLf & "割り当てたいキーを叩いてください...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("メイリオ", 10.0F)}
            dlg.Controls.Add(lbl)
            ' The first key pressed, whatever it is, becomes the binding and closes the dialog.
            ' Closing with the title-bar button leaves isKeySet False.
            AddHandler dlg.KeyDown, Sub(s, ev)
                                        newKey = ev.KeyCode
                                        isKeySet = True
                                        dlg.Close()
                                    End Sub
            ' KeyPreview lets the dialog itself see the key even though the label is its only
            ' child.
            dlg.KeyPreview = True
            dlg.ShowDialog()
        End Using
        ' The binding is only changed, saved and shown on the buttons when a key was actually
        ' pressed.
        If isKeySet Then
            targetKey = newKey
            currentConfig.Save()
            UpdateButtonShortcutText()
        End If
    End Sub


    ''' <summary>
    ''' Form2（リザルト表示）を開き、その操作パネルに遷移する
    ''' </summary>
    Private Sub btnForm2_Click(sender As Object, e As EventArgs) Handles btnForm2.Click
        Form4.btnOpenForm2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Form3（シグナル表示）を開く
    ''' </summary>
    Private Sub btnForm3_Click(sender As Object, e As EventArgs) Handles btnForm3.Click
        If frm3 Is Nothing OrElse frm3.IsDisposed Then
            frm3 = New Form3()
            ' When the signal form closes, the reference is cleared and the buttons are refreshed,
            ' so CheckSignalForm and the SIGNAL button state see it as gone.
            AddHandler frm3.FormClosed, Sub(s, ev)
                                            frm3 = Nothing
                                            UpdateButtonStates()
                                        End Sub
            frm3.Owner = Me ' 必要に応じてフォーム設定
            frm3.Show()
        Else
            frm3.Activate()
        End If

        ' Form3が開いた直後にボタンを有効化する
        UpdateButtonStates()

        ' 必要に応じてフォーム3の背景色を更新
        ApplyConfigToUI()
    End Sub

#End Region

#Region "色変更"

    ' ボタンの見た目を更新するメソッド
    Private Sub UpdateSingleButtonVisual(btn As Button)
        ' カーソルとボタンの重なり判定
        Dim isCursorOver As Boolean = (WindowFromPoint(Cursor.Position) = btn.Handle)
        ' A button counts as pressed only when the pointer is over it and the left mouse button is
        ' down.
        Dim isButtonPressed As Boolean = isCursorOver AndAlso (MouseButtons = MouseButtons.Left)

        ' 1. デフォルト（Status Quo）に戻す
        ' デザイナーで ForeColor = White, BorderColor = Gray に設定されている前提
        btn.ForeColor = Color.White
        ' Disabled buttons always take the dark grey text and border and skip the hover and press
        ' colours.
        If Not btn.Enabled Then
            btn.ForeColor = Color.FromArgb(64, 64, 64)
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            Return
        End If


        ' Priority is pressed (cyan), then hover (blue), then normal (white text with grey
        ' border).
        If isButtonPressed Then
            ' 【クリック中】
            btn.ForeColor = Color.Cyan
            btn.FlatAppearance.BorderColor = Color.Cyan

        ElseIf isCursorOver Then
            ' 【ホバー中】
            btn.ForeColor = Color.Blue
            btn.FlatAppearance.BorderColor = Color.Blue
        Else
            ' 【Active & Released】
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If

    End Sub

    ' ボタンの有効/無効が切り替わった瞬間に呼ばれる
    Private Sub Shared_EnabledChanged(sender As Object, e As EventArgs)
        ' Gives a button its grey or white colours at the moment Enabled changes, without waiting
        ' for the next UpdateButtonStates call.
        Dim btn = DirectCast(sender, Button)
        ' 即座に灰色へ
        If Not btn.Enabled Then
            btn.ForeColor = Color.FromArgb(64, 64, 64)
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If
    End Sub


#End Region

End Class
