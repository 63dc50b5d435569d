' Applies the option choices when the window closes, by any route. The map checkbox sets the
' shared map mode, and the BGM spinner decides whether the main form's player plays or stops.
Option Explicit On
Imports WMPLib

Public Class frmOption

    Public Sub New()

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmOption_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ===== マップ表示関連
        ' マップ表示：なし
        If cbMapDisplay.Checked = False Then
            eMapMode = MAP_MODE.NONE
        Else
            ' マップ表示：あり
            eMapMode = MAP_MODE.HALF
        End If

        ' ===== BGM関連
        ' 5段階で100/80/60/40/20%と出力
        If nudBGMVol.Value > 0 Then
            ' The volume comes from the saved BGMVolume setting times the main form's unit, not
            ' from the spinner; the spinner only chooses play or stop.
            frmMain.mpMain.settings.volume = CInt(My.Settings.BGMVolume * frmMain.BGM_VOLUME_UNIT)
            ' 再生中でないときは再生
            frmMain.mpMain.controls.play()
        Else
            ' 停止
            frmMain.mpMain.controls.stop()
        End If


    End Sub
End Class
