' Stores the user's settings (key bindings, display and speech options, phrases, fonts, course
' image and custom colors) and keeps them as UTF-8 XML via XmlSerializer. Load returns the stored
' instance, or a new instance with the field defaults when the file is missing or cannot be read.
' Save writes every public field back over the file. On load, XmlSerializer builds the object with
' its parameterless constructor before assigning values, so elements absent from the file keep the
' defaults below.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
<Serializable>
Public Class AppConfig
    Public StartKey As Keys = Keys.Space
    Public StopKey As Keys = Keys.Z
    Public TentouKey As Keys = Keys.Enter
    Public DQKey As Keys = Keys.M
    Public P1AddKey As Keys = Keys.Q
    Public P1CancelKey As Keys = Keys.A
    Public P2AddKey As Keys = Keys.W
    Public P2CancelKey As Keys = Keys.S
    Public SplitKey As Keys = Keys.X        'スプリット

    Public ShowRealTime As Boolean = True
    Public IsBestPhraseEnabled As Boolean = True
    Public SEEnabled As Boolean = True
    Public ShowOnStopOnly As Boolean = True
    Public SpeakMode As Integer = 1
    Public DisplayTimeSec As Decimal = 10

    Public ChataTimeSec As Decimal = 10
    ''' <summary>
    ''' Modes 0 and 2 make the signal button in Form1 refuse to start unless the signal window is
    ''' open.
    ''' </summary>
    Public MeasureModeIndex As Integer = 0      '0:普通ライン計測, 1:シグナル点灯(メインで計測開始, サブで停止), 2:両方

    Public DisplayPhrase As String = "ベストレコード!"
    Public SpeakPhrase As String = "只今のタイムは、"
    Public DQPhrase As String = "ミスコース"
    Public FlyingPhrase As String = "フライング"
    Public EffectFontName As String = "MS UI Gothic"   '効果タイム
    Public EffectFontSize As Single = 12
    Public EffectFontStyle As FontStyle = FontStyle.Bold
    ''' <summary>
    ''' Colors are kept as ARGB integers so they serialize as plain numbers; rebuild them with
    ''' Color.FromArgb.
    ''' </summary>
    Public EffectFontColor As Integer = System.Drawing.Color.Pink.ToArgb
    Public UseBestSettingForDQ As Boolean = False
    Public DQFontName As String = "MS UI Gothic"       '失格
    Public DQFontSize As Single = 24
    Public DQFontStyle As FontStyle = FontStyle.Bold
    Public DQFontColor As Integer = System.Drawing.Color.Red.ToArgb
    Public FlyingFontName As String = "MS UI Gothic"   'フライング
    Public FlyingFontSize As Single = 24
    Public FlyingFontStyle As FontStyle = FontStyle.Bold
    Public FlyingFontColor As Integer = System.Drawing.Color.OrangeRed.ToArgb


    Public CourseImagePath As String = ""   'コース画像のパス
    Public InvertCourseImage As Boolean = False '反転 チェック

    ''' <summary>
    ''' Declares 16 elements, indices 0 through 15.
    ''' </summary>
    Public CustomColors(15) As Integer '色選択ダイアログのボックス色を記録する

    ''' <summary>
    ''' The name is relative, so the file is read and written in the current working directory.
    ''' </summary>
    <XmlIgnore()>
    Private Shared ReadOnly FileName As String = "appconfig.xml"

    Public Sub Save()
        Try
            Dim xs As New XmlSerializer(GetType(AppConfig))
            ' Passing False for append makes each save replace the whole file.
            Using sw As New StreamWriter(FileName, False, Encoding.UTF8)
                xs.Serialize(sw, Me)
            End Using
        Catch ex As Exception
            ' On failure the settings stay only in memory, and the message box reports the
            ' exception text.
            MessageBox.Show("設定の保存に失敗しました: " & ex.Message)
        End Try
    End Sub

    Public Shared Function Load() As AppConfig
        Try
            If File.Exists(FileName) Then
                Dim xs As New XmlSerializer(GetType(AppConfig))
                Using sr As New StreamReader(FileName, Encoding.UTF8)
                    ' Returning inside Using still disposes the reader.
                    Return CType(xs.Deserialize(sr), AppConfig)
                End Using
            End If
        Catch ex As Exception
            ' A read failure is written only to the console, so a corrupt file quietly falls
            ' through to the defaults below and is replaced on the next Save.
            Console.WriteLine("設定の読み込み失敗: " & ex.Message)
        End Try
        Return New AppConfig
    End Function
End Class
