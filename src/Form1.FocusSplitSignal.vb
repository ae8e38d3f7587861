' Adds to the main form a warning panel for lost focus, a split-time button, a signal button with
' a cancelable two-second ready wait, spoken-result formatting and a button flash. When the form
' deactivates after isAppReady is set, is not minimized and frm4 is not the active form, a yellow
' panel is built on first use, centered and raised. Reactivation hides it, then clears txtZekken
' and focuses it. With Ctrl held, the split and signal buttons call QuickSetKey to rebind their
' key instead of acting. A signal press either cancels a running signal or pending wait, or resets
' the display, waits two seconds and starts tmrSignal, unless it was cancelled or replaced in the
' meantime.
Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Builds the panel only once, when Deactivate first needs it. The label fills the panel, so a
    ''' click anywhere on it activates the form, and Form1_Activated then hides the panel. The
    ''' caller sets the position.
    ''' </summary>
    Private Sub InitFocusAlert()

        pnlFocusAlert = New Panel()
        pnlFocusAlert.Size = New Size(500, 120)
        pnlFocusAlert.BackColor = Color.Yellow
        pnlFocusAlert.BorderStyle = BorderStyle.FixedSingle

        pnlFocusAlert.Visible = False

        Dim lblMsg As New Label()
        lblMsg.Text = "⚠️ キーボード操作不能 ⚠️" & vbCrLf & "ここをクリックして操作を再開してください"
        lblMsg.Dock = DockStyle.Fill
        lblMsg.TextAlign = ContentAlignment.MiddleCenter
        lblMsg.Font = New Font("メイリオ", 16, FontStyle.Bold)
        lblMsg.ForeColor = Color.Red
        lblMsg.Cursor = Cursors.Hand        'マウスカーソルを指差し形状に

        ' ラベルの上でクリックされたときにフォームをアクティブにする
        AddHandler lblMsg.Click, Sub() Me.Activate()

        pnlFocusAlert.Controls.Add(lblMsg)

        Me.Controls.Add(pnlFocusAlert)

    End Sub

    ' フォーカスが外れたとき、最小化中以外ならアラートを表示
    Private Sub Form1_Deactivate(
    sender As Object, e As System.EventArgs) _
    Handles Me.Deactivate

        ' No alert appears until isAppReady is set.
        If isAppReady Then
            If Me.WindowState <> FormWindowState.Minimized Then        ' 最小化中は表示しない


                ' Form.ActiveForm is Nothing when another application has focus, which passes this
                ' test and shows the alert; only a switch to an open frm4 suppresses it.
                If (frm4 Is Nothing OrElse frm4.IsDisposed OrElse Form.ActiveForm IsNot frm4) Then

                    ' パネルがまだ作成されていなければ作成する
                    If pnlFocusAlert Is Nothing Then InitFocusAlert()

                    ' 画面中央にパネルを配置
                    pnlFocusAlert.Location = New Point((Me.ClientSize.Width - pnlFocusAlert.Width) \ 2, (Me.ClientSize.Height - pnlFocusAlert.Height) \ 2)

                    ' The centering above uses integer division: a 1280x720 client area places the
                    ' 500x120 panel at (390, 300).
                    pnlFocusAlert.Visible = True
                    pnlFocusAlert.BringToFront()        '最前面に表示する
                End If
            End If
        End If
    End Sub

    ' フォーカスが戻ったときアラートを即座に隠す
    Private Sub Form1_Activated(
    sender As Object, e As System.EventArgs) _
    Handles Me.Activated
        ' Nothing happens here until the panel has been created once; after that, every
        ' reactivation discards any partial text in txtZekken.
        If pnlFocusAlert IsNot Nothing Then
            pnlFocusAlert.Visible = False
            txtZekken.Text = "" 'フォーカスが戻ったときにコントロールをリセット
            ' キー入力を受け取れるよう、非表示コントロールにフォーカス
            txtZekken.Focus()
        End If
    End Sub

    Private Sub btnSplit_Click(
    sender As Object, e As System.EventArgs) _
    Handles btnSplit.Click

        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("中間計測/スプリット", currentConfig.SplitKey)
            Exit Sub
        End If

        ' A split is taken only while sw is running, and never while sw2 runs or a result is
        ' shown.
        If Not sw.IsRunning Then Exit Sub
        If sw2.IsRunning OrElse isShowingResult Then Exit Sub


        ' The split is sw.Elapsed plus swOffset.
        tempSplit = sw.Elapsed.Add(swOffset)

        ' ベストタイム比較ロジック
        Dim diffText As String = ""
        Dim diffColor As Color = Color.Transparent
        ' A zero best split means there is no reference, so the effect shows "TARGET SPLIT" in
        ' white.
        If bestSplitTimeSpan <> TimeSpan.Zero Then
            Dim diff As TimeSpan = tempSplit - bestSplitTimeSpan
            ' An equal time counts as ahead. A split of 12.345 against a best of 12.500 gives
            ' "-0.155" in red; 12.600 gives "+0.100" in blue. The custom format prints no sign, so
            ' it is added by hand.
            If diff.TotalSeconds <= 0 Then
                diffText = "-" & diff.ToString("s\.fff")
                diffColor = Color.Red
            Else
                diffText = "+" & diff.ToString("s\.fff")
                diffColor = Color.Blue
            End If
        Else
            diffText = "TARGET SPLIT"
            diffColor = Color.White
        End If

        ' 歓声再生
        PlayPoSE()

        ' Form2表示
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' The effect is shown only while frm2 is open.
            frm2.ShowSplitEffect(GetFormattedTime(tempSplit), diffText, diffColor)
        End If
    End Sub

    Private Sub btnModeChange_Click(
    sender As Object, e As System.EventArgs) _
    Handles btnModeChange.Click
        ' ShowDialog blocks until the dialog closes, and the dialog opens on tab index 2.
        Dim frm As New Form4
        frm.Owner = Me
        ' ここで開くタブを指定
        frm.InitialTabIndex = 2
        frm.ShowDialog()
    End Sub

    Private Async Sub btnTentou_Click(
    sender As Object, e As System.EventArgs) _
    Handles btnTentou.Click
        'Ctrlキーが押されていたら、キーカスタム
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("SIGNAL", currentConfig.TentouKey)
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------
        'Ctrlキーが押されていないとき
        '--------------------------------------------------------------------------------------------
        ' 1. もし「点灯中」または「待機中」なら、それを取り消して停止する
        If tmrSignal.Enabled OrElse isWaitingReady Then
            ' 点灯中(タイマー実行中)の場合
            tmrSignal.Stop()

            ' 待機中(2秒待ち)の場合
            isWaitingReady = False

            ' 共通クリーンアップ処理
            signalStep = 0

            ' Clearing isWaitingReady also stops a pending two-second wait from starting the
            ' signal when it wakes.
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                frm3.ResetSignals()
                frm3.ShowReadyText(False) ' 待機文字を消す
            End If
            UpdateButtonStates()
            Exit Sub ' 停止処理としてここで終了
        End If
        '-----------------------------------------------------------

        ' フォームの存在確認
        ' 計測モードが 0 または 2 の場合
        If currentConfig.MeasureModeIndex = 0 OrElse
           currentConfig.MeasureModeIndex = 2 Then
            ' In modes 0 and 2 the signal window must already be open; mode 1 goes straight to
            ' CheckSignalForm.
            If frm3 Is Nothing OrElse frm3.IsDisposed Then
                MessageBox.Show("シグナルウインドウを開いてください。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        ' 2. シグナルウインドウの確認
        If Not CheckSignalForm() Then
            Exit Sub ' 開かれていなければ処理を中断
        End If
        ' 計測中でなければ表示をリセットする
        If Not sw.IsRunning Then
            ' The flags and display are reset only when sw is stopped, so a press during a run
            ' keeps its time.
            isDQ = False
            isFoulStart = False  'フライングステートクリア
            sw.Reset()
            ' 計測前の表示上書きを解除
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.ForeColor = Color.White
        End If

        ' ラベルの表示を「待機中」に変更
        SetLabelIdleState(lblFlying)
        SetLabelIdleState(lblMiss)

        ' 待機中にする
        isWaitingReady = True

        ' ボタンの表示をキャンセル中に変更
        UpdateButtonStates()

        ' 表示切り替えを即座におこなうため、Refresh
        btnTentou.Refresh()

        ' 状態リセット
        signalStep = 0
        ' SignalFormの判定灯を消灯して待機
        frm3.ResetSignals()
        frm3.ShowReadyText(True) ' 待機文字を表示

        ' 2秒待機
        readyWaitCount += 1
        ' readyWaitCount works as a generation number. Press (count 1), cancel, then press again
        ' (count 2) within two seconds: the first wait wakes with 1 ≠ 2 and does nothing, even
        ' though isWaitingReady is True again.
        Dim thisWait As Integer = readyWaitCount
        ' The Await resumes on the UI thread, so the checks below touch the controls safely after
        ' the delay.
        Await Task.Delay(2000)

        ' 3. 待機(キャンセル)されていなければシグナル開始
        ' A wait that was cancelled and replaced by a newer press does not start the signal.
        If isWaitingReady AndAlso thisWait = readyWaitCount Then
            ' If the signal window was closed during the wait, the wait state is cleared without
            ' starting.
            If frm3 Is Nothing OrElse frm3.IsDisposed Then
                isWaitingReady = False
                UpdateButtonStates()
                Exit Sub
            End If

            isWaitingReady = False
            frm3.ShowReadyText(False) ' 待機文字を隠す

            ' The timer ticks every second from signalStep 0, which was set before the wait.
            tmrSignal.Interval = 1000
            tmrSignal.Start()

            ' シグナル開始したので表示更新（赤信号になる）
            UpdateButtonStates()
        End If

    End Sub

    ''' <summary>
    ''' Builds the spoken time from a string such as "m:ss.fff" or "s.fff" and passes it to
    ''' ExecuteSpeak after a short delay.
    ''' </summary>
    Private Async Function SpeakResult(phrase As String, timeStr As String) As Task

        ' A null or empty time is not spoken.
        If String.IsNullOrEmpty(timeStr) Then Exit Function

        ' --- 失格/フライング判定 ---
        ' タイム文字列そのものが DQPhrase (失格) または FlyingPhrase (フライング) の場合
        ' タイムは読み上げず、失格のアナウンスを行う
        If timeStr = currentConfig.DQPhrase OrElse timeStr = currentConfig.FlyingPhrase Then
            Await Task.Delay(500)
            ExecuteSpeak($"ただいまの走行は、{timeStr} で、失格です")
            Exit Function ' ここで処理終了
        End If

        ' 音声用タイムを作る
        Dim speakTime As String = ""
        Try
            ' Example: "1:05.120" splits into "1", "05", "120", giving min 1, sec 5 and digits
            ' "120". "5.000" splits into "5", "000", giving min 0, sec 5 and フラット.
            Dim dms() As String = timeStr.Split(New Char() {":"c, "."c}, StringSplitOptions.RemoveEmptyEntries)

            If dms.Length >= 2 Then
                ' 読み上げ用数値を取得
                Dim min As Integer = CInt(If(dms.Length >= 3, Val(dms(0)), 0))
                Dim sec As Integer = CInt(If(dms.Length >= 3, Val(dms(1)), Val(dms(0))))

                Dim speakMs As String = dms(dms.Length - 1).Trim()
                'フラットの時の処理 デフォルトは、000
                Dim readingMs As String = If(speakMs = "000", "フラット", ConvertDigitToReading(speakMs))

                ' 1. 分の部分を組み立てる
                ' 分が0より大きい時だけ「n分」を入れ、それ以外は空文字にする
                Dim minPart As String = If(min > 0, $"{min}分 ", "")

                ' 2. 秒の部分を組み立てる
                ' (1) 秒が0より大きい時:  n秒
                ' (2) 秒が0で、かつ分がある時: 0秒 (0分05秒など)
                ' (3) 秒が0で、かつ分が0の時 (0分00秒): 何も出さない (空文字) ※重要
                Dim secPart As String = ""
                If sec > 0 Then
                    secPart = $"{sec}秒 "

                    'フラットでない、かつ分がある時だけ「0秒」を補完
                ElseIf min > 0 AndAlso speakMs <> "000" Then
                    secPart = "0秒 "
                Else
                    secPart = ""

                End If

                ' 結合 (例: "5分 " & "3秒 " & "125")
                speakTime = $"{minPart}{secPart}{readingMs}"
            Else
                ' 区切りがない場合
                speakTime = timeStr
            End If
        Catch
            ' Any parse exception falls back to speaking the raw string.
            speakTime = timeStr
        End Try

        '2025.07.06一定の間、発声待機しないと連続発声になる場合がある 0.5秒程度の遅延で回避
        Await Task.Delay(500)

        ' The phrase and the time are joined with "。".
        ExecuteSpeak($"{phrase}。{speakTime}")

    End Function

    ''' <summary>
    ''' Turns the button cyan, then after 500 ms restores white text and a dark gray border, or
    ''' turns it blue if the pointer is still over it. The pointer position is converted to client
    ''' coordinates for the test.
    ''' </summary>
    Private Async Sub FlashButton(btn As Button)
        ' 青色にする
        btn.ForeColor = Color.Cyan
        btn.FlatAppearance.BorderColor = Color.Cyan

        ' 0.5秒待つ
        Await Task.Delay(500)

        ' マウスがまだその上にいるか判定
        If Not btn.ClientRectangle.Contains(btn.PointToClient(Cursor.Position)) Then
            ' いない場合は戻す
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            ' いる場合は青色のままにする
            btn.ForeColor = Color.Blue
            btn.FlatAppearance.BorderColor = Color.Blue
        End If
    End Sub


End Class
