<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.cbSplash = New System.Windows.Forms.CheckBox
        Me.cbDirKeyAttack = New System.Windows.Forms.CheckBox
        Me.cbSoundEffect = New System.Windows.Forms.CheckBox
        Me.cbMapDisplay = New System.Windows.Forms.CheckBox
        Me.nudBGMVol = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.nudBGMVol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(176, 141)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cbSplash
        '
        Me.cbSplash.AutoSize = True
        Me.cbSplash.Checked = My.MySettings.Default.SplashFlg
        Me.cbSplash.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SplashFlg", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbSplash.Location = New System.Drawing.Point(12, 56)
        Me.cbSplash.Name = "cbSplash"
        Me.cbSplash.Size = New System.Drawing.Size(58, 16)
        Me.cbSplash.TabIndex = 5
        Me.cbSplash.Text = "Splash"
        Me.cbSplash.UseVisualStyleBackColor = True
        '
        'cbDirKeyAttack
        '
        Me.cbDirKeyAttack.AutoSize = True
        Me.cbDirKeyAttack.Checked = My.MySettings.Default.DirKeyAttack
        Me.cbDirKeyAttack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDirKeyAttack.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DirKeyAttack", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbDirKeyAttack.Location = New System.Drawing.Point(12, 34)
        Me.cbDirKeyAttack.Name = "cbDirKeyAttack"
        Me.cbDirKeyAttack.Size = New System.Drawing.Size(127, 16)
        Me.cbDirKeyAttack.TabIndex = 4
        Me.cbDirKeyAttack.Text = "DirectionKey Attack"
        Me.cbDirKeyAttack.UseVisualStyleBackColor = True
        '
        'cbSoundEffect
        '
        Me.cbSoundEffect.AutoSize = True
        Me.cbSoundEffect.Checked = My.MySettings.Default.Sound
        Me.cbSoundEffect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSoundEffect.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Sound", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbSoundEffect.Location = New System.Drawing.Point(12, 78)
        Me.cbSoundEffect.Name = "cbSoundEffect"
        Me.cbSoundEffect.Size = New System.Drawing.Size(90, 16)
        Me.cbSoundEffect.TabIndex = 2
        Me.cbSoundEffect.Text = "Sound Effect"
        Me.cbSoundEffect.UseVisualStyleBackColor = True
        '
        'cbMapDisplay
        '
        Me.cbMapDisplay.AutoSize = True
        Me.cbMapDisplay.Checked = My.MySettings.Default.MapDisplay
        Me.cbMapDisplay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbMapDisplay.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "MapDisplay", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbMapDisplay.Location = New System.Drawing.Point(12, 12)
        Me.cbMapDisplay.Name = "cbMapDisplay"
        Me.cbMapDisplay.Size = New System.Drawing.Size(87, 16)
        Me.cbMapDisplay.TabIndex = 1
        Me.cbMapDisplay.Text = "Map Display"
        Me.cbMapDisplay.UseVisualStyleBackColor = True
        '
        'nudBGMVol
        '
        Me.nudBGMVol.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "BGMVolume", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudBGMVol.Location = New System.Drawing.Point(46, 100)
        Me.nudBGMVol.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudBGMVol.Name = "nudBGMVol"
        Me.nudBGMVol.Size = New System.Drawing.Size(57, 19)
        Me.nudBGMVol.TabIndex = 6
        Me.nudBGMVol.Value = My.MySettings.Default.BGMVolume
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "BGM"
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 176)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudBGMVol)
        Me.Controls.Add(Me.cbSplash)
        Me.Controls.Add(Me.cbDirKeyAttack)
        Me.Controls.Add(Me.cbSoundEffect)
        Me.Controls.Add(Me.cbMapDisplay)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Option"
        CType(Me.nudBGMVol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cbMapDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoundEffect As System.Windows.Forms.CheckBox
    Friend WithEvents cbDirKeyAttack As System.Windows.Forms.CheckBox
    Friend WithEvents cbSplash As System.Windows.Forms.CheckBox
    Friend WithEvents nudBGMVol As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
