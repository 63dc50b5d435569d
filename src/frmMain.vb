' Lays out status labels, the floor picture, console and a three-by-three direction pad, loads key
' bindings from My.Settings, and turns keyboard and mouse input into player actions. Keys reach
' InputKey through ProcessDialogKey only while bKeyWait is set. InputKey branches on GameStatus,
' fills sPlayerAction and calls Flow once, unless the key is handled entirely on the form. Held
' modifier keys set bKD_ flags that ReleaseKey clears on key-up. eLastDir keeps the first held
' orthogonal key so JudgDirection can pair it with a second into a diagonal. Mouse handlers reuse
' InputKey with bound key codes, except pad clicks, which call Flow directly.
Option Explicit On

Imports System.Windows.Forms
Imports WMPLib
Imports System.Drawing.Color
Imports System.Threading.Monitor
Imports prjDungeon.clsConst

Public Class frmMain
    ''' <summary>
    ''' 640 scaled by 3/2 gives a 960-pixel-wide window and the height below gives 768. The "/"
    ''' result is converted to Integer for the constant, and both values are exact here.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 640 * 3 / 2
    Private Const FORM_HEIGHT As Integer = 512 * 3 / 2
    ''' <summary>
    ''' Volume per setting step.
    ''' </summary>
    Public Const BGM_VOLUME_UNIT As Integer = 20
    ''' <summary>
    ''' Public fields rather than constants, each 660 pixels. frmMain_Load uses them to size pbFloor
    ''' and to place the direction pad directly below it.
    ''' </summary>
    Public PBFLOOR_WIDTH As Integer = 220 * 3
    Public PBFLOOR_HEIGHT As Integer = 220 * 3
#Region "メニュー用定数"
    'マウス入力用の、上下の境界座標
    Private MOUSE_N As Integer = 300
    ''' <summary>
    ''' With MOUSE_N this bounds the vertical middle band. GetMouseDirection treats y below 300 as
    ''' north and y above 360 as south, so 300 through 360 inclusive is neither.
    ''' </summary>
    Private MOUSE_S As Integer = 360
    'マウス入力用の、左右の境界座標
    Private MOUSE_W As Integer = 300
    ''' <summary>
    ''' Same rule on the x axis: x below 300 is west, above 360 is east, and 300 through 360
    ''' inclusive is the centre column.
    ''' </summary>
    Private MOUSE_E As Integer = 360
#End Region
    ''' <summary>
    ''' Fill colours for the HP and fuel bars while their percentage stays above DL_DANGER.
    ''' colDanger replaces either one at or below it.
    ''' </summary>
    Private colHpm As Drawing.Color = Color.Lime
    Private colFuelm As Drawing.Color = Color.Orange
    Private colDanger As Drawing.Color = Color.Red
#Region "キーコンフィグ用メンバと変数"
    ''' <summary>
    ''' Input gate. ProcessDialogKey passes a key to InputKey only while this is True. InputKey
    ''' clears it through the KeyWait property on entry and sets it again before every return.
    ''' </summary>
    Public bKeyWait As Boolean = False
    Public bKeyDown As Boolean = False
    ''' <summary>
    ''' True while the diagonal-fix key is held. JudgDirection then refuses a lone orthogonal key,
    ''' so only a second key can produce a move, and that move is diagonal.
    ''' </summary>
    Public bKD_DiaFix As Boolean = False
    ''' <summary>
    ''' True while the turn key is held. Direction keys then send a turn command instead of a walk.
    ''' </summary>
    Public bKD_Turn As Boolean = False
    ''' <summary>
    ''' True while the dash key is held. Direction keys then send DASH once per press, governed by
    ''' Dashed, and the OK key sends REST instead of FACE.
    ''' </summary>
    Public bKD_Dash As Boolean = False
    ''' <summary>
    ''' Records whether a direction was chosen during the current turn-key hold. ReleaseKey
    ''' auto-faces only when this is still False. Direction-pad clicks also set it.
    ''' </summary>
    Public bTurned As Boolean = False
    ''' <summary>
    ''' The orthogonal direction of the first held direction key, or C when none is pending.
    ''' JudgDirection sets and reads it, and ReleaseKey clears it when that key or the diagonal-fix
    ''' key goes up.
    ''' </summary>
    Private eLastDir As DIRECTION

    ''' <summary>
    ''' Indexed by DIRECTION value with an upper bound of 8. The C slot is set to Delete at load and
    ''' is not among the direction keys InputKey compares.
    ''' </summary>
    Private keyCode_Dir(8) As Keys
    ''' <summary>
    ''' These defaults hold only until frmMain_Load overwrites each from My.Settings. keyCode_Quit
    ''' is the one exception and changes only through SetKeyCode.
    ''' </summary>
    Private keyCode_DiaFix As Keys = Keys.Z
    Private keyCode_Dash As Keys = Keys.X
    Private keyCode_Turn As Keys = Keys.C
    Private keyCode_Ok As Keys = Keys.Enter
    Private keyCode_Menu As Keys = Keys.V
    Private keyCode_Foot As Keys = Keys.OemPeriod
    Private keyCode_Item As Keys = Keys.I
    Private keyCode_Quit As Keys = Keys.Q
    Private keyCode_History As Keys = Keys.L
    Private keyCode_Map As Keys = Keys.M
    Private keyCode_Shoot As Keys = Keys.S
    Private keyCode_Drop As Keys = Keys.D
    Private keyCode_Throw As Keys = Keys.T
    Private keyCode_Name As Keys = Keys.N
    Private keyCode_Eat As Keys = Keys.E
    Private keyCode_Jet As Keys = Keys.J
    Private keyCode_Wear As Keys = Keys.W
    Private keyCode_Kindling As Keys = Keys.K
    Private keyCode_LongRest As Keys = Keys.R
#End Region
    ''' <summary>
    ''' Windows Media Player object for background music. Load turns autoStart off so assigning a
    ''' URL in PlayBGM does not start playback. Only the explicit play call does.
    ''' </summary>
    Public mpMain As New WindowsMediaPlayer
    ''' <summary>
    ''' Last pointer zone over pbFloor, so the cursor is reassigned only when the zone changes
    ''' rather than on every mouse move.
    ''' </summary>
    Private dirLastMouse As DIRECTION = DIRECTION.C
    ''' <summary>
    ''' Runs for every close, including the one InputKey starts when HandleOK returns a CLOSE
    ''' command.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        mdlGame.Finit()
    End Sub
    ''' <summary>
    ''' Order matters. Window, layout and key bindings are set first, then mdlGame.Init, then the
    ''' title menu, and only then is bKeyWait set. No key can reach InputKey before the game is
    ''' initialised and the title menu is shown.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .Text = APP_TITLE
            .Width = FORM_WIDTH
            .Height = FORM_HEIGHT
            .BackColor = Color.Black
            .BackgroundImage = My.Resources.HH_logo
            ' KeyPreview lets the form see key events before the focused child control, such as
            ' txbConsole, handles them.
            .KeyPreview = True
        End With
        mpMain.settings.autoStart = False
        'バージョン情報
        Dim VerInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo _
        (System.Reflection.Assembly.GetExecutingAssembly().Location)
        With lCR
            .Text = VerInfo.ProductName & " Version " & VerInfo.ProductVersion & _
                          "  " & VerInfo.LegalCopyright
            .Top = 700
            ' Centres the label horizontally with integer division. A 400-pixel label in the
            ' 960-pixel window gets Left = 280.
            .Left = (FORM_WIDTH - .Width) \ 2
        End With
        ' pScreen fills the client area above the other controls but starts hidden, leaving the
        ' form's background image in view.
        With pScreen
            .BringToFront()
            .Dock = DockStyle.Fill
            .BackColor = Color.Black
            .Visible = False
        End With
        With pbFloor
            ' Right-aligns the floor picture inside pScreen. Its left edge is pScreen's width
            ' minus 660.
            .Left = pScreen.Width - PBFLOOR_WIDTH
            .Top = 0
            .Width = PBFLOOR_WIDTH
            .Height = PBFLOOR_HEIGHT
            .BackColor = Color.Black
        End With
        ' The console takes the same left edge and top as pbFloor but runs the full height of
        ' pScreen, so the two overlap. InputKey hides pbFloor in history status and shows it again
        ' on the next key.
        With txbConsole
            .ReadOnly = True
            .Width = pbFloor.Width
            .Height = pScreen.Height
            .Left = pbFloor.Left
            .Top = 0
        End With
        ' The pad is built as a grid from pbDirNW. Each cell is placed to the right of, or below,
        ' its neighbour using that neighbour's Width or Height, so the cells stay edge to edge
        ' whatever their image sizes.
        With pbDirNW
            .Left = 8
            ' PBFLOOR_HEIGHT is the height of pbFloor, so the pad starts at the floor's bottom
            ' edge.
            .Top = PBFLOOR_HEIGHT
        End With
        With pbDirN
            .Left = pbDirNW.Left + pbDirNW.Width
            .Top = pbDirNW.Top
        End With
        With pbDirNE
            .Left = pbDirN.Left + pbDirN.Width
            .Top = pbDirNW.Top
        End With
        With pbDirW
            .Left = pbDirNW.Left
            .Top = pbDirNW.Top + pbDirNW.Height
        End With
        With pbCenter
            .Left = pbDirW.Left + pbDirW.Width
            .Top = pbDirW.Top
        End With
        With pbDirE
            .Left = pbCenter.Left + pbCenter.Width
            .Top = pbDirW.Top
        End With
        With pbDirSW
            .Left = pbDirW.Left
            .Top = pbDirW.Top + pbDirW.Height
        End With
        With pbDirS
            .Left = pbDirSW.Left + pbDirSW.Width
            .Top = pbDirSW.Top
        End With
        With pbDirSE
            .Left = pbDirS.Left + pbDirS.Width
            .Top = pbDirSW.Top
        End With
        With pbDiag
            ' The diagonal, dash and turn indicators follow pbDirE in one row, each 4 pixels after
            ' the previous one and aligned with the pad's middle row.
            .Left = pbDirE.Left + pbDirE.Width + 4
            .Top = pbDirE.Top
        End With
        With pbDash
            .Left = pbDiag.Left + pbDiag.Width + 4
            .Top = pbDirE.Top
        End With
        With pbTurn
            .Left = pbDash.Left + pbDash.Width + 4
            .Top = pbDirE.Top
        End With
        ' The centre slot is fixed to Delete and is never loaded from settings.
        keyCode_Dir(DIRECTION.C) = Keys.Delete
        ' Each stored setting is converted with Convert.ToInt32, and the integer is then used as a
        ' Keys value.
        keyCode_Dir(DIRECTION.N) = Convert.ToInt32(My.Settings.KeyDirN)
        keyCode_Dir(DIRECTION.NE) = Convert.ToInt32(My.Settings.KeyDirNE)
        keyCode_Dir(DIRECTION.E) = Convert.ToInt32(My.Settings.KeyDirE)
        keyCode_Dir(DIRECTION.SE) = Convert.ToInt32(My.Settings.KeyDirSE)
        keyCode_Dir(DIRECTION.S) = Convert.ToInt32(My.Settings.KeyDirS)
        keyCode_Dir(DIRECTION.SW) = Convert.ToInt32(My.Settings.KeyDirSW)
        keyCode_Dir(DIRECTION.W) = Convert.ToInt32(My.Settings.KeyDirW)
        keyCode_Dir(DIRECTION.NW) = Convert.ToInt32(My.Settings.KeyDirNW)
        keyCode_Ok = Convert.ToInt32(My.Settings.KeyEnter)
        keyCode_Menu = Convert.ToInt32(My.Settings.KeyMenu)
        keyCode_DiaFix = Convert.ToInt32(My.Settings.KeyDia)
        keyCode_Dash = Convert.ToInt32(My.Settings.KeyDash)
        keyCode_Turn = Convert.ToInt32(My.Settings.KeyTurn)
        keyCode_Map = Convert.ToInt32(My.Settings.KeyMap)
        keyCode_History = Convert.ToInt32(My.Settings.KeyHistory)
        keyCode_Shoot = Convert.ToInt32(My.Settings.KeyShoot)
        keyCode_Kindling = Convert.ToInt32(My.Settings.KeyKindling)
        keyCode_LongRest = Convert.ToInt32(My.Settings.KeyLongRest)
        keyCode_Foot = Convert.ToInt32(My.Settings.KeyFoot)
        keyCode_Item = Convert.ToInt32(My.Settings.KeyItem)
        keyCode_Drop = Convert.ToInt32(My.Settings.KeyDrop)
        keyCode_Throw = Convert.ToInt32(My.Settings.KeyThrows)
        keyCode_Name = Convert.ToInt32(My.Settings.KeyNamed)
        keyCode_Eat = Convert.ToInt32(My.Settings.KeyEat)
        keyCode_Jet = Convert.ToInt32(My.Settings.KeyJet)
        keyCode_Wear = Convert.ToInt32(My.Settings.KeyWear)
        ' マップ表示：オプションの設定から
        If My.Settings.MapDisplay = False Then
            eMapMode = MAP_MODE.NONE
        Else
            eMapMode = MAP_MODE.HALF
        End If
        ' Init runs before the title menu is drawn, since DisplayMenu is the first call that
        ' depends on game state.
        mdlGame.Init()
        DisplayMenu(MENU_NO.TITLE)
        bKeyWait = True
    End Sub
    ''' <summary>
    ''' Arrow keys are forwarded to ProcessDialogKey from here. Every key is marked handled, so with
    ''' KeyPreview the focused child control does not act on it.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Masking with Keys.KeyCode strips the Shift, Control and Alt bits, so Shift+Up still
        ' matches Keys.Up.
        Select Case (e.KeyData And Keys.KeyCode)
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                ProcessDialogKey(e.KeyData)
        End Select
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Keys routed through dialog-key processing go to InputKey while bKeyWait is set and are
    ''' dropped otherwise. Returning True marks every key as consumed, so WinForms performs no focus
    ''' move or default-button action.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If bKeyWait = True Then
            InputKey(keyData)
        End If
        ProcessDialogKey = True
    End Function
    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        ' Key-up carries the key code without modifiers into ReleaseKey, which clears the held-key
        ' flags.
        ReleaseKey(e.KeyCode)
    End Sub
    ''' <summary>
    ''' The Static dirBefore keeps the highlighted arrow across calls, so only two images change:
    ''' the old arrow goes back to its plain image and the new one gets its "a" image. C has no pad
    ''' image, so moving to or from C changes only the other side. A repeated direction changes
    ''' nothing.
    ''' </summary>
    Public Sub DisplayDirection(ByVal dir As DIRECTION)
        Static dirBefore As DIRECTION = DIRECTION.C
        If dir <> dirBefore Then
            '旧方向表示を戻す
            Select Case dirBefore
                Case DIRECTION.N
                    pbDirN.Image = My.Resources.dir_N
                Case DIRECTION.NE
                    pbDirNE.Image = My.Resources.dir_NE
                Case DIRECTION.E
                    pbDirE.Image = My.Resources.dir_E
                Case DIRECTION.SE
                    pbDirSE.Image = My.Resources.dir_SE
                Case DIRECTION.S
                    pbDirS.Image = My.Resources.dir_S
                Case DIRECTION.SW
                    pbDirSW.Image = My.Resources.dir_SW
                Case DIRECTION.W
                    pbDirW.Image = My.Resources.dir_W
                Case DIRECTION.NW
                    pbDirNW.Image = My.Resources.dir_NW
            End Select
            '新方向表示
            Select Case dir
                Case DIRECTION.N
                    pbDirN.Image = My.Resources.dir_Na
                Case DIRECTION.NE
                    pbDirNE.Image = My.Resources.dir_NEa
                Case DIRECTION.E
                    pbDirE.Image = My.Resources.dir_Ea
                Case DIRECTION.SE
                    pbDirSE.Image = My.Resources.dir_SEa
                Case DIRECTION.S
                    pbDirS.Image = My.Resources.dir_Sa
                Case DIRECTION.SW
                    pbDirSW.Image = My.Resources.dir_SWa
                Case DIRECTION.W
                    pbDirW.Image = My.Resources.dir_Wa
                Case DIRECTION.NW
                    pbDirNW.Image = My.Resources.dir_NWa
            End Select
            dirBefore = dir
        End If
    End Sub
    ''' <summary>
    ''' Shows the dash indicator in its held or released state. InputKey calls it on the dash key's
    ''' press and ReleaseKey on its release. DisplayTurn and DisplayDiag below follow the same
    ''' pattern.
    ''' </summary>
    Public Sub DisplayDash(ByVal bOn As Boolean)
        If bOn = True Then
            pbDash.Image = My.Resources.Dasha
        Else
            pbDash.Image = My.Resources.Dash
        End If
    End Sub
    Public Sub DisplayTurn(ByVal bOn As Boolean)
        If bOn = True Then
            pbTurn.Image = My.Resources.Turna
        Else
            pbTurn.Image = My.Resources.Turn
        End If
    End Sub
    Public Sub DisplayDiag(ByVal bOn As Boolean)
        If bOn = True Then
            pbDiag.Image = My.Resources.Nanamea
        Else
            pbDiag.Image = My.Resources.Naname
        End If
    End Sub
    ''' <summary>
    ''' InputKey toggles the gate through this property. ProcessDialogKey reads the field directly.
    ''' </summary>
    Public Property KeyWait() As Boolean
        Get
            Return bKeyWait
        End Get
        Set(ByVal value As Boolean)
            bKeyWait = value
        End Set
    End Property
    ''' <summary>
    ''' Lets other code read or reset the pending direction that JudgDirection pairs into diagonals.
    ''' </summary>
    Public Property LastDir() As DIRECTION
        Get
            Return eLastDir
        End Get
        Set(ByVal value As DIRECTION)
            eLastDir = value
        End Set
    End Property
    Public WriteOnly Property Phase() As String
        Set(ByVal value As String)
            lPhase.Text = value
        End Set
    End Property
    Public WriteOnly Property PlayerName() As String
        Set(ByVal value As String)
            ' An empty name leaves the previously shown name in place.
            If value.Length > 0 Then lPlayerName.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The bracketed second number is the experience still needed, LevelExp(level + 1) minus exp.
    ''' For example, at level 3 with LevelExp(4) = 100 and exp 70 it shows 70/30. At or above the
    ''' table's upper bound it shows 0.
    ''' </summary>
    Public Sub DisplayLevel(ByVal level As Integer, ByVal exp As Integer)
        Dim iNext As Integer = 0
        If level < UBound(LevelExp) Then
            iNext = LevelExp(level + 1) - exp
        End If
        lLevel.Text = STS_(STS_NO.LEVEL) & ":" & level & "(" & STS_(STS_NO.EXP) & ":" & exp & "/" & iNext & ")"
    End Sub
    Public Sub DisplayHp(ByVal hp As Integer, ByVal hpMax As Integer)
        Dim iHp As Integer = hp
        ' Negative hp is shown as 0 in the text only.
        If iHp < 0 Then iHp = 0
        lHp.Text = STS_(STS_NO.HP) & ":" & iHp & "/" & hpMax
        ' The bar width is the full bar's width scaled by hp/hpMax with integer division. A
        ' 200-pixel full bar with hp 30 of 120 gives 6000 \ 120 = 50. The raw hp is used here, not
        ' iHp.
        lHpm.Width = (lHpmMax.Width * hp) \ hpMax
        ' DL_DANGER is the 20 % threshold. 42/200 gives 21 and stays colHpm,
        ' while 41/200 gives 20 and turns colDanger.
        If (hp * 100) \ hpMax > DL_DANGER Then
            lHpm.BackColor = colHpm
        Else
            lHpm.BackColor = colDanger
        End If
    End Sub
    Public Sub DisplayFuel(ByVal fuel As Integer, ByVal fuelMax As Integer)
        ' Fuel is shown in units of 100 with truncation. Fuel 2550 of 10000 displays 25/100, while
        ' the bar uses the raw values: 200 * 2550 \ 10000 = 51 pixels.
        Dim iFuel As Integer = fuel \ 100
        Dim iFuelMax As Integer = fuelMax \ 100
        lFuel.Text = STS_(STS_NO.FUEL) & ":" & iFuel & "/" & iFuelMax
        lFuelm.Width = (lFuelmMax.Width * fuel) \ fuelMax
        ' Same threshold rule as HP: integer percentage 2550 * 100 \ 10000 = 25 keeps colFuelm
        ' only if 25 exceeds DL_DANGER.
        If (fuel * 100) \ fuelMax > DL_DANGER Then
            lFuelm.BackColor = colFuelm
        Else
            lFuelm.BackColor = colDanger
        End If
    End Sub
    Public Sub DisplayStr(ByVal str As Integer, ByVal strMax As Integer)
        ' Strength, intelligence and dexterity share the same "label:current/max" format and draw
        ' no bar.
        lStr.Text = STS_(STS_NO.STRENGTH) & ":" & str & "/" & strMax
    End Sub
    Public Sub DisplayInt(ByVal int As Integer, ByVal intMax As Integer)
        lInt.Text = STS_(STS_NO.INTEL) & ":" & int & "/" & intMax
    End Sub
    Public Sub DisplayDex(ByVal dex As Integer, ByVal dexMax As Integer)
        lDex.Text = STS_(STS_NO.DEX) & ":" & dex & "/" & dexMax
    End Sub
    ''' <summary>
    ''' Funds, Att, Def, Status and Equip are write-only. They only push text to labels and keep no
    ''' copy on the form.
    ''' </summary>
    Public WriteOnly Property Funds() As Integer
        Set(ByVal value As Integer)
            lFunds.Text = STS_(STS_NO.FUNDS) & ":" & value
        End Set
    End Property
    Public WriteOnly Property Att() As Integer
        Set(ByVal value As Integer)
            lAtt.Text = STS_(STS_NO.ATTACK) & ":" & value
        End Set
    End Property
    Public WriteOnly Property Def() As Integer
        Set(ByVal value As Integer)
            lDef.Text = STS_(STS_NO.DEFENCE) & ":" & value
        End Set
    End Property
    Public WriteOnly Property Status() As String
        Set(ByVal Value As String)
            lStatus.Text = Value
        End Set
    End Property
    Public WriteOnly Property Equip() As String
        Set(ByVal Value As String)
            lEquip.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Central key dispatcher for both the keyboard and the mouse handlers. It closes the gate,
    ''' resets sPlayerAction, then branches on GameStatus. Keys that only change form or menu state
    ''' reopen the gate and exit early. Every other path falls through to exactly one Flow call.
    ''' Mouse handlers call it directly, so bKeyWait is not checked for clicks.
    ''' </summary>
    Public Sub InputKey(ByVal key As Keys)
        KeyWait = False
        Dim dir As DIRECTION = DIRECTION.C
        ' The low 16 bits hold the key code, and the modifier flags sit above them. This mask
        ' makes Shift+X compare equal to X.
        Dim ikey As Long = key And &HFFFF&
        ' Reset on every call so a command from the previous key never reaches Flow. The map,
        ' history and menu-cancel paths rely on this to call Flow with WAIT.
        sPlayerAction.Command = ACTION_TYPE.WAIT
        sPlayerAction.Dir = DIRECTION.C
        Select Case GameStatus
            Case GAME_STATUS.MENU
                ' Select Case takes the first Case that matches. If two bindings share a key, the
                ' earlier Case here wins, for example OK over Dash.
                Select Case ikey
                    ' Keys.Enter always confirms in menus, even when the OK binding is another
                    ' key.
                    Case keyCode_Ok, Keys.Enter
                        HandleOK(sPlayerAction)
                        ' A CLOSE command from HandleOK closes the form, which runs mdlGame.Finit
                        ' through FormClosing, and Flow is not called. Any other command from
                        ' HandleOK falls through to Flow.
                        If sPlayerAction.Command = ACTION_TYPE.CLOSE Then
                            Me.Close()
                            KeyWait = True : Exit Sub
                        End If
                    Case keyCode_Dash
                        ' In menus the dash key cancels. When HandleCancel returns False there is
                        ' nothing for Flow to do.
                        If HandleCancel() = False Then KeyWait = True : Exit Sub
                    Case keyCode_Dir(DIRECTION.N), Keys.Up
                        HandleUp()
                        KeyWait = True : Exit Sub
                    Case keyCode_Dir(DIRECTION.S), Keys.Down
                        HandleDown()
                        KeyWait = True : Exit Sub
                    Case keyCode_Dir(DIRECTION.E), Keys.Right
                        HandlePageNext()
                        KeyWait = True : Exit Sub
                    Case keyCode_Dir(DIRECTION.W), Keys.Left
                        HandlePagePrev()
                        KeyWait = True : Exit Sub
                    ' In menus the turn key sorts the item list instead of turning.
                    Case keyCode_Turn
                        SortItem()
                        KeyWait = True : Exit Sub
                    Case keyCode_Menu
                        ' The menu key closes any open menu except the title menu, which it
                        ' ignores, and then calls Flow with WAIT.
                        If MenuNo <> MENU_NO.TITLE Then
                            CloseMenu()
                            CloseItemMenu()
                            PlaySE(SE_TYPE.MENU_CANCEL)
                        Else
                            KeyWait = True : Exit Sub
                        End If
                    Case Else
                        KeyWait = True : Exit Sub
                End Select
            Case GAME_STATUS.MAP
                ' Any key in map status sets eMapMode from the Map Display setting and redraws.
                ' Flow then runs with the WAIT command set above.
                If My.Settings.MapDisplay = True Then
                    eMapMode = MAP_MODE.HALF
                Else
                    eMapMode = MAP_MODE.NONE
                End If
                DisplayScreen()
            Case GAME_STATUS.HISTORY
                ' Any key in history status shows the floor picture again and calls Flow with
                ' WAIT.
                pbFloor.Show()
            Case GAME_STATUS.FLOW
                Select Case ikey
                    ' Pressing diagonal-fix only arms the flag and its indicator. No action is
                    ' sent.
                    Case keyCode_DiaFix
                        bKD_DiaFix = True
                        DisplayDiag(True)
                        KeyWait = True : Exit Sub
                    Case keyCode_Turn
                        ' bTurned is cleared on press so ReleaseKey can tell whether a direction
                        ' was chosen during this hold.
                        bKD_Turn = True
                        bTurned = False
                        DisplayTurn(True)
                        KeyWait = True : Exit Sub
                    Case keyCode_Dash
                        bKD_Dash = True
                        DisplayDash(True)
                        KeyWait = True : Exit Sub
                    Case keyCode_Dir(DIRECTION.N), keyCode_Dir(DIRECTION.NE), keyCode_Dir(DIRECTION.E), keyCode_Dir(DIRECTION.SE), _
                         keyCode_Dir(DIRECTION.S), keyCode_Dir(DIRECTION.SW), keyCode_Dir(DIRECTION.W), keyCode_Dir(DIRECTION.NW), _
                         Keys.Up, Keys.Right, Keys.Down, Keys.Left
                        ' JudgDirection returns False when no move results, such as a lone
                        ' orthogonal key with diagonal-fix held or a repeat of the pending key. No
                        ' action is then sent.
                        If JudgDirection(ikey, dir) = False Then KeyWait = True : Exit Sub
                        sPlayerAction.Dir = dir
                        DisplayDirection(dir)
                        ' A held turn key takes precedence over a held dash key. With neither
                        ' held, the key walks.
                        If bKD_Turn = True Then
                            sPlayerAction.Command = ACTION_TYPE.TRUN
                            bTurned = True
                        ElseIf bKD_Dash = True Then
                            ' Dash fires once per direction key press until ReleaseKey clears
                            ' Dashed on the release of a direction key or of Dash. While Dashed
                            ' is set the Command stays WAIT, and Flow is still called with it.
                            If Dashed = False Then
                                sPlayerAction.Command = ACTION_TYPE.DASH
                                Dashed = True
                            End If
                        Else
                            sPlayerAction.Command = ACTION_TYPE.WALK
                        End If
                    Case keyCode_Ok
                        ' The OK key means REST while dash is held and FACE otherwise.
                        If bKD_Dash = True Then
                            sPlayerAction.Command = ACTION_TYPE.REST
                        Else
                            sPlayerAction.Command = ACTION_TYPE.FACE
                        End If
                    Case keyCode_Kindling
                        sPlayerAction.Command = ACTION_TYPE.KINDLING
                    Case keyCode_History
                        ' History and map views switch status and redraw without calling Flow. The
                        ' next key returns through the HISTORY or MAP branch above.
                        GameStatus = GAME_STATUS.HISTORY
                        pbFloor.Hide()
                        KeyWait = True : Exit Sub
                    Case keyCode_Map
                        GameStatus = GAME_STATUS.MAP
                        ' OPAQUE is used only while map status lasts. The next key restores NONE
                        ' or HALF from settings.
                        eMapMode = MAP_MODE.OPAQUE
                        DisplayScreen()
                        KeyWait = True : Exit Sub
                    Case keyCode_Menu
                        DisplayMenu(MENU_NO.MAIN)
                        KeyWait = True : Exit Sub
                    ' Item-related keys pass menu-opening commands to Flow rather than opening
                    ' menus on the form.
                    Case keyCode_Item
                        sPlayerAction.Command = ACTION_TYPE.MENU_ITEM    '直接メニュー開始
                    Case keyCode_Throw
                        sPlayerAction.Command = ACTION_TYPE.MENU_THROW
                    Case keyCode_Name
                        sPlayerAction.Command = ACTION_TYPE.MENU_NAME
                    Case keyCode_Drop
                        sPlayerAction.Command = ACTION_TYPE.MENU_DROP
                    Case keyCode_Eat
                        sPlayerAction.Command = ACTION_TYPE.MENU_EAT
                    Case keyCode_Jet
                        sPlayerAction.Command = ACTION_TYPE.MENU_JET
                    Case keyCode_Shoot
                        sPlayerAction.Command = ACTION_TYPE.SHOOT
                    Case keyCode_Wear
                        sPlayerAction.Command = ACTION_TYPE.MENU_WEAR
                    Case keyCode_LongRest
                        sPlayerAction.Command = ACTION_TYPE.LONG_REST
                    Case keyCode_Foot
                        sPlayerAction.Command = ACTION_TYPE.FOOT
                    Case Else
                        KeyWait = True : Exit Sub
                End Select
        End Select
        ' Reached only by paths that did not exit early, so each accepted key produces exactly one
        ' Flow call before the gate reopens.
        Flow(sPlayerAction)
        KeyWait = True
    End Sub
    ''' <summary>
    ''' Key-up bookkeeping for held keys. The If-ElseIf chain stops at the first match, so if a
    ''' direction key shares a binding with diagonal-fix, turn or dash, only the modifier branch
    ''' runs. Diagonal keys have no branch and leave eLastDir and Dashed unchanged.
    ''' </summary>
    Public Sub ReleaseKey(ByVal key As Keys)
        Dim keyNoMod As Keys = key And Keys.KeyCode
        ' Releasing diagonal-fix also forgets the pending direction, so a still-held orthogonal
        ' key no longer pairs with the next one.
        If keyNoMod = keyCode_DiaFix Then
            bKD_DiaFix = False
            eLastDir = DIRECTION.C
            DisplayDiag(False)
        ElseIf keyNoMod = keyCode_Turn Then
            bKD_Turn = False
            ' If no direction was pressed during the hold, AutoDirection may supply one. The
            ' player's facing and the pad are then updated directly, without a Flow call.
            If bTurned = False Then
                'キーを離した時点で顔を向けたい方向
                Dim dirTurn As DIRECTION = DIRECTION.C
                If AutoDirection(dirTurn) = True Then
                    cPlayer.Dir = dirTurn
                    DisplayDirection(dirTurn)
                End If
            End If
            DisplayTurn(False)
        ElseIf keyNoMod = keyCode_Dash Then
            ' Clearing Dashed lets the next dash press dash again.
            bKD_Dash = False
            Dashed = False
            DisplayDash(False)
        ElseIf keyNoMod = keyCode_Dir(DIRECTION.N) Or keyNoMod = Keys.Up Then
            ' Clears eLastDir only if it was this key, so releasing the second key of a
            ' diagonal keeps the first one pending. The four orthogonal keys, the arrows and
            ' Dash reset Dashed. The diagonal keys do not.
            If eLastDir = DIRECTION.N Then eLastDir = DIRECTION.C
            Dashed = False
        ElseIf keyNoMod = keyCode_Dir(DIRECTION.E) Or keyNoMod = Keys.Right Then
            If eLastDir = DIRECTION.E Then eLastDir = DIRECTION.C
            Dashed = False
        ElseIf keyNoMod = keyCode_Dir(DIRECTION.S) Or keyNoMod = Keys.Down Then
            If eLastDir = DIRECTION.S Then eLastDir = DIRECTION.C
            Dashed = False
        ElseIf keyNoMod = keyCode_Dir(DIRECTION.W) Or keyNoMod = Keys.Left Then
            If eLastDir = DIRECTION.W Then eLastDir = DIRECTION.C
            Dashed = False
        End If
    End Sub
    '最終的に入力された方向を決定する
    '左右方向優先で移動
    Private Function JudgDirection(ByVal key As Long, ByRef dir As DIRECTION) As Boolean
        JudgDirection = False
        Select Case key
            Case keyCode_Dir(DIRECTION.N), Keys.Up          'N
                Select Case eLastDir
                    ' Both statements after Then belong to the single-line If. The eLastDir
                    ' assignment on the next line runs either way, so diagonal-fix still records
                    ' the pending direction.
                    Case DIRECTION.C : If bKD_DiaFix = False Then dir = DIRECTION.N : JudgDirection = True
                        eLastDir = DIRECTION.N
                    Case DIRECTION.W : dir = DIRECTION.NW : JudgDirection = True
                    Case DIRECTION.E : dir = DIRECTION.NE : JudgDirection = True
                    Case Else
                End Select
            Case keyCode_Dir(DIRECTION.E), Keys.Right       'E
                Select Case eLastDir
                    Case DIRECTION.C : If bKD_DiaFix = False Then dir = DIRECTION.E : JudgDirection = True
                        eLastDir = DIRECTION.E
                    Case DIRECTION.N : dir = DIRECTION.NE : JudgDirection = True
                    Case DIRECTION.S : dir = DIRECTION.SE : JudgDirection = True
                    Case Else
                End Select
            Case keyCode_Dir(DIRECTION.S), Keys.Down        'S
                Select Case eLastDir
                    Case DIRECTION.C : If bKD_DiaFix = False Then dir = DIRECTION.S : JudgDirection = True
                        eLastDir = DIRECTION.S
                    Case DIRECTION.W : dir = DIRECTION.SW : JudgDirection = True
                    Case DIRECTION.E : dir = DIRECTION.SE : JudgDirection = True
                    Case Else
                End Select
            Case keyCode_Dir(DIRECTION.W), Keys.Left        'W
                Select Case eLastDir
                    Case DIRECTION.C : If bKD_DiaFix = False Then dir = DIRECTION.W : JudgDirection = True
                        eLastDir = DIRECTION.W
                    Case DIRECTION.N : dir = DIRECTION.NW : JudgDirection = True
                    Case DIRECTION.S : dir = DIRECTION.SW : JudgDirection = True
                    Case Else
                End Select
            ' Dedicated diagonal keys bypass eLastDir and diagonal-fix entirely.
            Case keyCode_Dir(DIRECTION.NE)  'NE
                dir = DIRECTION.NE : JudgDirection = True
            Case keyCode_Dir(DIRECTION.SE)  'SE
                dir = DIRECTION.SE : JudgDirection = True
            Case keyCode_Dir(DIRECTION.SW)  'SW
                dir = DIRECTION.SW : JudgDirection = True
            Case keyCode_Dir(DIRECTION.NW)  'NW
                dir = DIRECTION.NW : JudgDirection = True
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' iBgmNo indexes strBGM, and the file is looked up in a bgm folder beside the executable. The
    ''' URL is set even at volume 0, but play is called only when the setting is above 0.
    ''' </summary>
    Public Sub PlayBGM(ByVal iBgmNo As Integer, ByVal bLoop As Boolean)
        Dim strPath As String
        strPath = Application.StartupPath & "\bgm\" & strBGM(iBgmNo)
        ' Playback is stopped before the URL changes so the previous track does not carry on.
        StopBGM()
        mpMain.URL = strPath
        If My.Settings.BGMVolume > 0 Then
            ' Volume is the settings step times 20. Step 3 gives 60, and step 5 reaches 100, the
            ' top of the player's 0 to 100 range.
            mpMain.settings.volume = My.Settings.BGMVolume * BGM_VOLUME_UNIT
            ' "loop" mode set to bLoop makes the track restart when it ends instead of stopping.
            mpMain.settings.setMode("loop", bLoop)
            mpMain.controls.play()
        End If
    End Sub
    Public Sub StopBGM()
        mpMain.controls.stop()
    End Sub
    ''' <summary>
    ''' Updates one binding in memory and returns False for a part with no Case. It does not write
    ''' My.Settings, so frmMain_Load restores the stored bindings at the next start. It does not
    ''' check for duplicate bindings.
    ''' </summary>
    Public Function SetKeyCode(ByVal part As KEY_PART, ByVal code As Keys) As Boolean
        SetKeyCode = True
        Select Case part
            Case KEY_PART.DIR_C : keyCode_Dir(DIRECTION.C) = code
            Case KEY_PART.DIR_SE : keyCode_Dir(DIRECTION.SE) = code
            Case KEY_PART.DIR_S : keyCode_Dir(DIRECTION.S) = code
            Case KEY_PART.DIR_SW : keyCode_Dir(DIRECTION.SW) = code
            Case KEY_PART.DIR_E : keyCode_Dir(DIRECTION.E) = code
            Case KEY_PART.DIR_W : keyCode_Dir(DIRECTION.W) = code
            Case KEY_PART.DIR_NW : keyCode_Dir(DIRECTION.NW) = code
            Case KEY_PART.DIR_N : keyCode_Dir(DIRECTION.N) = code
            Case KEY_PART.DIR_NE : keyCode_Dir(DIRECTION.NE) = code
            Case KEY_PART.ENTER : keyCode_Ok = code
            Case KEY_PART.MENU : keyCode_Menu = code
            Case KEY_PART.DIA : keyCode_DiaFix = code
            Case KEY_PART.DASH : keyCode_Dash = code
            Case KEY_PART.TURN : keyCode_Turn = code
            Case KEY_PART.MAP : keyCode_Map = code
            Case KEY_PART.HISTORY : keyCode_History = code
            Case KEY_PART.SHOOT : keyCode_Shoot = code
            Case KEY_PART.KINDLING : keyCode_Kindling = code
            Case KEY_PART.LONGREST : keyCode_LongRest = code
            Case KEY_PART.FOOT : keyCode_Foot = code
            Case KEY_PART.ITEM : keyCode_Item = code
            Case KEY_PART.DROP : keyCode_Drop = code
            Case KEY_PART.THROWS : keyCode_Throw = code
            Case KEY_PART.NAMEED : keyCode_Name = code
            Case KEY_PART.EAT : keyCode_Eat = code
            Case KEY_PART.JET : keyCode_Jet = code
            Case KEY_PART.WEAR : keyCode_Wear = code
            Case KEY_PART.QUIT : keyCode_Quit = code
            Case Else : SetKeyCode = False
        End Select
    End Function
    ''' <summary>
    ''' Returns Keys.None for any part without a Case here, which includes DIR_C.
    ''' </summary>
    Public Function GetKeyCode(ByVal part As KEY_PART) As Keys
        GetKeyCode = Keys.None
        Select Case part
            Case KEY_PART.DIR_N : GetKeyCode = keyCode_Dir(DIRECTION.N)
            Case KEY_PART.DIR_NE : GetKeyCode = keyCode_Dir(DIRECTION.NE)
            Case KEY_PART.DIR_E : GetKeyCode = keyCode_Dir(DIRECTION.E)
            Case KEY_PART.DIR_SE : GetKeyCode = keyCode_Dir(DIRECTION.SE)
            Case KEY_PART.DIR_S : GetKeyCode = keyCode_Dir(DIRECTION.S)
            Case KEY_PART.DIR_SW : GetKeyCode = keyCode_Dir(DIRECTION.SW)
            Case KEY_PART.DIR_W : GetKeyCode = keyCode_Dir(DIRECTION.W)
            Case KEY_PART.DIR_NW : GetKeyCode = keyCode_Dir(DIRECTION.NW)
            Case KEY_PART.ENTER : GetKeyCode = keyCode_Ok
            Case KEY_PART.MENU : GetKeyCode = keyCode_Menu
            Case KEY_PART.DIA : GetKeyCode = keyCode_DiaFix
            Case KEY_PART.DASH : GetKeyCode = keyCode_Dash
            Case KEY_PART.TURN : GetKeyCode = keyCode_Turn
            Case KEY_PART.MAP : GetKeyCode = keyCode_Map
            Case KEY_PART.HISTORY : GetKeyCode = keyCode_History
            Case KEY_PART.SHOOT : GetKeyCode = keyCode_Shoot
            Case KEY_PART.KINDLING : GetKeyCode = keyCode_Kindling
            Case KEY_PART.LONGREST : GetKeyCode = keyCode_LongRest
            Case KEY_PART.FOOT : GetKeyCode = keyCode_Foot
            Case KEY_PART.ITEM : GetKeyCode = keyCode_Item
            Case KEY_PART.DROP : GetKeyCode = keyCode_Drop
            Case KEY_PART.THROWS : GetKeyCode = keyCode_Throw
            Case KEY_PART.NAMEED : GetKeyCode = keyCode_Name
            Case KEY_PART.EAT : GetKeyCode = keyCode_Eat
            Case KEY_PART.JET : GetKeyCode = keyCode_Jet
            Case KEY_PART.WEAR : GetKeyCode = keyCode_Wear
            Case KEY_PART.QUIT : GetKeyCode = keyCode_Quit
        End Select
    End Function
    'メニューボタン操作
    Private Sub lMi01_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi01.MouseClick
        ' A left click confirms with Enter and a right click cancels with the dash key. The label
        ' under the pointer is already selected by its MouseMove handler, so the confirmation
        ' applies to it.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi02_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi02.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi03_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi03.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi04_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi04.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi05_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi05.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi06_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi06.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi07_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi07.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMi08_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi08.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub pRMenu_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pRMenu.MouseClick
        ' A right click anywhere on the menu panel cancels, even between labels.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    'アイテムメニューボタン操作
    Private Sub lMiI01_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI01.MouseClick
        ' Item labels add a middle click, which sends the turn key and so sorts the items in menu
        ' status.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI02_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI02.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI03_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI03.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI04_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI04.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI05_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI05.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI06_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI06.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI07_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI07.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI08_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI08.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI09_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI09.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub lMiI10_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI10.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            InputKey(Keys.Enter)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    Private Sub pIMenu_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pIMenu.MouseClick
        ' Middle and right clicks on the item panel behave as on its labels, but a left click
        ' between labels does nothing.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            InputKey(keyCode_Turn)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            InputKey(keyCode_Dash)
        End If
    End Sub
    'メニュー入力：カーソル移動
    Private Sub lMi01_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi01.MouseMove
        ' Hovering selects the label's row. The sound plays only when Index actually changes, so
        ' moving within one label stays silent. Only the listed menus react.
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 1 Then
                    Index = 1 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi02_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi02.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 2 Then
                    Index = 2 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi03_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi03.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 3 Then
                    Index = 3 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi04_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi04.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 4 Then
                    Index = 4 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi05_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi05.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 5 Then
                    Index = 5 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi06_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi06.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 6 Then
                    Index = 6 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi07_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi07.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 7 Then
                    Index = 7 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMi08_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMi08.MouseMove
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                If Index <> 8 Then
                    Index = 8 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    'アイテムメニュー入力：カーソル移動
    Private Sub lMiI01_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI01.MouseMove
        ' Same hover rule for the ten item rows, using ItemIndex and only for the item menus
        ' listed.
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 1 Then
                    ItemIndex = 1 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI02_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI02.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 2 Then
                    ItemIndex = 2 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI03_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI03.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 3 Then
                    ItemIndex = 3 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI04_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI04.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 4 Then
                    ItemIndex = 4 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI05_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI05.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 5 Then
                    ItemIndex = 5 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI06_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI06.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 6 Then
                    ItemIndex = 6 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI07_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI07.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 7 Then
                    ItemIndex = 7 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI08_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI08.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 8 Then
                    ItemIndex = 8 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI09_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI09.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 9 Then
                    ItemIndex = 9 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lMiI10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lMiI10.MouseMove
        Select Case MenuNo
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                 MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                If ItemIndex <> 10 Then
                    ItemIndex = 10 : PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    Private Sub lPrevPage_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lPrevPage.MouseClick
        ' Page labels send arrow keys, which in menu status turn pages. In flow status the same
        ' keys would act as direction input.
        InputKey(Keys.Left)
    End Sub
    Private Sub lNextPage_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lNextPage.MouseClick
        InputKey(Keys.Right)
    End Sub
    ''' <summary>
    ''' Maps a pbFloor-relative point to one of nine zones using the MOUSE_ bounds. For example
    ''' (100, 400) gives SW, (400, 330) gives E, and (330, 330) stays C.
    ''' </summary>
    Private Function GetMouseDirection(ByVal iX As Integer, ByVal iY As Integer) As DIRECTION
        Dim dir As DIRECTION = DIRECTION.C
        If iY < MOUSE_N Then
            If iX < MOUSE_W Then
                dir = DIRECTION.NW
            ElseIf iX > MOUSE_E Then
                dir = DIRECTION.NE
            Else
                dir = DIRECTION.N
            End If
        ElseIf iY > MOUSE_S Then
            If iX < MOUSE_W Then
                dir = DIRECTION.SW
            ElseIf iX > MOUSE_E Then
                dir = DIRECTION.SE
            Else
                dir = DIRECTION.S
            End If
        Else
            If iX < MOUSE_W Then
                dir = DIRECTION.W
            ElseIf iX > MOUSE_E Then
                dir = DIRECTION.E
            End If
        End If
        Return dir
    End Function
    Private Sub pbFloor_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbFloor.MouseMove
        Dim dir As DIRECTION
        ' The cursor only tracks zones in flow status. dirLastMouse keeps its value while other
        ' statuses are active.
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        dir = GetMouseDirection(e.X, e.Y)
        ' Skipping an unchanged zone avoids reassigning the cursor on every mouse move.
        If dir = dirLastMouse Then Exit Sub
        dirLastMouse = dir
        Select Case dir
            Case DIRECTION.N : pbFloor.Cursor = Windows.Forms.Cursors.PanNorth
            Case DIRECTION.NE : pbFloor.Cursor = Windows.Forms.Cursors.PanNE
            Case DIRECTION.E : pbFloor.Cursor = Windows.Forms.Cursors.PanEast
            Case DIRECTION.SE : pbFloor.Cursor = Windows.Forms.Cursors.PanSE
            Case DIRECTION.S : pbFloor.Cursor = Windows.Forms.Cursors.PanSouth
            Case DIRECTION.SW : pbFloor.Cursor = Windows.Forms.Cursors.PanSW
            Case DIRECTION.W : pbFloor.Cursor = Windows.Forms.Cursors.PanWest
            Case DIRECTION.NW : pbFloor.Cursor = Windows.Forms.Cursors.PanNW
            Case Else : pbFloor.Cursor = Windows.Forms.Cursors.Cross
        End Select
    End Sub
    Private Sub pbFloor_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbFloor.MouseClick
        Dim dir As DIRECTION
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
            dir = GetMouseDirection(e.X, e.Y)
            ' A left click in the centre zone sends the OK key, so it faces or rests like the
            ' keyboard.
            If dir = DIRECTION.C Then
                InputKey(keyCode_Ok)
            Else
                ' Cleared first so a direction still pending from the keyboard cannot combine with
                ' the click into a diagonal.
                eLastDir = DIRECTION.C
                InputKey(keyCode_Dir(dir))
                ' Cleared again because a click sends no key-up, so its direction would stay
                ' pending and turn the next key into a diagonal.
                eLastDir = DIRECTION.C
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right click opens the main menu in flow status and cancels in menu status. Other
            ' statuses ignore it.
            Select Case GameStatus
                Case GAME_STATUS.FLOW
                    InputKey(keyCode_Menu)
                Case GAME_STATUS.MENU
                    InputKey(keyCode_Dash)
            End Select
        End If
    End Sub
    'マウスによる方向入力
    Private Sub pbDirN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirN.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.N)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.N
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirNE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirNE.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.NE)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.NE
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirE.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.E)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.E
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirSE.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.SE)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.SE
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirS.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.S)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.S
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirSW.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.SW)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.SW
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirW.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.W)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.W
        bTurned = True
        Flow(sPlayerAction)
    End Sub
    Private Sub pbDirNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDirNW.Click
        If GameStatus <> GAME_STATUS.FLOW Then Exit Sub
        DisplayDirection(DIRECTION.NW)
        sPlayerAction.Command = ACTION_TYPE.TRUN
        sPlayerAction.Dir = DIRECTION.NW
        bTurned = True
        Flow(sPlayerAction)
    End Sub
End Class
