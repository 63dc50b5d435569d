' Settings form for the player's look, the pet's figure and the language. The constructor fills
' the combo boxes from the numeric up-downs and the costume arrays, creates the preview bitmaps
' and lists the language files. Each selection change redraws a preview through DrawSettingPlayer
' or DrawSettingPet. Close copies the chosen indexes back into the numeric up-downs. It first asks
' for confirmation if the language differs from the one recorded when the form was shown.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class frmSetting
    '設定フォームのコード
    Private gPlayer, gPet As Graphics
    ''' <summary>
    ''' Baseline language, recorded in Shown and compared in btnClose_Click.
    ''' </summary>
    Private strLastLangage As String

    '閉じる
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' If the user cancels, Exit Sub leaves the form open and writes nothing back, so the
        ' up-downs keep their old values.
        If cbLanguage.Text <> strLastLangage Then
            Select Case MessageBox.Show(MSG_(clsConst.MSG_NO.LANGAGE_CHANGE), clsConst.APP_TITLE, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Case Windows.Forms.DialogResult.OK
                    DeleteSavefile()
                    ' The choice is stored here, whether it was picked with the mouse or the keyboard.
                    My.Settings.LanguageName = cbLanguage.Text
                Case Else
                    Exit Sub
            End Select
        End If
        ' The selections are copied back only after the language check has passed.
        nudPlayerSex.Value = cbSex.SelectedIndex
        nudPlayerHair.Value = cbHairstyle.SelectedIndex
        nudPlayerCos.Value = cbCostume.SelectedIndex
        nudPetFigure.Value = cbPetFigure.SelectedIndex
        Me.Close()
    End Sub

    '性別設定
    Private Sub cbSex_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSex.SelectedIndexChanged
        Try
            With pbPlayer
                ' The four trailing zeros are fixed drawing arguments. Setting SelectedIndex in
                ' the constructor fires this handler before the bitmap exists, so .Image is still
                ' Nothing then. The Try swallows any failure, and Shown redraws afterwards.
                DrawSettingPlayer(.Image, cbSex.SelectedIndex, cbHairstyle.SelectedIndex, cbCostume.SelectedIndex, 0, 0, 0, 0)
            End With
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    '髪型
    Private Sub cbHairstyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbHairstyle.SelectedIndexChanged
        Try
            With pbPlayer
                DrawSettingPlayer(.Image, cbSex.SelectedIndex, cbHairstyle.SelectedIndex, cbCostume.SelectedIndex, 0, 0, 0, 0)
            End With
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    '衣装
    Private Sub cbCostume_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCostume.SelectedIndexChanged
        Try
            With pbPlayer
                DrawSettingPlayer(.Image, cbSex.SelectedIndex, cbHairstyle.SelectedIndex, cbCostume.SelectedIndex, 0, 0, 0, 0)
            End With
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    'ペット選択
    Private Sub cbPetFigure_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbPetFigure.SelectedIndexChanged
        Try
            With pbPet
                ' CByte fails on a SelectedIndex of -1 (nothing selected). The exception is
                ' caught, so the preview is not redrawn.
                DrawSettingPet(.Image, CByte(cbPetFigure.SelectedIndex))
            End With
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    '初期設定
    Private Sub frmSetting_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'pb描画
        With pbPlayer
            ' Redraws now that the constructor has created both bitmaps.
            DrawSettingPlayer(.Image, cbSex.SelectedIndex, cbHairstyle.SelectedIndex, cbCostume.SelectedIndex, 0, 0, 0, 0)
        End With
        With pbPet
            DrawSettingPet(.Image, CByte(cbPetFigure.SelectedIndex))
        End With

        ' Read here, after the form is shown, so that the close check compares against what was
        ' displayed.
        strLastLangage = cbLanguage.Text
    End Sub

    '言語
    Private Sub cbLanguage_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLanguage.SelectionChangeCommitted
        ' SelectionChangeCommitted fires only on a user choice, not when code sets the selection.
        MsgBox(clsConst.RESTART_MESSAGE)
    End Sub

    'コンストラクタ
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        With cbSex
            .Items.Clear()
            .Items.Add("male")
            .Items.Add("female")
            .SelectedIndex = nudPlayerSex.Value
        End With

        With cbHairstyle
            .Items.Clear()
            ' UBound gives the last index, so the list has one entry per element with 1-based
            ' labels: three elements give Patan1 to Patan3.
            For i As Integer = 0 To UBound(ctMHair)
                .Items.Add("Patan" & i + 1)
            Next i
            .SelectedIndex = nudPlayerHair.Value
        End With

        With cbCostume
            .Items.Clear()
            For i As Integer = 0 To UBound(ctMCostume)
                .Items.Add("Patan" & i + 1)
            Next i
            .SelectedIndex = nudPlayerCos.Value
        End With

        With cbPetFigure
            .Items.Clear()
            For i As Integer = 0 To UBound(ctPet)
                .Items.Add("Patan" & i + 1)
            Next i
            .SelectedIndex = nudPetFigure.Value
        End With


        ' Each bitmap is 24-bit and sized to its picture box, so the drawing routines cover the
        ' whole box.
        pbPlayer.Image = New Bitmap(pbPlayer.Width, pbPlayer.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        pbPet.Image = New Bitmap(pbPet.Width, pbPet.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        '言語設定
        Dim strFiles() As String = Directory.GetFiles(Application.StartupPath & "\language", "*.dat") '読み込み
        For Each strFile As String In strFiles
            ' Each .dat file's name without extension becomes a language choice; for example,
            ' English.dat appears as English.
            cbLanguage.Items.Add(System.IO.Path.GetFileNameWithoutExtension(strFile))
        Next

    End Sub
    'デストラクタ
    Protected Overrides Sub Finalize()
        ' Errors during disposal are ignored so that the base Finalize still runs.
        Try
            pbPlayer.Image.Dispose()
            pbPet.Image.Dispose()
        Catch ex As Exception

        End Try
        MyBase.Finalize()
    End Sub

    Private Sub btnKeyConfig_Click(sender As System.Object, e As System.EventArgs) Handles btnKeyConfig.Click
        ' Opens the key configuration as a modal dialog over this form.
        frmKeyConfig.ShowDialog()
    End Sub
End Class
