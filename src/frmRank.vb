' Shows up to RANK_MAX ranking rows in a column, each made of a number label, a square player
' picture and a text label. The constructor builds every row once. Each time the form is shown,
' UpdateRankData fills the rows that have data from cRD and hides the rest, so the same controls
' are reused rather than rebuilt. FormFini removes the rows and disposes their picture images.
Option Explicit On
Imports System.Drawing.Imaging

Public Class frmRank

    Private Const CTRL_MGN As Integer = 3                   ' マージン幅
    Private Const CTRL_HEIGHT As Integer = 48               ' 高さ
    Private Const CTRL_NO_WIDTH As Integer = 60             ' Noの幅
    Private Const CTRL_TEXT_WIDTH As Integer = 640          ' 本文の幅

    ''' <summary>
    ''' Declared with upper bound RANK_MAX, so these arrays have RANK_MAX+1 slots. Slot 0 stays
    ''' empty because every loop runs from 1 to RANK_MAX.
    ''' </summary>
    Private lNo(clsConst.RANK_MAX) As Label                 ' No.XX表示用ラベル
    Private pbPlayer(clsConst.RANK_MAX) As PictureBox       ' プレイヤー表示用PictureBox
    Private lText(clsConst.RANK_MAX) As Label               ' 本文用ラベル

    '*******************************************************************************
    '* 機能   : コンストラクタ
    '*******************************************************************************
    Public Sub New()

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        ' コントロール初期化
        Call FormInit()

    End Sub

    '*******************************************************************************
    '* 機能   : 初期化
    '*******************************************************************************
    Private Sub FormInit()

        Try
            For i As Integer = 1 To clsConst.RANK_MAX
                ' ----------------------------------------
                ' NO.表示用
                ' ----------------------------------------
                lNo(i) = New Label
                With lNo(i)
                    .AutoSize = False
                    .BackColor = Color.Black
                    .TextAlign = ContentAlignment.MiddleRight
                    .ForeColor = Color.White
                    .Font = New Font(Me.Font.Name, 12, FontStyle.Bold)
                    .Width = CTRL_NO_WIDTH
                    .Height = CTRL_HEIGHT
                    ' Rows are stacked with a 3-pixel gap: row 1 starts at 3, row 2 at 3 + 51 =
                    ' 54, and row 3 at 105.
                    .Top = CTRL_MGN + ((i - 1) * (CTRL_HEIGHT + CTRL_MGN))
                    .Left = CTRL_MGN
                    .Text = "No." & CStr(i)
                    .Visible = True
                End With
                Me.Controls.Add(lNo(i))

                ' ----------------------------------------
                ' プレイヤー表示用
                ' ----------------------------------------
                pbPlayer(i) = New PictureBox
                With pbPlayer(i)
                    .Width = CTRL_HEIGHT            ' 絵は正方形にしたい
                    .Height = CTRL_HEIGHT
                    .Top = lNo(i).Top
                    ' This gives 3 + 60 + 3 = 66. The text label then starts at 66 + 48 + 3 = 117
                    ' and is 640 pixels wide.
                    .Left = (lNo(i).Left + lNo(i).Width + CTRL_MGN)
                    ' Each update draws the player on the row's current image and then shows a copy.
                    .Image = New Bitmap(.Width, .Height, PixelFormat.Format24bppRgb)
                    .Visible = True
                End With
                Me.Controls.Add(pbPlayer(i))

                ' ----------------------------------------
                ' 本文用
                ' ----------------------------------------
                lText(i) = New Label
                With lText(i)
                    .AutoSize = False
                    ' With a fixed width and height, long ranking text is cut off with an ellipsis
                    ' instead of growing the row.
                    .AutoEllipsis = True
                    .BackColor = Color.Black
                    .TextAlign = ContentAlignment.TopLeft
                    .ForeColor = Color.White
                    .Font = New Font(Me.Font.Name, 12, FontStyle.Bold)
                    .Width = CTRL_TEXT_WIDTH
                    .Height = lNo(i).Height
                    .Top = lNo(i).Top
                    .Left = (pbPlayer(i).Left + pbPlayer(i).Width + CTRL_MGN)
                    .Visible = True
                End With
                Me.Controls.Add(lText(i))

            Next
        Catch ex As Exception
        End Try

    End Sub

    '*******************************************************************************
    '* 機能   : コントロール終了
    '*******************************************************************************
    Private Sub FormFini()

        Try
            For i As Integer = 1 To clsConst.RANK_MAX
                ' ----------------------------------------
                ' NO.表示用
                ' ----------------------------------------
                Me.Controls.Remove(lNo(i))
                lNo(i) = Nothing

                ' ----------------------------------------
                ' プレイヤー表示用
                ' ----------------------------------------
                pbPlayer(i).Image.Dispose()
                Me.Controls.Remove(pbPlayer(i))
                pbPlayer(i) = Nothing

                ' ----------------------------------------
                ' 解放
                ' ----------------------------------------
                Me.Controls.Remove(lText(i))
                lText(i) = Nothing

            Next
        Catch ex As Exception

        End Try

    End Sub

    '*******************************************************************************
    '* 機能   : ランキング更新
    '*******************************************************************************
    Public Sub UpdateRankData()
        Dim cResult As clsResult                ' ランキングデータ
        Dim iRanks As Integer                   ' ランキング数

        Try
            ' Ranks is read once per update. Rows 1 to iRanks are filled and later rows are
            ' hidden; for example, with 3 entries, rows 4 through RANK_MAX are hidden.
            iRanks = cRD.Ranks                                      ' ランキング数

            For i As Integer = 1 To clsConst.RANK_MAX
                If i <= iRanks Then
                    cResult = cRD.GetResultData(i)                  ' データ取得

                    ' ヘッダー
                    lNo(i).Text = "No." & CStr(i)
                    lNo(i).Visible = True

                    ' プレイヤー表示
                    DrawSettingPlayer(pbPlayer(i).Image, cResult.PlayerSex, cResult.PlayerHair, cResult.PlayerCos, 0, 0, 0, 0)
                    ' 描画済みの画像へ後から描いても Mono では表示が変わらないため、複製を表示し、元の画像は解放する
                    Dim imgDrawn As Image = pbPlayer(i).Image
                    ' The copy must be made and assigned before the original is disposed, so the
                    ' PictureBox never holds a disposed image. Each update therefore leaves
                    ' exactly one live bitmap per row.
                    pbPlayer(i).Image = New Bitmap(imgDrawn)
                    imgDrawn.Dispose()
                    pbPlayer(i).Visible = True

                    ' テキスト
                    lText(i).Text = Format(cResult.CommitDate, "yyyy/MM/dd HH:mm:ss") & " " & cResult.PlayerName & ":" & cResult.Comment & " " & RES_(clsConst.RES_NO.SCORE) & cResult.Score
                    lText(i).Visible = True

                Else
                    ' These rows are hidden rather than removed, so a later update with more
                    ' rankings can show them again.
                    lNo(i).Visible = False
                    pbPlayer(i).Visible = False
                    lText(i).Visible = False
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

    Private Sub frmRank_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' This runs on every Shown event, so the rows reflect cRD as it stands each time the form
        ' appears.
        Call UpdateRankData()                       ' ランキングデータ設定
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


End Class
