<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTwId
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lId = New System.Windows.Forms.Label
        Me.tbTwId = New System.Windows.Forms.TextBox
        Me.lPass = New System.Windows.Forms.Label
        Me.tbTwPass = New System.Windows.Forms.TextBox
        Me.cbNotSaveAt = New System.Windows.Forms.CheckBox
        Me.lCheckSub = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lId
        '
        Me.lId.AutoSize = True
        Me.lId.Location = New System.Drawing.Point(10, 15)
        Me.lId.Name = "lId"
        Me.lId.Size = New System.Drawing.Size(17, 12)
        Me.lId.TabIndex = 6
        Me.lId.Text = "ID"
        '
        'tbTwId
        '
        Me.tbTwId.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.tbTwId.Location = New System.Drawing.Point(90, 12)
        Me.tbTwId.Name = "tbTwId"
        Me.tbTwId.Size = New System.Drawing.Size(266, 19)
        Me.tbTwId.TabIndex = 0
        '
        'lPass
        '
        Me.lPass.AutoSize = True
        Me.lPass.Location = New System.Drawing.Point(10, 40)
        Me.lPass.Name = "lPass"
        Me.lPass.Size = New System.Drawing.Size(54, 12)
        Me.lPass.TabIndex = 7
        Me.lPass.Text = "Password"
        '
        'tbTwPass
        '
        Me.tbTwPass.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.tbTwPass.Location = New System.Drawing.Point(90, 37)
        Me.tbTwPass.Name = "tbTwPass"
        Me.tbTwPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbTwPass.Size = New System.Drawing.Size(266, 19)
        Me.tbTwPass.TabIndex = 1
        '
        'cbNotSaveAt
        '
        Me.cbNotSaveAt.AutoSize = True
        Me.cbNotSaveAt.Checked = My.MySettings.Default.NotSaveAt
        Me.cbNotSaveAt.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "NotSaveAt", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbNotSaveAt.Location = New System.Drawing.Point(12, 66)
        Me.cbNotSaveAt.Name = "cbNotSaveAt"
        Me.cbNotSaveAt.Size = New System.Drawing.Size(80, 16)
        Me.cbNotSaveAt.TabIndex = 2
        Me.cbNotSaveAt.Text = "NotSaveAt"
        Me.cbNotSaveAt.UseVisualStyleBackColor = True
        '
        'lCheckSub
        '
        Me.lCheckSub.Location = New System.Drawing.Point(30, 86)
        Me.lCheckSub.Name = "lCheckSub"
        Me.lCheckSub.Size = New System.Drawing.Size(326, 36)
        Me.lCheckSub.TabIndex = 8
        Me.lCheckSub.Text = "Label1"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(150, 130)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 25)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmTwId
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 167)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lCheckSub)
        Me.Controls.Add(Me.cbNotSaveAt)
        Me.Controls.Add(Me.tbTwPass)
        Me.Controls.Add(Me.lPass)
        Me.Controls.Add(Me.tbTwId)
        Me.Controls.Add(Me.lId)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTwId"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Account"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lId As System.Windows.Forms.Label
    Friend WithEvents tbTwId As System.Windows.Forms.TextBox
    Friend WithEvents lPass As System.Windows.Forms.Label
    Friend WithEvents tbTwPass As System.Windows.Forms.TextBox
    Friend WithEvents cbNotSaveAt As System.Windows.Forms.CheckBox
    Friend WithEvents lCheckSub As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
