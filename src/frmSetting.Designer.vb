<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbHairstyle = New System.Windows.Forms.ComboBox
        Me.cbCostume = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.pbPlayer = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cbPetFigure = New System.Windows.Forms.ComboBox
        Me.pbPet = New System.Windows.Forms.PictureBox
        Me.cbSex = New System.Windows.Forms.ComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cbWithoutPet = New System.Windows.Forms.CheckBox
        Me.nudPetFigure = New System.Windows.Forms.NumericUpDown
        Me.nudPlayerCos = New System.Windows.Forms.NumericUpDown
        Me.nudPlayerHair = New System.Windows.Forms.NumericUpDown
        Me.nudPlayerSex = New System.Windows.Forms.NumericUpDown
        Me.tbPetName = New System.Windows.Forms.TextBox
        Me.tbPlayerName = New System.Windows.Forms.TextBox
        Me.cbLanguage = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnKeyConfig = New System.Windows.Forms.Button
        CType(Me.pbPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPetFigure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPlayerCos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPlayerHair, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPlayerSex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.Black
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Location = New System.Drawing.Point(415, 351)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(95, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "PlayerName"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Sex"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbHairstyle
        '
        Me.cbHairstyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHairstyle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbHairstyle.FormattingEnabled = True
        Me.cbHairstyle.Location = New System.Drawing.Point(162, 84)
        Me.cbHairstyle.Name = "cbHairstyle"
        Me.cbHairstyle.Size = New System.Drawing.Size(195, 24)
        Me.cbHairstyle.TabIndex = 5
        '
        'cbCostume
        '
        Me.cbCostume.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCostume.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbCostume.FormattingEnabled = True
        Me.cbCostume.Location = New System.Drawing.Point(162, 121)
        Me.cbCostume.Name = "cbCostume"
        Me.cbCostume.Size = New System.Drawing.Size(195, 24)
        Me.cbCostume.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(12, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Hairstyle"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(12, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Costume"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pbPlayer
        '
        Me.pbPlayer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbPlayer.Location = New System.Drawing.Point(376, 45)
        Me.pbPlayer.Name = "pbPlayer"
        Me.pbPlayer.Size = New System.Drawing.Size(64, 64)
        Me.pbPlayer.TabIndex = 9
        Me.pbPlayer.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoEllipsis = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(12, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 23)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "PetName"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(12, 205)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 23)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "PetFigure"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbPetFigure
        '
        Me.cbPetFigure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPetFigure.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbPetFigure.FormattingEnabled = True
        Me.cbPetFigure.Location = New System.Drawing.Point(162, 205)
        Me.cbPetFigure.Name = "cbPetFigure"
        Me.cbPetFigure.Size = New System.Drawing.Size(195, 24)
        Me.cbPetFigure.TabIndex = 13
        '
        'pbPet
        '
        Me.pbPet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbPet.Location = New System.Drawing.Point(376, 169)
        Me.pbPet.Name = "pbPet"
        Me.pbPet.Size = New System.Drawing.Size(64, 64)
        Me.pbPet.TabIndex = 14
        Me.pbPet.TabStop = False
        '
        'cbSex
        '
        Me.cbSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSex.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbSex.FormattingEnabled = True
        Me.cbSex.Location = New System.Drawing.Point(162, 45)
        Me.cbSex.Name = "cbSex"
        Me.cbSex.Size = New System.Drawing.Size(195, 24)
        Me.cbSex.TabIndex = 17
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(446, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(70, 226)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'cbWithoutPet
        '
        Me.cbWithoutPet.AutoSize = True
        Me.cbWithoutPet.Checked = My.MySettings.Default.WithoutPet
        Me.cbWithoutPet.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "WithoutPet", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbWithoutPet.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbWithoutPet.ForeColor = System.Drawing.Color.White
        Me.cbWithoutPet.Location = New System.Drawing.Point(162, 249)
        Me.cbWithoutPet.Name = "cbWithoutPet"
        Me.cbWithoutPet.Size = New System.Drawing.Size(118, 20)
        Me.cbWithoutPet.TabIndex = 24
        Me.cbWithoutPet.Text = "Without Pet"
        Me.cbWithoutPet.UseVisualStyleBackColor = True
        '
        'nudPetFigure
        '
        Me.nudPetFigure.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "PetFigure", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudPetFigure.Enabled = False
        Me.nudPetFigure.Location = New System.Drawing.Point(466, 205)
        Me.nudPetFigure.Name = "nudPetFigure"
        Me.nudPetFigure.Size = New System.Drawing.Size(44, 19)
        Me.nudPetFigure.TabIndex = 22
        Me.nudPetFigure.Value = My.MySettings.Default.PetFigure
        '
        'nudPlayerCos
        '
        Me.nudPlayerCos.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "PlayerCostume", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudPlayerCos.Enabled = False
        Me.nudPlayerCos.Location = New System.Drawing.Point(466, 123)
        Me.nudPlayerCos.Name = "nudPlayerCos"
        Me.nudPlayerCos.Size = New System.Drawing.Size(44, 19)
        Me.nudPlayerCos.TabIndex = 20
        Me.nudPlayerCos.Value = My.MySettings.Default.PlayerCostume
        '
        'nudPlayerHair
        '
        Me.nudPlayerHair.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "PlayerHairStyle", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudPlayerHair.Enabled = False
        Me.nudPlayerHair.Location = New System.Drawing.Point(466, 84)
        Me.nudPlayerHair.Name = "nudPlayerHair"
        Me.nudPlayerHair.Size = New System.Drawing.Size(44, 19)
        Me.nudPlayerHair.TabIndex = 19
        Me.nudPlayerHair.Value = My.MySettings.Default.PlayerHairStyle
        '
        'nudPlayerSex
        '
        Me.nudPlayerSex.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "PlayerSex", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudPlayerSex.Enabled = False
        Me.nudPlayerSex.Location = New System.Drawing.Point(466, 45)
        Me.nudPlayerSex.Name = "nudPlayerSex"
        Me.nudPlayerSex.Size = New System.Drawing.Size(44, 19)
        Me.nudPlayerSex.TabIndex = 18
        Me.nudPlayerSex.Value = My.MySettings.Default.PlayerSex
        '
        'tbPetName
        '
        Me.tbPetName.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "PetName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbPetName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tbPetName.Location = New System.Drawing.Point(162, 169)
        Me.tbPetName.Name = "tbPetName"
        Me.tbPetName.Size = New System.Drawing.Size(195, 23)
        Me.tbPetName.TabIndex = 11
        Me.tbPetName.Text = My.MySettings.Default.PetName
        '
        'tbPlayerName
        '
        Me.tbPlayerName.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "PlayerName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbPlayerName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tbPlayerName.Location = New System.Drawing.Point(162, 9)
        Me.tbPlayerName.Name = "tbPlayerName"
        Me.tbPlayerName.Size = New System.Drawing.Size(195, 23)
        Me.tbPlayerName.TabIndex = 2
        Me.tbPlayerName.Text = My.MySettings.Default.PlayerName
        '
        'cbLanguage
        '
        Me.cbLanguage.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LanguageName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLanguage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbLanguage.FormattingEnabled = True
        Me.cbLanguage.Items.AddRange(New Object() {"Japanese(default)"})
        Me.cbLanguage.Location = New System.Drawing.Point(162, 291)
        Me.cbLanguage.Name = "cbLanguage"
        Me.cbLanguage.Size = New System.Drawing.Size(195, 24)
        Me.cbLanguage.TabIndex = 25
        Me.cbLanguage.Text = My.MySettings.Default.LanguageName
        '
        'Label7
        '
        Me.Label7.AutoEllipsis = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(12, 291)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 23)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Language"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnKeyConfig
        '
        Me.btnKeyConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKeyConfig.BackColor = System.Drawing.Color.Black
        Me.btnKeyConfig.ForeColor = System.Drawing.Color.Black
        Me.btnKeyConfig.Location = New System.Drawing.Point(15, 351)
        Me.btnKeyConfig.Name = "btnKeyConfig"
        Me.btnKeyConfig.Size = New System.Drawing.Size(95, 24)
        Me.btnKeyConfig.TabIndex = 27
        Me.btnKeyConfig.Text = "key config"
        Me.btnKeyConfig.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(522, 391)
        Me.Controls.Add(Me.btnKeyConfig)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cbLanguage)
        Me.Controls.Add(Me.cbWithoutPet)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.nudPetFigure)
        Me.Controls.Add(Me.nudPlayerCos)
        Me.Controls.Add(Me.nudPlayerHair)
        Me.Controls.Add(Me.nudPlayerSex)
        Me.Controls.Add(Me.cbSex)
        Me.Controls.Add(Me.pbPet)
        Me.Controls.Add(Me.cbPetFigure)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbPetName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.pbPlayer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbCostume)
        Me.Controls.Add(Me.cbHairstyle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbPlayerName)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting"
        CType(Me.pbPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPetFigure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPlayerCos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPlayerHair, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPlayerSex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbPlayerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbHairstyle As System.Windows.Forms.ComboBox
    Friend WithEvents cbCostume As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbPlayer As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbPetName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbPetFigure As System.Windows.Forms.ComboBox
    Friend WithEvents pbPet As System.Windows.Forms.PictureBox
    Friend WithEvents cbSex As System.Windows.Forms.ComboBox
    Friend WithEvents nudPlayerSex As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudPlayerHair As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudPlayerCos As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudPetFigure As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbWithoutPet As System.Windows.Forms.CheckBox
    Friend WithEvents cbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnKeyConfig As System.Windows.Forms.Button
End Class
