' Runs the main timing window. Form1_Load sets up sounds, the saved config (with first-start
' defaults), button styling, idle labels and an embedded display font. Timer1_Tick fires every 16
' ms: it refreshes the START and STOP buttons, the next-run panel, the blinking foul and
' miss-course labels, and the main time, and sends the running time to Form2. StopMeasure freezes
' sw, builds finalDisplayString from penalties or the DQ phrase, updates the best time, pushes the
' result to Form2, records it, speaks it and starts hyoujiTimer to hold the result. Shared flags
' such as isShowingResult, isDQ, isFoulStart and isJustSwapped decide which branch each tick
' takes.
Imports System.Drawing.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '=========================================================

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown
        ' Only a left-button press starts a window drag; other buttons fall through and do
        ' nothing.
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' ReleaseCapture hands the mouse back, and HT_CAPTION makes Windows treat the press as
            ' a title-bar drag, so the borderless form can be moved from this panel.
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub

    Private Sub btnMinimize_Click(sender As Object, e As EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The streams wrap the embedded wave bytes, and Load reads them in full now. If either
            ' step throws, the catch below lets the form keep loading without those players.
            playerPi.Stream = New System.IO.MemoryStream(My.Resources.Resource1.pi_wav)
            playerPo.Stream = New System.IO.MemoryStream(My.Resources.Resource1.po_wav)

            playerPi.Load()
            playerPo.Load()
        Catch ex As Exception
            ' 万が一読み書きに失敗してもアプリを落とさない
        End Try

        ' Call this only once, because each call attaches another set of hover, press and enable
        ' handlers to every button.
        SetupAllButtonVisuals(Me)

        ' ★ここで一度だけ読み込む
        currentConfig = AppConfig.Load()

        ' ★ファイルが存在しない場合の特別処理（初回起動時）のみ
        ' A missing file marks the first start. Save below creates it, so later starts skip these
        ' defaults.
        If Not IO.File.Exists(FileName) Then
            currentConfig.MeasureModeIndex = 0 '★ 初回起動時のみ0クリア
            currentConfig.ShowOnStopOnly = False
            currentConfig.Save() ' 初期ファイルを作成
        End If

        ' This runs after the first-start defaults, so the controls show the values just saved.
        ApplyConfigToUI()
        ' 16 ms gives about 62 ticks per second (1000 / 16 = 62.5), often enough for the
        ' millisecond display to look continuous.
        Timer1.Interval = 16
        UpdatePenaltyDisplay()
        ' KeyPreview makes the form's key events fire before the focused control's, including
        ' while txtZekken has focus.
        Me.KeyPreview = True

        lstHistory.Font = New Font("MS UI Gothic", 12, FontStyle.Regular)
        ' 0未満（未定義）の場合は0に補正
        If currentConfig.MeasureModeIndex < 0 Then
            currentConfig.MeasureModeIndex = 0
        End If
        ' A zero TimeSpan means "no best yet". StopMeasure tests for zero before comparing a new
        ' time.
        bestTimeSpan = TimeSpan.Zero
        bestSplitTimeSpan = TimeSpan.Zero
        lblBestDisplay.Text = "BEST TIME: -:--.---"
        lblBestSplit.Text = "SPLIT TIME: -:--.---"
        lblBestCarNo.Text = "--"
        ' hyoujiTimer is wired here rather than with Handles. Load runs once, so there is one
        ' subscription.
        AddHandler hyoujiTimer.Tick, AddressOf hyoujiTimer_Tick
        ' &H40 gray is the dim "inactive" colour that SetLabelIdleState and the buttons also use.
        lblNextIndicator.ForeColor = Color.FromArgb(&H40, &H40, &H40)

        lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
        SetLabelIdleState(lblMiss)
        lblMiss.Text = "MISS COURSE"
        SetLabelIdleState(lblFlying)
        lblFlying.Text = "FLYING"

        AddHandler btnForm2.Click, AddressOf btnForm2_Click
        AddHandler btnForm3.Click, AddressOf btnForm3_Click

        btnTentou.UseVisualStyleBackColor = False
        ' As an owned form, Form4 stays above Form1 and minimizes and closes along with it.
        Form4.Owner = Me ' Form1を親としてセット

        ' Timer1_Tick repeats these button updates on every tick. Calling them here gives the
        ' right state before the first tick.
        UpdateButtonStates() ' ボタンのオンオフ制御

        UpdateButtonShortcutText() '各ボタンに(キー)表示

        UpdateStopButtonUI() 'STOPボタンに(キー)表示


        Try
            Dim fontData As Byte() = My.Resources.Resource1.MyCutomFont
            ' AddMemoryFont takes a pointer, so the bytes are copied into unmanaged memory.
            ' fontPtr is kept in a field because that memory has to stay allocated while the font
            ' is in use.
            fontPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(fontData.Length)
            Runtime.InteropServices.Marshal.Copy(fontData, 0, fontPtr, fontData.Length)
            pfc.AddMemoryFont(fontPtr, fontData.Length)
            ' Families(0) takes the first family in the collection. On any failure
            ' customFontFamily stays Nothing and lblMainDisplay keeps its designer font.
            customFontFamily = pfc.Families(0)
        Catch ex As Exception
        End Try
        If customFontFamily IsNot Nothing Then
            lblMainDisplay.Font = New Font(customFontFamily, lblMainDisplay.Font.Size, FontStyle.Regular)
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.Invalidate() ' 再描画を強制
            lblMainDisplay.Update()
        End If
    End Sub

    Private Sub SetupAllButtonVisuals(parent As Control)
        ' Only containers are searched recursively. A Button is styled and never searched, so
        ' controls inside a button are skipped.
        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                Dim btn = DirectCast(ctrl, Button)

                ' Tag keeps the designer BackColor so the shared mouse and enable handlers can
                ' find it.
                btn.Tag = btn.BackColor ' 本来の色を保持
                btn.FlatStyle = FlatStyle.Flat
                btn.FlatAppearance.BorderSize = 1
                btn.ForeColor = Color.White

                btn.FlatAppearance.BorderColor = Color.FromArgb(&H40, &H40, &H40)
                btn.TabStop = False ' Tabキーによる選択を無効化
                ' A transparent MouseDownBackColor stops the flat style from painting its own
                ' pressed colour.
                btn.FlatAppearance.MouseDownBackColor = Color.Transparent
                AddHandler btn.MouseEnter, AddressOf Shared_MouseEnter
                AddHandler btn.MouseLeave, AddressOf Shared_MouseLeave
                AddHandler btn.MouseDown, AddressOf Shared_MouseDown
                AddHandler btn.MouseUp, AddressOf Shared_MouseUp
                AddHandler btn.EnabledChanged, AddressOf Shared_EnabledChanged
            ElseIf ctrl.HasChildren Then
                SetupAllButtonVisuals(ctrl) ' 再帰的に検索
            End If
        Next
    End Sub

    'Form1が完全に表示された後に実行されます
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' isAppReady only turns True once the form is on screen, so code that checks it can ignore
        ' events raised during loading.
        isAppReady = True
        Me.Focus()
        ' Focus goes to the form first and then to txtZekken, so typing at startup lands in the
        ' entry box.
        txtZekken.Focus()

    End Sub

    Public Sub PlayPoSE()
        PlayResourceSE(My.Resources.Resource1.po_wav)
    End Sub

    Public Sub PlayUnifiedSE()
        PlayResourceSE(My.Resources.Resource1.pi_wav)
    End Sub

    ' 共通処理（直接 Play を使用）
    Private Sub PlayResourceSE(audioData As Byte())
        ' SEEnabled gates both PlayPoSE and PlayUnifiedSE. Background mode returns at once, and a
        ' new Play stops any sound still playing. Play errors are swallowed so timing is never
        ' interrupted.
        If currentConfig.SEEnabled Then
            Try
                My.Computer.Audio.Play(audioData, AudioPlayMode.Background)
            Catch ex As Exception
            End Try
        End If
    End Sub


    Public Sub btnOpenForm2_Click(sender As Object, e As EventArgs)
        ' Only one Form2 is kept. A new one is built when none exists or the old one was disposed;
        ' otherwise the existing window is brought to the front.
        If frm2 Is Nothing OrElse frm2.IsDisposed Then
            frm2 = New Form2()
            frm2.TopMost = True ' 最前面設定（必要なら）

            ' --- 起動時に「現在の最新フォント情報」をForm4から取得して渡す ---
            Dim subFontToPass As Font
            Dim subColorToPass As Color

            ' Form4がすでに開いている場合は、その画面上の最新の値を取得
            If frm4 IsNot Nothing AndAlso Not frm4.IsDisposed Then
                subFontToPass = frm4.txtBestPhrase.Font
                subColorToPass = frm4.txtBestPhrase.ForeColor
            Else
                '未接続の場合は中身を反映
                subFontToPass = New Font(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                ' The colour is stored as an ARGB Integer; btnChangeEffectFont_Click writes it
                ' with ToArgb.
                subColorToPass = Color.FromArgb(currentConfig.EffectFontColor)
            End If

            ' 3つのパラメータを渡してセット
            frm2.SetDisplayFonts(lblMainDisplay.Font, subFontToPass, subColorToPass)

            ' The fonts are applied before Show, so Form2 first appears with them already set.
            frm2.Show()
        Else
            frm2.Activate()
        End If
    End Sub

    Public Sub btnChangeEffectFont_Click(sender As Object, e As EventArgs)
        ' The dialog opens with the saved effect font and colour. Pressing OK writes all four
        ' values back and saves them at once.
        FontDialog1.ShowColor = True
        ' 現在の設定を初期値に
        FontDialog1.Font = New Font(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
        FontDialog1.Color = Color.FromArgb(currentConfig.EffectFontColor)

        If FontDialog1.ShowDialog() = DialogResult.OK Then
            ' 設定を更新
            currentConfig.EffectFontName = FontDialog1.Font.FontFamily.Name
            currentConfig.EffectFontSize = FontDialog1.Font.Size
            currentConfig.EffectFontStyle = FontDialog1.Font.Style
            ' ToArgb packs the colour into an Integer, which Color.FromArgb turns back into the
            ' same colour.
            currentConfig.EffectFontColor = FontDialog1.Color.ToArgb()
            currentConfig.Save() ' 即座に保存

            ' Form2が開いていれば即座に反映（アプリを再起動せずにテスト可能に）
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.SetDisplayFonts(lblMainDisplay.Font, FontDialog1.Font, FontDialog1.Color)
            End If
        End If
    End Sub

    Public Sub btnOpenForm3_Click(sender As Object, e As EventArgs)
        ' A FormClosed handler is attached only when a new Form3 is created, so each instance has
        ' exactly one subscription.
        If frm3 Is Nothing OrElse frm3.IsDisposed Then
            frm3 = New Form3()
            AddHandler frm3.FormClosed, AddressOf frm3_FormClosed


            frm3.Show()
        Else
            frm3.Activate()
        End If
        ' This runs in both branches, so the buttons reflect that Form3 is open.
        UpdateButtonStates() ' ボタン制御
    End Sub


    ''' <summary>
    ''' This runs when Form3 is closed by any route, including the user closing it directly, so frm3
    ''' never points at a closed form.
    ''' </summary>
    Private Sub frm3_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' フォームが閉じられたときの処理
        frm3 = Nothing
        UpdateButtonStates() ' モニター状態を更新してボタンを制御
    End Sub

    Public Sub btnMaximizeForm3_Click(sender As Object, e As EventArgs)
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
            ' 最大化されている時は通常に戻し、そうでない時は最大化する
            If frm3.WindowState = FormWindowState.Maximized Then
                frm3.WindowState = FormWindowState.Normal
            Else
                frm3.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub


    Public Sub btnCloseForm3_Click(sender As Object, e As EventArgs)
        ' Both statements after Then are part of the single-line If. Close also raises FormClosed,
        ' which clears frm3 and updates the buttons as well.
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then frm3.Close() : frm3 = Nothing
        UpdateButtonStates() ' モニター状態を更新してボタンを制御
    End Sub


    ''' <summary>
    ''' Holding Shift while clicking assigns the miss-course key instead of flagging a run.
    ''' </summary>
    Private Sub btnDisqualified_Click(sender As Object, e As EventArgs) Handles btnDisqualified.Click

        ' Shiftキーが押されているかを確認
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' ミスコースキー設定
            QuickSetKey("ミスコース", currentConfig.DQKey)
            Return
        End If
        ' フラグに関わらず表示して良い条件: 
        ' 1. 結果画面を表示中
        ' 2. 2台目(sw2)が計測中
        ' 3. 1台目(sw)が計測中
        If isShowingResult OrElse sw2.IsRunning OrElse sw.IsRunning OrElse currentConfig.MeasureModeIndex >= 2 Then
            ' While a result is shown or sw2 is running, the flag goes to the next run and the
            ' main display stays as it is. Otherwise the current run gets it and shows red dashes.
            If isShowingResult OrElse sw2.IsRunning Then
                isDQ_Next = True
            Else
                isDQ = True
                lblMainDisplay.Text = "-:--.---"
                lblMainDisplay.ForeColor = Color.Red
            End If
            ' 読み上げフレーズの決定ロジックを一本化
            Dim phraseToSpeak As String = If(String.IsNullOrWhiteSpace(currentConfig.DQPhrase), "ミスコース", currentConfig.DQPhrase)
            ' 常に読み上げを実行（指定のフレーズがあればそれを、なければデフォルトを）
            ExecuteSpeak(phraseToSpeak)
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                ' DQ設定のフォントを反映
                frm2.UpdateEffectFont(currentConfig.DQFontName, currentConfig.DQFontSize, currentConfig.DQFontStyle)

                ' 色を適用してエフェクトを発動
                Dim dqColor As Color = Color.FromArgb(currentConfig.DQFontColor)
                frm2.ShowDQEffect(dqColor, phraseToSpeak)
            End If
        End If
        ' This runs even when the click was ignored, so the penalty display is always refreshed.
        UpdatePenaltyDisplay()
    End Sub

    Private Sub SetLabelIdleState(targetLabel As Label)
        targetLabel.BackColor = Color.Black
        targetLabel.ForeColor = Color.FromArgb(&H40, &H40, &H40)
    End Sub

    Public Sub StopMeasure()
        ' While isShowingResult is True, further calls do nothing, so a second stop cannot
        ' overwrite a result that is still on screen.
        If Not isShowingResult Then ' 結果表示中でなければ処理
            ' While isJustSwapped is set, Timer1_Tick returns after updating the buttons and never
            ' touches the display labels. It is cleared at the end of this method.
            isJustSwapped = True ' 守り発動
            ' WM_SETREDRAW 0 pauses painting of lblMainDisplay so the interim text and colour
            ' changes are never seen. Painting resumes with one Refresh at the end.
            SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 0, 0)
            ' The stopwatch stops before the sound and the penalty maths, so sw.Elapsed is already
            ' fixed when it is read.
            sw.Stop()
            PlayUnifiedSE() 'SE鳴らす

            If isDQ Then
                ' Form1の finalDisplayString に保存
                finalDisplayString = If(isFoulStart, currentConfig.FlyingPhrase, currentConfig.DQPhrase)
                lblMainDisplay.Text = "-:--.---"
                lblMainDisplay.ForeColor = Color.Red

                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    ' --- 計測中に切り替わっても確実に「開始時の設定＝生きている変数」を使って演出 ---
                    Dim targetColor As Color
                    ' In both branches, UseBestSettingForDQ selects the best-record colour;
                    ' otherwise the DQ or Flying colour is used. The font below depends only on
                    ' isFoulStart.
                    If Not isFoulStart Then
                        If currentConfig.UseBestSettingForDQ Then
                            ' 最高記録設定ON：「最高記録」の演出色を採用
                            targetColor = Color.FromArgb(currentConfig.EffectFontColor)
                        Else
                            ' OFF：「DQ」の演出色を採用
                            targetColor = Color.FromArgb(currentConfig.DQFontColor)
                        End If
                        'フライングスタート
                    Else
                        If currentConfig.UseBestSettingForDQ Then
                            '「最高記録」と同じ色を使う
                            targetColor = Color.FromArgb(currentConfig.EffectFontColor)
                        Else
                            targetColor = Color.FromArgb(currentConfig.FlyingFontColor)
                        End If
                    End If

                    ' Form2のフォントを該当の設定に切り替えて表示
                    If isFoulStart Then
                        frm2.UpdateEffectFont(currentConfig.FlyingFontName, currentConfig.FlyingFontSize, currentConfig.FlyingFontStyle)
                    Else
                        frm2.UpdateEffectFont(currentConfig.DQFontName, currentConfig.DQFontSize, currentConfig.DQFontStyle)
                    End If
                    frm2.ShowDQEffect(targetColor, finalDisplayString)
                End If
            Else
                SetLabelIdleState(lblFlying)
                SetLabelIdleState(lblMiss)
                ' 1. 加算する総ペナルティ秒数を計算
                Dim totalPenaltySeconds As Double =
                    (p1Count * CDbl(numPenalty1Sec.Value)) +
                    (p2Count * CDbl(numPenalty2Sec.Value))

                Dim vFinal As TimeSpan = sw.Elapsed.Add(TimeSpan.FromSeconds(totalPenaltySeconds))
                ' Form1の finalDisplayString に保存
                finalDisplayString = GetFormattedTime(vFinal)

                ' The new time must be positive and strictly faster than the best. A tie keeps the
                ' earlier best and split, and a zero best counts as empty.
                If vFinal > TimeSpan.Zero AndAlso (bestTimeSpan = TimeSpan.Zero OrElse vFinal < bestTimeSpan) Then
                    bestTimeSpan = vFinal
                    bestSplitTimeSpan = tempSplit ' スプリットを保存
                    isNewBest = True
                    ' The best labels always use m:ss.fff, so 45.123 shows as 0:45.123, while the
                    ' main display would show 45.123.
                    lblBestDisplay.Text = "BEST TIME: " & bestTimeSpan.ToString("m\:ss\.fff")
                    lblBestSplit.Text = "SPLIT TIME: " & bestSplitTimeSpan.ToString("m\:ss\.fff")
                    ' --- zekkenIDが空の場合に"--"を表示する処理 ---
                    lblBestCarNo.Text = If(String.IsNullOrWhiteSpace(currentZekken), "--", currentZekken)

                    If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                        ' --- ベスト更新時は即座にForm2のフォント設定を「ベストレコード用」に上書き ---
                        frm2.UpdateEffectFont(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                        frm2.ShowBestEffect(currentConfig.DisplayPhrase, Color.FromArgb(currentConfig.EffectFontColor))
                    End If
                End If

                lblMainDisplay.Text = finalDisplayString ' Form1
                lblMainDisplay.ForeColor = Color.White
            End If

            ' --- Form2にも「停止した」ことを即座に反映 ---
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                ' This comes after both branches, so finalDisplayString is already set whether the
                ' run was DQ or timed.
                frm2.SetMeasuringMode(False) ' 背景色・文字色を結果用に戻す
                frm2.UpdateTime(finalDisplayString) ' 最終タイム反映
                frm2.RefreshPenaltyIcons(p1Count, p2Count)
            End If

            ' --- 停止した瞬間に結果データを固定して保持 ---
            isShowingResult = True
            ' This snapshot lets Timer1_Tick decide between red dashes and the time while the
            ' result is shown, even if the live flags change.
            lastResultRecord = New RaceRecord With {
                .FinalTimeStr = finalDisplayString,
                .IsDQ = isDQ,
                .P1Count = p1Count,
                .P2Count = p2Count
            }
            ' currentZekken must still hold the entry here; it is cleared only after the record
            ' and the speech.
            AppendRecord(currentZekken, finalDisplayString)
            ' 読み上げ内容の決定を一本化
            Dim finalPhrase = ""
            'ベストトライは口頭を。
            If isNewBest AndAlso currentConfig.IsBestPhraseEnabled Then
                Dim prefix = If(String.IsNullOrWhiteSpace(currentConfig.DisplayPhrase), "ベストレコード", currentConfig.DisplayPhrase)
                finalPhrase = prefix & "、"
            Else
                finalPhrase = currentConfig.SpeakPhrase
            End If
            SpeakResult(finalPhrase, finalDisplayString)
            ' 結果表示用の時間を表示
            isShowingResult = True
            ' Seconds are converted to milliseconds, for example 3.5 to 3500. CInt rounds, and
            ' Timer.Interval only accepts results of 1 or more.
            hyoujiTimer.Interval = CInt(currentConfig.DisplayTimeSec * 1000)
            hyoujiTimer.Start()

            'アイドリングに戻す
            currentZekken = ""
            lblZekken.Text = "ゴール待ち:未入力"
            txtZekken.Text = ""

            UpdatePenaltyDisplay()
            UpdateButtonStates()
            ' Painting resumes, and Refresh draws the final text and colour in one pass.
            SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, 1, 0) ' 再描画許可
            lblMainDisplay.Refresh() ' ここで手動描画
            ' Clearing the flag last lets the next tick update the display labels again.
            isJustSwapped = False

        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        UpdateStartButtonUI()
        UpdateStopButtonUI()
        UpdateButtonStates()
        ' The button updates above run on every tick; only the display work below is skipped while
        ' StopMeasure holds isJustSwapped.
        If isJustSwapped = True Then
            Return
        End If
        '2台同時測定フラグ
        Dim modeIdx As Integer = currentConfig.MeasureModeIndex
        Dim isSimultaneousMode As Boolean = (modeIdx = 2 OrElse modeIdx = 3)

        '2台同時測定モードは「次走」は表示しない
        Dim isBlinkOn As Boolean = DateTime.Now.Millisecond < 500
        Dim blinkColor As Color = If(isBlinkOn, Color.Red, Color.DarkRed)
        If isSimultaneousMode Then
            pnlNextInfo.Visible = False
            Call SetLabelIdleState(lblFoulNext)
            Call SetLabelIdleState(lblDQNext)
        Else
            '次走中========================================================================================================
            ' 次走判定：2台目計測中、または結果表示中かつタスクY(sw)が停止中(＝次走チェックを試行)
            If sw2.IsRunning OrElse isDQ_Next OrElse isFoulStart_Next OrElse (isShowingResult AndAlso sw.IsRunning) Then
                pnlNextInfo.Visible = True
                lblNextIndicator.BackColor = blinkColor
                lblNextIndicator.ForeColor = Color.White

                Dim zekkenNo As String
                Dim ts2 As TimeSpan

                ' Both branches read sw2.Elapsed. Only the car number differs: tempZekken while a
                ' result is shown, currentZekken_Next otherwise.
                If isShowingResult Then
                    zekkenNo = If(String.IsNullOrWhiteSpace(tempZekken), "--", tempZekken)
                    ts2 = sw2.Elapsed
                Else
                    zekkenNo = If(String.IsNullOrWhiteSpace(currentZekken_Next), "--", currentZekken_Next)
                    ts2 = sw2.Elapsed
                End If

                If isDQ_Next OrElse isFoulStart_Next Then
                    lblNextIndicator.Text = String.Format("No.{0} ON COURSE : -:--.---", zekkenNo)
                Else
                    lblNextIndicator.Text = String.Format("No.{0} ON COURSE : ", zekkenNo) & ts2.ToString("m\:ss\.fff")
                End If
            Else
                pnlNextInfo.Visible = True
                lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
                lblNextIndicator.BackColor = Color.Transparent
                lblNextIndicator.ForeColor = Color.FromArgb(&H40, &H40, &H40)
            End If
            ' 次走のDQ/Foul表示
            If isFoulStart_Next Then
                lblFoulNext.BackColor = Color.Transparent
                lblFoulNext.ForeColor = If(isBlinkOn, Color.Red, Color.FromArgb(&H40, &H40, &H40))
                ' isDQ_Nextの処理
                SetLabelIdleState(lblDQNext)
            ElseIf isDQ_Next Then
                SetLabelIdleState(lblFoulNext)
                lblDQNext.BackColor = Color.Transparent
                lblDQNext.ForeColor = If(isBlinkOn, Color.Red, Color.FromArgb(&H40, &H40, &H40))
            Else
                Call SetLabelIdleState(lblFoulNext)
                Call SetLabelIdleState(lblDQNext)
            End If
        End If
        ''===========================================================================================================


        ' ======================================================
        ' 1台目のFoulやDQに点滅
        ' ======================================================

        If isFoulStart Then
            lblFlying.BackColor = blinkColor
            lblFlying.ForeColor = Color.White
            Call SetLabelIdleState(lblMiss)
        ElseIf isDQ Then
            Call SetLabelIdleState(lblFlying)
            lblMiss.BackColor = blinkColor
            lblMiss.ForeColor = Color.White
        Else
            Call SetLabelIdleState(lblFlying)
            Call SetLabelIdleState(lblMiss)
        End If

        ' ======================================================
        ' メインディスプレイの表示（保存された結果を優先）
        ' ======================================================
        If isShowingResult Then
            ' 結果表示中（ソート中も含む） →   保存された結果を表示
            ' lastResultRecord の不整合を防ぐ
            If lastResultRecord IsNot Nothing AndAlso lastResultRecord.IsDQ Then
                lblMainDisplay.Text = "-:--.---"
                lblMainDisplay.ForeColor = Color.Red
            Else
                lblMainDisplay.Text = finalDisplayString
                lblMainDisplay.ForeColor = Color.White
            End If
        ElseIf isDQ OrElse isFoulStart Then
            lblMainDisplay.Text = "-:--.---"
            lblMainDisplay.ForeColor = Color.Red

        Else
            ' swOffset is added to the elapsed time. The time is shown while sw runs or while an
            ' offset remains, for example 59.9 s as "59.900" and 61.2 s as "1:01.200".
            If sw.IsRunning OrElse swOffset > TimeSpan.Zero Then
                Dim vRunning As TimeSpan = sw.Elapsed.Add(swOffset)
                lblMainDisplay.Text = If(vRunning.TotalMinutes < 1, vRunning.ToString("s\.fff"), vRunning.ToString("m\:ss\.fff"))
            Else
                lblMainDisplay.Text = "0.000"
            End If
            lblMainDisplay.ForeColor = Color.White

        End If

        ' Form2への時間の橋渡し
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' While a result is shown, Form2 keeps the final time StopMeasure sent rather than the
            ' labels' text.
            If Not isShowingResult Then
                frm2.UpdateTime(lblMainDisplay.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks are made in priority order: the chatter wait, then two cars on course, then the
    ''' enabled START or STOP look.
    ''' </summary>
    Private Sub UpdateStartButtonUI()
        Dim modeIdx As Integer = currentConfig.MeasureModeIndex
        Dim keyStr As String = GetFriendlyKeyName(currentConfig.StartKey)

        ' ★同時測定モード（2台）の判定にも「ビープ開始モード」を含める
        Dim isSimultaneousMode As Boolean = (modeIdx = 2 OrElse modeIdx = 3)

        ' 1. ★最優先：計測済みのSWがチャタリング中かチェック
        If swChata.IsRunning Then
            Dim sec As Double = swChata.Elapsed.TotalSeconds
            If sec < currentConfig.ChataTimeSec Then
                btnStart.Enabled = False
                btnStart.Text = "WAIT..."
                btnStart.BackColor = Color.FromArgb(&H40, &H40, &H40)
                Return
            End If
        End If


        ' 2. ★2台目計測中は「2台走行中」を表示
        If Not isSimultaneousMode AndAlso sw.IsRunning AndAlso sw2.IsRunning Then
            btnStart.Enabled = False
            btnStart.Text = "2台走行中"
            btnStart.BackColor = Color.FromArgb(&H40, &H40, &H40)
            Return
        End If

        ' 3. 有効化して表示
        btnStart.Enabled = True
        ' ★ビープ開始モードでの1台目表示時の修正
        If isSimultaneousMode AndAlso sw.IsRunning Then
            ' ビープ開始モードのときは常に「STOP(キー)」
            btnStart.Text = $"STOP( {keyStr} )"
            btnStart.BackColor = Color.OrangeRed
            btnStart.ForeColor = Color.White
        Else
            btnStart.Text = $"START( {keyStr} )"
            btnStart.BackColor = Color.Black
            btnStart.ForeColor = Color.White

        End If
    End Sub

    Private Sub UpdateStopButtonUI()
        Dim keyStr As String = GetFriendlyKeyName(currentConfig.StopKey)
        Dim modeIdx As Integer = currentConfig.MeasureModeIndex

        ' 「2台計測・ビープ開始モード」の場合はSTOPボタンを使用しない
        If modeIdx = 2 OrElse modeIdx = 3 Then
            btnStop.Enabled = False
            btnStop.Text = "NO USE..."
            btnStop.BackColor = Color.FromArgb(&H40, &H40, &H40)
            btnStop.ForeColor = Color.FromArgb(&H40, &H40, &H40)
            Exit Sub
        End If
        ' This is the same chatter wait as START, timed by its own stopwatch, swChataStop.
        If swChataStop.IsRunning Then
            Dim sec As Double = swChataStop.Elapsed.TotalSeconds
            If sec < currentConfig.ChataTimeSec Then
                btnStop.Enabled = False
                btnStop.Text = "WAIT..."
                btnStop.BackColor = Color.FromArgb(&H40, &H40, &H40)
                btnStop.ForeColor = Color.FromArgb(&H40, &H40, &H40)
                Return
            End If
        End If

        btnStop.Enabled = True
        btnStop.Text = $"STOP( {keyStr} )"
        btnStop.BackColor = Color.Black
        btnStop.ForeColor = Color.White

    End Sub

    Private Function GetFormattedTime(ts As TimeSpan) As String
        ' Under a minute the format is "s.fff" (5.123 shows as "5.123"). Otherwise it is
        ' "m:ss.fff", where m is only the minutes component, so 1 h 1 min 5 s shows as "1:05.000".
        If ts.TotalMinutes < 1 Then
            Return ts.ToString("s\.fff")
        Else
            Return ts.ToString("m\:ss\.fff")
        End If
    End Function
End Class
