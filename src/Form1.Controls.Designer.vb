Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnStart As Button
    Friend WithEvents btnStop As Button
    Friend WithEvents txtZekken As TextBox
    Friend WithEvents btnP1_Add As Button
    Friend WithEvents btnP2_Add As Button
    Friend WithEvents btnP1_Cancel As Button
    Friend WithEvents btnP2_Cancel As Button
    Public WithEvents lblMainDisplay As Label
    Public WithEvents Timer1 As Timer
    Friend WithEvents FontDialog1 As FontDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents numPenalty1Sec As NumericUpDown
    Friend WithEvents numPenalty2Sec As NumericUpDown
    Friend WithEvents btnTentou As Button
    Public WithEvents lstHistory As ListBox
    Friend WithEvents btnSaveCSV As Button
    Friend WithEvents flowP1Icons As FlowLayoutPanel
    Friend WithEvents flowP2Icons As FlowLayoutPanel

    Friend WithEvents btnDisqualified As Button
    Friend WithEvents btnResetHistory As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblBestDisplay As Label
    Friend WithEvents FontDialog2 As FontDialog
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents この履歴を削除ToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents lblNextIndicator As Label
    Friend WithEvents lblMiss As Label
    Friend WithEvents lblFlying As Label
    Friend WithEvents lblZekken As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnOpenConfig As System.Windows.Forms.Button
    Friend WithEvents btnForm2 As System.Windows.Forms.Button
    Friend WithEvents btnForm3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents flowP1NextIcons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flowP2NextIcons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlNextInfo As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents btnSplit As Button
    Friend WithEvents lblBestSplit As Label
    Friend WithEvents lblBestCarNo As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblFoulNext As Label
    Friend WithEvents lblDQNext As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label12 As Label
    Friend WithEvents picCurrentModeIcon As PictureBox
    Friend WithEvents lblMeasureMode As Label
    Friend WithEvents btnModeChange As Button
    Friend WithEvents pnlTitleBar As Panel
End Class
