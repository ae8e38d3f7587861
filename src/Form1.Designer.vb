Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lblMainDisplay = New System.Windows.Forms.Label()
        Me.txtZekken = New System.Windows.Forms.TextBox()
        Me.btnP1_Add = New System.Windows.Forms.Button()
        Me.btnP2_Add = New System.Windows.Forms.Button()
        Me.btnP1_Cancel = New System.Windows.Forms.Button()
        Me.btnP2_Cancel = New System.Windows.Forms.Button()
        Me.lstHistory = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.numPenalty1Sec = New System.Windows.Forms.NumericUpDown()
        Me.numPenalty2Sec = New System.Windows.Forms.NumericUpDown()
        Me.btnTentou = New System.Windows.Forms.Button()
        Me.btnSaveCSV = New System.Windows.Forms.Button()
        Me.flowP1Icons = New System.Windows.Forms.FlowLayoutPanel()
        Me.flowP2Icons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDisqualified = New System.Windows.Forms.Button()
        Me.btnResetHistory = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBestDisplay = New System.Windows.Forms.Label()
        Me.FontDialog2 = New System.Windows.Forms.FontDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.この履歴を削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblNextIndicator = New System.Windows.Forms.Label()
        Me.lblMiss = New System.Windows.Forms.Label()
        Me.lblFlying = New System.Windows.Forms.Label()
        Me.lblZekken = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOpenConfig = New System.Windows.Forms.Button()
        Me.btnForm2 = New System.Windows.Forms.Button()
        Me.btnForm3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.flowP1NextIcons = New System.Windows.Forms.FlowLayoutPanel()
        Me.flowP2NextIcons = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlNextInfo = New System.Windows.Forms.Panel()
        Me.lblFoulNext = New System.Windows.Forms.Label()
        Me.lblDQNext = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSplit = New System.Windows.Forms.Button()
        Me.lblBestSplit = New System.Windows.Forms.Label()
        Me.lblBestCarNo = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.picCurrentModeIcon = New System.Windows.Forms.PictureBox()
        Me.lblMeasureMode = New System.Windows.Forms.Label()
        Me.btnModeChange = New System.Windows.Forms.Button()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.numPenalty1Sec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPenalty2Sec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlNextInfo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picCurrentModeIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.Black
        Me.btnStart.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStart.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(13, 482)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(161, 37)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "START"
        Me.btnStart.UseCompatibleTextRendering = True
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.Black
        Me.btnStop.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStop.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnStop.ForeColor = System.Drawing.Color.White
        Me.btnStop.Location = New System.Drawing.Point(13, 526)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(161, 37)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "STOP"
        Me.btnStop.UseCompatibleTextRendering = True
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'lblMainDisplay
        '
        Me.lblMainDisplay.BackColor = System.Drawing.Color.Transparent
        Me.lblMainDisplay.Font = New System.Drawing.Font("Calibri", 90.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainDisplay.ForeColor = System.Drawing.Color.White
        Me.lblMainDisplay.Location = New System.Drawing.Point(-1, -5)
        Me.lblMainDisplay.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMainDisplay.Name = "lblMainDisplay"
        Me.lblMainDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMainDisplay.Size = New System.Drawing.Size(699, 159)
        Me.lblMainDisplay.TabIndex = 2
        Me.lblMainDisplay.Text = "0:00.000"
        Me.lblMainDisplay.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lblMainDisplay.UseCompatibleTextRendering = True
        '
        'txtZekken
        '
        Me.txtZekken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZekken.Font = New System.Drawing.Font("Yu Gothic UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZekken.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZekken.Location = New System.Drawing.Point(12, 40)
        Me.txtZekken.Name = "txtZekken"
        Me.txtZekken.Size = New System.Drawing.Size(117, 93)
        Me.txtZekken.TabIndex = 4
        Me.txtZekken.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnP1_Add
        '
        Me.btnP1_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP1_Add.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnP1_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnP1_Add.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnP1_Add.ForeColor = System.Drawing.Color.White
        Me.btnP1_Add.Location = New System.Drawing.Point(29, 136)
        Me.btnP1_Add.Margin = New System.Windows.Forms.Padding(0)
        Me.btnP1_Add.Name = "btnP1_Add"
        Me.btnP1_Add.Size = New System.Drawing.Size(75, 45)
        Me.btnP1_Add.TabIndex = 5
        Me.btnP1_Add.Text = "タッチ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btnP1_Add.UseVisualStyleBackColor = False
        '
        'btnP2_Add
        '
        Me.btnP2_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP2_Add.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnP2_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnP2_Add.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnP2_Add.ForeColor = System.Drawing.Color.White
        Me.btnP2_Add.Location = New System.Drawing.Point(140, 136)
        Me.btnP2_Add.Margin = New System.Windows.Forms.Padding(0)
        Me.btnP2_Add.Name = "btnP2_Add"
        Me.btnP2_Add.Size = New System.Drawing.Size(75, 45)
        Me.btnP2_Add.TabIndex = 6
        Me.btnP2_Add.Text = "転倒" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btnP2_Add.UseVisualStyleBackColor = False
        '
        'btnP1_Cancel
        '
        Me.btnP1_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP1_Cancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnP1_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnP1_Cancel.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnP1_Cancel.ForeColor = System.Drawing.Color.White
        Me.btnP1_Cancel.Location = New System.Drawing.Point(29, 215)
        Me.btnP1_Cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnP1_Cancel.Name = "btnP1_Cancel"
        Me.btnP1_Cancel.Size = New System.Drawing.Size(75, 45)
        Me.btnP1_Cancel.TabIndex = 7
        Me.btnP1_Cancel.Text = "タッチ取消" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btnP1_Cancel.UseVisualStyleBackColor = False
        '
        'btnP2_Cancel
        '
        Me.btnP2_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP2_Cancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnP2_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnP2_Cancel.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnP2_Cancel.ForeColor = System.Drawing.Color.White
        Me.btnP2_Cancel.Location = New System.Drawing.Point(140, 214)
        Me.btnP2_Cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnP2_Cancel.Name = "btnP2_Cancel"
        Me.btnP2_Cancel.Size = New System.Drawing.Size(75, 45)
        Me.btnP2_Cancel.TabIndex = 8
        Me.btnP2_Cancel.Text = "転倒取消" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btnP2_Cancel.UseVisualStyleBackColor = False
        '
        'lstHistory
        '
        Me.lstHistory.BackColor = System.Drawing.SystemColors.Window
        Me.lstHistory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstHistory.FormattingEnabled = True
        Me.lstHistory.Location = New System.Drawing.Point(180, 359)
        Me.lstHistory.Name = "lstHistory"
        Me.lstHistory.Size = New System.Drawing.Size(435, 167)
        Me.lstHistory.TabIndex = 18
        '
        'Timer1
        '
        Me.Timer1.Interval = 16
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'numPenalty1Sec
        '
        Me.numPenalty1Sec.BackColor = System.Drawing.Color.Black
        Me.numPenalty1Sec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.numPenalty1Sec.Font = New System.Drawing.Font("Yu Gothic UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPenalty1Sec.ForeColor = System.Drawing.Color.White
        Me.numPenalty1Sec.Location = New System.Drawing.Point(49, 184)
        Me.numPenalty1Sec.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.numPenalty1Sec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenalty1Sec.Name = "numPenalty1Sec"
        Me.numPenalty1Sec.ReadOnly = True
        Me.numPenalty1Sec.Size = New System.Drawing.Size(55, 29)
        Me.numPenalty1Sec.TabIndex = 20
        Me.numPenalty1Sec.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'numPenalty2Sec
        '
        Me.numPenalty2Sec.BackColor = System.Drawing.Color.Black
        Me.numPenalty2Sec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.numPenalty2Sec.Font = New System.Drawing.Font("Yu Gothic UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPenalty2Sec.ForeColor = System.Drawing.Color.White
        Me.numPenalty2Sec.Location = New System.Drawing.Point(158, 184)
        Me.numPenalty2Sec.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numPenalty2Sec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenalty2Sec.Name = "numPenalty2Sec"
        Me.numPenalty2Sec.ReadOnly = True
        Me.numPenalty2Sec.Size = New System.Drawing.Size(59, 29)
        Me.numPenalty2Sec.TabIndex = 21
        Me.numPenalty2Sec.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'btnTentou
        '
        Me.btnTentou.BackColor = System.Drawing.Color.Black
        Me.btnTentou.Enabled = False
        Me.btnTentou.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnTentou.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTentou.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnTentou.ForeColor = System.Drawing.Color.White
        Me.btnTentou.Location = New System.Drawing.Point(13, 439)
        Me.btnTentou.Name = "btnTentou"
        Me.btnTentou.Size = New System.Drawing.Size(161, 37)
        Me.btnTentou.TabIndex = 22
        Me.btnTentou.Text = "SIGNAL"
        Me.btnTentou.UseCompatibleTextRendering = True
        Me.btnTentou.UseVisualStyleBackColor = False
        '
        'btnSaveCSV
        '
        Me.btnSaveCSV.AutoSize = True
        Me.btnSaveCSV.BackColor = System.Drawing.Color.Black
        Me.btnSaveCSV.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSaveCSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveCSV.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnSaveCSV.ForeColor = System.Drawing.Color.White
        Me.btnSaveCSV.Location = New System.Drawing.Point(196, 532)
        Me.btnSaveCSV.Name = "btnSaveCSV"
        Me.btnSaveCSV.Size = New System.Drawing.Size(115, 33)
        Me.btnSaveCSV.TabIndex = 26
        Me.btnSaveCSV.Text = "CSV一括出力"
        Me.btnSaveCSV.UseVisualStyleBackColor = False
        '
        'flowP1Icons
        '
        Me.flowP1Icons.BackColor = System.Drawing.Color.Transparent
        Me.flowP1Icons.BackgroundImage = Global.ラップタイマー.My.Resources.Resource1.touch4
        Me.flowP1Icons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.flowP1Icons.Location = New System.Drawing.Point(7, 24)
        Me.flowP1Icons.Name = "flowP1Icons"
        Me.flowP1Icons.Size = New System.Drawing.Size(108, 108)
        Me.flowP1Icons.TabIndex = 27
        '
        'flowP2Icons
        '
        Me.flowP2Icons.BackColor = System.Drawing.Color.Transparent
        Me.flowP2Icons.BackgroundImage = Global.ラップタイマー.My.Resources.Resource1.fall4
        Me.flowP2Icons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.flowP2Icons.Location = New System.Drawing.Point(121, 24)
        Me.flowP2Icons.Name = "flowP2Icons"
        Me.flowP2Icons.Size = New System.Drawing.Size(108, 108)
        Me.flowP2Icons.TabIndex = 28
        '
        'btnDisqualified
        '
        Me.btnDisqualified.AutoSize = True
        Me.btnDisqualified.BackColor = System.Drawing.Color.Black
        Me.btnDisqualified.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnDisqualified.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDisqualified.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDisqualified.ForeColor = System.Drawing.Color.White
        Me.btnDisqualified.Location = New System.Drawing.Point(29, 264)
        Me.btnDisqualified.Name = "btnDisqualified"
        Me.btnDisqualified.Size = New System.Drawing.Size(186, 37)
        Me.btnDisqualified.TabIndex = 33
        Me.btnDisqualified.Text = "MISS COURSE"
        Me.btnDisqualified.UseVisualStyleBackColor = False
        '
        'btnResetHistory
        '
        Me.btnResetHistory.AutoSize = True
        Me.btnResetHistory.BackColor = System.Drawing.Color.Black
        Me.btnResetHistory.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnResetHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetHistory.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnResetHistory.ForeColor = System.Drawing.Color.White
        Me.btnResetHistory.Location = New System.Drawing.Point(333, 532)
        Me.btnResetHistory.Name = "btnResetHistory"
        Me.btnResetHistory.Size = New System.Drawing.Size(100, 33)
        Me.btnResetHistory.TabIndex = 36
        Me.btnResetHistory.Text = "履歴リセット"
        Me.btnResetHistory.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(473, 263)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Label1"
        '
        'lblBestDisplay
        '
        Me.lblBestDisplay.AutoSize = True
        Me.lblBestDisplay.BackColor = System.Drawing.Color.Transparent
        Me.lblBestDisplay.Font = New System.Drawing.Font("BIZ UDゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBestDisplay.ForeColor = System.Drawing.Color.Gold
        Me.lblBestDisplay.Location = New System.Drawing.Point(356, 295)
        Me.lblBestDisplay.Name = "lblBestDisplay"
        Me.lblBestDisplay.Size = New System.Drawing.Size(250, 24)
        Me.lblBestDisplay.TabIndex = 38
        Me.lblBestDisplay.Text = "BEST TIME:  -:--.---"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.この履歴を削除ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(150, 26)
        '
        'この履歴を削除ToolStripMenuItem
        '
        Me.この履歴を削除ToolStripMenuItem.Name = "この履歴を削除ToolStripMenuItem"
        Me.この履歴を削除ToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.この履歴を削除ToolStripMenuItem.Text = "この履歴を削除"
        '
        'lblNextIndicator
        '
        Me.lblNextIndicator.AutoSize = True
        Me.lblNextIndicator.BackColor = System.Drawing.Color.Black
        Me.lblNextIndicator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNextIndicator.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNextIndicator.ForeColor = System.Drawing.Color.White
        Me.lblNextIndicator.Location = New System.Drawing.Point(13, 21)
        Me.lblNextIndicator.Name = "lblNextIndicator"
        Me.lblNextIndicator.Size = New System.Drawing.Size(471, 31)
        Me.lblNextIndicator.TabIndex = 49
        Me.lblNextIndicator.Text = "NEXT CAR ON COURSE : -:--.---"
        '
        'lblMiss
        '
        Me.lblMiss.AutoSize = True
        Me.lblMiss.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMiss.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lblMiss.ForeColor = System.Drawing.Color.White
        Me.lblMiss.Location = New System.Drawing.Point(296, 259)
        Me.lblMiss.Name = "lblMiss"
        Me.lblMiss.Size = New System.Drawing.Size(194, 29)
        Me.lblMiss.TabIndex = 54
        Me.lblMiss.Text = "MISS COURSE"
        '
        'lblFlying
        '
        Me.lblFlying.AutoSize = True
        Me.lblFlying.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFlying.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lblFlying.ForeColor = System.Drawing.Color.White
        Me.lblFlying.Location = New System.Drawing.Point(498, 259)
        Me.lblFlying.Name = "lblFlying"
        Me.lblFlying.Size = New System.Drawing.Size(108, 29)
        Me.lblFlying.TabIndex = 55
        Me.lblFlying.Text = "FLYING"
        '
        'lblZekken
        '
        Me.lblZekken.AutoSize = True
        Me.lblZekken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZekken.Font = New System.Drawing.Font("Yu Gothic UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZekken.ForeColor = System.Drawing.Color.White
        Me.lblZekken.Location = New System.Drawing.Point(6, 195)
        Me.lblZekken.Name = "lblZekken"
        Me.lblZekken.Size = New System.Drawing.Size(168, 32)
        Me.lblZekken.TabIndex = 59
        Me.lblZekken.Text = "ゴール待ち:未入力"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.txtZekken)
        Me.Panel4.Location = New System.Drawing.Point(13, 46)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(141, 143)
        Me.Panel4.TabIndex = 60
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(27, -3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 40)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "出走待ち" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ゼッケン入力"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOpenConfig
        '
        Me.btnOpenConfig.AutoSize = True
        Me.btnOpenConfig.BackColor = System.Drawing.Color.Black
        Me.btnOpenConfig.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOpenConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenConfig.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOpenConfig.ForeColor = System.Drawing.Color.White
        Me.btnOpenConfig.Location = New System.Drawing.Point(196, 571)
        Me.btnOpenConfig.Name = "btnOpenConfig"
        Me.btnOpenConfig.Size = New System.Drawing.Size(115, 33)
        Me.btnOpenConfig.TabIndex = 61
        Me.btnOpenConfig.Text = "各種設定"
        Me.btnOpenConfig.UseVisualStyleBackColor = False
        '
        'btnForm2
        '
        Me.btnForm2.AutoSize = True
        Me.btnForm2.BackColor = System.Drawing.Color.Black
        Me.btnForm2.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnForm2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnForm2.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnForm2.ForeColor = System.Drawing.Color.White
        Me.btnForm2.Location = New System.Drawing.Point(455, 571)
        Me.btnForm2.Name = "btnForm2"
        Me.btnForm2.Size = New System.Drawing.Size(160, 32)
        Me.btnForm2.TabIndex = 62
        Me.btnForm2.Text = "タイムウインドウを開く"
        Me.btnForm2.UseVisualStyleBackColor = False
        '
        'btnForm3
        '
        Me.btnForm3.AutoSize = True
        Me.btnForm3.BackColor = System.Drawing.Color.Black
        Me.btnForm3.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnForm3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnForm3.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnForm3.ForeColor = System.Drawing.Color.White
        Me.btnForm3.Location = New System.Drawing.Point(455, 532)
        Me.btnForm3.Name = "btnForm3"
        Me.btnForm3.Size = New System.Drawing.Size(160, 32)
        Me.btnForm3.TabIndex = 63
        Me.btnForm3.Text = "シグナルウインドウを開く"
        Me.btnForm3.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(10, 189)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 20)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "加算"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(64, 188)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "秒"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(119, 188)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 20)
        Me.Label5.TabIndex = 66
        Me.Label5.Text = "加算"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(177, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 20)
        Me.Label6.TabIndex = 67
        Me.Label6.Text = "秒"
        '
        'flowP1NextIcons
        '
        Me.flowP1NextIcons.BackColor = System.Drawing.Color.Black
        Me.flowP1NextIcons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flowP1NextIcons.Location = New System.Drawing.Point(438, 22)
        Me.flowP1NextIcons.Name = "flowP1NextIcons"
        Me.flowP1NextIcons.Size = New System.Drawing.Size(109, 30)
        Me.flowP1NextIcons.TabIndex = 68
        Me.flowP1NextIcons.WrapContents = False
        '
        'flowP2NextIcons
        '
        Me.flowP2NextIcons.BackColor = System.Drawing.Color.Black
        Me.flowP2NextIcons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flowP2NextIcons.Location = New System.Drawing.Point(551, 22)
        Me.flowP2NextIcons.Name = "flowP2NextIcons"
        Me.flowP2NextIcons.Size = New System.Drawing.Size(109, 30)
        Me.flowP2NextIcons.TabIndex = 69
        Me.flowP2NextIcons.WrapContents = False
        '
        'pnlNextInfo
        '
        Me.pnlNextInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlNextInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNextInfo.Controls.Add(Me.lblFoulNext)
        Me.pnlNextInfo.Controls.Add(Me.lblDQNext)
        Me.pnlNextInfo.Controls.Add(Me.Label8)
        Me.pnlNextInfo.Controls.Add(Me.Label7)
        Me.pnlNextInfo.Controls.Add(Me.lblNextIndicator)
        Me.pnlNextInfo.Controls.Add(Me.flowP1NextIcons)
        Me.pnlNextInfo.Controls.Add(Me.flowP2NextIcons)
        Me.pnlNextInfo.Location = New System.Drawing.Point(180, 195)
        Me.pnlNextInfo.Name = "pnlNextInfo"
        Me.pnlNextInfo.Size = New System.Drawing.Size(676, 58)
        Me.pnlNextInfo.TabIndex = 70
        '
        'lblFoulNext
        '
        Me.lblFoulNext.AutoSize = True
        Me.lblFoulNext.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblFoulNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFoulNext.Location = New System.Drawing.Point(265, 0)
        Me.lblFoulNext.Name = "lblFoulNext"
        Me.lblFoulNext.Size = New System.Drawing.Size(51, 17)
        Me.lblFoulNext.TabIndex = 73
        Me.lblFoulNext.Text = "FLYING"
        '
        'lblDQNext
        '
        Me.lblDQNext.AutoSize = True
        Me.lblDQNext.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblDQNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDQNext.Location = New System.Drawing.Point(168, 0)
        Me.lblDQNext.Name = "lblDQNext"
        Me.lblDQNext.Size = New System.Drawing.Size(91, 17)
        Me.lblDQNext.TabIndex = 72
        Me.lblDQNext.Text = "MISS COURSE"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(491, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 15)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "NEXT CAR PENALTY"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Yu Gothic UI Semilight", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(18, -6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 25)
        Me.Label7.TabIndex = 70
        Me.Label7.Text = "NEXT CAR INFO"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.flowP2Icons)
        Me.Panel1.Controls.Add(Me.flowP1Icons)
        Me.Panel1.Controls.Add(Me.btnP2_Cancel)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnP1_Add)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.btnP2_Add)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.btnP1_Cancel)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.numPenalty1Sec)
        Me.Panel1.Controls.Add(Me.numPenalty2Sec)
        Me.Panel1.Controls.Add(Me.btnDisqualified)
        Me.Panel1.Location = New System.Drawing.Point(621, 264)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(235, 335)
        Me.Panel1.TabIndex = 71
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Yu Gothic UI Semilight", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(42, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(146, 21)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "PENALTY CONTROL"
        '
        'btnSplit
        '
        Me.btnSplit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSplit.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnSplit.ForeColor = System.Drawing.Color.White
        Me.btnSplit.Location = New System.Drawing.Point(13, 569)
        Me.btnSplit.Name = "btnSplit"
        Me.btnSplit.Size = New System.Drawing.Size(161, 37)
        Me.btnSplit.TabIndex = 72
        Me.btnSplit.Text = "SPLIT"
        Me.btnSplit.UseCompatibleTextRendering = True
        Me.btnSplit.UseVisualStyleBackColor = True
        '
        'lblBestSplit
        '
        Me.lblBestSplit.AutoSize = True
        Me.lblBestSplit.BackColor = System.Drawing.Color.Transparent
        Me.lblBestSplit.Font = New System.Drawing.Font("BIZ UDゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBestSplit.ForeColor = System.Drawing.Color.White
        Me.lblBestSplit.Location = New System.Drawing.Point(366, 321)
        Me.lblBestSplit.Name = "lblBestSplit"
        Me.lblBestSplit.Size = New System.Drawing.Size(109, 19)
        Me.lblBestSplit.TabIndex = 73
        Me.lblBestSplit.Text = "BEST SPLIT"
        '
        'lblBestCarNo
        '
        Me.lblBestCarNo.AutoSize = True
        Me.lblBestCarNo.BackColor = System.Drawing.Color.Transparent
        Me.lblBestCarNo.Font = New System.Drawing.Font("BIZ UDゴシック", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBestCarNo.ForeColor = System.Drawing.Color.Gold
        Me.lblBestCarNo.Location = New System.Drawing.Point(312, 312)
        Me.lblBestCarNo.Name = "lblBestCarNo"
        Me.lblBestCarNo.Size = New System.Drawing.Size(46, 32)
        Me.lblBestCarNo.TabIndex = 74
        Me.lblBestCarNo.Text = "--"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("BIZ UDゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gold
        Me.Label11.Location = New System.Drawing.Point(315, 295)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "No."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImage = Global.ラップタイマー.My.Resources.Resource1.time
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblMainDisplay)
        Me.Panel2.Location = New System.Drawing.Point(160, 46)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(696, 143)
        Me.Panel2.TabIndex = 76
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Yu Gothic UI Semibold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(198, 337)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 21)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "履歴表示"
        '
        'picCurrentModeIcon
        '
        Me.picCurrentModeIcon.Location = New System.Drawing.Point(13, 295)
        Me.picCurrentModeIcon.Name = "picCurrentModeIcon"
        Me.picCurrentModeIcon.Size = New System.Drawing.Size(161, 138)
        Me.picCurrentModeIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCurrentModeIcon.TabIndex = 80
        Me.picCurrentModeIcon.TabStop = False
        '
        'lblMeasureMode
        '
        Me.lblMeasureMode.AutoSize = True
        Me.lblMeasureMode.Font = New System.Drawing.Font("Yu Gothic UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMeasureMode.ForeColor = System.Drawing.Color.White
        Me.lblMeasureMode.Location = New System.Drawing.Point(13, 264)
        Me.lblMeasureMode.Name = "lblMeasureMode"
        Me.lblMeasureMode.Size = New System.Drawing.Size(89, 25)
        Me.lblMeasureMode.TabIndex = 81
        Me.lblMeasureMode.Text = "MODE:--"
        '
        'btnModeChange
        '
        Me.btnModeChange.FlatAppearance.BorderSize = 0
        Me.btnModeChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnModeChange.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnModeChange.ForeColor = System.Drawing.Color.White
        Me.btnModeChange.Location = New System.Drawing.Point(33, 230)
        Me.btnModeChange.Name = "btnModeChange"
        Me.btnModeChange.Size = New System.Drawing.Size(94, 31)
        Me.btnModeChange.TabIndex = 82
        Me.btnModeChange.Text = "計測モード"
        Me.btnModeChange.UseVisualStyleBackColor = True
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Controls.Add(Me.Label10)
        Me.pnlTitleBar.Controls.Add(Me.btnMinimize)
        Me.pnlTitleBar.Controls.Add(Me.btnClose)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(867, 35)
        Me.pnlTitleBar.TabIndex = 83
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ラップタイマー.My.Resources.Resource1.icon
        Me.PictureBox1.Location = New System.Drawing.Point(6, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(30, 29)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Yu Gothic UI Semibold", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(41, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(143, 20)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "ジムカーナラップタイマー"
        '
        'btnMinimize
        '
        Me.btnMinimize.FlatAppearance.BorderSize = 0
        Me.btnMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimize.Font = New System.Drawing.Font("Yu Gothic UI Semibold", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnMinimize.ForeColor = System.Drawing.Color.DimGray
        Me.btnMinimize.Location = New System.Drawing.Point(791, 0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(30, 35)
        Me.btnMinimize.TabIndex = 1
        Me.btnMinimize.Text = "_"
        Me.btnMinimize.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMinimize.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Yu Gothic UI Semibold", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.DimGray
        Me.btnClose.Location = New System.Drawing.Point(827, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(30, 35)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "×"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = Global.ラップタイマー.My.Resources.Resource1.back
        Me.ClientSize = New System.Drawing.Size(867, 616)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.Controls.Add(Me.btnModeChange)
        Me.Controls.Add(Me.lblMeasureMode)
        Me.Controls.Add(Me.picCurrentModeIcon)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblBestCarNo)
        Me.Controls.Add(Me.lblBestSplit)
        Me.Controls.Add(Me.btnSplit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlNextInfo)
        Me.Controls.Add(Me.btnForm3)
        Me.Controls.Add(Me.btnForm2)
        Me.Controls.Add(Me.btnOpenConfig)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.lblZekken)
        Me.Controls.Add(Me.lblFlying)
        Me.Controls.Add(Me.lblMiss)
        Me.Controls.Add(Me.lblBestDisplay)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnResetHistory)
        Me.Controls.Add(Me.btnSaveCSV)
        Me.Controls.Add(Me.btnTentou)
        Me.Controls.Add(Me.lstHistory)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.Text = "ラップタイマー"
        CType(Me.numPenalty1Sec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPenalty2Sec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlNextInfo.ResumeLayout(False)
        Me.pnlNextInfo.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.picCurrentModeIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
