' A Windows Forms dialog declared as a designer-generated partial class, holding its labels, text
' boxes, check boxes, picture boxes, a tab page and buttons as WithEvents fields so handlers can
' attach to them. It also keeps loading and image state, public font settings that other code can
' read or set, and the tab to show at startup. Two user32 functions and two message constants are
' imported for native window messaging. The constructor builds the controls, and Dispose releases
' the component container before the base form.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label9 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents txtSplit As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents chkBestPhrase As CheckBox
    Friend WithEvents Label19 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents chkMode3 As CheckBox
    Friend WithEvents chkMode2 As CheckBox
    Friend WithEvents chkMode1 As CheckBox
    Friend WithEvents chkMode0 As CheckBox
    Friend WithEvents picModeDescription As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label26 As Label
    Friend WithEvents btnClose2 As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Label27 As Label
    Friend WithEvents PictureBox3 As PictureBox

    Private _isLoading As Boolean = True
    ' 画像関連
    Dim originalImage As Image = Nothing
    Private _lastSelectedPath As String = "" ' 前回選択して確定した画像のパス

    ' 同期用
    Public EffectFontName As String
    Public EffectFontSize As Single
    Public EffectFontStyle As FontStyle
    Public EffectFontColor As Integer

    ' 初期表示用: 開かれる時に表示すべきタブのインデックス
    Private _initialTabIndex As Integer = 0

    ''' <summary>
    ''' In Win32, WM_NCLBUTTONDOWN is a left-button press in the non-client area, and HT_CAPTION is
    ''' the hit-test code for the title bar.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = &H2

    ''' <summary>
    ''' ReleaseCapture frees the mouse capture held by a window on the current thread.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' InitializeComponent must run first so that every WithEvents control exists before any
    ''' handler touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose, not from the finalizer, and
            ' it stays Nothing when no container components were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
