' Acts as a settings form whose controls act on its owning Form1: the window buttons forward their
' clicks to the owner's handlers, and the font buttons edit the owner's currentConfig. Each font
' button opens a FontDialog and then a ColorDialog. Only when both are confirmed are name, size,
' style and ARGB color written into the config and previewed on a phrase text box. The Owner must
' be a Form1 before any of these handlers run. The checkbox handlers restyle their box as a flat
' black toggle whose image reflects its checked state.
Imports System.ComponentModel

Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DirectCast throws InvalidCastException if Owner is a different form type, and the call fails
    ''' with NullReferenceException when Owner is Nothing.
    ''' </summary>
    Public Sub btnOpenForm2_Click(sender As Object, e As EventArgs) Handles btnOpenForm2.Click
        DirectCast(Owner, Form1).btnOpenForm2_Click(sender, e)
    End Sub

    Private Sub btnMaximizeForm2_Click(sender As Object, e As EventArgs) Handles btnMaximizeForm2.Click
        DirectCast(Owner, Form1).btnMaximizeForm2_Click(sender, e)
    End Sub


    Private Sub btnCloseForm2_Click(sender As Object, e As EventArgs) Handles btnCloseForm2.Click
        DirectCast(Owner, Form1).btnCloseForm2_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The Form3 buttons, like the Form2 ones above, keep no state here; all window handling lives
    ''' in the owner's methods.
    ''' </summary>
    Public Sub btnOpenForm3_Click(sender As Object, e As EventArgs) Handles btnOpenForm3.Click
        DirectCast(Owner, Form1).btnOpenForm3_Click(sender, e)
    End Sub

    Private Sub btnMaximizeForm3_Click(sender As Object, e As EventArgs) Handles btnMaximizeForm3.Click
        DirectCast(Owner, Form1).btnMaximizeForm3_Click(sender, e)
    End Sub

    Private Sub btnCloseForm3_Click(sender As Object, e As EventArgs) Handles btnCloseForm3.Click
        DirectCast(Owner, Form1).btnCloseForm3_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Hidden serialization stops the designer from writing this value into generated
    ''' initialization code, so it is only set at runtime.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property InitialTabIndex As Integer
        Get
            Return _initialTabIndex
        End Get
        Set(value As Integer)
            _initialTabIndex = value
        End Set
    End Property

    'フォントの設定

    Private Sub btnChangeEffectFont_Click(sender As Object, e As EventArgs) Handles btnChangeEffectFont.Click
        Dim form1 = DirectCast(Owner, Form1)
        Using fd As New FontDialog()
            fd.ShowColor = False
            fd.ShowEffects = False
            ' Seeds the dialog with the stored font so the user starts from the current settings;
            ' stored size and style are passed straight to the Font constructor.
            fd.Font = New Font(form1.currentConfig.EffectFontName, form1.currentConfig.EffectFontSize, form1.currentConfig.EffectFontStyle)
            ' Cancelling either the font dialog or the following color dialog leaves both the
            ' config and the preview untouched.
            If fd.ShowDialog() = DialogResult.OK Then
                '選択されたフォント情報を取得
                Using cd As New ColorDialog()
                    ' Colors are kept as ARGB integers; FromArgb here and ToArgb below convert
                    ' between the stored value and Color.
                    cd.Color = Color.FromArgb(form1.currentConfig.EffectFontColor)
                    cd.AnyColor = True
                    cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        '選択されたFont情報を取得
                        With form1.currentConfig
                            ' Only the family name is stored, not the Font object, so the config
                            ' keeps plain values.
                            .EffectFontName = fd.Font.FontFamily.Name
                            .EffectFontSize = fd.Font.Size
                            .EffectFontStyle = fd.Font.Style
                            .EffectFontColor = cd.Color.ToArgb
                            ' The preview uses a fixed 12 point size whatever size was chosen:
                            ' picking 36 pt stores 36 in the config but the text box still shows
                            ' 12 pt.
                            txtBestPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                            txtBestPhrase.ForeColor = cd.Color
                        End With
                    End If
                End Using
            End If
        End Using
        ' Runs on every path, including when a dialog was cancelled.
        ResetButtonStyle(CType(sender, Button))
    End Sub

    Private Sub btnChangeDQFont_Click(sender As Object, e As EventArgs) Handles btnChangeDQFont.Click
        Dim form1 = DirectCast(Owner, Form1)
        'フォントを設定する
        Using fd As New FontDialog()
            fd.ShowColor = False
            fd.ShowEffects = False
            fd.Font = New Font(form1.currentConfig.DQFontName, form1.currentConfig.DQFontSize, form1.currentConfig.DQFontStyle)

            If fd.ShowDialog() = DialogResult.OK Then
                Using cd As New ColorDialog()
                    cd.Color = Color.FromArgb(form1.currentConfig.DQFontColor)
                    cd.AnyColor = True
                    cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        'Fontダイアログで選択された情報を取得する
                        With form1.currentConfig
                            .DQFontName = fd.Font.FontFamily.Name
                            .DQFontSize = fd.Font.Size
                            .DQFontStyle = fd.Font.Style
                            .DQFontColor = cd.Color.ToArgb
                            txtDQPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                            txtDQPhrase.ForeColor = cd.Color
                        End With
                    End If
                End Using
            End If
        End Using
        ResetButtonStyle(CType(sender, Button))
    End Sub

    Private Sub btnChangeFlyingFont_Click(sender As Object, e As EventArgs) Handles btnChangeFlyingFont.Click
        Dim form1 = DirectCast(Owner, Form1)


        Using fd As New FontDialog()
            fd.ShowColor = False
            fd.ShowEffects = False
            fd.Font = New Font(form1.currentConfig.FlyingFontName, form1.currentConfig.FlyingFontSize, form1.currentConfig.FlyingFontStyle)
            If fd.ShowDialog() = DialogResult.OK Then
                Using cd As New ColorDialog()
                    ' Only the flying-phrase dialog loads and saves the custom color palette; when
                    ' none is saved, the dialog keeps its own default palette.
                    If form1.currentConfig.CustomColors IsNot Nothing Then cd.CustomColors = form1.currentConfig.CustomColors
                    cd.Color = Color.FromArgb(form1.currentConfig.FlyingFontColor)
                    cd.AnyColor = True
                    cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        'Fontダイアログで選択された情報を取得する
                        With form1.currentConfig
                            .FlyingFontName = fd.Font.FontFamily.Name
                            .FlyingFontSize = fd.Font.Size
                            .FlyingFontStyle = fd.Font.Style
                            .FlyingFontColor = cd.Color.ToArgb
                            ' The palette is saved only after the color dialog is confirmed, so it
                            ' persists for the next time this dialog opens.
                            .CustomColors = cd.CustomColors
                            txtFlyingPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                            txtFlyingPhrase.ForeColor = cd.Color
                        End With
                    End If
                End Using
            End If
        End Using
        ResetButtonStyle(CType(sender, Button))
    End Sub


    ''' <summary>
    ''' Turns a checkbox into a button-style toggle with white text on black in every mouse state,
    ''' with the on or off image to the right of the text.
    ''' </summary>
    Private Sub UpdateCheckBoxImage(chk As CheckBox)
        ' テキストの右側に画像を配置
        chk.Appearance = Appearance.Button
        chk.FlatStyle = FlatStyle.Flat
        chk.FlatAppearance.BorderSize = 0
        chk.TextAlign = ContentAlignment.MiddleLeft
        chk.ImageAlign = ContentAlignment.MiddleRight
        chk.TextImageRelation = TextImageRelation.TextBeforeImage

        ' 文字色と背景色の統一
        chk.ForeColor = Color.White
        chk.BackColor = Color.Black
        chk.FlatAppearance.CheckedBackColor = Color.Black
        chk.FlatAppearance.MouseDownBackColor = Color.Black
        chk.FlatAppearance.MouseOverBackColor = Color.Black
        Try
            Dim image As Image
            If chk.Checked Then
                image = My.Resources.Resource1._on
            Else
                image = My.Resources.Resource1.off
            End If

            ' The resource image is copied into a new Bitmap, and that copy is what gets made
            ' transparent and assigned to the control.
            Dim bmp As New Bitmap(image)
            image.Dispose()
            ' Black pixels become transparent so the image blends into the black background set
            ' above.
            bmp.MakeTransparent(Color.Black)

            ' The previous image is disposed only after the new one is assigned, so the control
            ' never displays a disposed image.
            Dim oldImage As Image = chk.Image
            chk.Image = bmp
            If oldImage IsNot Nothing Then oldImage.Dispose()

        Catch
            If chk.Checked Then
                chk.Image = My.Resources.Resource1._on
            Else
                chk.Image = My.Resources.Resource1.off
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each CheckedChanged handler refreshes the toggle image so it matches the new checked state.
    ''' </summary>
    Private Sub chkSEEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkSEEnabled.CheckedChanged
        UpdateCheckBoxImage(chkSEEnabled)
    End Sub
    Private Sub chkShowAlways_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAlways.CheckedChanged
        UpdateCheckBoxImage(chkShowAlways)
    End Sub

    Private Sub chkBestPhrase_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkBestPhrase.CheckedChanged
        UpdateCheckBoxImage(chkBestPhrase)
    End Sub


End Class
