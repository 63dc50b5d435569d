Imports prjDungeon.clsConst

''' <summary>
''' The form only fills its captions from the message tables, so InitStatic must have run first;
''' otherwise MSG_ is Nothing and indexing it throws.
''' </summary>
Public Class frmTwId

    '*******************************************************************************
    '* 機能   : ロード
    '*******************************************************************************
    Private Sub frmTwId_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 初期化 (ID・パスワード・チェックは呼び出し側 frmResult が閉じた後に読む)
        Me.Text = MSG_(MSG_NO.TW_AC_TITLE)
        ' The checkbox and its sub-label use the TW_AC_CHECK and TW_AC_CHECK_SUB entries, so a
        ' language file line for MSG_ at those indexes retitles them like any other message.
        Me.cbNotSaveAt.Text = MSG_(MSG_NO.TW_AC_CHECK)
        Me.lCheckSub.Text = MSG_(MSG_NO.TW_AC_CHECK_SUB)
    End Sub

End Class
