<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pScreen = New System.Windows.Forms.Panel
        Me.lLevel = New System.Windows.Forms.Label
        Me.pbTurn = New System.Windows.Forms.PictureBox
        Me.pbDash = New System.Windows.Forms.PictureBox
        Me.pbDiag = New System.Windows.Forms.PictureBox
        Me.lFuelm = New System.Windows.Forms.Label
        Me.lFuelmMax = New System.Windows.Forms.Label
        Me.lHpm = New System.Windows.Forms.Label
        Me.lDex = New System.Windows.Forms.Label
        Me.lInt = New System.Windows.Forms.Label
        Me.lFunds = New System.Windows.Forms.Label
        Me.pIMenu = New System.Windows.Forms.Panel
        Me.lItemNote = New System.Windows.Forms.Label
        Me.lNextPage = New System.Windows.Forms.Label
        Me.lPrevPage = New System.Windows.Forms.Label
        Me.lMiI10 = New System.Windows.Forms.Label
        Me.lMiI09 = New System.Windows.Forms.Label
        Me.lMiI08 = New System.Windows.Forms.Label
        Me.lMiI07 = New System.Windows.Forms.Label
        Me.lMiI06 = New System.Windows.Forms.Label
        Me.lMiI05 = New System.Windows.Forms.Label
        Me.lMiI04 = New System.Windows.Forms.Label
        Me.lMiI03 = New System.Windows.Forms.Label
        Me.lMiI02 = New System.Windows.Forms.Label
        Me.lMiI01 = New System.Windows.Forms.Label
        Me.lIIntro = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lDef = New System.Windows.Forms.Label
        Me.lAtt = New System.Windows.Forms.Label
        Me.lStr = New System.Windows.Forms.Label
        Me.lFuel = New System.Windows.Forms.Label
        Me.lHp = New System.Windows.Forms.Label
        Me.lPhase = New System.Windows.Forms.Label
        Me.lPlayerName = New System.Windows.Forms.Label
        Me.pbCenter = New System.Windows.Forms.PictureBox
        Me.pbDirSW = New System.Windows.Forms.PictureBox
        Me.pbDirNW = New System.Windows.Forms.PictureBox
        Me.pbDirSE = New System.Windows.Forms.PictureBox
        Me.pbDirNE = New System.Windows.Forms.PictureBox
        Me.pbDirW = New System.Windows.Forms.PictureBox
        Me.pbDirS = New System.Windows.Forms.PictureBox
        Me.pbDirN = New System.Windows.Forms.PictureBox
        Me.pbDirE = New System.Windows.Forms.PictureBox
        Me.pbFloor = New System.Windows.Forms.PictureBox
        Me.txbConsole = New System.Windows.Forms.TextBox
        Me.lEquip = New System.Windows.Forms.Label
        Me.lStatus = New System.Windows.Forms.Label
        Me.lHpmMax = New System.Windows.Forms.Label
        Me.lCR = New System.Windows.Forms.Label
        Me.pRMenu = New System.Windows.Forms.Panel
        Me.lIntro = New System.Windows.Forms.Label
        Me.lMi08 = New System.Windows.Forms.Label
        Me.lMi07 = New System.Windows.Forms.Label
        Me.lMi06 = New System.Windows.Forms.Label
        Me.lMi05 = New System.Windows.Forms.Label
        Me.lMi04 = New System.Windows.Forms.Label
        Me.lMi03 = New System.Windows.Forms.Label
        Me.lMi02 = New System.Windows.Forms.Label
        Me.lMi01 = New System.Windows.Forms.Label
        Me.pScreen.SuspendLayout()
        CType(Me.pbTurn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pIMenu.SuspendLayout()
        CType(Me.pbCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirSW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirNW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirSE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirNE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pRMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pScreen
        '
        Me.pScreen.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pScreen.Controls.Add(Me.lLevel)
        Me.pScreen.Controls.Add(Me.pbTurn)
        Me.pScreen.Controls.Add(Me.pbDash)
        Me.pScreen.Controls.Add(Me.pbDiag)
        Me.pScreen.Controls.Add(Me.lFuelm)
        Me.pScreen.Controls.Add(Me.lFuelmMax)
        Me.pScreen.Controls.Add(Me.lHpm)
        Me.pScreen.Controls.Add(Me.lDex)
        Me.pScreen.Controls.Add(Me.lInt)
        Me.pScreen.Controls.Add(Me.lFunds)
        Me.pScreen.Controls.Add(Me.pIMenu)
        Me.pScreen.Controls.Add(Me.Label14)
        Me.pScreen.Controls.Add(Me.Label4)
        Me.pScreen.Controls.Add(Me.lDef)
        Me.pScreen.Controls.Add(Me.lAtt)
        Me.pScreen.Controls.Add(Me.lStr)
        Me.pScreen.Controls.Add(Me.lFuel)
        Me.pScreen.Controls.Add(Me.lHp)
        Me.pScreen.Controls.Add(Me.lPhase)
        Me.pScreen.Controls.Add(Me.lPlayerName)
        Me.pScreen.Controls.Add(Me.pbCenter)
        Me.pScreen.Controls.Add(Me.pbDirSW)
        Me.pScreen.Controls.Add(Me.pbDirNW)
        Me.pScreen.Controls.Add(Me.pbDirSE)
        Me.pScreen.Controls.Add(Me.pbDirNE)
        Me.pScreen.Controls.Add(Me.pbDirW)
        Me.pScreen.Controls.Add(Me.pbDirS)
        Me.pScreen.Controls.Add(Me.pbDirN)
        Me.pScreen.Controls.Add(Me.pbDirE)
        Me.pScreen.Controls.Add(Me.pbFloor)
        Me.pScreen.Controls.Add(Me.txbConsole)
        Me.pScreen.Controls.Add(Me.lEquip)
        Me.pScreen.Controls.Add(Me.lStatus)
        Me.pScreen.Controls.Add(Me.lHpmMax)
        Me.pScreen.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pScreen.Location = New System.Drawing.Point(38, 30)
        Me.pScreen.Name = "pScreen"
        Me.pScreen.Size = New System.Drawing.Size(702, 658)
        Me.pScreen.TabIndex = 1
        '
        'lLevel
        '
        Me.lLevel.BackColor = System.Drawing.Color.Transparent
        Me.lLevel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lLevel.ForeColor = System.Drawing.Color.White
        Me.lLevel.Location = New System.Drawing.Point(3, 54)
        Me.lLevel.Name = "lLevel"
        Me.lLevel.Size = New System.Drawing.Size(221, 19)
        Me.lLevel.TabIndex = 54
        Me.lLevel.Text = "Lv:"
        '
        'pbTurn
        '
        Me.pbTurn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTurn.Image = My.Resources.Resources.Turn
        Me.pbTurn.Location = New System.Drawing.Point(444, 152)
        Me.pbTurn.Margin = New System.Windows.Forms.Padding(0)
        Me.pbTurn.Name = "pbTurn"
        Me.pbTurn.Size = New System.Drawing.Size(32, 32)
        Me.pbTurn.TabIndex = 53
        Me.pbTurn.TabStop = False
        '
        'pbDash
        '
        Me.pbDash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDash.Image = My.Resources.Resources.Dash
        Me.pbDash.Location = New System.Drawing.Point(412, 152)
        Me.pbDash.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDash.Name = "pbDash"
        Me.pbDash.Size = New System.Drawing.Size(32, 32)
        Me.pbDash.TabIndex = 52
        Me.pbDash.TabStop = False
        '
        'pbDiag
        '
        Me.pbDiag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDiag.Image = My.Resources.Resources.Naname
        Me.pbDiag.Location = New System.Drawing.Point(380, 152)
        Me.pbDiag.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDiag.Name = "pbDiag"
        Me.pbDiag.Size = New System.Drawing.Size(32, 32)
        Me.pbDiag.TabIndex = 51
        Me.pbDiag.TabStop = False
        '
        'lFuelm
        '
        Me.lFuelm.BackColor = System.Drawing.Color.Lime
        Me.lFuelm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lFuelm.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lFuelm.ForeColor = System.Drawing.Color.White
        Me.lFuelm.Location = New System.Drawing.Point(3, 140)
        Me.lFuelm.Name = "lFuelm"
        Me.lFuelm.Size = New System.Drawing.Size(188, 19)
        Me.lFuelm.TabIndex = 50
        '
        'lFuelmMax
        '
        Me.lFuelmMax.BackColor = System.Drawing.Color.Black
        Me.lFuelmMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lFuelmMax.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lFuelmMax.ForeColor = System.Drawing.Color.White
        Me.lFuelmMax.Location = New System.Drawing.Point(3, 140)
        Me.lFuelmMax.Name = "lFuelmMax"
        Me.lFuelmMax.Size = New System.Drawing.Size(221, 19)
        Me.lFuelmMax.TabIndex = 49
        '
        'lHpm
        '
        Me.lHpm.BackColor = System.Drawing.Color.Lime
        Me.lHpm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lHpm.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lHpm.ForeColor = System.Drawing.Color.White
        Me.lHpm.Location = New System.Drawing.Point(3, 99)
        Me.lHpm.Name = "lHpm"
        Me.lHpm.Size = New System.Drawing.Size(188, 19)
        Me.lHpm.TabIndex = 48
        '
        'lDex
        '
        Me.lDex.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lDex.ForeColor = System.Drawing.Color.White
        Me.lDex.Location = New System.Drawing.Point(3, 219)
        Me.lDex.Name = "lDex"
        Me.lDex.Size = New System.Drawing.Size(221, 24)
        Me.lDex.TabIndex = 46
        '
        'lInt
        '
        Me.lInt.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lInt.ForeColor = System.Drawing.Color.White
        Me.lInt.Location = New System.Drawing.Point(3, 195)
        Me.lInt.Name = "lInt"
        Me.lInt.Size = New System.Drawing.Size(221, 24)
        Me.lInt.TabIndex = 45
        '
        'lFunds
        '
        Me.lFunds.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lFunds.ForeColor = System.Drawing.Color.White
        Me.lFunds.Location = New System.Drawing.Point(3, 287)
        Me.lFunds.Name = "lFunds"
        Me.lFunds.Size = New System.Drawing.Size(221, 24)
        Me.lFunds.TabIndex = 44
        Me.lFunds.Text = "Funds:"
        '
        'pIMenu
        '
        Me.pIMenu.BackColor = System.Drawing.Color.Black
        Me.pIMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pIMenu.Controls.Add(Me.lItemNote)
        Me.pIMenu.Controls.Add(Me.lNextPage)
        Me.pIMenu.Controls.Add(Me.lPrevPage)
        Me.pIMenu.Controls.Add(Me.lMiI10)
        Me.pIMenu.Controls.Add(Me.lMiI09)
        Me.pIMenu.Controls.Add(Me.lMiI08)
        Me.pIMenu.Controls.Add(Me.lMiI07)
        Me.pIMenu.Controls.Add(Me.lMiI06)
        Me.pIMenu.Controls.Add(Me.lMiI05)
        Me.pIMenu.Controls.Add(Me.lMiI04)
        Me.pIMenu.Controls.Add(Me.lMiI03)
        Me.pIMenu.Controls.Add(Me.lMiI02)
        Me.pIMenu.Controls.Add(Me.lMiI01)
        Me.pIMenu.Controls.Add(Me.lIIntro)
        Me.pIMenu.Location = New System.Drawing.Point(332, 268)
        Me.pIMenu.Name = "pIMenu"
        Me.pIMenu.Size = New System.Drawing.Size(447, 377)
        Me.pIMenu.TabIndex = 43
        Me.pIMenu.Visible = False
        '
        'lItemNote
        '
        Me.lItemNote.AutoEllipsis = True
        Me.lItemNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lItemNote.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lItemNote.ForeColor = System.Drawing.Color.White
        Me.lItemNote.Location = New System.Drawing.Point(24, 279)
        Me.lItemNote.Name = "lItemNote"
        Me.lItemNote.Size = New System.Drawing.Size(416, 69)
        Me.lItemNote.TabIndex = 64
        '
        'lNextPage
        '
        Me.lNextPage.BackColor = System.Drawing.Color.Black
        Me.lNextPage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lNextPage.ForeColor = System.Drawing.Color.White
        Me.lNextPage.Location = New System.Drawing.Point(405, 0)
        Me.lNextPage.Name = "lNextPage"
        Me.lNextPage.Size = New System.Drawing.Size(21, 27)
        Me.lNextPage.TabIndex = 63
        Me.lNextPage.Text = "→"
        Me.lNextPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lPrevPage
        '
        Me.lPrevPage.BackColor = System.Drawing.Color.Black
        Me.lPrevPage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lPrevPage.ForeColor = System.Drawing.Color.White
        Me.lPrevPage.Location = New System.Drawing.Point(378, 0)
        Me.lPrevPage.Name = "lPrevPage"
        Me.lPrevPage.Size = New System.Drawing.Size(21, 27)
        Me.lPrevPage.TabIndex = 62
        Me.lPrevPage.Text = "←"
        Me.lPrevPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMiI10
        '
        Me.lMiI10.AutoEllipsis = True
        Me.lMiI10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI10.ForeColor = System.Drawing.Color.White
        Me.lMiI10.Location = New System.Drawing.Point(24, 243)
        Me.lMiI10.Name = "lMiI10"
        Me.lMiI10.Size = New System.Drawing.Size(389, 24)
        Me.lMiI10.TabIndex = 61
        '
        'lMiI09
        '
        Me.lMiI09.AutoEllipsis = True
        Me.lMiI09.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI09.ForeColor = System.Drawing.Color.White
        Me.lMiI09.Location = New System.Drawing.Point(24, 219)
        Me.lMiI09.Name = "lMiI09"
        Me.lMiI09.Size = New System.Drawing.Size(389, 24)
        Me.lMiI09.TabIndex = 60
        '
        'lMiI08
        '
        Me.lMiI08.AutoEllipsis = True
        Me.lMiI08.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI08.ForeColor = System.Drawing.Color.White
        Me.lMiI08.Location = New System.Drawing.Point(24, 195)
        Me.lMiI08.Name = "lMiI08"
        Me.lMiI08.Size = New System.Drawing.Size(389, 24)
        Me.lMiI08.TabIndex = 59
        '
        'lMiI07
        '
        Me.lMiI07.AutoEllipsis = True
        Me.lMiI07.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI07.ForeColor = System.Drawing.Color.White
        Me.lMiI07.Location = New System.Drawing.Point(24, 171)
        Me.lMiI07.Name = "lMiI07"
        Me.lMiI07.Size = New System.Drawing.Size(389, 24)
        Me.lMiI07.TabIndex = 58
        '
        'lMiI06
        '
        Me.lMiI06.AutoEllipsis = True
        Me.lMiI06.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI06.ForeColor = System.Drawing.Color.White
        Me.lMiI06.Location = New System.Drawing.Point(24, 147)
        Me.lMiI06.Name = "lMiI06"
        Me.lMiI06.Size = New System.Drawing.Size(389, 24)
        Me.lMiI06.TabIndex = 57
        '
        'lMiI05
        '
        Me.lMiI05.AutoEllipsis = True
        Me.lMiI05.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI05.ForeColor = System.Drawing.Color.White
        Me.lMiI05.Location = New System.Drawing.Point(24, 123)
        Me.lMiI05.Name = "lMiI05"
        Me.lMiI05.Size = New System.Drawing.Size(389, 24)
        Me.lMiI05.TabIndex = 56
        '
        'lMiI04
        '
        Me.lMiI04.AutoEllipsis = True
        Me.lMiI04.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI04.ForeColor = System.Drawing.Color.White
        Me.lMiI04.Location = New System.Drawing.Point(24, 99)
        Me.lMiI04.Name = "lMiI04"
        Me.lMiI04.Size = New System.Drawing.Size(389, 24)
        Me.lMiI04.TabIndex = 55
        '
        'lMiI03
        '
        Me.lMiI03.AutoEllipsis = True
        Me.lMiI03.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI03.ForeColor = System.Drawing.Color.White
        Me.lMiI03.Location = New System.Drawing.Point(24, 75)
        Me.lMiI03.Name = "lMiI03"
        Me.lMiI03.Size = New System.Drawing.Size(389, 24)
        Me.lMiI03.TabIndex = 54
        '
        'lMiI02
        '
        Me.lMiI02.AutoEllipsis = True
        Me.lMiI02.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI02.ForeColor = System.Drawing.Color.White
        Me.lMiI02.Location = New System.Drawing.Point(24, 51)
        Me.lMiI02.Name = "lMiI02"
        Me.lMiI02.Size = New System.Drawing.Size(389, 24)
        Me.lMiI02.TabIndex = 53
        '
        'lMiI01
        '
        Me.lMiI01.AutoEllipsis = True
        Me.lMiI01.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMiI01.ForeColor = System.Drawing.Color.White
        Me.lMiI01.Location = New System.Drawing.Point(24, 27)
        Me.lMiI01.Name = "lMiI01"
        Me.lMiI01.Size = New System.Drawing.Size(389, 24)
        Me.lMiI01.TabIndex = 52
        '
        'lIIntro
        '
        Me.lIIntro.BackColor = System.Drawing.Color.Black
        Me.lIIntro.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lIIntro.ForeColor = System.Drawing.Color.White
        Me.lIIntro.Location = New System.Drawing.Point(3, 0)
        Me.lIIntro.Name = "lIIntro"
        Me.lIIntro.Size = New System.Drawing.Size(358, 27)
        Me.lIIntro.TabIndex = 51
        Me.lIIntro.Text = "アイテム"
        Me.lIIntro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(3, 311)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(221, 24)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Status:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(3, 382)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 24)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Equipment:"
        '
        'lDef
        '
        Me.lDef.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lDef.ForeColor = System.Drawing.Color.White
        Me.lDef.Location = New System.Drawing.Point(3, 263)
        Me.lDef.Name = "lDef"
        Me.lDef.Size = New System.Drawing.Size(221, 24)
        Me.lDef.TabIndex = 29
        Me.lDef.Text = "Defense:100"
        '
        'lAtt
        '
        Me.lAtt.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lAtt.ForeColor = System.Drawing.Color.White
        Me.lAtt.Location = New System.Drawing.Point(3, 243)
        Me.lAtt.Name = "lAtt"
        Me.lAtt.Size = New System.Drawing.Size(221, 24)
        Me.lAtt.TabIndex = 28
        Me.lAtt.Text = "Attack:100"
        '
        'lStr
        '
        Me.lStr.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lStr.ForeColor = System.Drawing.Color.White
        Me.lStr.Location = New System.Drawing.Point(3, 171)
        Me.lStr.Name = "lStr"
        Me.lStr.Size = New System.Drawing.Size(221, 24)
        Me.lStr.TabIndex = 27
        Me.lStr.Text = "Strength:100/100"
        '
        'lFuel
        '
        Me.lFuel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lFuel.ForeColor = System.Drawing.Color.White
        Me.lFuel.Location = New System.Drawing.Point(3, 121)
        Me.lFuel.Name = "lFuel"
        Me.lFuel.Size = New System.Drawing.Size(221, 16)
        Me.lFuel.TabIndex = 26
        Me.lFuel.Text = "Fuel:999/999"
        '
        'lHp
        '
        Me.lHp.BackColor = System.Drawing.Color.Transparent
        Me.lHp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lHp.ForeColor = System.Drawing.Color.White
        Me.lHp.Location = New System.Drawing.Point(3, 76)
        Me.lHp.Name = "lHp"
        Me.lHp.Size = New System.Drawing.Size(221, 19)
        Me.lHp.TabIndex = 25
        Me.lHp.Text = "HP:999/999"
        '
        'lPhase
        '
        Me.lPhase.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lPhase.ForeColor = System.Drawing.Color.White
        Me.lPhase.Location = New System.Drawing.Point(3, 6)
        Me.lPhase.Name = "lPhase"
        Me.lPhase.Size = New System.Drawing.Size(221, 24)
        Me.lPhase.TabIndex = 24
        Me.lPhase.Text = "Kaisou"
        '
        'lPlayerName
        '
        Me.lPlayerName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lPlayerName.ForeColor = System.Drawing.Color.White
        Me.lPlayerName.Location = New System.Drawing.Point(3, 30)
        Me.lPlayerName.Name = "lPlayerName"
        Me.lPlayerName.Size = New System.Drawing.Size(221, 24)
        Me.lPlayerName.TabIndex = 23
        Me.lPlayerName.Text = "Name"
        '
        'pbCenter
        '
        Me.pbCenter.BackColor = System.Drawing.Color.Black
        Me.pbCenter.Location = New System.Drawing.Point(332, 153)
        Me.pbCenter.Margin = New System.Windows.Forms.Padding(0)
        Me.pbCenter.Name = "pbCenter"
        Me.pbCenter.Size = New System.Drawing.Size(32, 32)
        Me.pbCenter.TabIndex = 19
        Me.pbCenter.TabStop = False
        '
        'pbDirSW
        '
        Me.pbDirSW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirSW.Image = My.Resources.Resources.dir_SW
        Me.pbDirSW.Location = New System.Drawing.Point(316, 185)
        Me.pbDirSW.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirSW.Name = "pbDirSW"
        Me.pbDirSW.Size = New System.Drawing.Size(16, 16)
        Me.pbDirSW.TabIndex = 18
        Me.pbDirSW.TabStop = False
        '
        'pbDirNW
        '
        Me.pbDirNW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirNW.Image = My.Resources.Resources.dir_NW
        Me.pbDirNW.Location = New System.Drawing.Point(316, 137)
        Me.pbDirNW.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirNW.Name = "pbDirNW"
        Me.pbDirNW.Size = New System.Drawing.Size(16, 16)
        Me.pbDirNW.TabIndex = 17
        Me.pbDirNW.TabStop = False
        '
        'pbDirSE
        '
        Me.pbDirSE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirSE.Image = My.Resources.Resources.dir_SE
        Me.pbDirSE.Location = New System.Drawing.Point(364, 185)
        Me.pbDirSE.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirSE.Name = "pbDirSE"
        Me.pbDirSE.Size = New System.Drawing.Size(16, 16)
        Me.pbDirSE.TabIndex = 16
        Me.pbDirSE.TabStop = False
        '
        'pbDirNE
        '
        Me.pbDirNE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirNE.Image = My.Resources.Resources.dir_NE
        Me.pbDirNE.Location = New System.Drawing.Point(364, 137)
        Me.pbDirNE.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirNE.Name = "pbDirNE"
        Me.pbDirNE.Size = New System.Drawing.Size(16, 16)
        Me.pbDirNE.TabIndex = 15
        Me.pbDirNE.TabStop = False
        '
        'pbDirW
        '
        Me.pbDirW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirW.Image = My.Resources.Resources.dir_W
        Me.pbDirW.Location = New System.Drawing.Point(316, 153)
        Me.pbDirW.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirW.Name = "pbDirW"
        Me.pbDirW.Size = New System.Drawing.Size(16, 32)
        Me.pbDirW.TabIndex = 14
        Me.pbDirW.TabStop = False
        '
        'pbDirS
        '
        Me.pbDirS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirS.Image = My.Resources.Resources.dir_S
        Me.pbDirS.Location = New System.Drawing.Point(332, 185)
        Me.pbDirS.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirS.Name = "pbDirS"
        Me.pbDirS.Size = New System.Drawing.Size(32, 16)
        Me.pbDirS.TabIndex = 13
        Me.pbDirS.TabStop = False
        '
        'pbDirN
        '
        Me.pbDirN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirN.Image = My.Resources.Resources.dir_N
        Me.pbDirN.Location = New System.Drawing.Point(332, 137)
        Me.pbDirN.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirN.Name = "pbDirN"
        Me.pbDirN.Size = New System.Drawing.Size(32, 16)
        Me.pbDirN.TabIndex = 12
        Me.pbDirN.TabStop = False
        '
        'pbDirE
        '
        Me.pbDirE.BackColor = System.Drawing.Color.Black
        Me.pbDirE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbDirE.Image = My.Resources.Resources.dir_E
        Me.pbDirE.Location = New System.Drawing.Point(364, 153)
        Me.pbDirE.Margin = New System.Windows.Forms.Padding(0)
        Me.pbDirE.Name = "pbDirE"
        Me.pbDirE.Size = New System.Drawing.Size(16, 32)
        Me.pbDirE.TabIndex = 11
        Me.pbDirE.TabStop = False
        '
        'pbFloor
        '
        Me.pbFloor.BackColor = System.Drawing.Color.Yellow
        Me.pbFloor.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pbFloor.Location = New System.Drawing.Point(315, 29)
        Me.pbFloor.Name = "pbFloor"
        Me.pbFloor.Size = New System.Drawing.Size(158, 36)
        Me.pbFloor.TabIndex = 3
        Me.pbFloor.TabStop = False
        '
        'txbConsole
        '
        Me.txbConsole.BackColor = System.Drawing.Color.Black
        Me.txbConsole.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbConsole.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txbConsole.ForeColor = System.Drawing.Color.White
        Me.txbConsole.Location = New System.Drawing.Point(315, 74)
        Me.txbConsole.Multiline = True
        Me.txbConsole.Name = "txbConsole"
        Me.txbConsole.Size = New System.Drawing.Size(158, 44)
        Me.txbConsole.TabIndex = 2
        Me.txbConsole.TabStop = False
        Me.txbConsole.Text = "Console"
        '
        'lEquip
        '
        Me.lEquip.AutoEllipsis = True
        Me.lEquip.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lEquip.ForeColor = System.Drawing.Color.White
        Me.lEquip.Location = New System.Drawing.Point(18, 406)
        Me.lEquip.Name = "lEquip"
        Me.lEquip.Size = New System.Drawing.Size(278, 254)
        Me.lEquip.TabIndex = 31
        '
        'lStatus
        '
        Me.lStatus.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lStatus.ForeColor = System.Drawing.Color.White
        Me.lStatus.Location = New System.Drawing.Point(18, 335)
        Me.lStatus.Name = "lStatus"
        Me.lStatus.Size = New System.Drawing.Size(278, 47)
        Me.lStatus.TabIndex = 42
        '
        'lHpmMax
        '
        Me.lHpmMax.BackColor = System.Drawing.Color.Black
        Me.lHpmMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lHpmMax.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lHpmMax.ForeColor = System.Drawing.Color.White
        Me.lHpmMax.Location = New System.Drawing.Point(3, 99)
        Me.lHpmMax.Name = "lHpmMax"
        Me.lHpmMax.Size = New System.Drawing.Size(221, 19)
        Me.lHpmMax.TabIndex = 47
        '
        'lCR
        '
        Me.lCR.AutoSize = True
        Me.lCR.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lCR.ForeColor = System.Drawing.Color.White
        Me.lCR.Location = New System.Drawing.Point(2, 702)
        Me.lCR.Name = "lCR"
        Me.lCR.Size = New System.Drawing.Size(58, 16)
        Me.lCR.TabIndex = 3
        Me.lCR.Text = "Label1"
        '
        'pRMenu
        '
        Me.pRMenu.BackColor = System.Drawing.Color.Black
        Me.pRMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pRMenu.Controls.Add(Me.lIntro)
        Me.pRMenu.Controls.Add(Me.lMi08)
        Me.pRMenu.Controls.Add(Me.lMi07)
        Me.pRMenu.Controls.Add(Me.lMi06)
        Me.pRMenu.Controls.Add(Me.lMi05)
        Me.pRMenu.Controls.Add(Me.lMi04)
        Me.pRMenu.Controls.Add(Me.lMi03)
        Me.pRMenu.Controls.Add(Me.lMi02)
        Me.pRMenu.Controls.Add(Me.lMi01)
        Me.pRMenu.Location = New System.Drawing.Point(521, 12)
        Me.pRMenu.Name = "pRMenu"
        Me.pRMenu.Size = New System.Drawing.Size(230, 253)
        Me.pRMenu.TabIndex = 2
        '
        'lIntro
        '
        Me.lIntro.BackColor = System.Drawing.Color.Black
        Me.lIntro.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lIntro.ForeColor = System.Drawing.Color.White
        Me.lIntro.Location = New System.Drawing.Point(3, 0)
        Me.lIntro.Name = "lIntro"
        Me.lIntro.Size = New System.Drawing.Size(215, 27)
        Me.lIntro.TabIndex = 50
        Me.lIntro.Text = "選択してください"
        Me.lIntro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi08
        '
        Me.lMi08.BackColor = System.Drawing.Color.Black
        Me.lMi08.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi08.ForeColor = System.Drawing.Color.White
        Me.lMi08.Location = New System.Drawing.Point(42, 202)
        Me.lMi08.Name = "lMi08"
        Me.lMi08.Size = New System.Drawing.Size(176, 25)
        Me.lMi08.TabIndex = 49
        Me.lMi08.Text = "Label7"
        Me.lMi08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi07
        '
        Me.lMi07.BackColor = System.Drawing.Color.Black
        Me.lMi07.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi07.ForeColor = System.Drawing.Color.White
        Me.lMi07.Location = New System.Drawing.Point(42, 177)
        Me.lMi07.Name = "lMi07"
        Me.lMi07.Size = New System.Drawing.Size(176, 25)
        Me.lMi07.TabIndex = 48
        Me.lMi07.Text = "Label6"
        Me.lMi07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi06
        '
        Me.lMi06.BackColor = System.Drawing.Color.Black
        Me.lMi06.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi06.ForeColor = System.Drawing.Color.White
        Me.lMi06.Location = New System.Drawing.Point(42, 152)
        Me.lMi06.Name = "lMi06"
        Me.lMi06.Size = New System.Drawing.Size(176, 25)
        Me.lMi06.TabIndex = 47
        Me.lMi06.Text = "Label5"
        Me.lMi06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi05
        '
        Me.lMi05.BackColor = System.Drawing.Color.Black
        Me.lMi05.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi05.ForeColor = System.Drawing.Color.White
        Me.lMi05.Location = New System.Drawing.Point(42, 127)
        Me.lMi05.Name = "lMi05"
        Me.lMi05.Size = New System.Drawing.Size(176, 25)
        Me.lMi05.TabIndex = 46
        Me.lMi05.Text = "Label4"
        Me.lMi05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi04
        '
        Me.lMi04.BackColor = System.Drawing.Color.Black
        Me.lMi04.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi04.ForeColor = System.Drawing.Color.White
        Me.lMi04.Location = New System.Drawing.Point(42, 102)
        Me.lMi04.Name = "lMi04"
        Me.lMi04.Size = New System.Drawing.Size(176, 25)
        Me.lMi04.TabIndex = 45
        Me.lMi04.Text = "Label3"
        Me.lMi04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi03
        '
        Me.lMi03.BackColor = System.Drawing.Color.Black
        Me.lMi03.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi03.ForeColor = System.Drawing.Color.White
        Me.lMi03.Location = New System.Drawing.Point(42, 77)
        Me.lMi03.Name = "lMi03"
        Me.lMi03.Size = New System.Drawing.Size(176, 25)
        Me.lMi03.TabIndex = 44
        Me.lMi03.Text = "Label2"
        Me.lMi03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi02
        '
        Me.lMi02.BackColor = System.Drawing.Color.Black
        Me.lMi02.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi02.ForeColor = System.Drawing.Color.White
        Me.lMi02.Location = New System.Drawing.Point(42, 52)
        Me.lMi02.Name = "lMi02"
        Me.lMi02.Size = New System.Drawing.Size(176, 25)
        Me.lMi02.TabIndex = 43
        Me.lMi02.Text = "Label1"
        Me.lMi02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lMi01
        '
        Me.lMi01.BackColor = System.Drawing.Color.Black
        Me.lMi01.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lMi01.ForeColor = System.Drawing.Color.White
        Me.lMi01.Location = New System.Drawing.Point(42, 27)
        Me.lMi01.Name = "lMi01"
        Me.lMi01.Size = New System.Drawing.Size(176, 25)
        Me.lMi01.TabIndex = 42
        Me.lMi01.Text = "アイテム"
        Me.lMi01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(839, 740)
        Me.Controls.Add(Me.pRMenu)
        Me.Controls.Add(Me.lCR)
        Me.Controls.Add(Me.pScreen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.pScreen.ResumeLayout(False)
        Me.pScreen.PerformLayout()
        CType(Me.pbTurn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pIMenu.ResumeLayout(False)
        CType(Me.pbCenter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirSW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirNW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirSE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirNE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pRMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pScreen As System.Windows.Forms.Panel
    Friend WithEvents txbConsole As System.Windows.Forms.TextBox
    Friend WithEvents pbFloor As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirE As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirN As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirS As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirNE As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirW As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirSW As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirNW As System.Windows.Forms.PictureBox
    Friend WithEvents pbDirSE As System.Windows.Forms.PictureBox
    Friend WithEvents pbCenter As System.Windows.Forms.PictureBox
    Friend WithEvents lHp As System.Windows.Forms.Label
    Friend WithEvents lPhase As System.Windows.Forms.Label
    Friend WithEvents lPlayerName As System.Windows.Forms.Label
    Friend WithEvents lStr As System.Windows.Forms.Label
    Friend WithEvents lFuel As System.Windows.Forms.Label
    Friend WithEvents lDef As System.Windows.Forms.Label
    Friend WithEvents lAtt As System.Windows.Forms.Label
    Friend WithEvents pRMenu As System.Windows.Forms.Panel
    Friend WithEvents lIntro As System.Windows.Forms.Label
    Friend WithEvents lMi08 As System.Windows.Forms.Label
    Friend WithEvents lMi07 As System.Windows.Forms.Label
    Friend WithEvents lMi06 As System.Windows.Forms.Label
    Friend WithEvents lMi05 As System.Windows.Forms.Label
    Friend WithEvents lMi04 As System.Windows.Forms.Label
    Friend WithEvents lMi03 As System.Windows.Forms.Label
    Friend WithEvents lMi02 As System.Windows.Forms.Label
    Friend WithEvents lMi01 As System.Windows.Forms.Label
    Friend WithEvents lEquip As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lStatus As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pIMenu As System.Windows.Forms.Panel
    Friend WithEvents lMiI02 As System.Windows.Forms.Label
    Friend WithEvents lMiI01 As System.Windows.Forms.Label
    Friend WithEvents lIIntro As System.Windows.Forms.Label
    Friend WithEvents lNextPage As System.Windows.Forms.Label
    Friend WithEvents lPrevPage As System.Windows.Forms.Label
    Friend WithEvents lMiI10 As System.Windows.Forms.Label
    Friend WithEvents lMiI09 As System.Windows.Forms.Label
    Friend WithEvents lMiI08 As System.Windows.Forms.Label
    Friend WithEvents lMiI07 As System.Windows.Forms.Label
    Friend WithEvents lMiI06 As System.Windows.Forms.Label
    Friend WithEvents lMiI05 As System.Windows.Forms.Label
    Friend WithEvents lMiI04 As System.Windows.Forms.Label
    Friend WithEvents lMiI03 As System.Windows.Forms.Label
    Friend WithEvents lItemNote As System.Windows.Forms.Label
    Friend WithEvents lFunds As System.Windows.Forms.Label
    Friend WithEvents lDex As System.Windows.Forms.Label
    Friend WithEvents lInt As System.Windows.Forms.Label
    Friend WithEvents lCR As System.Windows.Forms.Label
    Friend WithEvents lHpmMax As System.Windows.Forms.Label
    Friend WithEvents lHpm As System.Windows.Forms.Label
    Friend WithEvents lFuelm As System.Windows.Forms.Label
    Friend WithEvents lFuelmMax As System.Windows.Forms.Label
    Friend WithEvents pbTurn As System.Windows.Forms.PictureBox
    Friend WithEvents pbDash As System.Windows.Forms.PictureBox
    Friend WithEvents pbDiag As System.Windows.Forms.PictureBox
    Friend WithEvents lLevel As System.Windows.Forms.Label

End Class
