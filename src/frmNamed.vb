''' <summary>
''' Collects a name typed into the text box and keeps at most its first 20 characters once OK is
''' clicked, and the caller reads the result through NewText and checks it with IsValid. Load clears
''' both the box and the stored string, so each showing starts empty. If OK is never clicked,
''' NewText stays empty and IsValid reports False.
''' </summary>
Public Class frmNamed

    Private strText As String = ""             'TextBoxの値

    '*******************************************************************************
    '* 機能   : TextBoxの値取得プロパティー
    '*******************************************************************************
    Public ReadOnly Property NewText() As String
        Get
            Return strText
        End Get
    End Property

    '*******************************************************************************
    '* 機能   : 妥当性
    '*******************************************************************************
    Public ReadOnly Property IsValid() As Boolean
        Get
            Dim bRet As Boolean = True

            ' A length can't be negative, so this is simply the empty case. A single space still
            ' counts as valid.
            If strText.Length <= 0 Then
                bRet = False
            Else : bRet = True
            End If

            Return bRet
        End Get
    End Property

    '*******************************************************************************
    '* 機能   : ロード
    '*******************************************************************************
    Private Sub frmNamed_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 初期化
        Me.Text = FORM_(0)
        Me.txbName.Clear()      ' テキストボックスをからにする
        Me.strText = ""         ' 文字列をからにする
    End Sub

    '*******************************************************************************
    '* 機能   : OK
    '*******************************************************************************
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' テキスト表示
        If txbName.Text.Length > 20 Then
            ' Example: a 25-character entry keeps characters 0 to 19, so NewText returns 20
            ' characters. An entry of exactly 20 takes the Else branch unchanged.
            strText = Me.txbName.Text.Substring(0, 20)
        Else
            strText = Me.txbName.Text
        End If
    End Sub

End Class
