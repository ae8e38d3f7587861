<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picBackground = New System.Windows.Forms.PictureBox()
        Me.pnlRed0 = New System.Windows.Forms.Panel()
        Me.pnlRed1 = New System.Windows.Forms.Panel()
        Me.pnlRed2 = New System.Windows.Forms.Panel()
        Me.lblReady = New System.Windows.Forms.Label()
        Me.lblFoul = New System.Windows.Forms.Label()
        Me.tmrGo = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'picBackground
        '
        Me.picBackground.BackColor = System.Drawing.Color.Black
        Me.picBackground.Controls.Add(Me.pnlRed0)
        Me.picBackground.Controls.Add(Me.pnlRed1)
        Me.picBackground.Controls.Add(Me.pnlRed2)
        Me.picBackground.Controls.Add(Me.lblReady)
        Me.picBackground.Controls.Add(Me.lblFoul)
        Me.picBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBackground.Location = New System.Drawing.Point(0, 0)
        Me.picBackground.Name = "picBackground"
        Me.picBackground.Size = New System.Drawing.Size(800, 450)
        Me.picBackground.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBackground.TabIndex = 0
        Me.picBackground.TabStop = False
        '
        'pnlRed0
        '
        Me.pnlRed0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlRed0.Location = New System.Drawing.Point(130, 90)
        Me.pnlRed0.Name = "pnlRed0"
        Me.pnlRed0.Size = New System.Drawing.Size(160, 160)
        Me.pnlRed0.TabIndex = 0
        '
        'pnlRed1
        '
        Me.pnlRed1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlRed1.Location = New System.Drawing.Point(320, 90)
        Me.pnlRed1.Name = "pnlRed1"
        Me.pnlRed1.Size = New System.Drawing.Size(160, 160)
        Me.pnlRed1.TabIndex = 1
        '
        'pnlRed2
        '
        Me.pnlRed2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlRed2.Location = New System.Drawing.Point(510, 90)
        Me.pnlRed2.Name = "pnlRed2"
        Me.pnlRed2.Size = New System.Drawing.Size(160, 160)
        Me.pnlRed2.TabIndex = 2
        '
        'lblReady
        '
        Me.lblReady.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblReady.BackColor = System.Drawing.Color.Black
        Me.lblReady.Font = New System.Drawing.Font("Yu Gothic UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.lblReady.ForeColor = System.Drawing.Color.Yellow
        Me.lblReady.Location = New System.Drawing.Point(130, 280)
        Me.lblReady.Name = "lblReady"
        Me.lblReady.Size = New System.Drawing.Size(540, 80)
        Me.lblReady.TabIndex = 3
        Me.lblReady.Text = "READY"
        Me.lblReady.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblReady.Visible = False
        '
        'lblFoul
        '
        Me.lblFoul.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFoul.BackColor = System.Drawing.Color.Black
        Me.lblFoul.Font = New System.Drawing.Font("Yu Gothic UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.lblFoul.ForeColor = System.Drawing.Color.Red
        Me.lblFoul.Location = New System.Drawing.Point(130, 280)
        Me.lblFoul.Name = "lblFoul"
        Me.lblFoul.Size = New System.Drawing.Size(540, 80)
        Me.lblFoul.TabIndex = 4
        Me.lblFoul.Text = "FLYING"
        Me.lblFoul.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFoul.Visible = False
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.picBackground)
        Me.Name = "Form3"
        Me.Text = "シグナルウインドウ"
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend picBackground As PictureBox
    Friend WithEvents pnlRed0 As Panel
    Friend WithEvents pnlRed1 As Panel
    Friend WithEvents pnlRed2 As Panel
    Friend WithEvents lblReady As Label
    Friend WithEvents lblFoul As Label
    Friend WithEvents tmrGo As Timer
End Class
