<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResult
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lName = New System.Windows.Forms.Label
        Me.lLevel = New System.Windows.Forms.Label
        Me.lbItem = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lDate = New System.Windows.Forms.Label
        Me.lComment = New System.Windows.Forms.Label
        Me.lScore = New System.Windows.Forms.Label
        Me.lHint = New System.Windows.Forms.Label
        Me.lHp = New System.Windows.Forms.Label
        Me.lStr = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnSend = New System.Windows.Forms.Button
        Me.tbAddComment = New System.Windows.Forms.TextBox
        Me.lAddComment = New System.Windows.Forms.Label
        Me.lLength = New System.Windows.Forms.Label
        Me.lAuthState = New System.Windows.Forms.Label
        Me.lAuthed = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pbPlayer = New System.Windows.Forms.PictureBox
        Me.btnAuth = New System.Windows.Forms.Button
        Me.tbAts = New System.Windows.Forms.TextBox
        Me.tbAt = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnPaste = New System.Windows.Forms.Button
        CType(Me.pbPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lName
        '
        Me.lName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lName.ForeColor = System.Drawing.Color.White
        Me.lName.Location = New System.Drawing.Point(82, 35)
        Me.lName.Name = "lName"
        Me.lName.Size = New System.Drawing.Size(216, 23)
        Me.lName.TabIndex = 1
        Me.lName.Text = "Name:"
        '
        'lLevel
        '
        Me.lLevel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lLevel.ForeColor = System.Drawing.Color.White
        Me.lLevel.Location = New System.Drawing.Point(82, 58)
        Me.lLevel.Name = "lLevel"
        Me.lLevel.Size = New System.Drawing.Size(216, 23)
        Me.lLevel.TabIndex = 2
        Me.lLevel.Text = "Lv:"
        '
        'lbItem
        '
        Me.lbItem.BackColor = System.Drawing.Color.Black
        Me.lbItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbItem.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbItem.ForeColor = System.Drawing.Color.White
        Me.lbItem.FormattingEnabled = True
        Me.lbItem.ItemHeight = 16
        Me.lbItem.Location = New System.Drawing.Point(308, 35)
        Me.lbItem.Name = "lbItem"
        Me.lbItem.Size = New System.Drawing.Size(275, 242)
        Me.lbItem.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(304, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Item:"
        '
        'lDate
        '
        Me.lDate.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lDate.ForeColor = System.Drawing.Color.White
        Me.lDate.Location = New System.Drawing.Point(82, 12)
        Me.lDate.Name = "lDate"
        Me.lDate.Size = New System.Drawing.Size(216, 23)
        Me.lDate.TabIndex = 5
        Me.lDate.Text = "Date"
        '
        'lComment
        '
        Me.lComment.AutoEllipsis = True
        Me.lComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lComment.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lComment.ForeColor = System.Drawing.Color.White
        Me.lComment.Location = New System.Drawing.Point(12, 173)
        Me.lComment.Name = "lComment"
        Me.lComment.Size = New System.Drawing.Size(286, 94)
        Me.lComment.TabIndex = 6
        Me.lComment.Text = "Comment"
        '
        'lScore
        '
        Me.lScore.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lScore.ForeColor = System.Drawing.Color.White
        Me.lScore.Location = New System.Drawing.Point(82, 127)
        Me.lScore.Name = "lScore"
        Me.lScore.Size = New System.Drawing.Size(216, 23)
        Me.lScore.TabIndex = 7
        Me.lScore.Text = "Score:"
        '
        'lHint
        '
        Me.lHint.AutoEllipsis = True
        Me.lHint.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lHint.ForeColor = System.Drawing.Color.White
        Me.lHint.Location = New System.Drawing.Point(13, 477)
        Me.lHint.Name = "lHint"
        Me.lHint.Size = New System.Drawing.Size(434, 39)
        Me.lHint.TabIndex = 8
        Me.lHint.Text = "Hint"
        Me.lHint.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lHp
        '
        Me.lHp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lHp.ForeColor = System.Drawing.Color.White
        Me.lHp.Location = New System.Drawing.Point(82, 81)
        Me.lHp.Name = "lHp"
        Me.lHp.Size = New System.Drawing.Size(216, 23)
        Me.lHp.TabIndex = 9
        Me.lHp.Text = "Hp:"
        '
        'lStr
        '
        Me.lStr.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lStr.ForeColor = System.Drawing.Color.White
        Me.lStr.Location = New System.Drawing.Point(82, 104)
        Me.lStr.Name = "lStr"
        Me.lStr.Size = New System.Drawing.Size(216, 23)
        Me.lStr.TabIndex = 10
        Me.lStr.Text = "Str:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(462, 493)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(126, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 23)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Commnet:"
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(462, 422)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(126, 23)
        Me.btnSend.TabIndex = 13
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'tbAddComment
        '
        Me.tbAddComment.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tbAddComment.Location = New System.Drawing.Point(12, 349)
        Me.tbAddComment.Multiline = True
        Me.tbAddComment.Name = "tbAddComment"
        Me.tbAddComment.Size = New System.Drawing.Size(568, 63)
        Me.tbAddComment.TabIndex = 14
        Me.tbAddComment.Text = "ああああ"
        '
        'lAddComment
        '
        Me.lAddComment.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lAddComment.ForeColor = System.Drawing.Color.White
        Me.lAddComment.Location = New System.Drawing.Point(13, 323)
        Me.lAddComment.Name = "lAddComment"
        Me.lAddComment.Size = New System.Drawing.Size(378, 23)
        Me.lAddComment.TabIndex = 16
        Me.lAddComment.Text = "AddCommnet:"
        Me.lAddComment.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lLength
        '
        Me.lLength.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lLength.ForeColor = System.Drawing.Color.White
        Me.lLength.Location = New System.Drawing.Point(531, 328)
        Me.lLength.Name = "lLength"
        Me.lLength.Size = New System.Drawing.Size(49, 18)
        Me.lLength.TabIndex = 17
        Me.lLength.Text = "0"
        Me.lLength.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lAuthState
        '
        Me.lAuthState.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lAuthState.ForeColor = System.Drawing.Color.White
        Me.lAuthState.Location = New System.Drawing.Point(231, 307)
        Me.lAuthState.Name = "lAuthState"
        Me.lAuthState.Size = New System.Drawing.Size(175, 16)
        Me.lAuthState.TabIndex = 19
        Me.lAuthState.Text = "AuthState"
        Me.lAuthState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lAuthed
        '
        Me.lAuthed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lAuthed.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lAuthed.ForeColor = System.Drawing.Color.White
        Me.lAuthed.Location = New System.Drawing.Point(412, 307)
        Me.lAuthed.Name = "lAuthed"
        Me.lAuthed.Size = New System.Drawing.Size(82, 16)
        Me.lAuthed.TabIndex = 20
        Me.lAuthed.Text = "auth"
        Me.lAuthed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(9, 300)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(216, 23)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Send To Twitter"
        '
        'pbPlayer
        '
        Me.pbPlayer.Location = New System.Drawing.Point(12, 12)
        Me.pbPlayer.Name = "pbPlayer"
        Me.pbPlayer.Size = New System.Drawing.Size(64, 64)
        Me.pbPlayer.TabIndex = 0
        Me.pbPlayer.TabStop = False
        '
        'btnAuth
        '
        Me.btnAuth.Location = New System.Drawing.Point(500, 302)
        Me.btnAuth.Name = "btnAuth"
        Me.btnAuth.Size = New System.Drawing.Size(80, 23)
        Me.btnAuth.TabIndex = 25
        Me.btnAuth.Text = "Auth"
        Me.btnAuth.UseVisualStyleBackColor = True
        '
        'tbAts
        '
        Me.tbAts.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "ats", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbAts.Location = New System.Drawing.Point(12, 447)
        Me.tbAts.Name = "tbAts"
        Me.tbAts.Size = New System.Drawing.Size(435, 19)
        Me.tbAts.TabIndex = 24
        Me.tbAts.Text = My.MySettings.Default.ats
        '
        'tbAt
        '
        Me.tbAt.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "at", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbAt.Location = New System.Drawing.Point(13, 422)
        Me.tbAt.Name = "tbAt"
        Me.tbAt.Size = New System.Drawing.Size(434, 19)
        Me.tbAt.TabIndex = 23
        Me.tbAt.Text = My.MySettings.Default.at
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(5, 415)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(451, 62)
        Me.Label4.TabIndex = 26
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(85, 274)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(129, 23)
        Me.btnPaste.TabIndex = 27
        Me.btnPaste.Text = "↓Paste Result"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'frmResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(600, 531)
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.lHint)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnAuth)
        Me.Controls.Add(Me.tbAts)
        Me.Controls.Add(Me.tbAt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lAuthed)
        Me.Controls.Add(Me.lAuthState)
        Me.Controls.Add(Me.lLength)
        Me.Controls.Add(Me.lAddComment)
        Me.Controls.Add(Me.tbAddComment)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lStr)
        Me.Controls.Add(Me.lHp)
        Me.Controls.Add(Me.lScore)
        Me.Controls.Add(Me.lComment)
        Me.Controls.Add(Me.lDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbItem)
        Me.Controls.Add(Me.lLevel)
        Me.Controls.Add(Me.lName)
        Me.Controls.Add(Me.pbPlayer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Result"
        CType(Me.pbPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbPlayer As System.Windows.Forms.PictureBox
    Friend WithEvents lName As System.Windows.Forms.Label
    Friend WithEvents lLevel As System.Windows.Forms.Label
    Friend WithEvents lbItem As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lDate As System.Windows.Forms.Label
    Friend WithEvents lComment As System.Windows.Forms.Label
    Friend WithEvents lScore As System.Windows.Forms.Label
    Friend WithEvents lHint As System.Windows.Forms.Label
    Friend WithEvents lHp As System.Windows.Forms.Label
    Friend WithEvents lStr As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents tbAddComment As System.Windows.Forms.TextBox
    Friend WithEvents lAddComment As System.Windows.Forms.Label
    Friend WithEvents lLength As System.Windows.Forms.Label
    Friend WithEvents lAuthState As System.Windows.Forms.Label
    Friend WithEvents lAuthed As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbAt As System.Windows.Forms.TextBox
    Friend WithEvents tbAts As System.Windows.Forms.TextBox
    Friend WithEvents btnAuth As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnPaste As System.Windows.Forms.Button
End Class
