' Holds the shared state of a race-timing form: stopwatches for debounce and timing, current and
' next-race racer fields, counts, best times, display timers, a speech synthesizer, an HTTP client
' and a private font collection. Fields with a _Next suffix mirror current-race fields so that the
' next race's values can be kept apart from the running one. Native Windows calls are declared for
' window lookup at a point, in-memory font registration, message sending and mouse-capture
' release, with the message constants they need.
Imports Microsoft.VisualBasic.Logging
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' On the finalizer path disposing is False, so managed components are left alone;
            ' components stays Nothing when no designer component was added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets these controls' events be wired to handlers with Handles clauses.
    ''' </summary>
    Friend WithEvents btnMinimize As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label10 As Label

    '一回だけ実行される様にするためのフラグ
    Private isAppReady As Boolean = False

    '停止用　刺腐
    Private swChataStop As New Stopwatch
    '信号用　刺腐
    Private swChataSignal As New Stopwatch

    ''' <summary>
    ''' Public so other forms can read or replace the active configuration.
    ''' </summary>
    Public currentConfig As AppConfig
    Private currentZekken As String = ""
    Private currentZekken_Next As String = ""

    '入れ替え直後フラグ（重複履歴保存防止用）
    Private isJustSwapped As Boolean = False

    Private sw As New Stopwatch
    ''' <summary>
    ''' Both stay Nothing until a window is created, so any use must check for Nothing first.
    ''' </summary>
    Public frm2 As Form2 = Nothing
    Public frm3 As Form3 = Nothing
    ''' <summary>
    ''' MaxValue as the starting value means any real measured time compares smaller on the first
    ''' check.
    ''' </summary>
    Private bestTotalTime As TimeSpan = TimeSpan.MaxValue

    Private tempZekken As String = ""  ' 一時保存用変数
    Private isZekkenLocked As Boolean = False ' 誤操作防止フラグ

    '次レースのカウント情報用
    Private dispNextP1 As Integer = 0
    ''' <summary>
    ''' Counts shown for the upcoming race; they start at zero and are kept apart from p1Count and
    ''' p2Count.
    ''' </summary>
    Private dispNextP2 As Integer = 0

    ''' <summary>
    ''' Zero here means no reference split has been set yet.
    ''' </summary>
    Private referenceSplit As TimeSpan = TimeSpan.Zero ' ★基準となるスプリットタイム（初期値0）
    Private isNewBest As Boolean = True ' 新記録かどうかのフラグ

    Private tempSplit As TimeSpan = TimeSpan.Zero  ' 一時保存用

    Private bestSplitTimeSpan As TimeSpan = TimeSpan.Zero ' 数値比較用の内部データ

    '読み上げ準備
    Private synth As New System.Speech.Synthesis.SpeechSynthesizer

    '加速用
    Private client As New HttpClient

    '停止時間の保管兼チェック用
    Private bestTimeSpan As TimeSpan = TimeSpan.MaxValue

    'まだスタートを続けていいか（事前か本番化）
    Private isWaitingReady As Boolean = False
    Private readyWaitCount As Integer = 0 ' 待機の回数（古い待機を見分ける）
    Private isWaitingForGo As Boolean = False

    'P1,P2のカウント用
    Private p1Count As Integer = 0
    ''' <summary>
    ''' Per-player counts for the current race; their _Next copies hold the upcoming race's counts.
    ''' </summary>
    Private p2Count As Integer = 0

    'チャンピオン確定
    Private isDQ As Boolean = False

    ' 「現在」設定用のタイマーと、その指定のものだけキャプチャーする用の変数
    Private WithEvents tmrFlash As New Timer With {.Interval = 300}  ' 点滅速度(ms)
    ''' <summary>
    ''' 10000 ms is ten seconds before this timer's Tick fires once it is running.
    ''' </summary>
    Private WithEvents tmrFoulNext As New Timer With {.Interval = 10000} ' ファウル予告タイマー

    'チャタリング防止の下処理。本来は単なるタイマー釦だ。
    Private swChata As New Stopwatch

    ''' <summary>
    ''' Created with no sound source, so a file or stream must be assigned before playing.
    ''' </summary>
    Private playerPi As New System.Media.SoundPlayer
    Private playerPo As New System.Media.SoundPlayer

    'チャタリングが終わったか監視するためのタイマー
    Private WithEvents hyoujiTimer As New Timer

    '表示専用フラグ
    Private isShowingResult As Boolean = False

    '結果表示用
    Private lastFinishedTimeStr As String = ""

    ''' <summary>
    ''' Starts at zero; as a TimeSpan it can hold time to add to the stopwatch's elapsed value.
    ''' </summary>
    Private swOffset As TimeSpan = TimeSpan.Zero

    '次レース用変数たち。
    Private p1Count_Next As Integer = 0
    Private p2Count_Next As Integer = 0
    ''' <summary>
    ''' Next-race counterpart of isDQ.
    ''' </summary>
    Private isDQ_Next As Boolean = False

    ' ===================================================
    ' 共有データ用
    ' ===================================================
    Private lastResultRecord As RaceRecord = Nothing ' 表示用レース結果
    Private sw2 As New Stopwatch     '汎用ストップオッチ用（ラフや流し用）　理由はA1から始まるフリー走行の予定だったから。
    Private pfc As New Drawing.Text.PrivateFontCollection() ' ★追加：フォント管理用
    ' The font data added to pfc must stay in memory while the font is used; it is freed when the
    ' form has closed.
    Private fontPtr As IntPtr

    '自国故に持つ
    Private signalStep As Integer = 0 '自キー処理用


    '自国故に持つ
    Private WithEvents tmrSignal As New Timer With {.Interval = 1000}  ' 点滅速度(ms)

    '自国故に持つ
    Private rndWait As New Random

    'フォントの読み込み及び存在をしておく場所。主にDesigner上等ではなく、OS上に読み込ませるって奴
    ' フォントファミリー（英字とかを表示するコードの核）
    Public customFontFamily As FontFamily = Nothing

    '自国故に持つ
    Private finalDisplayString As String = "" '最終的に計算されて表示されて良いかもしれない文字列が入る予定のコンテナ変数

    '自国故に持つ
    Private isFoulStart As Boolean = False

    '次レース用、自国故に持つ
    Private isFoulStart_Next As Boolean = False

    '計測モード変更釦の中で使用。LoadConfigland強制読込ように、現在使っているコンフィグを↓の変数に入れて、前後反転した後に保管するための変数
    Private frm4 As Form4 = Nothing 'Form4のフォーム開 こん設定の為

    ''' <summary>
    ''' Declared without WithEvents, so any handlers must be attached with AddHandler.
    ''' </summary>
    Private pnlFocusAlert As Panel

    ''' <summary>
    ''' A bare file name with no folder, shared by every Form1 instance.
    ''' </summary>
    Private Shared ReadOnly FileName As String = "appconfig.xml"

    ' ===========================================
    <DllImport("user32.dll")>
    Private Shared Function WindowFromPoint(p As Point) As IntPtr
    End Function

    ' [追加] フォント登録用API（システムに一時的に入れるためのもの）
    <System.Runtime.InteropServices.DllImport("gdi32.dll")>
    Public Shared Function AddFontMemResourceEx(pbFont As IntPtr, cbFont As UInteger, pdv As IntPtr, ByRef pcFonts As UInteger) As IntPtr
    End Function
    ' ===========================================


    'タイトルバー制御
    ' -------------------------------------------------------------
    '   0. APIと定数の宣言
    ' -------------------------------------------------------------
    ' ===========================================
    '  Windows API と定数の定義
    ' ===========================================

    ' コマンド送信用API
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(hWnd As IntPtr, Msg As Integer, wParam As Integer, lParam As Integer) As Integer
    End Function

    ' ドラッグ準備用API（※ここは1つだけにします）
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    ' APIから呼ばれる定数
    Private Const WM_APPCOMMAND As Integer = &H319
    ''' <summary>
    ''' WM_SETREDRAW with wParam 0 stops a window repainting and with 1 resumes it.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB
    ''' <summary>
    ''' For WM_APPCOMMAND the command sits in the high word of lParam, so volume up is sent as
    ''' &amp;HA shifted left 16, i.e. &amp;HA0000.
    ''' </summary>
    Private Const APPCOMMAND_VOLUME_UP As Integer = &HA

    ' ドラッグ用定数
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with HT_CAPTION after ReleaseCapture makes Windows treat a
    ''' client-area press as a title-bar drag.
    ''' </summary>
    Private Const HT_CAPTION As Integer = &H2

    ''' <summary>
    ''' InitializeComponent must run first so the designer's controls exist before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
