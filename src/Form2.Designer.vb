<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form2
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
        Me.picCanvas = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.最大化戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ウィンドウを閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picCanvas
        '
        Me.picCanvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCanvas.Location = New System.Drawing.Point(0, 0)
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.Size = New System.Drawing.Size(810, 481)
        Me.picCanvas.TabIndex = 0
        Me.picCanvas.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.最大化戻すToolStripMenuItem, Me.ウィンドウを閉じるToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(156, 48)
        '
        '最大化戻すToolStripMenuItem
        '
        Me.最大化戻すToolStripMenuItem.Name = "最大化戻すToolStripMenuItem"
        Me.最大化戻すToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.最大化戻すToolStripMenuItem.Text = "最大化/戻す"
        '
        'ウィンドウを閉じるToolStripMenuItem
        '
        Me.ウィンドウを閉じるToolStripMenuItem.Name = "ウィンドウを閉じるToolStripMenuItem"
        Me.ウィンドウを閉じるToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ウィンドウを閉じるToolStripMenuItem.Text = "ウィンドウを閉じる"
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(810, 481)
        Me.Controls.Add(Me.picCanvas)
        Me.Name = "Form2"
        Me.Text = "Form2"
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picCanvas As PictureBox
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 最大化戻すToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ウィンドウを閉じるToolStripMenuItem As ToolStripMenuItem
End Class
