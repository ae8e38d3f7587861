' ******************************************************************************
'
'  Form4.vb - CONFIG
'
'  ------------------------------------------------------------------------------
'  File Contents:
'  Form4.vb の部分クラスであり、UI の操作とイベントハンドラの処理を実装します。
' 
' ******************************************************************************

Option Explicit On
Imports System.IO

Partial Public Class Form4
    Inherits Form

    ''' <summary>
    ''' Fills every control from the owner's AppConfig before the form is shown, and loads the
    ''' course image. It exits with nothing filled when the owner is not a Form1 or has no config.
    ''' chkSelectImage_CheckedChanged returns early while _isLoading is True, and this method clears
    ''' _isLoading only after the image check boxes are set.
    ''' </summary>
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim owner As Form1 = TryCast(Me.Owner, Form1)
        If owner Is Nothing Then
            Return
        End If

        Dim c As AppConfig = owner.currentConfig

        If c Is Nothing Then
            Return
        End If

        Me.BackColor = Color.Black

        LoadMeasureMode()


        ' 指定インデックスがあればそれを選択
        If InitialTabIndex >= 0 AndAlso InitialTabIndex < TabControl1.TabCount Then
            TabControl1.SelectedIndex = InitialTabIndex
        End If


        For Each tp As TabPage In TabControl1.TabPages
            tp.BackColor = Color.Black

            tp.ForeColor = Color.White
            ' UseVisualStyleBackColor must be False, or the visual style paints over each page's
            ' black BackColor.
            tp.UseVisualStyleBackColor = False
        Next

        ' チェックボックスなど
        chkSEEnabled.Checked = c.SEEnabled
        chkBestPhrase.Checked = c.IsBestPhraseEnabled
        ' The box shows the opposite of the stored flag, so ShowOnStopOnly True leaves it
        ' unchecked. SaveAndClose inverts it back.
        chkShowAlways.Checked = Not c.ShowOnStopOnly
        ' SpeakMode values 0, 1 and 2 each check one radio button. Any other value leaves all
        ' three unchecked, and SaveAndClose then keeps SpeakMode as it was.
        rbSpeakOff.Checked = (c.SpeakMode = 0)
        rbWindows.Checked = (c.SpeakMode = 1)
        rbBouyomi.Checked = (c.SpeakMode = 2)

        ' 数値系
        txtPhrase.Text = c.SpeakPhrase
        ' NumericUpDown throws when given a value outside its Minimum to Maximum range, so the
        ' stored seconds must fit the range set in the designer.
        numDisplayTime.Value = c.DisplayTimeSec
        numChata.Value = c.ChataTimeSec

        ' 最高記録タブの内容
        txtBestPhrase.Text = c.DisplayPhrase
        ' The preview font is built at 12 pt whatever size is stored; the stored size is kept on
        ' save.
        txtBestPhrase.Font = New Font(c.EffectFontName, 12, c.EffectFontStyle, GraphicsUnit.Point)
        ' FromArgb(Integer) keeps the alpha byte, so the color round-trips exactly with ToArgb in
        ' SaveAndClose.
        txtBestPhrase.ForeColor = Color.FromArgb(c.EffectFontColor)

        ' DQ/Flyingタブの内容
        txtDQPhrase.Text = c.DQPhrase
        txtDQPhrase.Font = New Font(c.DQFontName, 12, c.DQFontStyle, GraphicsUnit.Point)
        txtDQPhrase.ForeColor = Color.FromArgb(c.DQFontColor)

        txtFlyingPhrase.Text = c.FlyingPhrase
        txtFlyingPhrase.Font = New Font(c.FlyingFontName, 12, c.FlyingFontStyle, GraphicsUnit.Point)
        txtFlyingPhrase.ForeColor = Color.FromArgb(c.FlyingFontColor)

        ' With sync on, both font buttons are disabled and both previews show the best-phrase font
        ' and color instead of their own stored ones.
        chkSyncDQ.Checked = c.UseBestSettingForDQ
        btnChangeDQFont.Enabled = Not c.UseBestSettingForDQ
        btnChangeFlyingFont.Enabled = Not c.UseBestSettingForDQ

        If c.UseBestSettingForDQ Then
            txtDQPhrase.Font = txtBestPhrase.Font
            txtDQPhrase.ForeColor = txtBestPhrase.ForeColor
            txtFlyingPhrase.Font = txtBestPhrase.Font
            txtFlyingPhrase.ForeColor = txtBestPhrase.ForeColor
        End If


        ' キー設定欄の初期化
        ' ヘルパーメソッドを使用して正しい名前を取得するように修正
        txtStart.Text = GetFriendlyKeyName(c.StartKey) : txtStart.Tag = c.StartKey
        ' Each Tag holds the real Keys value and Text is only a display name. Both the duplicate
        ' check in KeyConfig_KeyDown and SaveAndClose read the Tag.
        txtStop.Text = GetFriendlyKeyName(c.StopKey) : txtStop.Tag = c.StopKey
        txtTentou.Text = GetFriendlyKeyName(c.TentouKey) : txtTentou.Tag = c.TentouKey
        txtDQ.Text = GetFriendlyKeyName(c.DQKey) : txtDQ.Tag = c.DQKey
        txtP1Add.Text = GetFriendlyKeyName(c.P1AddKey) : txtP1Add.Tag = c.P1AddKey
        txtP1Cancel.Text = GetFriendlyKeyName(c.P1CancelKey) : txtP1Cancel.Tag = c.P1CancelKey
        txtP2Add.Text = GetFriendlyKeyName(c.P2AddKey) : txtP2Add.Tag = c.P2AddKey
        txtP2Cancel.Text = GetFriendlyKeyName(c.P2CancelKey) : txtP2Cancel.Tag = c.P2CancelKey
        txtSplit.Text = GetFriendlyKeyName(c.SplitKey) : txtSplit.Tag = c.SplitKey
        '◤コース図読み込み
        Try
            ' A Nothing path becomes an empty string, so a missing path and a blank path are
            ' treated alike. A path whose file no longer exists unchecks the image box.
            Dim savedPath As String = ""
            If c.CourseImagePath IsNot Nothing Then savedPath = c.CourseImagePath

            If Not String.IsNullOrEmpty(savedPath) AndAlso File.Exists(savedPath) Then
                _lastSelectedPath = savedPath

                ' メモリの開放
                Using fs As New FileStream(_lastSelectedPath, FileMode.Open, FileAccess.Read)
                    ' Drawing into a fresh 32bpp bitmap lets the stream and the file close right
                    ' away, while an image from FromStream alone needs its stream kept open. Any
                    ' exception in this block is caught with nothing done, and Load carries on
                    ' with the controls already filled.
                    Using tempImg As Image = Image.FromStream(fs)
                        If originalImage IsNot Nothing Then originalImage.Dispose()
                        originalImage = New Bitmap(tempImg.Width, tempImg.Height, Imaging.PixelFormat.Format32bppArgb)
                        Using g As Graphics = Graphics.FromImage(originalImage)
                            g.DrawImage(tempImg, 0, 0)
                        End Using
                    End Using
                End Using

                ' This is set while _isLoading is still True, so its handler only redraws the box
                ' image instead of opening the file picker.
                chkSelectImage.Checked = True
                chkInvertImage.Checked = c.InvertCourseImage

                ' プレビューの表示
                If picPreview IsNot Nothing Then
                    If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()

                    ' 反転設定
                    If chkInvertImage.Checked Then
                        ' The preview always gets its own copy, so disposing the preview never disposes
                        ' originalImage, which is kept to rebuild the preview when inversion is
                        ' toggled.
                        picPreview.Image = InvertBitmap(originalImage)
                    Else
                        picPreview.Image = CType(originalImage.Clone(), Bitmap)
                    End If

                    picPreview.SizeMode = PictureBoxSizeMode.Zoom
                    ' Pushes the new preview into Form3 at once, if Form3 is open.
                    SyncToForm3()
                End If
            Else
                ' 保存されていた画像が見つからない場合
                chkSelectImage.Checked = False
                chkInvertImage.Checked = c.InvertCourseImage
            End If
        Catch ex As Exception

        End Try
        '◢コース図読み込み

        ' 最後にフォールドバック設定
        Me.Text = "各種設定"

        UpdateCheckBoxImage(chkSEEnabled)
        UpdateCheckBoxImage(chkShowAlways)
        UpdateCheckBoxImage(chkSyncDQ)
        UpdateCheckBoxImage(chkSelectImage)
        UpdateCheckBoxImage(chkInvertImage)
        ' From here on, checking chkSelectImage opens the file picker.
        _isLoading = False

        ' Each pass attaches the hover handlers to every button, so calling this a second time
        ' would attach them twice.
        ApplyStyleToAllButtons(Me)
    End Sub

    '◤ラジオボタン写真読み込み
    Private Sub LoadMeasureMode()
        ' CType assumes the owner is a Form1, which Form4_Load checks before calling. A
        ' MeasureModeIndex outside 0 to 3 leaves every mode box unchecked and the description
        ' image unchanged.
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        Dim c As AppConfig = f1.currentConfig
        Dim mode As Integer = c.MeasureModeIndex

        Select Case mode
            Case 0 : chkMode0.Checked = True
            Case 1 : chkMode1.Checked = True
            Case 2 : chkMode2.Checked = True
            Case 3 : chkMode3.Checked = True
        End Select

        UpdateModeImage(mode)
    End Sub

    ''' <summary>
    ''' Makes the four mode boxes act as one radio group. Click fires after the box has toggled
    ''' itself, so all four are cleared and the clicked one is forced back on; clicking the box that
    ''' is already on leaves it on. The config reads these boxes only in SaveAndClose.
    ''' </summary>
    Private Sub ModeCheckBox_Click(sender As Object, e As EventArgs) _
    Handles chkMode0.Click, chkMode1.Click, chkMode2.Click, chkMode3.Click

        Dim clickedBox As CheckBox = CType(sender, CheckBox)
        chkMode0.Checked = False
        chkMode1.Checked = False
        chkMode2.Checked = False
        chkMode3.Checked = False

        '選択されたものだけをONにする
        clickedBox.Checked = True

        ' インデックス判定
        Dim selectedIdx As Integer = 0
        'クリックされた「モード」に応じてインデックスを決定
        If clickedBox Is chkMode0 Then selectedIdx = 0
        If clickedBox Is chkMode1 Then selectedIdx = 1
        If clickedBox Is chkMode2 Then selectedIdx = 2
        If clickedBox Is chkMode3 Then selectedIdx = 3

        UpdateModeImage(selectedIdx)
    End Sub

    ''' <summary>
    ''' Any index outside 0 to 3 leaves the current picture in place.
    ''' </summary>
    Private Sub UpdateModeImage(index As Integer)
        Select Case index
            Case 0
                picModeDescription.Image = My.Resources.Resource1.mode0
            Case 1
                picModeDescription.Image = My.Resources.Resource1.mode1
            Case 2
                picModeDescription.Image = My.Resources.Resource1.mode2
            Case 3
                picModeDescription.Image = My.Resources.Resource1.mode3
        End Select

    End Sub

    '◢ラジオボタン写真読み込み


    Private Sub ApplyStyleToAllButtons(parent As Control)
        ' Recurses into every container, including tab pages and panels, so buttons at any depth
        ' get the style.
        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                SetupButtonStyle(CType(ctrl, Button))
            End If
            If ctrl.HasChildren Then
                ApplyStyleToAllButtons(ctrl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles all nine key boxes. A pressed key is rejected when another box's Tag already holds
    ''' it: pressing Z in txtStart while txtStop holds Z shows the warning and leaves txtStart
    ''' unchanged. Only KeyCode is stored, so modifier keys held at the same time are ignored.
    ''' </summary>
    Private Sub KeyConfig_KeyDown(sender As Object, e As KeyEventArgs) _
    Handles txtStart.KeyDown, txtStop.KeyDown, txtTentou.KeyDown,
    txtDQ.KeyDown, txtP1Add.KeyDown, txtP1Cancel.KeyDown,
    txtP2Add.KeyDown, txtP2Cancel.KeyDown, txtSplit.KeyDown

        Dim targetTxt As TextBox = CType(sender, TextBox)
        Dim pressedKey As Keys = e.KeyCode

        '  重複チェック（Tagにすでに保存されているKeysと比較）
        For Each tb As TextBox In {txtStart, txtStop, txtTentou, txtDQ, txtP1Add, txtP1Cancel, txtP2Add, txtP2Cancel, txtSplit}
            If tb IsNot targetTxt AndAlso tb.Tag IsNot Nothing AndAlso CType(tb.Tag, Keys) = pressedKey Then
                MessageBox.Show($"「{pressedKey}」キーは既に別の機能で使用されています。", "重複エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                e.SuppressKeyPress = True
                Return
            End If
        Next

        '重複がなければセット
        targetTxt.Text = GetFriendlyKeyName(pressedKey)
        targetTxt.Tag = pressedKey

        ' SuppressKeyPress stops the key from also being typed into the box as a character, so the
        ' box keeps only the display name.
        e.SuppressKeyPress = True
    End Sub

    Private Sub chkSyncDQ_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkSyncDQ.CheckedChanged
        UpdateCheckBoxImage(chkSyncDQ)
        ' Turning sync off leaves the best-phrase font on both previews until a font button
        ' changes them. If the form is saved first, SaveAndClose stores that font for DQ and
        ' Flying.
        Dim sync As Boolean = chkSyncDQ.Checked
        btnChangeDQFont.Enabled = Not sync
        btnChangeFlyingFont.Enabled = Not sync

        If sync Then
            txtDQPhrase.Font = txtBestPhrase.Font
            txtDQPhrase.ForeColor = txtBestPhrase.ForeColor
            txtFlyingPhrase.Font = txtBestPhrase.Font
            txtFlyingPhrase.ForeColor = txtBestPhrase.ForeColor
        End If

    End Sub

    ''' <summary>
    ''' Assigns the same Font object as txtBestPhrase, not a copy, so all three boxes share one
    ''' instance.
    ''' </summary>
    Private Sub SyncPreviewsToBest()
        txtDQPhrase.Font = txtBestPhrase.Font
        txtDQPhrase.ForeColor = txtBestPhrase.ForeColor
        txtFlyingPhrase.Font = txtBestPhrase.Font
        txtFlyingPhrase.ForeColor = txtBestPhrase.ForeColor
    End Sub

    ' ===================================================================
    ' 設定保存＆終了
    ' ===================================================================
    Private Sub SaveAndClose()
        ' Copies every control back into the owner's AppConfig instance, which is the object Form1
        ' holds. It then saves that object, has Form1 reapply it, and closes. CType assumes the
        ' owner is a Form1.
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        If f1 Is Nothing Then Return

        Dim c As AppConfig = f1.currentConfig

        '基本設定 (タブ1)
        c.SEEnabled = chkSEEnabled.Checked
        c.IsBestPhraseEnabled = chkBestPhrase.Checked
        c.ShowOnStopOnly = Not chkShowAlways.Checked

        If rbSpeakOff.Checked Then c.SpeakMode = 0
        If rbWindows.Checked Then c.SpeakMode = 1
        If rbBouyomi.Checked Then c.SpeakMode = 2

        c.SpeakPhrase = txtPhrase.Text

        c.DisplayTimeSec = numDisplayTime.Value
        c.ChataTimeSec = numChata.Value
        ' The path is empty after the image box has been unchecked, so the saved config then has
        ' no course image.
        c.CourseImagePath = _lastSelectedPath
        c.InvertCourseImage = chkInvertImage.Checked

        '最高記録設定 (従来タブ)
        c.DisplayPhrase = txtBestPhrase.Text
        c.EffectFontName = txtBestPhrase.Font.FontFamily.Name
        c.EffectFontStyle = txtBestPhrase.Font.Style
        c.EffectFontColor = txtBestPhrase.ForeColor.ToArgb()

        '失格・飛び出し設定 (新タブ)
        c.UseBestSettingForDQ = chkSyncDQ.Checked

        c.DQPhrase = txtDQPhrase.Text
        c.FlyingPhrase = txtFlyingPhrase.Text

        ' With sync on, DQ and Flying copy every effect field from the values just set, including
        ' size. Otherwise their name, style and color are read from their own previews, and their
        ' sizes stay as stored.
        If c.UseBestSettingForDQ Then
            c.DQFontName = c.EffectFontName
            c.DQFontSize = c.EffectFontSize
            c.DQFontStyle = c.EffectFontStyle
            c.DQFontColor = c.EffectFontColor

            c.FlyingFontName = c.EffectFontName
            c.FlyingFontSize = c.EffectFontSize
            c.FlyingFontStyle = c.EffectFontStyle
            c.FlyingFontColor = c.EffectFontColor
        Else
            c.DQFontName = txtDQPhrase.Font.FontFamily.Name
            c.DQFontStyle = txtDQPhrase.Font.Style
            c.DQFontColor = txtDQPhrase.ForeColor.ToArgb()

            c.FlyingFontName = txtFlyingPhrase.Font.FontFamily.Name
            c.FlyingFontStyle = txtFlyingPhrase.Font.Style
            c.FlyingFontColor = txtFlyingPhrase.ForeColor.ToArgb()
        End If
        'キー設定の保存
        ' すでに見つかったKeysが Tag に入っていればそれを採用する
        If txtStart.Tag IsNot Nothing Then c.StartKey = CType(txtStart.Tag, Keys)
        ' A box whose Tag is Nothing leaves that key as stored.
        If txtStop.Tag IsNot Nothing Then c.StopKey = CType(txtStop.Tag, Keys)
        If txtTentou.Tag IsNot Nothing Then c.TentouKey = CType(txtTentou.Tag, Keys)
        If txtDQ.Tag IsNot Nothing Then c.DQKey = CType(txtDQ.Tag, Keys)
        If txtP1Add.Tag IsNot Nothing Then c.P1AddKey = CType(txtP1Add.Tag, Keys)
        If txtP1Cancel.Tag IsNot Nothing Then c.P1CancelKey = CType(txtP1Cancel.Tag, Keys)
        If txtP2Add.Tag IsNot Nothing Then c.P2AddKey = CType(txtP2Add.Tag, Keys)
        If txtP2Cancel.Tag IsNot Nothing Then c.P2CancelKey = CType(txtP2Cancel.Tag, Keys)
        If txtSplit.Tag IsNot Nothing Then c.SplitKey = CType(txtSplit.Tag, Keys)

        '反転の問題があったため設定を追加
        c.InvertCourseImage = chkInvertImage.Checked

        ' 計測モードの保存
        If chkMode0.Checked Then c.MeasureModeIndex = 0
        ' If no mode box is checked, the index is kept. If several are checked, the last one in
        ' this order wins.
        If chkMode1.Checked Then c.MeasureModeIndex = 1
        If chkMode2.Checked Then c.MeasureModeIndex = 2
        If chkMode3.Checked Then c.MeasureModeIndex = 3

        ' The config is written first, and then Form1 refreshes its UI from the same object.
        c.Save()

        f1.ApplyConfigToUI()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Any answer other than No applies the nine defaults. They are all different keys, so no
    ''' duplicate check is needed. Only the boxes and their Tags change until a save button is
    ''' pressed.
    ''' </summary>
    Private Sub btnDefo_Click(sender As Object, e As EventArgs) Handles btnDefo.Click
        Dim result As DialogResult = MessageBox.Show("キー設定を初期状態（デフォルト）に戻しますか？",
                                             "確認",
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)

        ' 「いいえ」が押された場合は実行しない
        If result <> DialogResult.No Then
            SetDefaultKey(txtStart, Keys.Space)
            SetDefaultKey(txtStop, Keys.Z)
            SetDefaultKey(txtTentou, Keys.Enter)
            SetDefaultKey(txtDQ, Keys.M)
            SetDefaultKey(txtP1Add, Keys.Q)
            SetDefaultKey(txtP1Cancel, Keys.A)
            SetDefaultKey(txtP2Add, Keys.W)
            SetDefaultKey(txtP2Cancel, Keys.S)
            SetDefaultKey(txtSplit, Keys.X)

            MessageBox.Show("初期値をセットしました。「保存」を押すと確定します。")
        End If
    End Sub

    ' デフォルト値をセットするためのヘルパー
    Private Sub SetDefaultKey(ByVal targetTxt As TextBox, ByVal defaultKey As Keys)
        ' The box shows the raw Keys name rather than the GetFriendlyKeyName form. The Tag holds
        ' the value that gets saved.
        targetTxt.Text = defaultKey.ToString()
        targetTxt.Tag = defaultKey
    End Sub

    ''' <summary>
    ''' btnApply, btnSaveKeys and Button1 all save the whole form and close it, whichever tab they
    ''' sit on.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        SaveAndClose()
    End Sub

    Private Sub btnSaveKeys_Click(sender As Object, e As EventArgs) Handles btnSaveKeys.Click
        SaveAndClose()
    End Sub

    '◤コンフィグキー確認用
    Private Function GetFriendlyKeyName(ByVal k As Keys) As String
        ' D5 becomes 5 once the leading D is dropped, NumPad7 becomes n7, and OemQuestion becomes
        ' a slash. Only the display text changes; the Tag keeps the Keys value.
        Select Case k
            ' [+] や [-] などの記号も時々あるので個別に定義
            Case Keys.Add, Keys.Oemplus : Return "+"
            Case Keys.Subtract, Keys.OemMinus : Return "-"
            Case Keys.Multiply : Return "*"
            Case Keys.Divide, Keys.OemQuestion : Return "/"
            Case Keys.Decimal : Return "."
            Case Keys.D0 To Keys.D9
                ' 数字キー(0-9)の判定：「D0」などを「0」に変換
                Return k.ToString().Substring(1)
            Case Keys.NumPad0 To Keys.NumPad9
                ' テンキーの数字を「n1」のように短くする（例： n0, n5）
                Return k.ToString().Replace("NumPad", "n")
            Case Else
                ' それ以外（Spaceキー、Enterキー、Zキーなど）はそのまま文字にする
                Return k.ToString()
        End Select
    End Function

    ' ===================================================================
    ' コース画像読み込み関連
    ' ===================================================================
    Private Sub chkSelectImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectImage.CheckedChanged
        ' Checking the box opens the picker. A cancel or an unreadable file sets Checked back to
        ' False, which re-enters this handler through the Else branch and clears the images, the
        ' path and Form3's background.
        UpdateCheckBoxImage(chkSelectImage)
        If _isLoading Then Return
        If chkSelectImage.Checked Then

            Using ofd As New OpenFileDialog()
                ofd.Filter = "画像ファイル (*.png;*.jpg;*.jpeg;*.bmp)|*.png;*.jpg;*.jpeg;*.bmp"
                ofd.Title = "コース図を選択してください"
                If ofd.ShowDialog() = DialogResult.OK Then
                    _lastSelectedPath = ofd.FileName
                    If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
                    ' Both old bitmaps are disposed and set to Nothing before loading, so a failed
                    ' load leaves no old image behind.
                    If originalImage IsNot Nothing Then originalImage.Dispose()
                    picPreview.Image = Nothing : originalImage = Nothing

                    Try
                        Using fs As New FileStream(_lastSelectedPath, FileMode.Open, FileAccess.Read)
                            Using tempImg As Image = Image.FromStream(fs)
                                originalImage = New Bitmap(tempImg.Width, tempImg.Height, Imaging.PixelFormat.Format32bppArgb)
                                Using g As Graphics = Graphics.FromImage(originalImage)
                                    g.DrawImage(tempImg, 0, 0)
                                End Using
                            End Using
                        End Using
                    Catch ex As Exception
                        ' A file that can't be read as an image is dropped, as a cancel would be.
                        chkSelectImage.Checked = False
                        Return
                    End Try
                    ' The preview gets a clone, so originalImage stays untouched for later
                    ' inversion toggles.
                    picPreview.Image = CType(originalImage.Clone(), Bitmap)
                    picPreview.SizeMode = PictureBoxSizeMode.Zoom
                    ' A newly chosen image starts non-inverted. If the invert box was checked, its
                    ' handler rebuilds the preview from originalImage.
                    chkInvertImage.Checked = False
                    UpdateCheckBoxImage(chkInvertImage)
                    SyncToForm3()
                Else
                    chkSelectImage.Checked = False
                    UpdateCheckBoxImage(chkSelectImage)
                End If
            End Using
        Else
            If picPreview.Image IsNot Nothing Then
                picPreview.Image.Dispose()
                picPreview.Image = Nothing
            End If
            If originalImage IsNot Nothing Then
                originalImage.Dispose()
                originalImage = Nothing
            End If
            ' Clearing the path makes SaveAndClose store no course image.
            _lastSelectedPath = ""
            SyncToForm3()
        End If
    End Sub


    Private Sub chkInvertImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkInvertImage.CheckedChanged
        UpdateCheckBoxImage(chkInvertImage)
        ' Both images must exist for anything to happen. The preview is always rebuilt from
        ' originalImage, so toggling twice gives back the original pixels instead of compounding
        ' inversions.
        If picPreview.Image IsNot Nothing AndAlso originalImage IsNot Nothing Then
            If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
            If chkInvertImage.Checked Then
                picPreview.Image = InvertBitmap(originalImage)
            Else
                picPreview.Image = CType(originalImage.Clone(), Bitmap)
            End If
            SyncToForm3()
        End If
    End Sub

    ''' <summary>
    ''' Returns a new bitmap owned by the caller and only reads the source. Drawing into a 32bpp
    ''' ARGB bitmap fixes the layout at four bytes per pixel in B, G, R, A order, which lets the
    ''' loop step by 4.
    ''' </summary>
    Public Shared Function InvertBitmap(originalBmp As Bitmap) As Bitmap
        Dim result As New Bitmap(originalBmp.Width, originalBmp.Height, Imaging.PixelFormat.Format32bppArgb)

        ' GDIで本体を描画
        Using g As Graphics = Graphics.FromImage(result)
            g.DrawImage(originalBmp, 0, 0)
        End Using
        ' 領域全体をロックして直接ピクセル操作
        Dim rect As New Rectangle(0, 0, result.Width, result.Height)
        Dim data As Imaging.BitmapData = result.LockBits(rect, Imaging.ImageLockMode.ReadWrite, result.PixelFormat)
        Try
            ' Math.Abs covers bitmaps stored bottom-up, whose Stride is negative. At 32 bits per
            ' pixel each row is exactly the width times 4 bytes, so the buffer holds only pixel
            ' data.
            Dim bytes As Integer = Math.Abs(data.Stride) * result.Height
            Dim rgbValues(bytes - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(data.Scan0, rgbValues, 0, bytes)
            ' Each color byte becomes 255 minus itself, and alpha is left alone. For example, B
            ' 10, G 200, R 255, A 128 becomes B 245, G 55, R 0, A 128.
            For i As Integer = 0 To bytes - 1 Step 4
                rgbValues(i) = CByte(255 - rgbValues(i))            ' B
                rgbValues(i + 1) = CByte(255 - rgbValues(i + 1))    ' G
                rgbValues(i + 2) = CByte(255 - rgbValues(i + 2))    ' R
            Next

            Runtime.InteropServices.Marshal.Copy(rgbValues, 0, data.Scan0, bytes)
        Finally
            ' UnlockBits runs even when the copy throws, so the bitmap is never left locked.
            result.UnlockBits(data)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Finds the first open Form3 and reads its picBackground field by reflection, public or not.
    ''' With no Form3 open, or no such field, nothing happens. Form3's previous image is disposed,
    ''' and Form3 then gets its own clone, so later disposal of the preview leaves its background
    ''' intact.
    ''' </summary>
    Private Sub SyncToForm3()
        Dim f3 As Form3 = My.Application.OpenForms.OfType(Of Form3)().FirstOrDefault

        If f3 IsNot Nothing Then
            Dim fieldInfo As System.Reflection.FieldInfo = GetType(Form3).GetField(
                "picBackground",
                System.Reflection.BindingFlags.NonPublic Or
                System.Reflection.BindingFlags.Instance Or
                System.Reflection.BindingFlags.Public
            )

            Dim target As PictureBox = Nothing
            If fieldInfo IsNot Nothing Then
                target = CType(fieldInfo.GetValue(f3), PictureBox)
            End If

            If target IsNot Nothing Then
                If target.Image IsNot Nothing Then target.Image.Dispose()

                If picPreview.Image IsNot Nothing Then
                    target.Image = CType(picPreview.Image.Clone(), Bitmap)
                    target.Visible = True
                    target.BringToFront()
                Else
                    target.Image = Nothing
                End If
            End If
        End If
    End Sub
    '◢コンフィグキー確認用

    ' デザイン用関数
    Private Sub SetupButtonStyle(ByVal btn As Button)
        ' Setting the MouseDown and MouseOver back colors to black stops the flat button from
        ' flashing a highlight. Hover feedback comes instead from the text and border colors set
        ' by the handlers below.
        btn.FlatStyle = FlatStyle.Flat
        btn.BackColor = Color.Black
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderSize = 1  ' マウスが乗ってない時の枠線
        btn.FlatAppearance.BorderColor = Color.Gray
        btn.FlatAppearance.MouseDownBackColor = Color.Black ' クリック時の背景
        btn.FlatAppearance.MouseOverBackColor = Color.Black ' マウスが乗った時の背景

        ' イベント追加
        AddHandler btn.MouseEnter, AddressOf Button_MouseEnter
        AddHandler btn.MouseLeave, AddressOf Button_MouseLeave
        AddHandler btn.MouseDown, AddressOf Button_MouseDown   ' クリック中
        ' MouseUp reuses the hover handler because the pointer is still over the button after
        ' release.
        AddHandler btn.MouseUp, AddressOf Button_MouseEnter    ' マウスボタンを離した時
    End Sub

    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.DodgerBlue
        btn.FlatAppearance.BorderColor = Color.DodgerBlue
    End Sub

    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderColor = Color.Gray
    End Sub

    ' クリック中の色
    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.DeepSkyBlue
        btn.FlatAppearance.BorderColor = Color.DeepSkyBlue
    End Sub


    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' Releasing capture and sending a non-client button-down with HT_CAPTION makes
            ' dragging Panel1 move the window like a title bar.
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing to the config. Only a course image that SyncToForm3 already pushed
    ''' into Form3 stays changed.
    ''' </summary>
    Private Sub btnClose2_Click(sender As Object, e As EventArgs) Handles btnClose2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SaveAndClose()
    End Sub

    Private Sub Label27_Click(sender As Object, e As EventArgs) Handles Label27.Click
        Try
            ' UseShellExecute True hands the address to the shell, so the default browser opens
            ' it. A failure shows a message instead of throwing.
            Dim psi As New System.Diagnostics.ProcessStartInfo("https://ofuse.me/example-creator") With {
                .UseShellExecute = True
            }
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try
    End Sub
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Try
            ' Same page and the same failure handling as Label27_Click.
            Dim psi As New System.Diagnostics.ProcessStartInfo("https://ofuse.me/example-creator") With {
                .UseShellExecute = True
            }
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try
    End Sub
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Try
            ' Same page and the same failure handling as Label27_Click.
            Dim psi As New System.Diagnostics.ProcessStartInfo("https://ofuse.me/example-creator") With {
                .UseShellExecute = True
            }
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try
    End Sub

End Class
