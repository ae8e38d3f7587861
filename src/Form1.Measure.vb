' Runs race timing on the main form, moving runners through start, overlap start, stop, result
' display and promotion. A start button, a signal-sequence timer and a stop button drive a main
' runner timer (sw, plus swOffset) and a next-runner timer (sw2). Each runner's state lives in
' paired fields: currentZekken, isDQ, isFoulStart, p1Count and p2Count for the runner on course,
' and the same names ending in _Next for the runner behind. PromoteNextRunner copies the _Next set
' into the main set and carries sw2's elapsed time into swOffset. A stop fixes the penalised time,
' updates the best labels, pushes text and effects to frm2, writes a history row, speaks the
' result and starts hyoujiTimer, whose tick clears the result and promotes any waiting runner.
' Multi-step label updates are wrapped in WM_SETREDRAW off/on with isJustSwapped raised.
Imports System.Speech.Synthesis
Imports System.Net.Http
Partial Public Class Form1
    Inherits Form

    ' タイム計測用

    '次走者保持用の変数
    '直前にスワップしたかどうか

    '時間管理
    '-----------------------------------------------------
    'Flying表示
    'ﾌﾗｲﾝｸﾞ表示系
    'フライング計算用
    ' 新：競技用ストップウォッチ 

    '次走者用
    ' --- 次走者保持用の変数 ---
    'リサルトを知らせるタイマーのフラグを格納
    '次走者用 ストップウォッチ 
    'PoPo信号機制御用
    'フライング系デート	


    'ゴーボタン系

    '起動、終了処理UI

    Private Sub hyoujiTimer_Tick(sender As Object, e As EventArgs) Handles hyoujiTimer.Tick
        ' The timer stops itself so each result is cleared exactly once, and isShowingResult is
        ' lowered first so later start and stop presses no longer see a result on screen.
        hyoujiTimer.Stop()
        isShowingResult = False

        ' ステータス（lblFlying, lblMiss等）をアイドル色に戻す処理
        SetLabelIdleState(lblFlying)
        SetLabelIdleState(lblMiss)

        ' Form2の表示もリフレッシュ（フラグに応じて隠すなどの処理）
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then frm2.UnlockDisplay()

        ' 次走者がいる場合、ここでスワップを実行
        If sw2.IsRunning OrElse isDQ_Next OrElse isFoulStart_Next OrElse Not String.IsNullOrEmpty(currentZekken_Next) Then
            ' Any trace of a next runner triggers promotion: sw2 running, a pending DQ or foul
            ' flag, or a stored bib. PromoteNextRunner itself does nothing while tmrSignal is
            ' enabled.
            PromoteNextRunner()
        End If

        ' 最後にメインストップ中ならアイドル表示、まだ走っている（次走者に引き継がれた直後など）なら時間を表示
        If sw.IsRunning OrElse isDQ OrElse isFoulStart Then
            ' 走行中なら時間を更新
            Dim ts = sw.Elapsed.Add(swOffset)
            ' After a promotion sw is running, so the main display continues from the next
            ' runner's time instead of dropping to zero.
            Dim strTime As String
            If isDQ OrElse isFoulStart Then
                strTime = "-:--.---"
                lblMainDisplay.ForeColor = Color.Red
            Else
                ' Under a minute the minutes field is dropped. For example, 42.5 s gives "42.500",
                ' while 75.25 s (TotalMinutes 1.25) gives "1:15.250".
                strTime = If(ts.TotalMinutes < 1, ts.ToString("s\.fff"), ts.ToString("m\:ss\.fff"))
                lblMainDisplay.ForeColor = Color.White
            End If
            lblMainDisplay.Text = strTime

            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.UpdateTime(strTime)
                ' ショーオンリーストップ設定なら計測中モードにする
                If sw.IsRunning Then frm2.SetMeasuringMode(True)
            End If
        Else
            ' 完全にアイドル状態に戻す
            ResetRaceState()
            ' Nothing is running and no DQ is pending, so the display returns to its idle zero.
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.ForeColor = Color.White
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.UpdateTime("0.000")
            End If
        End If

        ' 表示を最新化
        lastResultRecord = Nothing
        ' Penalty and button displays are rebuilt because promotion may have changed the counts
        ' and the running state.
        UpdatePenaltyDisplay()
        UpdateButtonStates()
        ' --- 追記：ここでフラグをすべてリセット ---
        ResetRaceState()

        ' Focus is only moved when the bib box is enabled, so keyboard entry resumes there for the
        ' next runner.
        If txtZekken.Enabled Then
            txtZekken.Focus()
        End If
        ' 描画の最終更新を強制
        lblMainDisplay.Refresh()

    End Sub

    ''' <summary>
    ''' The mode is taken from currentConfig.MeasureModeIndex rather than from the combo box.
    ''' Elsewhere in this code, modes 1 and 3 start timing on the go signal, modes 0 and 1 use
    ''' overlap stops, and modes 2 and 3 let the start button also stop.
    ''' </summary>
    Private Sub cmbMeasureMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' 共通メソッドで描画ロックの解除やスワップ中止処理を入れたい場合は呼ぶ
        Dim modeIndex As Integer = currentConfig.MeasureModeIndex
        'オーバーラップ計測(modeIndex = 2 Or modeIndex = 3)なら、入力欄を隠す
        Dim isOverlap As Boolean = (modeIndex = 2 OrElse modeIndex = 3)
        ' pnlNextInfo is hidden for modes 2 and 3 and shown for modes 0 and 1.
        pnlNextInfo.Visible = Not isOverlap

        ' 計測中なら一旦止める処理等を入れる ' 途中でモード切替→状態保留
        If sw.IsRunning OrElse sw2.IsRunning Then ResetRaceState()

        ' Buttons and the start button UI are rebuilt for the new mode, whether or not a reset
        ' happened.
        UpdateButtonStates()
        UpdateStartButtonUI()

        ' The main display is forced back to zero in white even if a DQ was showing in red.
        lblMainDisplay.Text = "0.000"
        lblMainDisplay.ForeColor = Color.White

    End Sub

    ''' <summary>
    ''' Finishes the main runner in modes 0 and 1: it stops sw, computes the penalised time, records
    ''' it, announces it and starts the result display timer.
    ''' </summary>
    Public Sub StopOverlapMeasure()
        '!!安定動作をしているが、接触不良を起こす可能性もある
        'ストップ時の各種フラグのチェック 
        'AntiChataなどが不安定になる恐れあり　⇒　要再確認
        'スワップ中ならタイマーとフラグを中止
        If isShowingResult Then
            ' A result from the previous runner may still be shown. Its timer is stopped without
            ' running its tick, so that tick's promotion and reset cannot fire over the result
            ' being built here.
            hyoujiTimer.Stop()
            isShowingResult = False
        End If

        ' isJustSwapped stays raised until redraw is turned back on at the end of this method.
        isJustSwapped = True
        '描画停止
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 0, 0)

        '描画停止ここまで
        ' 1. 物理的にストップ
        sw.Stop()
        ' The stop sound plays before any calculation, so it follows the button press as closely
        ' as possible.
        PlayUnifiedSE() ' ストップ時の音

        ' This local isNewBest decides which frm2 effect and which spoken phrase are used below.
        Dim isNewBest As Boolean = False
        ' 2. 計測値の確定（ここが重要）
        Dim totalTime As TimeSpan = TimeSpan.Zero

        ' --- 修正：重複を整理し、isDQ変数を優先してLabelを書き換える ---
        If isDQ Then
            ' フライング（No Start）なら変数の内容をLabelに反映
            finalDisplayString = If(isFoulStart, currentConfig.FlyingPhrase, currentConfig.DQPhrase)
            ' On the DQ path totalTime stays zero and the best is never touched.
            ' finalDisplayString becomes the flying phrase for a foul start, or the DQ phrase
            ' otherwise.
            lblMainDisplay.Text = "-:--.---"
            lblMainDisplay.ForeColor = Color.Red
        Else
            ' タイムとペナルティの計算
            Dim totalPenaltySec As Double = (p1Count * Convert.ToDouble(numPenalty1Sec.Value)) + (p2Count * Convert.ToDouble(numPenalty2Sec.Value))
            ' swOffset is zero for a fresh start and holds the inherited sw2 time for a promoted
            ' runner.
            totalTime = sw.Elapsed.Add(swOffset)
            Dim penaltyTs As TimeSpan = TimeSpan.FromSeconds(totalPenaltySec)
            ' Example: 41.2 s on course plus 7.0 s of penalty gives a final time of 48.2 s.
            Dim finalTs As TimeSpan = totalTime.Add(penaltyTs)
            ' 文字列の生成
            Me.finalDisplayString = GetFormattedTime(finalTs)

            '新記録の判定（TimeSpanのままで行う）
            If finalTs > TimeSpan.Zero Then ' isNewBest を未来の情報として消す
                ' A bestTimeSpan of zero means no best yet. Only a strictly smaller time replaces
                ' it, so a tie keeps the earlier holder.
                If bestTimeSpan = TimeSpan.Zero OrElse finalTs < bestTimeSpan Then
                    bestTimeSpan = finalTs
                    '最高記録のスプリット秒数の記録
                    bestSplitTimeSpan = tempSplit '（backスプリット秒数記録）
                    isNewBest = True
                    ' ラベルに直接書き込む
                    lblBestDisplay.Text = "BEST TIME: " & bestTimeSpan.ToString("m\:ss\.fff")
                    lblBestSplit.Text = "SPLIT TIME: " & bestSplitTimeSpan.ToString("m\:ss\.fff")
                    ' A blank bib is shown as "--" in the best car label.
                    lblBestCarNo.Text = If(Not String.IsNullOrWhiteSpace(currentZekken), currentZekken, "--")
                End If
            End If

            'ここで変数の中身をLabelへ反映！
            lblMainDisplay.Text = finalDisplayString
            lblMainDisplay.ForeColor = Color.White
        End If
        ' --- TimePad (Form2) への転送 ---
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' frm2 leaves measuring mode before it gets the final text, so the stopped time is
            ' what it shows.
            frm2.SetMeasuringMode(False)
            frm2.UpdateTime(finalDisplayString)

            ' エフェクトの表示
            If isDQ Then
                ' With UseBestSettingForDQ on, DQ and flying results take the best effect's
                ' colour. Fonts always come from the flying or DQ settings.
                Dim effectColor As Color
                Dim fName As String, fSize As Single, fStyle As FontStyle
                If isFoulStart Then
                    effectColor = If(currentConfig.UseBestSettingForDQ, Color.FromArgb(currentConfig.EffectFontColor), Color.FromArgb(currentConfig.FlyingFontColor))
                    fName = currentConfig.FlyingFontName
                    fSize = currentConfig.FlyingFontSize
                    fStyle = currentConfig.FlyingFontStyle
                Else ' DQの場合
                    effectColor = If(currentConfig.UseBestSettingForDQ, Color.FromArgb(currentConfig.EffectFontColor), Color.FromArgb(currentConfig.DQFontColor))
                    fName = currentConfig.DQFontName
                    fSize = currentConfig.DQFontSize
                    fStyle = currentConfig.DQFontStyle
                End If
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    frm2.UpdateEffectFont(fName, fSize, fStyle)
                    frm2.ShowDQEffect(effectColor, finalDisplayString)
                End If
            ElseIf isNewBest Then
                ' The same configured colour is used for the background size and the text of the
                ' best effect.
                Dim drawColor As Color = Color.FromArgb(currentConfig.EffectFontColor)
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    ' 背景寸法とテキスト描画が同じ色を使うように統一
                    frm2.UpdateEffectFont(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                    frm2.ShowBestEffect(currentConfig.DisplayPhrase, drawColor)
                End If
            End If

            ' Penalty icons are pushed here and again at the end, after every Form1 update has
            ' run.
            frm2.RefreshPenaltyIcons(p1Count, p2Count)
        End If
        ' 履歴保存処理へ
        AppendRecord(currentZekken, finalDisplayString)
        ' lastResultRecord keeps only the final string and the DQ flag. hyoujiTimer_Tick clears it
        ' when the result display ends.
        lastResultRecord = New RaceRecord() With {
            .FinalTimeStr = finalDisplayString,
            .IsDQ = isDQ
        }


        ' With a new best and the best phrase enabled, DisplayPhrase plus a Japanese comma is
        ' spoken, with a fixed phrase when DisplayPhrase is blank. Otherwise SpeakPhrase is passed
        ' to SpeakResult.
        Dim phraseToSpeak As String = ""
        'ここでベストのサウンドを判定
        If isNewBest AndAlso currentConfig.IsBestPhraseEnabled Then
            ' 独自フレーズがある場合は末尾に「、」を付けて前に繋ぐ
            phraseToSpeak = If(Not String.IsNullOrWhiteSpace(currentConfig.DisplayPhrase), currentConfig.DisplayPhrase & "、", "ベストレコード、")
        Else
            ' それ以外（通常時）は標準のゴールアナウンス
            phraseToSpeak = currentConfig.SpeakPhrase
        End If
        SpeakResult(phraseToSpeak, finalDisplayString)
        ' The upper label now names tempZekken, the bib stored when the next runner was started.
        lblZekken.Text = "ゴール待ち:" & If(Not String.IsNullOrEmpty(tempZekken), tempZekken, "未入力")


        'リサルトを一定秒後に消すために必要な処理
        ' 5. UI更新
        isShowingResult = True
        ' Seconds are turned into milliseconds, so 3.5 s becomes 3500. Timer.Interval must be at
        ' least 1, so a setting of zero throws here.
        hyoujiTimer.Interval = Convert.ToInt32(currentConfig.DisplayTimeSec * 1000)
        hyoujiTimer.Start()
        UpdatePenaltyDisplay()
        UpdateButtonStates()
        ' 描画再開
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 1, 0)
        lblMainDisplay.Refresh()
        isJustSwapped = False

        ' 【重要】Form1でペナルティを加算した処理が終わった「後」に
        ' Form2のペナルティ表示を再更新し、古い0の状態を塗り替える
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' This second refresh runs after all Form1 updates, so frm2's icons match the final
            ' p1Count and p2Count.
            frm2.RefreshPenaltyIcons(p1Count, p2Count)
        End If

    End Sub
    ''' <summary>
    ''' Moves the next runner into the main slot. While the signal sequence runs the whole body is
    ''' skipped, and the _Next state stays where it is.
    ''' </summary>
    Private Sub PromoteNextRunner()
        If Not tmrSignal.Enabled Then
            ' sw2's time is read before the reset. sw then restarts at zero with swOffset carrying
            ' the gap. Example: a next runner 12.3 s on course shows 12.3 s plus sw's new elapsed
            ' time.
            Dim nextTime As TimeSpan = sw2.Elapsed

            ' 1. メインを起動：シームレスにオフセットを継承
            sw.Restart()
            swOffset = nextTime
            sw2.Reset()

            ' 2. データをメインへコピー
            currentZekken = currentZekken_Next
            isDQ = isDQ_Next
            isFoulStart = isFoulStart_Next
            p1Count = p1Count_Next
            p2Count = p2Count_Next

            ' 3. 次走者の箱を空にする（フラグと変数を一括リセット）
            currentZekken_Next = ""
            isDQ_Next = False
            isFoulStart_Next = False
            p1Count_Next = 0
            p2Count_Next = 0

            ' --- ここから追記：UI表示の強制リセット ---

            ' 上段の「ゴール待ち」表示を復活させる（次走者がひとり分繰り上がった状態にする）
            lblZekken.Text = "ゴール待ち:" & If(String.IsNullOrEmpty(currentZekken), "未入力", currentZekken)
            ' 下段の「ON COURSE」表示を待機色にリセット
            lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
            ' The indicator returns to its dark idle text and stays visible with zero time.
            lblNextIndicator.ForeColor = Color.FromArgb(64, 64, 64) ' 暗いグレー
            lblNextIndicator.BackColor = Color.Transparent
            ' ペナルティ表示の更新
            UpdatePenaltyDisplay()
            ' Penalty and button displays follow the new main runner's counts and running state.
            UpdateButtonStates()
        End If
    End Sub

    ''' <summary>
    ''' A Ctrl+click assigns the keyboard shortcut for this button instead of acting as a start.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' --- このボタン単体のショートカット呼び出し ---
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("START", currentConfig.StartKey)
            Return
        End If
        'チャタリング対策本番
        If swChata.IsRunning AndAlso swChata.Elapsed.TotalSeconds < Convert.ToDouble(currentConfig.ChataTimeSec) Then
            UpdateStartButtonUI()
            Return
        End If

        ' A start press while the red-light sequence is still running counts as a false start.
        If tmrSignal.Enabled Then
            ' The chatter window restarts, so a bounce of this same press cannot also trigger a
            ' normal start.
            swChata.Restart()

            ' ★フライング開始時、信号タイマーを停止
            tmrSignal.Stop()
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then frm3.ShowFoulText(True)
            'フライングデートの順番が大事 背景色など依存の関連性が強い
            '                             (タイマーのストップ⇒フライング)ならストップフラグがメイン変数に立たない
            '                             この状態で(空白STOPボタンを押す)とインジケータを消す処理があり、無限ループに入り込み
            '                             ボタンが一切受け付けなくなる
            If Not sw.IsRunning AndAlso Not isShowingResult Then
                ' !!フライング・スルー開始（ON COURSE の処理を迂回）!!
                isFoulStart = True
                ' With no runner on course and no result shown, the false starter becomes the main
                ' runner. sw runs so a later stop can finish them, and isDQ makes that stop show
                ' dashes and the flying phrase.
                isDQ = True
                sw.Restart()
                currentZekken = txtZekken.Text
                lblZekken.Text = "ゴール待ち:" & If(String.IsNullOrEmpty(currentZekken), "未入力", currentZekken)
                txtZekken.Text = ""

                ' TimePadへの反映
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    ' The colour choice matches StopOverlapMeasure's flying case, so the
                    ' start-time and stop-time effects look alike.
                    Dim dispColor As Color = If(currentConfig.UseBestSettingForDQ,
                                                Color.FromArgb(currentConfig.EffectFontColor),
                                                Color.FromArgb(currentConfig.FlyingFontColor))
                    frm2.UpdateEffectFont(currentConfig.FlyingFontName, currentConfig.FlyingFontSize, currentConfig.FlyingFontStyle)
                    frm2.ShowDQEffect(dispColor, currentConfig.FlyingPhrase)
                End If
            Else
                ' 2走目が絡む場合のみインジケータを表示
                isFoulStart_Next = True
                isDQ_Next = True
                sw2.Restart()
                currentZekken_Next = txtZekken.Text
                ' tempZekken keeps the bib for the "ゴール待ち" label that StopOverlapMeasure writes.
                tempZekken = txtZekken.Text
                txtZekken.Text = ""

                lblNextIndicator.Visible = True
            End If

            '2. 音声のみ出力
            Dim msg As String = If(String.IsNullOrWhiteSpace(currentConfig.FlyingPhrase), "フライング", currentConfig.FlyingPhrase)
            ExecuteSpeak(msg)

            ' ★全体的なUI更新
            UpdatePenaltyDisplay()
            UpdateButtonStates()
            ' AntiChata（誤操作防止）の判定
        Else
            If swChata.IsRunning AndAlso swChata.Elapsed.TotalSeconds < Convert.ToDouble(currentConfig.ChataTimeSec) Then Return

            ' --- 状態遷移に基づいた境界処理 ---
            Select Case currentConfig.MeasureModeIndex
                ' In modes 0 and 1, a press while sw runs or a result is shown becomes an overlap
                ' start. Otherwise it starts a fresh runner.
                Case 0, 1
                    ' 手動スタート。実行中でもチャタ判定を更新（押しっぱ・ノイズ耐性）
                    swChata.Restart()

                    ' 計測中または結果表示中ならオーバーラップスタートとして扱う
                    If sw.IsRunning OrElse isShowingResult Then
                        HandleOverlapStart()
                    Else
                        StartMeasure()
                    End If
                ' In modes 2 and 3 the start button toggles: it stops a running sw, or starts
                ' timing when sw is idle.
                Case 2, 3
                    ' ペア・単独自動モード

                    If sw.IsRunning Then
                        ' This stop path goes through StopMeasure, not StopOverlapMeasure.
                        StopMeasure()
                    Else
                        ' 自動モードの起動は手動スタートに集約（手動開始へ戻る）
                        swChata.Restart()
                        StartMeasure()
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Hover colours are applied only to enabled buttons, so disabled ones keep their look.
    ''' </summary>
    Private Sub Shared_MouseEnter(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, Button)
        If btn.Enabled Then
            btn.ForeColor = Color.Blue
            btn.BackColor = Color.Black
            btn.FlatAppearance.BorderColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Tag holds the button's base background colour. Buttons without a Color Tag keep their hover
    ''' colours, and UpdateButtonStates then reapplies the enabled look.
    ''' </summary>
    Private Sub Shared_MouseLeave(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, Button)
        If btn.Tag IsNot Nothing AndAlso TypeOf btn.Tag Is Color Then
            btn.BackColor = DirectCast(btn.Tag, Color)
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            UpdateButtonStates()
        End If

    End Sub

    ''' <summary>
    ''' The press shows cyan text and border, and the background is left unchanged.
    ''' </summary>
    Private Sub Shared_MouseDown(sender As Object, e As MouseEventArgs)
        Dim btn = DirectCast(sender, Button)
        If btn.Enabled Then
            '色変えは「押したかどうか」(ON.OFF)の明確な変化
            btn.ForeColor = Color.Cyan
            btn.FlatAppearance.BorderColor = Color.Cyan

        End If

    End Sub

    ''' <summary>
    ''' Releases can arrive while the form or the button is being torn down, hence the disposal and
    ''' handle checks before any colour change.
    ''' </summary>
    Private Sub Shared_MouseUp(sender As Object, e As MouseEventArgs)
        ' 1. タイムアウト等でフォームが破棄されている場合は処理を中断
        If Me.IsDisposed OrElse sender Is Nothing Then Return

        Dim btn = DirectCast(sender, Button)

        ' 2. ボタン自体が消えている、またはインスタンスが無効な場合は中断
        If btn.IsDisposed OrElse Not btn.IsHandleCreated Then Return

        ' 3. フォーカスを外して蓋をする（Me.Focus()の呼び出しによるクラッシュを回避）
        Me.ActiveControl = Nothing

        ' 4. ボタンの状態に応じて色を整える
        If btn.Enabled Then
            ' If the cursor is still over the button after release, the hover colours return.
            ' Otherwise the idle white text and grey border are restored.
            If btn.ClientRectangle.Contains(btn.PointToClient(Cursor.Position)) Then
                btn.ForeColor = Color.Blue
                btn.FlatAppearance.BorderColor = Color.Blue
            Else
                btn.ForeColor = Color.White
                btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each tick advances signalStep. Steps 1–3 light the red lamps one second apart, step 4 waits
    ''' a random time, and step 5 shows go and stops the timer. btnStop_Click sets signalStep back
    ''' to 0.
    ''' </summary>
    Private Sub tmrSignal_Tick(sender As Object, e As EventArgs) Handles tmrSignal.Tick
        ' 【不変】スタートアイコンの変化記憶のための変数
        signalStep += 1
        ' The interval resets to 1000 ms on every tick, so only step 4 uses a longer random gap.
        tmrSignal.Interval = 1000 '初期化
        Select Case signalStep
            Case 1, 2, 3
                ' 赤ランプ点灯（PiPo）
                frm3.SetRed(signalStep - 1)
                PlayPoSE()
            ' Random.Next excludes its upper bound, so the wait is 2000 to 3000 ms. A start press
            ' during this wait is a false start.
            Case 4
                ' スタート待ち（ランダム: 2秒～3秒）
                'フライングを判定する時間の設定になっている
                tmrSignal.Interval = rndWait.Next(2000, 3001)
            Case 5
                ' 【不変】スタート信号表示
                tmrSignal.Stop()
                If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                    'フォーム３のスタートアイコンを表示する際に計測時間と表示時間を同じくする
                    frm3.GoSignal(currentConfig.DisplayTimeSec)
                End If
                ' The go sound plays in every mode. Only modes 1 and 3 go on to start timing.
                PlayUnifiedSE()

                ' 信号表示と「計測のトリガー」は分離
                Select Case currentConfig.MeasureModeIndex
                    Case 1, 3
                        ' 信号による自動スタートモード
                        swChata.Restart() ' トリガー：アンチチャッタ判定開始
                        ' Same three-way choice as HandleOverlapStart. Nothing idle starts a fresh
                        ' runner, an idle sw2 starts the next runner, and with both running the go
                        ' signal starts nothing.
                        If Not sw.IsRunning AndAlso Not isShowingResult Then
                            ' 単独・初回時
                            StartMeasure()
                        ElseIf Not sw2.IsRunning Then
                            'NEXT情報を入力
                            currentZekken_Next = txtZekken.Text.Trim()
                            ' Here tempZekken takes the trimmed bib.
                            tempZekken = currentZekken_Next
                            txtZekken.Text = ""
                            txtZekken.Focus()
                            sw2.Restart()
                            'フライング判定フラグ
                            isDQ_Next = False
                            isFoulStart_Next = False
                            lblNextIndicator.Visible = True ' 表示を強制
                            ' Example: bib "12" shows "No.12 ON COURSE : 0:00.000", and an empty
                            ' bib shows "No.- ON COURSE : 0:00.000".
                            lblNextIndicator.Text = $"No.{If(String.IsNullOrEmpty(currentZekken_Next), "-", currentZekken_Next)} ON COURSE : 0:00.000"
                        End If
                End Select
                UpdateButtonStates()
        End Select
    End Sub

    ''' <summary>
    ''' Handles a start press in modes 0 and 1 while sw runs or a result is shown. If sw2 is already
    ''' running, only the redraw toggle happens.
    ''' </summary>
    Private Sub HandleOverlapStart()
        '描画処理負担軽減のためウィンドウメッセージの送信フラグ
        isJustSwapped = True
        '描画停止
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 0, 0)

        ' 1回目: 計測状態と計測時間のリセット
        ' 2回目かつ1回目が走っている場合: 2回目以降のオーバーラップスタート
        If Not sw.IsRunning AndAlso Not isShowingResult Then
            ' Reached only if sw and the result display both ended between the caller's check and
            ' here.
            StartMeasure()
        ElseIf Not sw2.IsRunning Then
            ' ★オーバーラップのキモ：
            ' 必ずここで「次走者」の情報を退避し、sw2.Restart()を叩く。
            currentZekken_Next = txtZekken.Text.Trim()
            ' Unlike currentZekken_Next, tempZekken keeps the untrimmed text.
            tempZekken = txtZekken.Text
            txtZekken.Text = ""
            txtZekken.Focus()

            ' sw2 を Restart することで、背後で「待機時間」が勝手にフライングするのを防ぐ
            sw2.Restart()
            ' This clears the form-level isNewBest, which is separate from the local one in
            ' StopOverlapMeasure.
            isNewBest = False
            ' 次走者用もクリア
            isDQ_Next = False
            isFoulStart_Next = False
            ' ★ここで表示リセット
            lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
            ' The indicator is reset to its idle look, because a foul start may have left it
            ' coloured.
            lblNextIndicator.BackColor = Color.Transparent
            lblNextIndicator.ForeColor = Color.FromArgb(64, 64, 64)
            lblNextIndicator.Visible = True ' 表示タイミングを図る　⇒　cmbMeasureMode時のインビジブルバグの回避

            ' Only this branch plays the second-start sound.
            PlayUnifiedSE() ' セカンドスタート音
        End If
        '描画再開
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 1, 0)
        lblMainDisplay.Refresh() ' 再描画命令（UI更新の最終保険）
        isJustSwapped = False
    End Sub

    ''' <summary>
    ''' The body is skipped when sw2 runs while sw runs or its result is shown, so no more than two
    ''' runners are timed at once.
    ''' </summary>
    Public Sub StartMeasure()
        ' 重複呼び出しの防止

        ' もし既に計測中なら、何もしない（チャタリング防止）
        ' ショーオンリーストップモードの場合、停止中でも sw.IsRunning を正しく反映
        If (Not sw.IsRunning AndAlso Not isShowingResult) OrElse Not sw2.IsRunning Then
            '描画停止条件
            '描画処理の軽減
            isJustSwapped = True
            '描画処理軽減
            SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 0, 0)
            '計測方法に左右されず（オーバーラップスタートの場合に限る）
            ' 0. 状態リセット判定：
            ' 停止中（タイム表示中）は、新規計測開始としてすべてを初期化

            If Not sw.IsRunning AndAlso Not isShowingResult Then
                ' ★ NEXT情報をここで消してはいけない（初回スワップのトリガーを殺すため）
                ' --- 新規計測（初回） ---
                isDQ = False ' これはメインのフラグ
                ' Fresh start: the main flags and penalty counts are cleared, while the _Next
                ' fields are left as they are.
                isFoulStart = False
                p1Count = 0 : p2Count = 0
                tempSplit = TimeSpan.Zero
                ' The offset is zero so the time counts from nothing. Promoted runners get a
                ' non-zero offset in PromoteNextRunner instead.
                swOffset = TimeSpan.Zero
                ' ゼッケンの取得（もしNEXT走者に指定があればスワップを検討、なければ現在の入力で開始）
                If Not String.IsNullOrEmpty(currentZekken_Next) Then
                    ' A bib waiting in the next slot is used for this runner and consumed.
                    ' Otherwise the bib box text is taken.
                    currentZekken = currentZekken_Next
                    currentZekken_Next = ""
                Else
                    currentZekken = txtZekken.Text.Trim()
                End If
                lblZekken.Text = "ゴール待ち:" & If(Not String.IsNullOrEmpty(currentZekken), currentZekken, "未入力")

                ' メインタイマー開始（0から開始）
                sw.Restart()
                ' The form-level isNewBest is cleared, and the display restarts at zero in white.
                isNewBest = False
                lblMainDisplay.Text = "0.000"
                lblMainDisplay.ForeColor = Color.White

            Else
                'オーバーラップスタート
                isDQ_Next = False
                ' Overlap branch, reached only when sw runs or a result is shown and sw2 is idle.
                ' The whole next slot is cleared before sw2 starts, and sw is untouched.
                isFoulStart_Next = False
                p1Count_Next = 0
                p2Count_Next = 0

                ' currentZekken_Next and tempZekken both get the trimmed bib here.
                currentZekken_Next = txtZekken.Text.Trim()
                tempZekken = currentZekken_Next
                ' --- 2度目以降：次走者の計測モード ---
                ' それ以外（オーバーラップスタート）は「次走者（Next）」として記憶するだけ
                ' この時点では sw.Restart() も sw.Stop() もしない
                lblNextIndicator.Text = $"No.{If(Not String.IsNullOrEmpty(currentZekken_Next), currentZekken_Next, "-")} ON COURSE : 0:00.000"
                lblNextIndicator.Visible = True
                sw2.Restart()
            End If
            ' The bib box is emptied on both branches, ready for the runner after.
            txtZekken.Text = ""
            txtZekken.Focus()

            ' TimePad起動処理
            'StartMeasureおよびオーバーラップスタート時にtimepadの表示を切り替える
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                ' 【重要】ロックされていれば是が非でも解除する
                frm2.UnlockDisplay()

                ' Form1のロジック結果（タイマーが安定して走るか等）に依存せず、
                ' 現在のConfig設定をTimePad（Form2）へ注入する
                frm2.SetShowOnStopOnly(currentConfig.ShowOnStopOnly)
                ' Zero is sent only for a fresh start. An overlap start must not overwrite the
                ' main runner's time on frm2.
                If Not sw.IsRunning AndAlso Not isShowingResult Then frm2.UpdateTime("0.000")

                ' With ShowOnStopOnly on, frm2 is switched into measuring mode.
                If currentConfig.ShowOnStopOnly Then
                    ' 計測するときは【計測中】モードへ
                    frm2.SetMeasuringMode(True)
                End If
            End If

            ' Timer1 starts on every start path through this method.
            Timer1.Start()  ' 表示の更新は停止しているように見せかけて、実際には動かした
            PlayUnifiedSE()

            '描画を再開する
            SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 1, 0)

            lblMainDisplay.Refresh() ' 再描画命令（UI更新の最終保険）

            isJustSwapped = False
            ' Buttons are rebuilt here once for both branches, after redraw has resumed.
            UpdateButtonStates() ' 全ての計測開始タイミングで呼ばれるよう、ここに集約
        End If

    End Sub

    ''' <summary>
    ''' A Ctrl+click assigns the keyboard shortcut for this button instead of acting as a stop.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        ' --- このボタン単体のショートカット呼び出し ---
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("STOP", currentConfig.StopKey)
            Return
        End If
        ' A stop applies while either runner is timing, with a chatter timer kept separate from
        ' the start button's.
        If sw.IsRunning OrElse sw2.IsRunning Then
            '!!計測中にクロック⇒ストップ可能！！
            ' アンチチャタ判定
            If swChataStop.IsRunning AndAlso swChataStop.Elapsed.TotalSeconds < Convert.ToDouble(currentConfig.ChataTimeSec) Then
                ' A press within ChataTimeSec of the last accepted stop is ignored.
                Return
            Else
                ' The stop chatter window restarts on every accepted stop.
                swChataStop.Restart()
                ' In modes 0 and 1, if sw has stopped but sw2 runs, the shown result belongs to
                ' the previous runner. Promotion first makes this stop finish the next runner.
                If currentConfig.MeasureModeIndex <= 1 Then
                    ' オーバーラップモード(0,1)
                    ' With the last result still shown, this stop is the next runner's finish.
                    If Not sw.IsRunning Then PromoteNextRunner()
                    ' sw is stopped here, before StopOverlapMeasure reads sw.Elapsed.
                    sw.Stop()
                    StopOverlapMeasure()
                Else
                    ' In modes 2 and 3, a runner marked as a foul start is not stopped by this
                    ' button.
                    If Not isFoulStart Then
                        StopMeasure()
                    End If
                End If
            End If
            ' The signal-cancel and idle branches below run only when neither timer is active.
            Return
        End If
        ' A stop during the red-light sequence cancels it. signalStep returns to 0, so the next
        ' sequence begins at the first red lamp.
        If tmrSignal.Enabled Then
            tmrSignal.Stop()
            signalStep = 0
            ResetRaceState()
            txtZekken.Text = ""
            txtZekken.Focus()

            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                'start直前のstop状態保持
                frm2.UnlockDisplay()
                ' UI（ラベル）のリセット
                frm2.UpdateTime("0.000")
                ' frm2 returns to zero time with no penalty icons.
                frm2.RefreshPenaltyIcons(0, 0)

            End If
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                ' 信号表示を綺麗に消す
                frm3.ResetSignals()
            End If
        ElseIf isShowingResult Then

        Else
            'stop-strip中に次の計測が走っている場合は、偽の時刻を表示しない
            ' 画面を「完全に真っさら」にする ' オフセット等のクリア
            If Not isShowingResult AndAlso Not sw.IsRunning AndAlso Not sw2.IsRunning Then
                ' A stop during a shown result falls into the empty branch above and changes
                ' nothing. Only a fully idle press resets the race state and zeroes the display.
                ResetRaceState()
                lblMainDisplay.Text = "0.000"
            End If
        End If

    End Sub

    '履歴の編集処理
    Private Sub lstHistory_DoubleClick(sender As Object, e As EventArgs) Handles lstHistory.DoubleClick
        ' Edits a history row in place. No row is selected when SelectedIndex is -1.
        Dim index As Integer = lstHistory.SelectedIndex
        If index = -1 Then Return

        Dim line As String = lstHistory.Items(index).ToString()
        ' Rows are written by AppendRecord as five comma-separated fields: bib, time, clock time,
        ' touches and falls. Fields 0, 1, 3 and 4 are used here.
        Dim parts As String() = line.Split(","c)

        If parts.Length >= 5 Then
            Dim oldZekken As String = parts(0).Replace("ゼッケン:", "").Trim()
            Dim oldTouch As String = parts(3).Replace("タッチ:", "").Trim()
            Dim oldFall As String = parts(4).Replace("転倒:", "").Trim()

            ' 入力ダイアログ（ゼッケン修正を追加）
            Dim newZekken As String = InputBox("ゼッケンを修正:", "修正", oldZekken)
            ' A blank answer, which is also what a cancelled InputBox returns, ends the edit with
            ' nothing changed.
            If String.IsNullOrWhiteSpace(newZekken) Then Return ' キャンセル時は中断

            Dim newP1 As Integer, newP2 As Integer

            ' The second prompt appears only if the first count parses, and both must parse for
            ' the row to change.
            If Integer.TryParse(InputBox("タッチ(P1)回数を修正:", "修正", oldTouch), newP1) AndAlso Integer.TryParse(InputBox("転倒(P2)回数を修正:", "修正", oldFall), newP2) Then
                UpdatePenaltyDisplay()
                Try
                    'ペナルティ更新前に「補正前」の時間を抽出して保持しておく
                    ' リスト内の文字は「m:ss.fff」
                    Dim oldTimeStr As String = parts(1).Replace("タイム:", "").Trim()
                    ' ログ表記をベースに複数パターンを許容
                    Dim acceptedFormats As String() = New String() {"m\:ss\.fff", "mm\:ss\.fff", "s\.fff", "ss\.fff", "g"}
                    Dim oldTimeOnly As TimeSpan
                    ' DQ rows hold a phrase instead of a time. That phrase fails every format, so
                    ' the edit ends without change.
                    If Not TimeSpan.TryParseExact(oldTimeStr, acceptedFormats, Nothing, oldTimeOnly) Then
                        Return ' 未知の形式なら中止
                    End If

                    ' A non-numeric old count throws here, and the exception is reported by the
                    ' Catch below.
                    Dim oldP1 = Integer.Parse(oldTouch)
                    Dim oldP2 = Integer.Parse(oldFall)
                    ' 旧ペナルティを引き、新ペナルティを足した値を算出
                    Dim oldPenaltySec As Double = (oldP1 * Convert.ToDouble(numPenalty1Sec.Value)) + (oldP2 * Convert.ToDouble(numPenalty2Sec.Value))
                    Dim newPenaltySec As Double = (newP1 * Convert.ToDouble(numPenalty1Sec.Value)) + (newP2 * Convert.ToDouble(numPenalty2Sec.Value))

                    ' Example: old 0:48.200 with 2 touches at 1.0 s and 1 fall at 5.0 s (7.0 s),
                    ' edited to 0 touches (5.0 s), gives 48.2 − 7 + 5 = 0:46.200. The current
                    ' penalty settings are used for both sides.
                    Dim updatedPure As TimeSpan = oldTimeOnly.Subtract(TimeSpan.FromSeconds(oldPenaltySec)).Add(TimeSpan.FromSeconds(newPenaltySec))
                    ' The row is rebuilt in AppendRecord's layout with the clock-time field kept
                    ' as it was. Numeric times are now always written as m:ss.fff.
                    lstHistory.Items.Item(index) = $"ゼッケン: {newZekken.Trim()} ,タイム: {updatedPure.ToString("m\:ss\.fff")} ,{parts(2).Trim()} ,タッチ: {newP1} ,転倒: {newP2}"

                    ' ベスト再計算
                    RecalculateBestFromHistory()
                Catch ex As Exception
                    ' Parse or format failures inside the Try leave the row unchanged and show the
                    ' message.
                    MessageBox.Show("修正エラー: " & ex.Message)
                End Try

            End If
        End If
    End Sub
    'ベスト再計算
    Private Sub RecalculateBestFromHistory()
        ' MaxValue acts as "none found". Any parsable time in the list is smaller, and DQ phrases
        ' are skipped.
        bestTimeSpan = TimeSpan.MaxValue
        ' 手動チェック（同様の対応）
        Dim acceptedFormats As String() = New String() {"m\:ss\.fff", "mm\:ss\.fff", "s\.fff", "ss\.fff", "g"}
        For Each item In lstHistory.Items
            Try

                ' Rows without a second field throw here, and the empty Catch skips them.
                Dim s As String = item.ToString().Split(","c)(1).Replace("タイム:", "").Trim()
                Dim ts As TimeSpan
                If TimeSpan.TryParseExact(s, acceptedFormats, Nothing, ts) Then
                    If ts < bestTimeSpan Then bestTimeSpan = ts
                End If
            Catch
            End Try
        Next
        ' Only the best time label is rebuilt here. If no row parses, it shows dashes.
        lblBestDisplay.Text = If(bestTimeSpan = TimeSpan.MaxValue, "BEST TIME: -:--.---", $"BEST TIME: {bestTimeSpan.ToString("m\:ss\.fff")}")
    End Sub

    ''' <summary>
    ''' Builds the spoken reading of a bib digit by digit, dropping anything that is not 0–9.
    ''' Example: " 12a " gives "イチ" + "ニイ".
    ''' </summary>
    Private Function ConvertDigitToReading(digits As String) As String
        Dim parts As New List(Of String)
        Dim targetDigits As String = digits.Trim()
        For Each ch As Char In targetDigits
            Dim r As String = Me.ToReading(ch)
            If Not String.IsNullOrEmpty(r) Then parts.Add(r)
        Next
        Return String.Join("", parts)
    End Function

    ''' <summary>
    ''' SpeakMode 0 is silent. Mode 2 sends the URL-escaped text to a local HTTP speech service
    ''' through client without waiting for the response. Any other mode uses a SpeechSynthesizer.
    ''' </summary>
    Private Sub ExecuteSpeak(msg As String)
        'テキストを音声エンジンへ送る
        If currentConfig.SpeakMode = 0 Then Return

        If currentConfig.SpeakMode = 2 Then ' 外部読み上げ
            Try
                Dim url = $"http://localhost:50080/talk?text={Uri.EscapeDataString(msg)}&speed=110&volume=100"
                client.GetAsync(url)
            Catch
            End Try
        Else ' Internal SAPI
            Try
                ' Static means one synthesizer is created on the first call and reused afterwards.
                ' SpeakAsyncCancelAll cuts off earlier speech, so the newest message wins.
                Static v As New SpeechSynthesizer()
                v.Rate = 2   ' 速度調整
                v.Volume = 100
                v.SpeakAsyncCancelAll()

                v.SpeakAsync(msg)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps one digit to its katakana reading. Every other character maps to an empty string, which
    ''' ConvertDigitToReading drops.
    ''' </summary>
    Private Function ToReading(numChar As Char) As String
        Select Case numChar
            Case "0"c : Return "ゼロ"
            Case "1"c : Return "イチ"
            Case "2"c : Return "ニイ"
            Case "3"c : Return "サン"
            Case "4"c : Return "ヨン"
            Case "5"c : Return "ゴオ"
            Case "6"c : Return "ロク"
            Case "7"c : Return "ナナ"
            Case "8"c : Return "ハチ"
            Case "9"c : Return "キュウ"
            Case Else : Return ""
        End Select
    End Function

    'header (ゼッケン:11, タイム: 11.673, 走行時刻:20:22, タッチ: 14, 転倒: 1)
    Private Sub AppendRecord(zekken As String, time As String)
        ' DQ（フライング・転倒等）の場合は、記録自体をテキストで保存する
        Dim timeText As String = time ' 外部（手動停止など）から渡された文字列を初期値とする

        ' A DQ row stores the flying or DQ phrase instead of a time. lstHistory_DoubleClick and
        ' RecalculateBestFromHistory cannot parse that as a time.
        If isDQ Then
            timeText = If(isFoulStart, currentConfig.FlyingPhrase, currentConfig.DQPhrase)
        End If

        ' 2. 履歴行の作成
        Dim entry = $"ゼッケン: {zekken} ,タイム: {timeText} ,走行時刻: {Date.Now:HH:mm} ,タッチ: {p1Count} ,転倒: {p2Count}"
        ' New rows go to index 0 with the clock time as HH:mm, and TopIndex scrolls the list so
        ' the newest run is visible.
        lstHistory.Items.Insert(0, entry)
        lstHistory.TopIndex = 0
    End Sub


End Class
