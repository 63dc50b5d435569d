''' <summary>
''' Shows one stored game result and lets the player post a message about it through the shared
''' cTwitter object. The caller assigns GameResult and Hint before showing the form, because the
''' Shown handler builds every label from those values. btnAuth clears and then re-creates the
''' access tokens. btnSend posts the text box contents and, on success, marks the result as sent and
''' sets the flag that IsChanged reports. After that, SetControlEnable locks the posting controls,
''' so a result is posted at most once through this form.
''' </summary>
Public Class frmResult
    Dim cResult As clsResult
    Dim bChange As Boolean
    Dim bHint As Boolean
    '珍しくグローバル
    Dim sMsg As String

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        cResult = New clsResult
        ' A blank 24-bit canvas the size of the picture box; DisplayResult draws the player onto
        ' whatever image the box currently holds.
        pbPlayer.Image = New Bitmap(pbPlayer.Width, pbPlayer.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
    End Sub
    Public Property GameResult() As clsResult
        Get
            Return cResult
        End Get
        Set(ByVal value As clsResult)
            ' The incoming object is copied into the form's own cResult, so the getter returns the
            ' form's instance rather than value; loading a result also clears the changed flag.
            value.CopyTo(cResult)
            bChange = False
        End Set
    End Property
    Public ReadOnly Property IsChanged() As Boolean
        Get
            Return bChange
        End Get
    End Property
    Public WriteOnly Property Hint() As Boolean
        Set(ByVal value As Boolean)
            bHint = value
        End Set
    End Property

    Private Sub frmResult_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The authed label depends only on whether an access token is already present, not on
        ' checking it with the service.
        lAuthState.Text = MSG_(clsConst.MSG_NO.TW_AUTH_STATE)
        If cTwitter.AccessToken.Length > 0 Then
            lAuthed.Text = MSG_(clsConst.MSG_NO.TW_AUTHED)
        Else
            lAuthed.Text = MSG_(clsConst.MSG_NO.TW_NOT_AUTH)
        End If
        btnAuth.Text = MSG_(clsConst.MSG_NO.TW_AUTH_BUTTON)
        lAddComment.Text = MSG_(clsConst.MSG_NO.TW_ADD_COMMENT)
        tbAddComment.MaxLength = clsTwitterLib.TWITTER_MSG_MAX
        ' Runs after the labels are set, so it sees the bHint value assigned before the form was
        ' shown.
        DisplayResult()
    End Sub
    Private Sub DisplayResult()
        Try
            'Player画像描画
            With pbPlayer
                Dim imgDrawn As Bitmap = .Image
                DrawSettingPlayer(imgDrawn, cResult.PlayerSex, cResult.PlayerHair, cResult.PlayerCos, 0, 0, 0, 0)
                ' 表示中の画像へ描いても Mono では表示が変わらないため、複製を表示し、元の画像は解放する
                .Image = New Bitmap(imgDrawn)
                ' After this, .Image is the copy, so a later DisplayResult draws onto that copy
                ' and disposes it in turn.
                imgDrawn.Dispose()
            End With
            lDate.Text = Format(cResult.CommitDate, "yyyy/MM/dd HH:mm:ss")
            lName.Text = STS_(clsConst.STS_NO.NAME) & ":" & cResult.PlayerName
            lLevel.Text = STS_(clsConst.STS_NO.LEVEL) & ":" & CStr(cResult.Level)
            lHp.Text = STS_(clsConst.STS_NO.HP) & ":" & CStr(cResult.HpMax)
            lStr.Text = STS_(clsConst.STS_NO.STRENGTH) & ":" & CStr(cResult.StrMax)
            lScore.Text = RES_(clsConst.RES_NO.SCORE) & CStr(cResult.Score)
            lComment.Text = cResult.Comment
            If bHint Then
                lHint.Text = HINT_(cCommon.ShakeDice(UBound(HINT_)))
            Else
                lHint.Text = ""
            End If

            lbItem.Items.Clear()
            For Each itm As clsItem In cResult.Item
                lbItem.Items.Add(itm.DisplayName)
            Next

            ' The roll can exceed the last TWITT_ index, and such rolls fall back to entry 0; for
            ' example, with three entries (UBound 2) the dice gets 5, and any result of 3 or more
            ' becomes 0.
            Dim iDice As Integer = cCommon.ShakeDice(UBound(TWITT_) + 3)
            '1/2でどれかに
            If iDice > UBound(TWITT_) Then
                iDice = 0
            End If
            'どれかにヒモをつけてポストする
            sMsg = cResult.PlayerName & TWITT_(iDice) & ">"
            ' Setting Text raises TextChanged, which refreshes the counter, and the explicit call
            ' below does the same.
            tbAddComment.Text = sMsg
            DisplayAddCmtLen()

            SetControlEnable()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Dim sAdd As String
        sAdd = cResult.Comment & "(Sc" & cResult.Score & " Lv" & cResult.Level & ") " & clsConst.HASHTAGS
        ' The whole suffix is appended only if it fits within MaxLength; otherwise nothing is
        ' added and nothing is cut short.
        If tbAddComment.Text.Length + sAdd.Length <= tbAddComment.MaxLength Then
            tbAddComment.Text += sAdd
        End If
    End Sub

    Private Sub SetControlEnable()
        If cResult.IsSended Then
            tbAddComment.Enabled = False
            btnSend.Enabled = False
            btnPaste.Enabled = False
        Else
            tbAddComment.Enabled = True
            btnSend.Enabled = True
            btnPaste.Enabled = True
        End If
    End Sub
    '文字数のカウントと見せる
    Private Sub DisplayAddCmtLen()
        ' Shows the characters left; for example, with a MaxLength of 140 and 100 characters
        ' typed, the label reads 40.
        lLength.Text = tbAddComment.MaxLength - tbAddComment.TextLength
    End Sub
    Private Sub tbAddComment_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAddComment.TextChanged
        DisplayAddCmtLen()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuth.Click
        Dim msg As String = ""
        Try
            If frmTwId.ShowDialog = Windows.Forms.DialogResult.OK Then
                tbAt.Text = ""
                tbAts.Text = ""
                ' The old tokens are cleared before asking the service, so cancelling on empty
                ' input or a failed login leaves the form unauthenticated.
                cTwitter.Init("", "")
                lAuthed.Text = MSG_(clsConst.MSG_NO.TW_NOT_AUTH)
                Dim sName, sPass As String
                sName = frmTwId.tbTwId.Text
                sPass = frmTwId.tbTwPass.Text
                If sName.Length <= 0 Or sPass.Length <= 0 Then
                    Exit Sub
                End If
                '認証する
                If cTwitter.TwitterAuth(sName, sPass, msg) Then
                    lAuthed.Text = MSG_(clsConst.MSG_NO.TW_AUTHED)
                    'AccessKeyは保存するのか？
                    If Not frmTwId.cbNotSaveAt.Checked Then
                        tbAt.Text = cTwitter.AccessToken
                        tbAts.Text = cTwitter.AccessTokenSecret
                    End If
                    MsgBox(MSG_(clsConst.MSG_NO.TW_AUTH_COMP))
                Else
                    MsgBox(MSG_(clsConst.MSG_NO.TW_AUTH_FAIL))
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Try
            ' A missing token stops the post before any request is made.
            If cTwitter.AccessToken.Length <= 0 Then
                MsgBox(MSG_(clsConst.MSG_NO.TW_LET_AUTH))
                Exit Sub
            End If
            Dim sErrMsg As String = ""
            If cTwitter.TwitterWrite(tbAddComment.Text, True, sErrMsg) Then
                '書き込み書き込み済みにする
                cResult.AddComment = tbAddComment.Text
                cResult.IsSended = True
                ' The flag is set only after a successful post, so IsChanged tells the caller
                ' whether the result now needs saving.
                bChange = True
                SetControlEnable()
                MsgBox(MSG_(clsConst.MSG_NO.TW_SEND_COMP))
            Else
                MsgBox(MSG_(clsConst.MSG_NO.TW_SEND_FAIL))
                '切れている場合は消してもらう
                tbAt.Text = ""
                tbAts.Text = ""
                cTwitter.Init("", "")
                lAuthed.Text = MSG_(clsConst.MSG_NO.TW_NOT_AUTH)
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
