<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyConfig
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbKeyMenu = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.tbKeyMap = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbKeyDirNW = New System.Windows.Forms.TextBox()
        Me.tbKeyDirN = New System.Windows.Forms.TextBox()
        Me.tbKeyDirNE = New System.Windows.Forms.TextBox()
        Me.tbKeyDirW = New System.Windows.Forms.TextBox()
        Me.tbKeyDirE = New System.Windows.Forms.TextBox()
        Me.tbKeyDirSW = New System.Windows.Forms.TextBox()
        Me.tbKeyDirS = New System.Windows.Forms.TextBox()
        Me.tbKeyDirSE = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbKeyEnter = New System.Windows.Forms.TextBox()
        Me.tbKeyDia = New System.Windows.Forms.TextBox()
        Me.tbKeyDash = New System.Windows.Forms.TextBox()
        Me.tbKeyTurn = New System.Windows.Forms.TextBox()
        Me.tbKeyLongRest = New System.Windows.Forms.TextBox()
        Me.tbKeyHistory = New System.Windows.Forms.TextBox()
        Me.tbKeyShoot = New System.Windows.Forms.TextBox()
        Me.tbKeyKindling = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbKeyFoot = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbKeyItem = New System.Windows.Forms.TextBox()
        Me.tbKeyEat = New System.Windows.Forms.TextBox()
        Me.tbKeyDrop = New System.Windows.Forms.TextBox()
        Me.tbKeyThrows = New System.Windows.Forms.TextBox()
        Me.tbKeyNamed = New System.Windows.Forms.TextBox()
        Me.tbKeyJet = New System.Windows.Forms.TextBox()
        Me.tbKeyWear = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.nudKeyDirSE = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirS = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirSW = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirE = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirW = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirNE = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirN = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDirNW = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyWear = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyJet = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyEat = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyNamed = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyThrows = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDrop = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyItem = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyFoot = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyLongRest = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyKindling = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyShoot = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyHistory = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyTurn = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDash = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyDia = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyEnter = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyMap = New System.Windows.Forms.NumericUpDown()
        Me.nudKeyMenu = New System.Windows.Forms.NumericUpDown()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirSE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirSW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirNE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDirNW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyWear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyJet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyEat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyNamed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyThrows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyFoot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyLongRest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyKindling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyShoot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyTurn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyDia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyEnter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKeyMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Menu"
        '
        'tbKeyMenu
        '
        Me.tbKeyMenu.Location = New System.Drawing.Point(116, 118)
        Me.tbKeyMenu.Name = "tbKeyMenu"
        Me.tbKeyMenu.ReadOnly = True
        Me.tbKeyMenu.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyMenu.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(460, 415)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(93, 25)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'tbKeyMap
        '
        Me.tbKeyMap.Location = New System.Drawing.Point(116, 218)
        Me.tbKeyMap.Name = "tbKeyMap"
        Me.tbKeyMap.ReadOnly = True
        Me.tbKeyMap.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyMap.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 221)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Map"
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefault.Location = New System.Drawing.Point(14, 415)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(93, 25)
        Me.btnDefault.TabIndex = 5
        Me.btnDefault.TabStop = False
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Direction"
        '
        'tbKeyDirNW
        '
        Me.tbKeyDirNW.Location = New System.Drawing.Point(116, 6)
        Me.tbKeyDirNW.Name = "tbKeyDirNW"
        Me.tbKeyDirNW.ReadOnly = True
        Me.tbKeyDirNW.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirNW.TabIndex = 7
        '
        'tbKeyDirN
        '
        Me.tbKeyDirN.Location = New System.Drawing.Point(218, 6)
        Me.tbKeyDirN.Name = "tbKeyDirN"
        Me.tbKeyDirN.ReadOnly = True
        Me.tbKeyDirN.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirN.TabIndex = 0
        '
        'tbKeyDirNE
        '
        Me.tbKeyDirNE.Location = New System.Drawing.Point(320, 6)
        Me.tbKeyDirNE.Name = "tbKeyDirNE"
        Me.tbKeyDirNE.ReadOnly = True
        Me.tbKeyDirNE.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirNE.TabIndex = 1
        '
        'tbKeyDirW
        '
        Me.tbKeyDirW.Location = New System.Drawing.Point(116, 31)
        Me.tbKeyDirW.Name = "tbKeyDirW"
        Me.tbKeyDirW.ReadOnly = True
        Me.tbKeyDirW.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirW.TabIndex = 6
        '
        'tbKeyDirE
        '
        Me.tbKeyDirE.Location = New System.Drawing.Point(320, 31)
        Me.tbKeyDirE.Name = "tbKeyDirE"
        Me.tbKeyDirE.ReadOnly = True
        Me.tbKeyDirE.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirE.TabIndex = 2
        '
        'tbKeyDirSW
        '
        Me.tbKeyDirSW.Location = New System.Drawing.Point(116, 56)
        Me.tbKeyDirSW.Name = "tbKeyDirSW"
        Me.tbKeyDirSW.ReadOnly = True
        Me.tbKeyDirSW.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirSW.TabIndex = 5
        '
        'tbKeyDirS
        '
        Me.tbKeyDirS.Location = New System.Drawing.Point(218, 56)
        Me.tbKeyDirS.Name = "tbKeyDirS"
        Me.tbKeyDirS.ReadOnly = True
        Me.tbKeyDirS.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirS.TabIndex = 4
        '
        'tbKeyDirSE
        '
        Me.tbKeyDirSE.Location = New System.Drawing.Point(320, 56)
        Me.tbKeyDirSE.Name = "tbKeyDirSE"
        Me.tbKeyDirSE.ReadOnly = True
        Me.tbKeyDirSE.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDirSE.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Attack(Enter)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Diagonal"
        '
        'tbKeyEnter
        '
        Me.tbKeyEnter.Location = New System.Drawing.Point(116, 93)
        Me.tbKeyEnter.Name = "tbKeyEnter"
        Me.tbKeyEnter.ReadOnly = True
        Me.tbKeyEnter.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyEnter.TabIndex = 10
        '
        'tbKeyDia
        '
        Me.tbKeyDia.Location = New System.Drawing.Point(116, 143)
        Me.tbKeyDia.Name = "tbKeyDia"
        Me.tbKeyDia.ReadOnly = True
        Me.tbKeyDia.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDia.TabIndex = 11
        '
        'tbKeyDash
        '
        Me.tbKeyDash.Location = New System.Drawing.Point(116, 168)
        Me.tbKeyDash.Name = "tbKeyDash"
        Me.tbKeyDash.ReadOnly = True
        Me.tbKeyDash.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDash.TabIndex = 12
        '
        'tbKeyTurn
        '
        Me.tbKeyTurn.Location = New System.Drawing.Point(116, 193)
        Me.tbKeyTurn.Name = "tbKeyTurn"
        Me.tbKeyTurn.ReadOnly = True
        Me.tbKeyTurn.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyTurn.TabIndex = 13
        '
        'tbKeyLongRest
        '
        Me.tbKeyLongRest.Location = New System.Drawing.Point(116, 318)
        Me.tbKeyLongRest.Name = "tbKeyLongRest"
        Me.tbKeyLongRest.ReadOnly = True
        Me.tbKeyLongRest.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyLongRest.TabIndex = 14
        '
        'tbKeyHistory
        '
        Me.tbKeyHistory.Location = New System.Drawing.Point(116, 243)
        Me.tbKeyHistory.Name = "tbKeyHistory"
        Me.tbKeyHistory.ReadOnly = True
        Me.tbKeyHistory.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyHistory.TabIndex = 15
        '
        'tbKeyShoot
        '
        Me.tbKeyShoot.Location = New System.Drawing.Point(116, 268)
        Me.tbKeyShoot.Name = "tbKeyShoot"
        Me.tbKeyShoot.ReadOnly = True
        Me.tbKeyShoot.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyShoot.TabIndex = 16
        '
        'tbKeyKindling
        '
        Me.tbKeyKindling.Location = New System.Drawing.Point(116, 293)
        Me.tbKeyKindling.Name = "tbKeyKindling"
        Me.tbKeyKindling.ReadOnly = True
        Me.tbKeyKindling.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyKindling.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Dash(Cancel)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 196)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 12)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Turn"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 246)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "History"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 271)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 12)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Shoot"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 296)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 12)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Kindling"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 321)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 12)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Long Rest"
        '
        'tbKeyFoot
        '
        Me.tbKeyFoot.Location = New System.Drawing.Point(116, 343)
        Me.tbKeyFoot.Name = "tbKeyFoot"
        Me.tbKeyFoot.ReadOnly = True
        Me.tbKeyFoot.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyFoot.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 346)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 12)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Foot"
        '
        'tbKeyItem
        '
        Me.tbKeyItem.Location = New System.Drawing.Point(422, 93)
        Me.tbKeyItem.Name = "tbKeyItem"
        Me.tbKeyItem.ReadOnly = True
        Me.tbKeyItem.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyItem.TabIndex = 26
        '
        'tbKeyEat
        '
        Me.tbKeyEat.Location = New System.Drawing.Point(422, 193)
        Me.tbKeyEat.Name = "tbKeyEat"
        Me.tbKeyEat.ReadOnly = True
        Me.tbKeyEat.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyEat.TabIndex = 27
        '
        'tbKeyDrop
        '
        Me.tbKeyDrop.Location = New System.Drawing.Point(422, 118)
        Me.tbKeyDrop.Name = "tbKeyDrop"
        Me.tbKeyDrop.ReadOnly = True
        Me.tbKeyDrop.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyDrop.TabIndex = 28
        '
        'tbKeyThrows
        '
        Me.tbKeyThrows.Location = New System.Drawing.Point(422, 143)
        Me.tbKeyThrows.Name = "tbKeyThrows"
        Me.tbKeyThrows.ReadOnly = True
        Me.tbKeyThrows.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyThrows.TabIndex = 29
        '
        'tbKeyNamed
        '
        Me.tbKeyNamed.Location = New System.Drawing.Point(422, 168)
        Me.tbKeyNamed.Name = "tbKeyNamed"
        Me.tbKeyNamed.ReadOnly = True
        Me.tbKeyNamed.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyNamed.TabIndex = 30
        '
        'tbKeyJet
        '
        Me.tbKeyJet.Location = New System.Drawing.Point(422, 218)
        Me.tbKeyJet.Name = "tbKeyJet"
        Me.tbKeyJet.ReadOnly = True
        Me.tbKeyJet.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyJet.TabIndex = 31
        '
        'tbKeyWear
        '
        Me.tbKeyWear.Location = New System.Drawing.Point(422, 243)
        Me.tbKeyWear.Name = "tbKeyWear"
        Me.tbKeyWear.ReadOnly = True
        Me.tbKeyWear.Size = New System.Drawing.Size(96, 19)
        Me.tbKeyWear.TabIndex = 32
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(320, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 12)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Item Shortcut"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(320, 121)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 12)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Drop Shortcut"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(320, 146)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(83, 12)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Throw Shortcut"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(320, 171)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 12)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "Name Shortcut"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(320, 196)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 12)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "Eat Shortcut"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(320, 221)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 12)
        Me.Label18.TabIndex = 39
        Me.Label18.Text = "Jet Shortcut"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(320, 246)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 12)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "Wear Shortcut"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(361, 415)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 25)
        Me.btnCancel.TabIndex = 67
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(218, 81)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 310)
        Me.PictureBox1.TabIndex = 68
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(524, 81)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(96, 310)
        Me.PictureBox2.TabIndex = 69
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(422, 6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(120, 70)
        Me.PictureBox3.TabIndex = 70
        Me.PictureBox3.TabStop = False
        '
        'nudKeyDirSE
        '
        Me.nudKeyDirSE.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirSE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirSE.Location = New System.Drawing.Point(506, 57)
        Me.nudKeyDirSE.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirSE.Name = "nudKeyDirSE"
        Me.nudKeyDirSE.ReadOnly = True
        Me.nudKeyDirSE.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirSE.TabIndex = 66
        Me.nudKeyDirSE.TabStop = False
        Me.nudKeyDirSE.Value = My.MySettings.Default.KeyDirSE
        '
        'nudKeyDirS
        '
        Me.nudKeyDirS.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirS.Location = New System.Drawing.Point(464, 57)
        Me.nudKeyDirS.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirS.Name = "nudKeyDirS"
        Me.nudKeyDirS.ReadOnly = True
        Me.nudKeyDirS.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirS.TabIndex = 65
        Me.nudKeyDirS.TabStop = False
        Me.nudKeyDirS.Value = My.MySettings.Default.KeyDirS
        '
        'nudKeyDirSW
        '
        Me.nudKeyDirSW.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirSW", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirSW.Location = New System.Drawing.Point(422, 57)
        Me.nudKeyDirSW.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirSW.Name = "nudKeyDirSW"
        Me.nudKeyDirSW.ReadOnly = True
        Me.nudKeyDirSW.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirSW.TabIndex = 64
        Me.nudKeyDirSW.TabStop = False
        Me.nudKeyDirSW.Value = My.MySettings.Default.KeyDirSW
        '
        'nudKeyDirE
        '
        Me.nudKeyDirE.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirE.Location = New System.Drawing.Point(506, 31)
        Me.nudKeyDirE.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirE.Name = "nudKeyDirE"
        Me.nudKeyDirE.ReadOnly = True
        Me.nudKeyDirE.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirE.TabIndex = 63
        Me.nudKeyDirE.TabStop = False
        Me.nudKeyDirE.Value = My.MySettings.Default.KeyDirE
        '
        'nudKeyDirW
        '
        Me.nudKeyDirW.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirW", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirW.Location = New System.Drawing.Point(422, 31)
        Me.nudKeyDirW.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirW.Name = "nudKeyDirW"
        Me.nudKeyDirW.ReadOnly = True
        Me.nudKeyDirW.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirW.TabIndex = 62
        Me.nudKeyDirW.TabStop = False
        Me.nudKeyDirW.Value = My.MySettings.Default.KeyDirW
        '
        'nudKeyDirNE
        '
        Me.nudKeyDirNE.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirNE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirNE.Location = New System.Drawing.Point(506, 6)
        Me.nudKeyDirNE.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirNE.Name = "nudKeyDirNE"
        Me.nudKeyDirNE.ReadOnly = True
        Me.nudKeyDirNE.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirNE.TabIndex = 61
        Me.nudKeyDirNE.TabStop = False
        Me.nudKeyDirNE.Value = My.MySettings.Default.KeyDirNE
        '
        'nudKeyDirN
        '
        Me.nudKeyDirN.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirN.Location = New System.Drawing.Point(464, 6)
        Me.nudKeyDirN.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirN.Name = "nudKeyDirN"
        Me.nudKeyDirN.ReadOnly = True
        Me.nudKeyDirN.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirN.TabIndex = 60
        Me.nudKeyDirN.TabStop = False
        Me.nudKeyDirN.Value = My.MySettings.Default.KeyDirN
        '
        'nudKeyDirNW
        '
        Me.nudKeyDirNW.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDirNW", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDirNW.Location = New System.Drawing.Point(422, 6)
        Me.nudKeyDirNW.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDirNW.Name = "nudKeyDirNW"
        Me.nudKeyDirNW.ReadOnly = True
        Me.nudKeyDirNW.Size = New System.Drawing.Size(36, 19)
        Me.nudKeyDirNW.TabIndex = 59
        Me.nudKeyDirNW.TabStop = False
        Me.nudKeyDirNW.Value = My.MySettings.Default.KeyDirNW
        '
        'nudKeyWear
        '
        Me.nudKeyWear.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyWear", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyWear.Location = New System.Drawing.Point(524, 243)
        Me.nudKeyWear.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyWear.Name = "nudKeyWear"
        Me.nudKeyWear.ReadOnly = True
        Me.nudKeyWear.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyWear.TabIndex = 58
        Me.nudKeyWear.TabStop = False
        Me.nudKeyWear.Value = My.MySettings.Default.KeyWear
        '
        'nudKeyJet
        '
        Me.nudKeyJet.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyJet", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyJet.Location = New System.Drawing.Point(524, 218)
        Me.nudKeyJet.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyJet.Name = "nudKeyJet"
        Me.nudKeyJet.ReadOnly = True
        Me.nudKeyJet.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyJet.TabIndex = 57
        Me.nudKeyJet.TabStop = False
        Me.nudKeyJet.Value = My.MySettings.Default.KeyJet
        '
        'nudKeyEat
        '
        Me.nudKeyEat.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyEat", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyEat.Location = New System.Drawing.Point(524, 193)
        Me.nudKeyEat.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyEat.Name = "nudKeyEat"
        Me.nudKeyEat.ReadOnly = True
        Me.nudKeyEat.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyEat.TabIndex = 56
        Me.nudKeyEat.TabStop = False
        Me.nudKeyEat.Value = My.MySettings.Default.KeyEat
        '
        'nudKeyNamed
        '
        Me.nudKeyNamed.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyNamed", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyNamed.Location = New System.Drawing.Point(524, 168)
        Me.nudKeyNamed.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyNamed.Name = "nudKeyNamed"
        Me.nudKeyNamed.ReadOnly = True
        Me.nudKeyNamed.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyNamed.TabIndex = 55
        Me.nudKeyNamed.TabStop = False
        Me.nudKeyNamed.Value = My.MySettings.Default.KeyNamed
        '
        'nudKeyThrows
        '
        Me.nudKeyThrows.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyThrows", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyThrows.Location = New System.Drawing.Point(524, 143)
        Me.nudKeyThrows.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyThrows.Name = "nudKeyThrows"
        Me.nudKeyThrows.ReadOnly = True
        Me.nudKeyThrows.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyThrows.TabIndex = 54
        Me.nudKeyThrows.TabStop = False
        Me.nudKeyThrows.Value = My.MySettings.Default.KeyThrows
        '
        'nudKeyDrop
        '
        Me.nudKeyDrop.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDrop", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDrop.Location = New System.Drawing.Point(524, 118)
        Me.nudKeyDrop.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDrop.Name = "nudKeyDrop"
        Me.nudKeyDrop.ReadOnly = True
        Me.nudKeyDrop.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyDrop.TabIndex = 53
        Me.nudKeyDrop.TabStop = False
        Me.nudKeyDrop.Value = My.MySettings.Default.KeyDrop
        '
        'nudKeyItem
        '
        Me.nudKeyItem.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyItem", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyItem.Location = New System.Drawing.Point(524, 93)
        Me.nudKeyItem.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyItem.Name = "nudKeyItem"
        Me.nudKeyItem.ReadOnly = True
        Me.nudKeyItem.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyItem.TabIndex = 52
        Me.nudKeyItem.TabStop = False
        Me.nudKeyItem.Value = My.MySettings.Default.KeyItem
        '
        'nudKeyFoot
        '
        Me.nudKeyFoot.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyFoot", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyFoot.Location = New System.Drawing.Point(218, 343)
        Me.nudKeyFoot.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyFoot.Name = "nudKeyFoot"
        Me.nudKeyFoot.ReadOnly = True
        Me.nudKeyFoot.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyFoot.TabIndex = 51
        Me.nudKeyFoot.TabStop = False
        Me.nudKeyFoot.Value = My.MySettings.Default.KeyFoot
        '
        'nudKeyLongRest
        '
        Me.nudKeyLongRest.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyLongRest", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyLongRest.Location = New System.Drawing.Point(218, 318)
        Me.nudKeyLongRest.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyLongRest.Name = "nudKeyLongRest"
        Me.nudKeyLongRest.ReadOnly = True
        Me.nudKeyLongRest.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyLongRest.TabIndex = 50
        Me.nudKeyLongRest.TabStop = False
        Me.nudKeyLongRest.Value = My.MySettings.Default.KeyLongRest
        '
        'nudKeyKindling
        '
        Me.nudKeyKindling.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyKindling", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyKindling.Location = New System.Drawing.Point(218, 293)
        Me.nudKeyKindling.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyKindling.Name = "nudKeyKindling"
        Me.nudKeyKindling.ReadOnly = True
        Me.nudKeyKindling.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyKindling.TabIndex = 49
        Me.nudKeyKindling.TabStop = False
        Me.nudKeyKindling.Value = My.MySettings.Default.KeyKindling
        '
        'nudKeyShoot
        '
        Me.nudKeyShoot.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyShoot", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyShoot.Location = New System.Drawing.Point(218, 268)
        Me.nudKeyShoot.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyShoot.Name = "nudKeyShoot"
        Me.nudKeyShoot.ReadOnly = True
        Me.nudKeyShoot.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyShoot.TabIndex = 48
        Me.nudKeyShoot.TabStop = False
        Me.nudKeyShoot.Value = My.MySettings.Default.KeyShoot
        '
        'nudKeyHistory
        '
        Me.nudKeyHistory.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyHistory", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyHistory.Location = New System.Drawing.Point(218, 243)
        Me.nudKeyHistory.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyHistory.Name = "nudKeyHistory"
        Me.nudKeyHistory.ReadOnly = True
        Me.nudKeyHistory.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyHistory.TabIndex = 47
        Me.nudKeyHistory.TabStop = False
        Me.nudKeyHistory.Value = My.MySettings.Default.KeyHistory
        '
        'nudKeyTurn
        '
        Me.nudKeyTurn.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyTurn", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyTurn.Location = New System.Drawing.Point(218, 193)
        Me.nudKeyTurn.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyTurn.Name = "nudKeyTurn"
        Me.nudKeyTurn.ReadOnly = True
        Me.nudKeyTurn.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyTurn.TabIndex = 46
        Me.nudKeyTurn.TabStop = False
        Me.nudKeyTurn.Value = My.MySettings.Default.KeyTurn
        '
        'nudKeyDash
        '
        Me.nudKeyDash.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDash", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDash.Location = New System.Drawing.Point(218, 168)
        Me.nudKeyDash.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDash.Name = "nudKeyDash"
        Me.nudKeyDash.ReadOnly = True
        Me.nudKeyDash.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyDash.TabIndex = 45
        Me.nudKeyDash.TabStop = False
        Me.nudKeyDash.Value = My.MySettings.Default.KeyDash
        '
        'nudKeyDia
        '
        Me.nudKeyDia.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyDia", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyDia.Location = New System.Drawing.Point(218, 143)
        Me.nudKeyDia.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyDia.Name = "nudKeyDia"
        Me.nudKeyDia.ReadOnly = True
        Me.nudKeyDia.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyDia.TabIndex = 44
        Me.nudKeyDia.TabStop = False
        Me.nudKeyDia.Value = My.MySettings.Default.KeyDia
        '
        'nudKeyEnter
        '
        Me.nudKeyEnter.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyEnter", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyEnter.Location = New System.Drawing.Point(218, 93)
        Me.nudKeyEnter.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyEnter.Name = "nudKeyEnter"
        Me.nudKeyEnter.ReadOnly = True
        Me.nudKeyEnter.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyEnter.TabIndex = 43
        Me.nudKeyEnter.TabStop = False
        Me.nudKeyEnter.Value = My.MySettings.Default.KeyEnter
        '
        'nudKeyMap
        '
        Me.nudKeyMap.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyMap", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyMap.Location = New System.Drawing.Point(218, 218)
        Me.nudKeyMap.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyMap.Name = "nudKeyMap"
        Me.nudKeyMap.ReadOnly = True
        Me.nudKeyMap.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyMap.TabIndex = 42
        Me.nudKeyMap.TabStop = False
        Me.nudKeyMap.Value = My.MySettings.Default.KeyMap
        '
        'nudKeyMenu
        '
        Me.nudKeyMenu.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "KeyMenu", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.nudKeyMenu.Location = New System.Drawing.Point(218, 118)
        Me.nudKeyMenu.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudKeyMenu.Name = "nudKeyMenu"
        Me.nudKeyMenu.ReadOnly = True
        Me.nudKeyMenu.Size = New System.Drawing.Size(96, 19)
        Me.nudKeyMenu.TabIndex = 41
        Me.nudKeyMenu.TabStop = False
        Me.nudKeyMenu.Value = My.MySettings.Default.KeyMenu
        '
        'frmKeyConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(565, 452)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.nudKeyDirSE)
        Me.Controls.Add(Me.nudKeyDirS)
        Me.Controls.Add(Me.nudKeyDirSW)
        Me.Controls.Add(Me.nudKeyDirE)
        Me.Controls.Add(Me.nudKeyDirW)
        Me.Controls.Add(Me.nudKeyDirNE)
        Me.Controls.Add(Me.nudKeyDirN)
        Me.Controls.Add(Me.nudKeyDirNW)
        Me.Controls.Add(Me.nudKeyWear)
        Me.Controls.Add(Me.nudKeyJet)
        Me.Controls.Add(Me.nudKeyEat)
        Me.Controls.Add(Me.nudKeyNamed)
        Me.Controls.Add(Me.nudKeyThrows)
        Me.Controls.Add(Me.nudKeyDrop)
        Me.Controls.Add(Me.nudKeyItem)
        Me.Controls.Add(Me.nudKeyFoot)
        Me.Controls.Add(Me.nudKeyLongRest)
        Me.Controls.Add(Me.nudKeyKindling)
        Me.Controls.Add(Me.nudKeyShoot)
        Me.Controls.Add(Me.nudKeyHistory)
        Me.Controls.Add(Me.nudKeyTurn)
        Me.Controls.Add(Me.nudKeyDash)
        Me.Controls.Add(Me.nudKeyDia)
        Me.Controls.Add(Me.nudKeyEnter)
        Me.Controls.Add(Me.nudKeyMap)
        Me.Controls.Add(Me.nudKeyMenu)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.tbKeyWear)
        Me.Controls.Add(Me.tbKeyJet)
        Me.Controls.Add(Me.tbKeyNamed)
        Me.Controls.Add(Me.tbKeyThrows)
        Me.Controls.Add(Me.tbKeyDrop)
        Me.Controls.Add(Me.tbKeyEat)
        Me.Controls.Add(Me.tbKeyItem)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.tbKeyFoot)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbKeyKindling)
        Me.Controls.Add(Me.tbKeyShoot)
        Me.Controls.Add(Me.tbKeyHistory)
        Me.Controls.Add(Me.tbKeyLongRest)
        Me.Controls.Add(Me.tbKeyTurn)
        Me.Controls.Add(Me.tbKeyDash)
        Me.Controls.Add(Me.tbKeyDia)
        Me.Controls.Add(Me.tbKeyEnter)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbKeyDirSE)
        Me.Controls.Add(Me.tbKeyDirS)
        Me.Controls.Add(Me.tbKeyDirSW)
        Me.Controls.Add(Me.tbKeyDirE)
        Me.Controls.Add(Me.tbKeyDirW)
        Me.Controls.Add(Me.tbKeyDirNE)
        Me.Controls.Add(Me.tbKeyDirN)
        Me.Controls.Add(Me.tbKeyDirNW)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbKeyMap)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tbKeyMenu)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKeyConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "KeyConfig"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirSE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirSW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirNE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDirNW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyWear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyJet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyEat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyNamed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyThrows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyFoot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyLongRest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyKindling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyShoot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyTurn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyDia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyEnter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKeyMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbKeyMenu As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents tbKeyMap As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbKeyDirNW As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirN As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirNE As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirW As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirE As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirSW As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirS As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDirSE As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbKeyEnter As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDia As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDash As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyTurn As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyLongRest As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyHistory As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyShoot As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyKindling As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbKeyFoot As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbKeyItem As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyEat As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyDrop As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyThrows As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyNamed As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyJet As System.Windows.Forms.TextBox
    Friend WithEvents tbKeyWear As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents nudKeyMenu As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyMap As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyEnter As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDia As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDash As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyTurn As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyHistory As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyShoot As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyKindling As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyLongRest As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyFoot As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyItem As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDrop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyThrows As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyNamed As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyEat As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyJet As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyWear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirNW As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirN As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirNE As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirW As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirE As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirSW As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirS As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKeyDirSE As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
End Class
