Partial Class Form4
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        txtBestPhrase = New TextBox()
        TextBox8 = New TextBox()
        numChata = New NumericUpDown()
        btnMaximizeForm3 = New Button()
        btnOpenForm3 = New Button()
        TextBox7 = New TextBox()
        numDisplayTime = New NumericUpDown()
        btnCloseForm3 = New Button()
        btnOpenForm2 = New Button()
        btnMaximizeForm2 = New Button()
        btnCloseForm2 = New Button()
        読上げ選択 = New Panel()
        TextBox1 = New TextBox()
        TextBox6 = New TextBox()
        rbSpeakOff = New RadioButton()
        rbWindows = New RadioButton()
        rbBouyomi = New RadioButton()
        txtPhrase = New TextBox()
        btnApply = New Button()
        Panel5 = New Panel()
        btnChangeEffectFont = New Button()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        PictureBox3 = New PictureBox()
        PictureBox2 = New PictureBox()
        Label27 = New Label()
        chkBestPhrase = New CheckBox()
        Label16 = New Label()
        Label15 = New Label()
        Label14 = New Label()
        Label11 = New Label()
        chkSEEnabled = New CheckBox()
        Label10 = New Label()
        Label9 = New Label()
        chkShowAlways = New CheckBox()
        Panel7 = New Panel()
        TextBox3 = New TextBox()
        TextBox4 = New TextBox()
        TextBox2 = New TextBox()
        btnChangeFlyingFont = New Button()
        btnChangeDQFont = New Button()
        chkSyncDQ = New CheckBox()
        txtFlyingPhrase = New TextBox()
        txtDQPhrase = New TextBox()
        Panel6 = New Panel()
        Label19 = New Label()
        Label13 = New Label()
        Label12 = New Label()
        chkSelectImage = New CheckBox()
        chkInvertImage = New CheckBox()
        picPreview = New PictureBox()
        TabPage2 = New TabPage()
        Label18 = New Label()
        Label17 = New Label()
        txtSplit = New TextBox()
        btnDefo = New Button()
        btnSaveKeys = New Button()
        Label8 = New Label()
        Label7 = New Label()
        Label6 = New Label()
        Label5 = New Label()
        Label4 = New Label()
        Label3 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        txtP2Cancel = New TextBox()
        txtP2Add = New TextBox()
        txtP1Cancel = New TextBox()
        txtP1Add = New TextBox()
        txtDQ = New TextBox()
        txtTentou = New TextBox()
        txtStop = New TextBox()
        txtStart = New TextBox()
        TabPage3 = New TabPage()
        Label25 = New Label()
        Label24 = New Label()
        Label23 = New Label()
        Label22 = New Label()
        Label21 = New Label()
        Label20 = New Label()
        Button1 = New Button()
        picModeDescription = New PictureBox()
        chkMode3 = New CheckBox()
        chkMode2 = New CheckBox()
        chkMode1 = New CheckBox()
        chkMode0 = New CheckBox()
        Panel1 = New Panel()
        btnClose2 = New Button()
        PictureBox1 = New PictureBox()
        Label26 = New Label()
        CType(numChata, ComponentModel.ISupportInitialize).BeginInit()
        CType(numDisplayTime, ComponentModel.ISupportInitialize).BeginInit()
        読上げ選択.SuspendLayout()
        Panel5.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        CType(PictureBox3, ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox2, ComponentModel.ISupportInitialize).BeginInit()
        Panel7.SuspendLayout()
        Panel6.SuspendLayout()
        CType(picPreview, ComponentModel.ISupportInitialize).BeginInit()
        TabPage2.SuspendLayout()
        TabPage3.SuspendLayout()
        CType(picModeDescription, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' txtBestPhrase
        ' 
        txtBestPhrase.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        txtBestPhrase.BackColor = Color.Black
        txtBestPhrase.BorderStyle = BorderStyle.FixedSingle
        txtBestPhrase.Font = New Font("Yu Gothic UI", 14.25F)
        txtBestPhrase.ForeColor = Color.HotPink
        txtBestPhrase.Location = New Point(127, 61)
        txtBestPhrase.MaxLength = 12
        txtBestPhrase.Name = "txtBestPhrase"
        txtBestPhrase.Size = New Size(160, 33)
        txtBestPhrase.TabIndex = 39
        txtBestPhrase.Text = "ベストレコード!"
        ' 
        ' TextBox8
        ' 
        TextBox8.BackColor = Color.Black
        TextBox8.BorderStyle = BorderStyle.None
        TextBox8.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        TextBox8.ForeColor = Color.White
        TextBox8.Location = New Point(659, 39)
        TextBox8.Name = "TextBox8"
        TextBox8.Size = New Size(137, 22)
        TextBox8.TabIndex = 58
        TextBox8.Text = "チャタリング防止時間"
        ' 
        ' numChata
        ' 
        numChata.BackColor = Color.Black
        numChata.BorderStyle = BorderStyle.FixedSingle
        numChata.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        numChata.ForeColor = Color.White
        numChata.Location = New Point(807, 36)
        numChata.Name = "numChata"
        numChata.Size = New Size(40, 29)
        numChata.TabIndex = 57
        numChata.Value = New Decimal(New Integer() {5, 0, 0, 0})
        ' 
        ' btnMaximizeForm3
        ' 
        btnMaximizeForm3.BackColor = Color.Black
        btnMaximizeForm3.FlatStyle = FlatStyle.Flat
        btnMaximizeForm3.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnMaximizeForm3.ForeColor = Color.White
        btnMaximizeForm3.Location = New Point(167, 53)
        btnMaximizeForm3.Name = "btnMaximizeForm3"
        btnMaximizeForm3.Size = New Size(152, 30)
        btnMaximizeForm3.TabIndex = 42
        btnMaximizeForm3.Text = "シグナル最大化"
        btnMaximizeForm3.UseVisualStyleBackColor = False
        ' 
        ' btnOpenForm3
        ' 
        btnOpenForm3.BackColor = Color.Black
        btnOpenForm3.FlatStyle = FlatStyle.Flat
        btnOpenForm3.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnOpenForm3.ForeColor = Color.White
        btnOpenForm3.Location = New Point(3, 53)
        btnOpenForm3.Name = "btnOpenForm3"
        btnOpenForm3.Size = New Size(152, 30)
        btnOpenForm3.TabIndex = 41
        btnOpenForm3.Text = "シグナルウィンドウを開く"
        btnOpenForm3.UseVisualStyleBackColor = False
        ' 
        ' TextBox7
        ' 
        TextBox7.BackColor = Color.Black
        TextBox7.BorderStyle = BorderStyle.None
        TextBox7.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        TextBox7.ForeColor = Color.White
        TextBox7.Location = New Point(456, 39)
        TextBox7.Name = "TextBox7"
        TextBox7.Size = New Size(133, 22)
        TextBox7.TabIndex = 51
        TextBox7.Text = "リザルト表示時間"
        ' 
        ' numDisplayTime
        ' 
        numDisplayTime.BackColor = Color.Black
        numDisplayTime.BorderStyle = BorderStyle.FixedSingle
        numDisplayTime.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        numDisplayTime.ForeColor = Color.White
        numDisplayTime.Location = New Point(591, 36)
        numDisplayTime.Name = "numDisplayTime"
        numDisplayTime.Size = New Size(43, 29)
        numDisplayTime.TabIndex = 50
        numDisplayTime.Value = New Decimal(New Integer() {5, 0, 0, 0})
        ' 
        ' btnCloseForm3
        ' 
        btnCloseForm3.BackColor = Color.Black
        btnCloseForm3.FlatStyle = FlatStyle.Flat
        btnCloseForm3.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnCloseForm3.ForeColor = Color.White
        btnCloseForm3.Location = New Point(330, 53)
        btnCloseForm3.Name = "btnCloseForm3"
        btnCloseForm3.Size = New Size(152, 30)
        btnCloseForm3.TabIndex = 43
        btnCloseForm3.Text = "シグナルを閉じる"
        btnCloseForm3.UseVisualStyleBackColor = False
        ' 
        ' btnOpenForm2
        ' 
        btnOpenForm2.BackColor = Color.Black
        btnOpenForm2.FlatStyle = FlatStyle.Flat
        btnOpenForm2.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnOpenForm2.ForeColor = Color.White
        btnOpenForm2.Location = New Point(3, 13)
        btnOpenForm2.Name = "btnOpenForm2"
        btnOpenForm2.Size = New Size(152, 30)
        btnOpenForm2.TabIndex = 23
        btnOpenForm2.Text = "タイム表示ウィンドウを開く"
        btnOpenForm2.UseVisualStyleBackColor = False
        ' 
        ' btnMaximizeForm2
        ' 
        btnMaximizeForm2.BackColor = Color.Black
        btnMaximizeForm2.FlatStyle = FlatStyle.Flat
        btnMaximizeForm2.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnMaximizeForm2.ForeColor = Color.White
        btnMaximizeForm2.Location = New Point(167, 13)
        btnMaximizeForm2.Name = "btnMaximizeForm2"
        btnMaximizeForm2.Size = New Size(152, 30)
        btnMaximizeForm2.TabIndex = 34
        btnMaximizeForm2.Text = "タイム表示最大化"
        btnMaximizeForm2.UseVisualStyleBackColor = False
        ' 
        ' btnCloseForm2
        ' 
        btnCloseForm2.BackColor = Color.Black
        btnCloseForm2.FlatStyle = FlatStyle.Flat
        btnCloseForm2.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Bold)
        btnCloseForm2.ForeColor = Color.White
        btnCloseForm2.Location = New Point(330, 13)
        btnCloseForm2.Name = "btnCloseForm2"
        btnCloseForm2.Size = New Size(152, 30)
        btnCloseForm2.TabIndex = 35
        btnCloseForm2.Text = "タイム表示を閉じる"
        btnCloseForm2.UseVisualStyleBackColor = False
        ' 
        ' 読上げ選択
        ' 
        読上げ選択.BackColor = Color.Black
        読上げ選択.Controls.Add(TextBox1)
        読上げ選択.Controls.Add(TextBox6)
        読上げ選択.Controls.Add(rbSpeakOff)
        読上げ選択.Controls.Add(rbWindows)
        読上げ選択.Controls.Add(rbBouyomi)
        読上げ選択.Controls.Add(txtPhrase)
        読上げ選択.ForeColor = Color.Black
        読上げ選択.Location = New Point(325, 101)
        読上げ選択.Name = "読上げ選択"
        読上げ選択.Size = New Size(639, 59)
        読上げ選択.TabIndex = 46
        ' 
        ' TextBox1
        ' 
        TextBox1.BackColor = Color.Black
        TextBox1.BorderStyle = BorderStyle.None
        TextBox1.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        TextBox1.ForeColor = Color.Silver
        TextBox1.Location = New Point(424, 6)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(213, 18)
        TextBox1.TabIndex = 73
        TextBox1.Text = "読上げフレーズ入力　文字制限20文字"
        ' 
        ' TextBox6
        ' 
        TextBox6.BackColor = Color.Black
        TextBox6.BorderStyle = BorderStyle.None
        TextBox6.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        TextBox6.ForeColor = Color.White
        TextBox6.Location = New Point(2, 28)
        TextBox6.Name = "TextBox6"
        TextBox6.Size = New Size(123, 22)
        TextBox6.TabIndex = 17
        TextBox6.Text = "タイム読上げ選択"
        ' 
        ' rbSpeakOff
        ' 
        rbSpeakOff.AutoSize = True
        rbSpeakOff.BackColor = Color.Black
        rbSpeakOff.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        rbSpeakOff.ForeColor = Color.White
        rbSpeakOff.Location = New Point(130, 27)
        rbSpeakOff.Name = "rbSpeakOff"
        rbSpeakOff.Size = New Size(53, 25)
        rbSpeakOff.TabIndex = 16
        rbSpeakOff.TabStop = True
        rbSpeakOff.Text = "なし"
        rbSpeakOff.UseVisualStyleBackColor = False
        ' 
        ' rbWindows
        ' 
        rbWindows.AutoSize = True
        rbWindows.BackColor = Color.Black
        rbWindows.Checked = True
        rbWindows.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        rbWindows.ForeColor = Color.White
        rbWindows.Location = New Point(188, 27)
        rbWindows.Name = "rbWindows"
        rbWindows.Size = New Size(127, 25)
        rbWindows.TabIndex = 12
        rbWindows.TabStop = True
        rbWindows.Text = "Windows音声"
        rbWindows.UseVisualStyleBackColor = False
        ' 
        ' rbBouyomi
        ' 
        rbBouyomi.AutoSize = True
        rbBouyomi.BackColor = Color.Black
        rbBouyomi.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        rbBouyomi.ForeColor = Color.White
        rbBouyomi.Location = New Point(317, 27)
        rbBouyomi.Name = "rbBouyomi"
        rbBouyomi.Size = New Size(112, 25)
        rbBouyomi.TabIndex = 13
        rbBouyomi.Text = "棒読みちゃん"
        rbBouyomi.UseVisualStyleBackColor = False
        ' 
        ' txtPhrase
        ' 
        txtPhrase.BackColor = Color.White
        txtPhrase.BorderStyle = BorderStyle.FixedSingle
        txtPhrase.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        txtPhrase.ForeColor = Color.Black
        txtPhrase.Location = New Point(439, 26)
        txtPhrase.MaxLength = 20
        txtPhrase.Name = "txtPhrase"
        txtPhrase.Size = New Size(181, 27)
        txtPhrase.TabIndex = 15
        txtPhrase.Text = "只今のタイムは、"
        ' 
        ' btnApply
        ' 
        btnApply.BackColor = Color.Black
        btnApply.FlatStyle = FlatStyle.Flat
        btnApply.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Bold)
        btnApply.ForeColor = Color.White
        btnApply.Location = New Point(848, 403)
        btnApply.Name = "btnApply"
        btnApply.Size = New Size(111, 42)
        btnApply.TabIndex = 59
        btnApply.Text = "保存して閉じる"
        btnApply.UseVisualStyleBackColor = False
        ' 
        ' Panel5
        ' 
        Panel5.Controls.Add(btnOpenForm2)
        Panel5.Controls.Add(btnMaximizeForm2)
        Panel5.Controls.Add(btnCloseForm3)
        Panel5.Controls.Add(btnCloseForm2)
        Panel5.Controls.Add(btnOpenForm3)
        Panel5.Controls.Add(btnMaximizeForm3)
        Panel5.Location = New Point(9, 362)
        Panel5.Name = "Panel5"
        Panel5.Size = New Size(486, 97)
        Panel5.TabIndex = 61
        ' 
        ' btnChangeEffectFont
        ' 
        btnChangeEffectFont.BackColor = Color.Black
        btnChangeEffectFont.FlatStyle = FlatStyle.Flat
        btnChangeEffectFont.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Bold)
        btnChangeEffectFont.ForeColor = Color.White
        btnChangeEffectFont.Location = New Point(21, 58)
        btnChangeEffectFont.Name = "btnChangeEffectFont"
        btnChangeEffectFont.Size = New Size(100, 30)
        btnChangeEffectFont.TabIndex = 62
        btnChangeEffectFont.Text = "フォント変更"
        btnChangeEffectFont.UseVisualStyleBackColor = False
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Font = New Font("Yu Gothic UI Semibold", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        TabControl1.Location = New Point(12, 38)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(987, 508)
        TabControl1.TabIndex = 63
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = Color.Black
        TabPage1.Controls.Add(PictureBox3)
        TabPage1.Controls.Add(PictureBox2)
        TabPage1.Controls.Add(Label27)
        TabPage1.Controls.Add(chkBestPhrase)
        TabPage1.Controls.Add(Label16)
        TabPage1.Controls.Add(Label15)
        TabPage1.Controls.Add(Label14)
        TabPage1.Controls.Add(Label11)
        TabPage1.Controls.Add(chkSEEnabled)
        TabPage1.Controls.Add(Label10)
        TabPage1.Controls.Add(Label9)
        TabPage1.Controls.Add(numChata)
        TabPage1.Controls.Add(TextBox8)
        TabPage1.Controls.Add(numDisplayTime)
        TabPage1.Controls.Add(TextBox7)
        TabPage1.Controls.Add(chkShowAlways)
        TabPage1.Controls.Add(Panel7)
        TabPage1.Controls.Add(Panel6)
        TabPage1.Controls.Add(Panel5)
        TabPage1.Controls.Add(読上げ選択)
        TabPage1.Controls.Add(btnApply)
        TabPage1.ForeColor = Color.White
        TabPage1.Location = New Point(4, 30)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(979, 474)
        TabPage1.TabIndex = 0
        TabPage1.Text = "■各種設定"
        ' 
        ' PictureBox3
        ' 
        PictureBox3.Image = My.Resources.Resource1.logo_white
        PictureBox3.Location = New Point(597, 441)
        PictureBox3.Name = "PictureBox3"
        PictureBox3.Size = New Size(58, 24)
        PictureBox3.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox3.TabIndex = 80
        PictureBox3.TabStop = False
        ' 
        ' PictureBox2
        ' 
        PictureBox2.Image = My.Resources.Resource1.icon_white
        PictureBox2.Location = New Point(653, 438)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New Size(25, 25)
        PictureBox2.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox2.TabIndex = 79
        PictureBox2.TabStop = False
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Font = New Font("Yu Gothic UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label27.ForeColor = Color.Gray
        Label27.Location = New Point(684, 445)
        Label27.Name = "Label27"
        Label27.Size = New Size(131, 15)
        Label27.TabIndex = 78
        Label27.Text = "作者を応援（寄付）する"
        ' 
        ' chkBestPhrase
        ' 
        chkBestPhrase.Appearance = Appearance.Button
        chkBestPhrase.BackgroundImageLayout = ImageLayout.None
        chkBestPhrase.Checked = True
        chkBestPhrase.CheckState = CheckState.Checked
        chkBestPhrase.FlatStyle = FlatStyle.Flat
        chkBestPhrase.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        chkBestPhrase.ImageAlign = ContentAlignment.MiddleRight
        chkBestPhrase.Location = New Point(157, 121)
        chkBestPhrase.Name = "chkBestPhrase"
        chkBestPhrase.Size = New Size(136, 35)
        chkBestPhrase.TabIndex = 77
        chkBestPhrase.Text = "Best SE"
        chkBestPhrase.TextImageRelation = TextImageRelation.TextBeforeImage
        chkBestPhrase.UseVisualStyleBackColor = False
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label16.ForeColor = Color.Silver
        Label16.Location = New Point(799, 250)
        Label16.Name = "Label16"
        Label16.Size = New Size(161, 102)
        Label16.TabIndex = 76
        Label16.Text = "ここに入力したフレーズは" & vbCrLf & "別ウインドウ・履歴・読上げに" & vbCrLf & "反映します" & vbCrLf & "文字制限　12文字" & vbCrLf & "※フォントサイズは変更しても" & vbCrLf & "決められた大きさで表示します"
        Label16.TextAlign = ContentAlignment.TopCenter
        ' 
        ' Label15
        ' 
        Label15.BackColor = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        Label15.Location = New Point(50, 165)
        Label15.Name = "Label15"
        Label15.Size = New Size(879, 1)
        Label15.TabIndex = 75
        ' 
        ' Label14
        ' 
        Label14.BackColor = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        Label14.Location = New Point(52, 76)
        Label14.Name = "Label14"
        Label14.Size = New Size(879, 1)
        Label14.TabIndex = 74
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.BackColor = Color.Black
        Label11.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label11.ForeColor = Color.DodgerBlue
        Label11.Location = New Point(242, 174)
        Label11.Name = "Label11"
        Label11.Size = New Size(161, 21)
        Label11.TabIndex = 73
        Label11.Text = "外部表示に関する設定"
        ' 
        ' chkSEEnabled
        ' 
        chkSEEnabled.Appearance = Appearance.Button
        chkSEEnabled.BackColor = Color.Black
        chkSEEnabled.BackgroundImageLayout = ImageLayout.None
        chkSEEnabled.Checked = True
        chkSEEnabled.CheckState = CheckState.Checked
        chkSEEnabled.FlatAppearance.BorderSize = 0
        chkSEEnabled.FlatStyle = FlatStyle.Flat
        chkSEEnabled.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        chkSEEnabled.ForeColor = Color.White
        chkSEEnabled.ImageAlign = ContentAlignment.MiddleRight
        chkSEEnabled.Location = New Point(52, 121)
        chkSEEnabled.Name = "chkSEEnabled"
        chkSEEnabled.Size = New Size(93, 35)
        chkSEEnabled.TabIndex = 69
        chkSEEnabled.Text = "SE"
        chkSEEnabled.TextImageRelation = TextImageRelation.TextBeforeImage
        chkSEEnabled.UseVisualStyleBackColor = False
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.BackColor = Color.Black
        Label10.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label10.ForeColor = Color.DodgerBlue
        Label10.Location = New Point(242, 91)
        Label10.Name = "Label10"
        Label10.Size = New Size(145, 21)
        Label10.TabIndex = 72
        Label10.Text = "効果音に関する設定"
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.BackColor = Color.Black
        Label9.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label9.ForeColor = Color.DodgerBlue
        Label9.Location = New Point(242, 8)
        Label9.Name = "Label9"
        Label9.Size = New Size(129, 21)
        Label9.TabIndex = 71
        Label9.Text = "計測に関する設定"
        ' 
        ' chkShowAlways
        ' 
        chkShowAlways.Appearance = Appearance.Button
        chkShowAlways.BackColor = Color.Black
        chkShowAlways.Checked = True
        chkShowAlways.CheckState = CheckState.Checked
        chkShowAlways.FlatAppearance.BorderSize = 0
        chkShowAlways.FlatStyle = FlatStyle.Flat
        chkShowAlways.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        chkShowAlways.ForeColor = Color.White
        chkShowAlways.ImageAlign = ContentAlignment.MiddleRight
        chkShowAlways.Location = New Point(101, 34)
        chkShowAlways.Name = "chkShowAlways"
        chkShowAlways.Size = New Size(309, 33)
        chkShowAlways.TabIndex = 68
        chkShowAlways.Text = "外部モニタ常時タイム表示"
        chkShowAlways.TextImageRelation = TextImageRelation.TextBeforeImage
        chkShowAlways.UseVisualStyleBackColor = False
        ' 
        ' Panel7
        ' 
        Panel7.Controls.Add(TextBox3)
        Panel7.Controls.Add(TextBox4)
        Panel7.Controls.Add(TextBox2)
        Panel7.Controls.Add(btnChangeFlyingFont)
        Panel7.Controls.Add(btnChangeDQFont)
        Panel7.Controls.Add(chkSyncDQ)
        Panel7.Controls.Add(txtFlyingPhrase)
        Panel7.Controls.Add(txtDQPhrase)
        Panel7.Controls.Add(btnChangeEffectFont)
        Panel7.Controls.Add(txtBestPhrase)
        Panel7.Location = New Point(501, 192)
        Panel7.Name = "Panel7"
        Panel7.Size = New Size(341, 243)
        Panel7.TabIndex = 67
        ' 
        ' TextBox3
        ' 
        TextBox3.BackColor = Color.Black
        TextBox3.BorderStyle = BorderStyle.None
        TextBox3.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        TextBox3.ForeColor = Color.Silver
        TextBox3.Location = New Point(127, 159)
        TextBox3.Name = "TextBox3"
        TextBox3.Size = New Size(160, 18)
        TextBox3.TabIndex = 77
        TextBox3.Text = "フライングフレーズ自由入力"
        ' 
        ' TextBox4
        ' 
        TextBox4.BackColor = Color.Black
        TextBox4.BorderStyle = BorderStyle.None
        TextBox4.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        TextBox4.ForeColor = Color.Silver
        TextBox4.Location = New Point(127, 99)
        TextBox4.Name = "TextBox4"
        TextBox4.Size = New Size(160, 18)
        TextBox4.TabIndex = 78
        TextBox4.Text = "ミスコースフレーズ自由入力"
        ' 
        ' TextBox2
        ' 
        TextBox2.BackColor = Color.Black
        TextBox2.BorderStyle = BorderStyle.None
        TextBox2.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        TextBox2.ForeColor = Color.Silver
        TextBox2.Location = New Point(127, 41)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(160, 18)
        TextBox2.TabIndex = 76
        TextBox2.Text = "ベストタイムフレーズ自由入力"
        ' 
        ' btnChangeFlyingFont
        ' 
        btnChangeFlyingFont.BackColor = Color.Black
        btnChangeFlyingFont.FlatStyle = FlatStyle.Flat
        btnChangeFlyingFont.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Bold)
        btnChangeFlyingFont.ForeColor = Color.White
        btnChangeFlyingFont.Location = New Point(21, 176)
        btnChangeFlyingFont.Name = "btnChangeFlyingFont"
        btnChangeFlyingFont.Size = New Size(100, 30)
        btnChangeFlyingFont.TabIndex = 67
        btnChangeFlyingFont.Text = "フォント変更"
        btnChangeFlyingFont.UseVisualStyleBackColor = False
        ' 
        ' btnChangeDQFont
        ' 
        btnChangeDQFont.BackColor = Color.Black
        btnChangeDQFont.FlatStyle = FlatStyle.Flat
        btnChangeDQFont.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Bold)
        btnChangeDQFont.ForeColor = Color.White
        btnChangeDQFont.Location = New Point(21, 116)
        btnChangeDQFont.Name = "btnChangeDQFont"
        btnChangeDQFont.Size = New Size(100, 30)
        btnChangeDQFont.TabIndex = 66
        btnChangeDQFont.Text = "フォント変更"
        btnChangeDQFont.UseVisualStyleBackColor = False
        ' 
        ' chkSyncDQ
        ' 
        chkSyncDQ.Appearance = Appearance.Button
        chkSyncDQ.BackColor = Color.Transparent
        chkSyncDQ.FlatAppearance.BorderSize = 0
        chkSyncDQ.FlatStyle = FlatStyle.Flat
        chkSyncDQ.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        chkSyncDQ.ForeColor = Color.White
        chkSyncDQ.ImageAlign = ContentAlignment.MiddleRight
        chkSyncDQ.Location = New Point(9, 6)
        chkSyncDQ.Name = "chkSyncDQ"
        chkSyncDQ.Size = New Size(324, 35)
        chkSyncDQ.TabIndex = 65
        chkSyncDQ.Text = "フォント情報をベストタイムに合せる"
        chkSyncDQ.UseVisualStyleBackColor = False
        ' 
        ' txtFlyingPhrase
        ' 
        txtFlyingPhrase.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        txtFlyingPhrase.BackColor = Color.Black
        txtFlyingPhrase.BorderStyle = BorderStyle.FixedSingle
        txtFlyingPhrase.Font = New Font("Yu Gothic UI", 14.25F)
        txtFlyingPhrase.ForeColor = Color.HotPink
        txtFlyingPhrase.Location = New Point(127, 179)
        txtFlyingPhrase.MaxLength = 12
        txtFlyingPhrase.Name = "txtFlyingPhrase"
        txtFlyingPhrase.Size = New Size(160, 33)
        txtFlyingPhrase.TabIndex = 64
        txtFlyingPhrase.Text = "フライング"
        ' 
        ' txtDQPhrase
        ' 
        txtDQPhrase.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        txtDQPhrase.BackColor = Color.Black
        txtDQPhrase.BorderStyle = BorderStyle.FixedSingle
        txtDQPhrase.Font = New Font("Yu Gothic UI", 14.25F)
        txtDQPhrase.ForeColor = Color.HotPink
        txtDQPhrase.Location = New Point(127, 119)
        txtDQPhrase.MaxLength = 12
        txtDQPhrase.Name = "txtDQPhrase"
        txtDQPhrase.Size = New Size(160, 33)
        txtDQPhrase.TabIndex = 63
        txtDQPhrase.Text = "ミスコース"
        ' 
        ' Panel6
        ' 
        Panel6.Controls.Add(Label19)
        Panel6.Controls.Add(Label13)
        Panel6.Controls.Add(Label12)
        Panel6.Controls.Add(chkSelectImage)
        Panel6.Controls.Add(chkInvertImage)
        Panel6.Controls.Add(picPreview)
        Panel6.Location = New Point(6, 202)
        Panel6.Name = "Panel6"
        Panel6.Size = New Size(489, 155)
        Panel6.TabIndex = 66
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Font = New Font("Yu Gothic UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label19.ForeColor = Color.Silver
        Label19.Location = New Point(71, 34)
        Label19.Name = "Label19"
        Label19.Size = New Size(216, 30)
        Label19.TabIndex = 0
        Label19.Text = "ONにするとファイル読込みダイアログが出ます" & vbCrLf & "jpg・png・bmp のみ対応"
        Label19.TextAlign = ContentAlignment.TopCenter
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.BackColor = Color.Black
        Label13.Font = New Font("Yu Gothic UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label13.ForeColor = Color.Silver
        Label13.Location = New Point(187, 137)
        Label13.Name = "Label13"
        Label13.Size = New Size(111, 15)
        Label13.TabIndex = 75
        Label13.Text = "アップロードされたコース"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.BackColor = Color.Black
        Label12.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label12.ForeColor = Color.White
        Label12.Location = New Point(3, 6)
        Label12.Name = "Label12"
        Label12.Size = New Size(229, 21)
        Label12.TabIndex = 74
        Label12.Text = "シグナルの待機時にコース図を表示"
        ' 
        ' chkSelectImage
        ' 
        chkSelectImage.Appearance = Appearance.Button
        chkSelectImage.AutoSize = True
        chkSelectImage.FlatAppearance.BorderSize = 0
        chkSelectImage.FlatAppearance.MouseOverBackColor = Color.Transparent
        chkSelectImage.FlatStyle = FlatStyle.Flat
        chkSelectImage.Image = My.Resources.Resource1.off
        chkSelectImage.Location = New Point(233, 0)
        chkSelectImage.Name = "chkSelectImage"
        chkSelectImage.Size = New Size(54, 31)
        chkSelectImage.TabIndex = 66
        chkSelectImage.UseVisualStyleBackColor = True
        ' 
        ' chkInvertImage
        ' 
        chkInvertImage.Appearance = Appearance.Button
        chkInvertImage.BackColor = Color.Black
        chkInvertImage.Checked = True
        chkInvertImage.CheckState = CheckState.Checked
        chkInvertImage.FlatAppearance.BorderSize = 0
        chkInvertImage.FlatStyle = FlatStyle.Flat
        chkInvertImage.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        chkInvertImage.ForeColor = Color.White
        chkInvertImage.ImageAlign = ContentAlignment.MiddleRight
        chkInvertImage.Location = New Point(109, 71)
        chkInvertImage.Name = "chkInvertImage"
        chkInvertImage.Size = New Size(178, 35)
        chkInvertImage.TabIndex = 65
        chkInvertImage.Text = "色を反転する"
        chkInvertImage.TextImageRelation = TextImageRelation.TextBeforeImage
        chkInvertImage.UseVisualStyleBackColor = False
        ' 
        ' picPreview
        ' 
        picPreview.BorderStyle = BorderStyle.FixedSingle
        picPreview.Location = New Point(304, 6)
        picPreview.Name = "picPreview"
        picPreview.Size = New Size(170, 146)
        picPreview.SizeMode = PictureBoxSizeMode.Zoom
        picPreview.TabIndex = 70
        picPreview.TabStop = False
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = Color.Black
        TabPage2.Controls.Add(Label18)
        TabPage2.Controls.Add(Label17)
        TabPage2.Controls.Add(txtSplit)
        TabPage2.Controls.Add(btnDefo)
        TabPage2.Controls.Add(btnSaveKeys)
        TabPage2.Controls.Add(Label8)
        TabPage2.Controls.Add(Label7)
        TabPage2.Controls.Add(Label6)
        TabPage2.Controls.Add(Label5)
        TabPage2.Controls.Add(Label4)
        TabPage2.Controls.Add(Label3)
        TabPage2.Controls.Add(Label2)
        TabPage2.Controls.Add(Label1)
        TabPage2.Controls.Add(txtP2Cancel)
        TabPage2.Controls.Add(txtP2Add)
        TabPage2.Controls.Add(txtP1Cancel)
        TabPage2.Controls.Add(txtP1Add)
        TabPage2.Controls.Add(txtDQ)
        TabPage2.Controls.Add(txtTentou)
        TabPage2.Controls.Add(txtStop)
        TabPage2.Controls.Add(txtStart)
        TabPage2.ForeColor = Color.White
        TabPage2.Location = New Point(4, 30)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(979, 474)
        TabPage2.TabIndex = 1
        TabPage2.Text = "■ショートカットキー設定"
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Font = New Font("Yu Gothic UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label18.Location = New Point(510, 34)
        Label18.Name = "Label18"
        Label18.Size = New Size(263, 40)
        Label18.TabIndex = 64
        Label18.Text = "変更したいボタンの白枠内をクリックしてから" & vbCrLf & "任意のキーを叩いてください。"
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label17.Location = New Point(217, 180)
        Label17.Name = "Label17"
        Label17.Size = New Size(107, 25)
        Label17.TabIndex = 63
        Label17.Text = "SPLIT TIME"
        Label17.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' txtSplit
        ' 
        txtSplit.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        txtSplit.Location = New Point(362, 175)
        txtSplit.Name = "txtSplit"
        txtSplit.ReadOnly = True
        txtSplit.Size = New Size(116, 33)
        txtSplit.TabIndex = 62
        txtSplit.TextAlign = HorizontalAlignment.Center
        ' 
        ' btnDefo
        ' 
        btnDefo.FlatStyle = FlatStyle.Flat
        btnDefo.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        btnDefo.ForeColor = Color.White
        btnDefo.Location = New Point(624, 336)
        btnDefo.Name = "btnDefo"
        btnDefo.Size = New Size(149, 35)
        btnDefo.TabIndex = 61
        btnDefo.Text = "デフォルトに戻す"
        btnDefo.UseVisualStyleBackColor = True
        ' 
        ' btnSaveKeys
        ' 
        btnSaveKeys.FlatStyle = FlatStyle.Flat
        btnSaveKeys.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        btnSaveKeys.ForeColor = Color.White
        btnSaveKeys.Location = New Point(624, 397)
        btnSaveKeys.Name = "btnSaveKeys"
        btnSaveKeys.Size = New Size(149, 35)
        btnSaveKeys.TabIndex = 60
        btnSaveKeys.Text = "保存して閉じる"
        btnSaveKeys.UseVisualStyleBackColor = True
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label8.Location = New Point(195, 412)
        Label8.Name = "Label8"
        Label8.Size = New Size(147, 25)
        Label8.TabIndex = 15
        Label8.Text = "パイロン転倒取消"
        Label8.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label7.Location = New Point(233, 365)
        Label7.Name = "Label7"
        Label7.Size = New Size(109, 25)
        Label7.TabIndex = 14
        Label7.Text = "パイロン転倒"
        Label7.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label6.Location = New Point(190, 318)
        Label6.Name = "Label6"
        Label6.Size = New Size(152, 25)
        Label6.TabIndex = 13
        Label6.Text = "パイロンタッチ取消"
        Label6.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label5.Location = New Point(228, 271)
        Label5.Name = "Label5"
        Label5.Size = New Size(114, 25)
        Label5.TabIndex = 12
        Label5.Text = "パイロンタッチ"
        Label5.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label4.Location = New Point(210, 224)
        Label4.Name = "Label4"
        Label4.Size = New Size(132, 25)
        Label4.TabIndex = 11
        Label4.Text = "MISS COURSE"
        Label4.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label3.Location = New Point(90, 36)
        Label3.Name = "Label3"
        Label3.Size = New Size(252, 25)
        Label3.TabIndex = 10
        Label3.Text = "SIGNAL(シグナルカウントダウン)"
        Label3.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label2.Location = New Point(217, 133)
        Label2.Name = "Label2"
        Label2.Size = New Size(125, 25)
        Label2.TabIndex = 9
        Label2.Text = "STOP(リセット)"
        Label2.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        Label1.Location = New Point(134, 86)
        Label1.Name = "Label1"
        Label1.Size = New Size(208, 25)
        Label1.TabIndex = 8
        Label1.Text = "START(フライングセンサー)"
        Label1.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' txtP2Cancel
        ' 
        txtP2Cancel.BorderStyle = BorderStyle.FixedSingle
        txtP2Cancel.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtP2Cancel.ImeMode = ImeMode.Disable
        txtP2Cancel.Location = New Point(362, 410)
        txtP2Cancel.Name = "txtP2Cancel"
        txtP2Cancel.ReadOnly = True
        txtP2Cancel.Size = New Size(116, 33)
        txtP2Cancel.TabIndex = 7
        txtP2Cancel.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtP2Add
        ' 
        txtP2Add.BorderStyle = BorderStyle.FixedSingle
        txtP2Add.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtP2Add.ImeMode = ImeMode.Disable
        txtP2Add.Location = New Point(362, 363)
        txtP2Add.Name = "txtP2Add"
        txtP2Add.ReadOnly = True
        txtP2Add.Size = New Size(116, 33)
        txtP2Add.TabIndex = 6
        txtP2Add.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtP1Cancel
        ' 
        txtP1Cancel.BorderStyle = BorderStyle.FixedSingle
        txtP1Cancel.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtP1Cancel.ImeMode = ImeMode.Disable
        txtP1Cancel.Location = New Point(362, 316)
        txtP1Cancel.Name = "txtP1Cancel"
        txtP1Cancel.ReadOnly = True
        txtP1Cancel.Size = New Size(116, 33)
        txtP1Cancel.TabIndex = 5
        txtP1Cancel.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtP1Add
        ' 
        txtP1Add.BorderStyle = BorderStyle.FixedSingle
        txtP1Add.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtP1Add.ImeMode = ImeMode.Disable
        txtP1Add.Location = New Point(362, 269)
        txtP1Add.Name = "txtP1Add"
        txtP1Add.ReadOnly = True
        txtP1Add.Size = New Size(116, 33)
        txtP1Add.TabIndex = 4
        txtP1Add.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtDQ
        ' 
        txtDQ.BorderStyle = BorderStyle.FixedSingle
        txtDQ.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtDQ.ImeMode = ImeMode.Disable
        txtDQ.Location = New Point(362, 222)
        txtDQ.Name = "txtDQ"
        txtDQ.ReadOnly = True
        txtDQ.Size = New Size(116, 33)
        txtDQ.TabIndex = 3
        txtDQ.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtTentou
        ' 
        txtTentou.BorderStyle = BorderStyle.FixedSingle
        txtTentou.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtTentou.ImeMode = ImeMode.Disable
        txtTentou.Location = New Point(362, 34)
        txtTentou.Name = "txtTentou"
        txtTentou.ReadOnly = True
        txtTentou.Size = New Size(116, 33)
        txtTentou.TabIndex = 2
        txtTentou.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtStop
        ' 
        txtStop.BorderStyle = BorderStyle.FixedSingle
        txtStop.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtStop.ImeMode = ImeMode.Disable
        txtStop.Location = New Point(362, 128)
        txtStop.Name = "txtStop"
        txtStop.ReadOnly = True
        txtStop.Size = New Size(116, 33)
        txtStop.TabIndex = 1
        txtStop.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtStart
        ' 
        txtStart.BorderStyle = BorderStyle.FixedSingle
        txtStart.Font = New Font("Yu Gothic UI", 14.25F, FontStyle.Bold)
        txtStart.ForeColor = Color.Black
        txtStart.ImeMode = ImeMode.Disable
        txtStart.Location = New Point(362, 81)
        txtStart.Name = "txtStart"
        txtStart.ReadOnly = True
        txtStart.Size = New Size(116, 33)
        txtStart.TabIndex = 0
        txtStart.TextAlign = HorizontalAlignment.Center
        ' 
        ' TabPage3
        ' 
        TabPage3.BackColor = Color.Black
        TabPage3.Controls.Add(Label25)
        TabPage3.Controls.Add(Label24)
        TabPage3.Controls.Add(Label23)
        TabPage3.Controls.Add(Label22)
        TabPage3.Controls.Add(Label21)
        TabPage3.Controls.Add(Label20)
        TabPage3.Controls.Add(Button1)
        TabPage3.Controls.Add(picModeDescription)
        TabPage3.Controls.Add(chkMode3)
        TabPage3.Controls.Add(chkMode2)
        TabPage3.Controls.Add(chkMode1)
        TabPage3.Controls.Add(chkMode0)
        TabPage3.ForeColor = Color.White
        TabPage3.Location = New Point(4, 30)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(3)
        TabPage3.Size = New Size(979, 474)
        TabPage3.TabIndex = 2
        TabPage3.Text = "■計測モード選択"
        ' 
        ' Label25
        ' 
        Label25.AutoSize = True
        Label25.Font = New Font("Yu Gothic UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label25.Location = New Point(399, 39)
        Label25.Name = "Label25"
        Label25.Size = New Size(435, 68)
        Label25.TabIndex = 67
        Label25.Text = "当タイマーはコース上2台までの計測が可能ですが、あくまでも第1走者の" & vbCrLf & "ゴール直前での第2走者出走を想定しております。" & vbCrLf & "スプリットタイムが計測出来ますが、第1走者のみの計測に限られております。" & vbCrLf & "第1走者ゴール後、リザルト表示終了で次走者のスプリットの計測が可能となります。"
        Label25.TextAlign = ContentAlignment.TopCenter
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Font = New Font("Yu Gothic UI", 9.75F)
        Label24.ForeColor = Color.Silver
        Label24.Location = New Point(63, 316)
        Label24.Name = "Label24"
        Label24.Size = New Size(227, 51)
        Label24.TabIndex = 66
        Label24.Text = "上のモードと同じく光電管は1台のみ。" & vbCrLf & "スタートとゴールが同じ位置の計測モード。" & vbCrLf & "他は 「 シグナルスタート計測 」 に準じます。"
        ' 
        ' Label23
        ' 
        Label23.AutoSize = True
        Label23.Font = New Font("Yu Gothic UI", 9.75F)
        Label23.ForeColor = Color.Silver
        Label23.Location = New Point(63, 228)
        Label23.Name = "Label23"
        Label23.Size = New Size(286, 51)
        Label23.TabIndex = 65
        Label23.Text = "使用する光電管は1台。" & vbCrLf & "スタートとゴールが同じ位置のレイアウト用の計測モード。" & vbCrLf & "他は 「 光電管スタート計測 」 に準じます。" & vbCrLf
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Font = New Font("Yu Gothic UI", 9.75F)
        Label22.ForeColor = Color.Silver
        Label22.Location = New Point(63, 140)
        Label22.Name = "Label22"
        Label22.Size = New Size(277, 51)
        Label22.TabIndex = 64
        Label22.Text = "上のモードと同じく光電管は2台使用。" & vbCrLf & "シグナルウインドウを使用して計測します。" & vbCrLf & "シグナルブルーで計測開始し、フライングも検知します。"
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Font = New Font("Yu Gothic UI", 9.75F)
        Label21.ForeColor = Color.Silver
        Label21.Location = New Point(63, 52)
        Label21.Name = "Label21"
        Label21.Size = New Size(316, 51)
        Label21.TabIndex = 63
        Label21.Text = "スタートとゴールにそれぞれ光電管を設置して計測するモード。" & vbCrLf & "シグナルも使用できますが演出用。でもフライング検知します。" & vbCrLf & "出走のタイミングはドライバーに任せる。" & vbCrLf
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Font = New Font("Yu Gothic UI", 20.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label20.Location = New Point(526, 3)
        Label20.Name = "Label20"
        Label20.Size = New Size(181, 37)
        Label20.TabIndex = 62
        Label20.Text = "計測モード概要"
        ' 
        ' Button1
        ' 
        Button1.FlatStyle = FlatStyle.Flat
        Button1.Font = New Font("Yu Gothic UI", 12F, FontStyle.Bold)
        Button1.ForeColor = Color.White
        Button1.Location = New Point(43, 396)
        Button1.Name = "Button1"
        Button1.Size = New Size(149, 35)
        Button1.TabIndex = 61
        Button1.Text = "保存して閉じる"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' picModeDescription
        ' 
        picModeDescription.Location = New Point(394, 119)
        picModeDescription.Name = "picModeDescription"
        picModeDescription.Size = New Size(444, 321)
        picModeDescription.SizeMode = PictureBoxSizeMode.Zoom
        picModeDescription.TabIndex = 4
        picModeDescription.TabStop = False
        ' 
        ' chkMode3
        ' 
        chkMode3.AutoSize = True
        chkMode3.Font = New Font("Yu Gothic UI", 15.75F, FontStyle.Bold)
        chkMode3.ForeColor = Color.Gold
        chkMode3.Location = New Point(43, 286)
        chkMode3.Name = "chkMode3"
        chkMode3.Size = New Size(289, 34)
        chkMode3.TabIndex = 3
        chkMode3.Text = "シングル光電管シグナルスタート"
        chkMode3.UseVisualStyleBackColor = True
        ' 
        ' chkMode2
        ' 
        chkMode2.AutoSize = True
        chkMode2.Font = New Font("Yu Gothic UI", 15.75F, FontStyle.Bold)
        chkMode2.ForeColor = Color.Cyan
        chkMode2.Location = New Point(43, 198)
        chkMode2.Name = "chkMode2"
        chkMode2.Size = New Size(222, 34)
        chkMode2.TabIndex = 2
        chkMode2.Text = "シングル光電管スタート"
        chkMode2.UseVisualStyleBackColor = True
        ' 
        ' chkMode1
        ' 
        chkMode1.AutoSize = True
        chkMode1.Font = New Font("Yu Gothic UI", 15.75F, FontStyle.Bold)
        chkMode1.ForeColor = Color.Gold
        chkMode1.Location = New Point(43, 110)
        chkMode1.Name = "chkMode1"
        chkMode1.Size = New Size(160, 34)
        chkMode1.TabIndex = 1
        chkMode1.Text = "シグナルスタート"
        chkMode1.UseVisualStyleBackColor = True
        ' 
        ' chkMode0
        ' 
        chkMode0.AutoSize = True
        chkMode0.Font = New Font("Yu Gothic UI", 15.75F, FontStyle.Bold)
        chkMode0.ForeColor = Color.Cyan
        chkMode0.Location = New Point(43, 22)
        chkMode0.Name = "chkMode0"
        chkMode0.Size = New Size(156, 34)
        chkMode0.TabIndex = 0
        chkMode0.Text = "光電管スタート"
        chkMode0.UseVisualStyleBackColor = True
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(btnClose2)
        Panel1.Controls.Add(PictureBox1)
        Panel1.Controls.Add(Label26)
        Panel1.Dock = DockStyle.Top
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(1011, 35)
        Panel1.TabIndex = 64
        ' 
        ' btnClose2
        ' 
        btnClose2.FlatAppearance.BorderSize = 0
        btnClose2.FlatStyle = FlatStyle.Flat
        btnClose2.Font = New Font("Yu Gothic UI Semibold", 14.25F, FontStyle.Bold)
        btnClose2.ForeColor = Color.DimGray
        btnClose2.Location = New Point(969, 0)
        btnClose2.Name = "btnClose2"
        btnClose2.Size = New Size(30, 35)
        btnClose2.TabIndex = 6
        btnClose2.Text = "×"
        btnClose2.TextAlign = ContentAlignment.TopCenter
        btnClose2.UseVisualStyleBackColor = True
        ' 
        ' PictureBox1
        ' 
        PictureBox1.Image = My.Resources.Resource1.icon
        PictureBox1.Location = New Point(2, 3)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(30, 29)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.TabIndex = 5
        PictureBox1.TabStop = False
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.BackColor = Color.Transparent
        Label26.Font = New Font("Yu Gothic UI Semibold", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label26.ForeColor = Color.Gray
        Label26.Location = New Point(37, 9)
        Label26.Name = "Label26"
        Label26.Size = New Size(233, 20)
        Label26.TabIndex = 4
        Label26.Text = "各種設定　　ジムカーナラップタイマー"
        ' 
        ' Form4
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.Black
        ClientSize = New Size(1011, 553)
        Controls.Add(Panel1)
        Controls.Add(TabControl1)
        FormBorderStyle = FormBorderStyle.None
        Name = "Form4"
        Text = "Form4"
        CType(numChata, ComponentModel.ISupportInitialize).EndInit()
        CType(numDisplayTime, ComponentModel.ISupportInitialize).EndInit()
        読上げ選択.ResumeLayout(False)
        読上げ選択.PerformLayout()
        Panel5.ResumeLayout(False)
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        CType(PictureBox3, ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox2, ComponentModel.ISupportInitialize).EndInit()
        Panel7.ResumeLayout(False)
        Panel7.PerformLayout()
        Panel6.ResumeLayout(False)
        Panel6.PerformLayout()
        CType(picPreview, ComponentModel.ISupportInitialize).EndInit()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        TabPage3.ResumeLayout(False)
        TabPage3.PerformLayout()
        CType(picModeDescription, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
