''' <summary>
''' Models one game character: fixed definition values such as drops, thrown items and attack
''' effects, plus play state such as floor position, five timed status slots, clamped HP, stamina
''' and strength, a per-floor sight grid and a list of carried items. SetFloorScope must run before
''' SetLocation, SetGoal and the sight methods, because it sizes the grid and sets the bounds they
''' check. Each status slot keeps a type and a countdown. UpdateStatus ticks them, applies poison
''' and battery drain, and on any change calls UpdateEquipEffect, which rebuilds sEquipEffect from
''' base stats and items. RecoverHp and the display properties read that rebuilt state.
''' </summary>
<Serializable()> Public Class clsChara
  Inherits clsConst

  ''' <summary>
  ''' Upper limit for WaitTime once SLOW has doubled the base speed.
  ''' </summary>
  Public Const TURN_MAX As Integer = 4

  '基本パラメータ
  Protected strName As String
  Protected iTipNo As Integer
  Protected eAttachType As ATTACH_TYPE '装着タイプ
  Protected eRaceType As RACE_TYPE '種族

  ''' <summary>
  ''' Stored as 0 or 1 through Flight; any nonzero byte reads as True.
  ''' </summary>
  Protected bFlight As Byte    '空中移動の可否 99/08/22
  Protected iGenerateMax As Integer '発生数範囲上限
  Protected iGenerateMin As Integer '発生数範囲下限
  Protected iExp As Integer '経験値
  ''' <summary>
  ''' Base wait used by WaitTime; the TurnSpeed setter refuses 0, so it stays at least 1.
  ''' </summary>
  Protected bTurnSpeed As Byte = 2
  Protected bTrendType As Byte '基本動向
  Protected bSide As Byte
  Protected iDropItem1 As Integer 'ドロップ1
  Protected bDropRate1 As Byte 'ドロップ率1
  Protected iDropItem2 As Integer 'ドロップ2
  Protected bDropRate2 As Byte 'ドロップ率2
  Protected bLight As Byte '光源の有無
  Protected iMimicTipNo As Integer 'ミミック？
  Protected iThrowItem As Integer '投擲アイテム
  Protected bThrowRate As Byte '投擲率
  Protected eAttEffect As ATT_EFFECT_TYPE '攻撃効果の種類
  Protected bAttEffectRate As Byte '攻撃効果の確立
  Protected iAttEffectValue As Integer '攻撃効果の数値
  Protected eAbility As ABILITY_TYPE '能力の種類
  Protected bAbilityRate As Byte '能力の確立
  Protected iParam1 As Integer '個別パラメータ1

  'ゲーム中のパラメータ
  Private iIndex As Integer '発生番号
  Protected iModel As Integer  '外観
  Protected iY As Integer, iX As Integer  'フロアー位置
  Protected bDir As DIRECTION '方向
  Protected eDoType As DO_TYPE '動作タイプ
  ''' <summary>
  ''' Each status below pairs a type with a remaining-turn count. The count's setter resets the type
  ''' to NONE when it reaches 0, and UpdateStatus ticks all five counts.
  ''' </summary>
  Protected bTurnStatus As TURN_STATUS_TYPE = TURN_STATUS_TYPE.NONE 'ターン状態
  Protected bTurnStsTime As Byte = 0
  Protected bStrStatus As STR_STATUS_TYPE = STR_STATUS_TYPE.NONE  '筋力状態
  Protected bStrStsTime As Byte = 0
  Protected bDoStatus As DO_STATUS_TYPE = DO_STATUS_TYPE.NONE '行動状態
  Protected bDoStsTime As Byte = 0
  Protected bBindStatus As BIND_STATUS_TYPE = BIND_STATUS_TYPE.NONE '拘束状態
  Protected bBindStsTime As Byte = 0
  Protected bHealthStatus As HEALTH_STATUS_TYPE = HEALTH_STATUS_TYPE.NONE '健康状態
  Protected bHealthStsTime As Byte = 0
  Protected iHp As Integer, iHpMax As Integer  '生命力
  Protected iStamina As Integer, iStaminaMax As Integer '体力
  Protected iStrength As Integer, iStrengthMax As Integer '筋力
  Protected bAtt As Byte, bEscape As Byte, bDef As Byte  '能力値
  Protected bFireResist As Byte, bThunderResist As Byte
  Protected bFriend As Byte  '友好度
  Protected iTotalExp As Integer '合計経験値
  Protected iLevel As Integer    'レベル
  '目的地
  Private iGoalY As Integer = 0, iGoalX As Integer = 0
  ''' <summary>
  ''' Only entries whose EquipPart is not NONE feed UpdateEquipEffect, and the battery code looks
  ''' only at the first ACCESSORY entry.
  ''' </summary>
  Public arItem As ArrayList '装備中アイテムのArray
  ''' <summary>
  ''' Derived combat values, overwritten on each UpdateEquipEffect call; RecoverHp reads iRecovery
  ''' from it.
  ''' </summary>
  Public sEquipEffect As EquipEffect


  ''' <summary>
  ''' Sight grid, indexed (y, x): 1 marks a seen cell and 0 an unseen one; allocated by
  ''' SetFloorScope.
  ''' </summary>
  Protected bLook(,) As Byte 'キャラの百里眼
  Protected iHeight As Integer, iWidth As Integer  'キャラの百里眼のフロアーサイズ


  ''' <summary>
  ''' Countdown to the next 1-HP gain in RecoverHp; it is reloaded from sEquipEffect.iRecovery, so
  ''' it stays at least 1 between calls as long as that value does.
  ''' </summary>
  Protected bWaitRecoverTime As Byte = 2 '回復待ち時間の残り


  ''' <summary>
  ''' m is kept as the read-only Model; the item list starts empty, total experience at 0 and level
  ''' at 1, while floor scope and stats wait for their own setters.
  ''' </summary>
  Public Sub New(ByVal m As Integer)

    'キャラクター番号の登録
    iModel = m
    '装着アイテムArrayの初期化
    arItem = New ArrayList
    iTotalExp = 0
    iLevel = 1
  End Sub


  Property Index() As Integer
    Get
      Return iIndex
    End Get
    Set(ByVal Value As Integer)
      iIndex = Value
    End Set
  End Property

  ReadOnly Property Model() As Integer
    Get
      Return iModel
    End Get
  End Property

  '名前
  Property Name() As String
    Get
      Return strName
    End Get
    Set(ByVal value As String)
      strName = value
    End Set
  End Property

  '画像番号
  Property TipNo() As Integer
    Get
      Return iTipNo
    End Get
    Set(ByVal Value As Integer)
      iTipNo = Value
    End Set
  End Property

  '装着タイプ
  Property AttachType() As ATTACH_TYPE
    Get
      Return eAttachType
    End Get
    Set(ByVal Value As ATTACH_TYPE)
      eAttachType = Value
    End Set
  End Property

  '種族
  Property RaceType() As RACE_TYPE
    Get
      Return eRaceType
    End Get
    Set(ByVal Value As RACE_TYPE)
      eRaceType = Value
    End Set
  End Property

  Property DoType() As DO_TYPE
    Get
      Return eDoType
    End Get
    Set(ByVal Value As DO_TYPE)
      eDoType = Value
    End Set
  End Property

  '空中移動可？
  Property Flight() As Boolean
    Get
      If bFlight > 0 Then
        Return True
      End If
      Return False
    End Get
    Set(ByVal Value As Boolean)
      If Value = True Then
        bFlight = 1
      Else
        bFlight = 0
      End If
    End Set
  End Property

  Property GenerateMax() As Integer
    Get
      Return iGenerateMax
    End Get
    Set(ByVal Value As Integer)
      iGenerateMax = Value
    End Set
  End Property

  Property GenerateMin() As Integer
    Get
      Return iGenerateMin
    End Get
    Set(ByVal Value As Integer)
      iGenerateMin = Value
    End Set
  End Property

  Property Exp() As Integer
    Get
      Return iExp
    End Get
    Set(ByVal Value As Integer)
      iExp = Value
    End Set
  End Property

  ''' <summary>
  ''' Negative sizes are ignored, leaving the old grid. ReDim bounds are inclusive, so bLook gets
  ''' iH+1 rows and iW+1 columns and is wiped; the sight methods use only indices below iHeight and
  ''' iWidth.
  ''' </summary>
  Public Sub SetFloorScope(ByVal iH As Integer, ByVal iW As Integer)
    If iH < 0 Or iW < 0 Then Exit Sub
    iHeight = iH
    iWidth = iW

    ReDim bLook(iH, iW)
  End Sub

  ''' <summary>
  ''' Coordinates outside the scope are ignored and the old position is kept; before SetFloorScope
  ''' both sizes are 0, so every call is ignored.
  ''' </summary>
  Public Sub SetLocation(ByVal y As Integer, ByVal x As Integer)
    If x < 0 Or x >= iWidth Then Exit Sub
    If y < 0 Or y >= iHeight Then Exit Sub
    iX = x : iY = y
  End Sub

  Public Sub GetLocation(ByRef y As Integer, ByRef x As Integer)
    x = iX : y = iY
  End Sub

  '向き
  Property Dir() As DIRECTION
    Get
      Return bDir
    End Get
    Set(ByVal Value As DIRECTION)
      bDir = Value
    End Set
  End Property

  Property TurnStatus() As TURN_STATUS_TYPE
    Get
      Return bTurnStatus
    End Get
    Set(ByVal Value As TURN_STATUS_TYPE)
      bTurnStatus = Value
    End Set
  End Property

  '基本動向
  Property TrendType() As Byte
    Get
      Return bTrendType
    End Get
    Set(ByVal Value As Byte)
      bTrendType = Value
    End Set
  End Property


  Property TurnStsTime() As Byte
    Get
      Return bTurnStsTime
    End Get
    Set(ByVal Value As Byte)
      bTurnStsTime = Value
      ' As a Byte the value cannot go below 0, so the reset fires exactly on 0.
      If Value <= 0 Then
        bTurnStatus = TURN_STATUS_TYPE.NONE '設定値を戻す
      End If
    End Set
  End Property

  ''' <summary>
  ''' A zero time clears the slot. Otherwise the new type is taken only if its enum value ranks
  ''' above the current one, so an equal or lower type changes neither type nor timer, and repeating
  ''' the same status does not extend it.
  ''' </summary>
  Sub SetTurnStatus(ByVal type As TURN_STATUS_TYPE, ByVal t As Byte)
    If t <= 0 Then
      TurnStatus = TURN_STATUS_TYPE.NONE : TurnStsTime = 0
    ElseIf type > TurnStatus Then
      TurnStatus = type : TurnStsTime = t
    End If
  End Sub

  Property StrStatus() As STR_STATUS_TYPE
    Get
      Return bStrStatus
    End Get
    Set(ByVal Value As STR_STATUS_TYPE)
      bStrStatus = Value
    End Set
  End Property

  Property StrStsTime() As Byte
    Get
      Return bStrStsTime
    End Get
    Set(ByVal Value As Byte)
      bStrStsTime = Value
      If Value <= 0 Then
        bStrStatus = STR_STATUS_TYPE.NONE '設定値を戻す
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same ranking rule as SetTurnStatus, applied to the strength slot.
  ''' </summary>
  Sub SetStrStatus(ByVal type As STR_STATUS_TYPE, ByVal t As Byte)
    If t <= 0 Then
      StrStatus = STR_STATUS_TYPE.NONE : StrStsTime = 0
    ElseIf type > StrStatus Then
      StrStatus = type : StrStsTime = t
    End If
  End Sub

  Property DoStatus() As DO_STATUS_TYPE
    Get
      Return bDoStatus
    End Get
    Set(ByVal Value As DO_STATUS_TYPE)
      bDoStatus = Value
    End Set
  End Property

  Property DoStsTime() As Byte
    Get
      Return bDoStsTime
    End Get
    Set(ByVal Value As Byte)
      bDoStsTime = Value
      If Value <= 0 Then
        bDoStatus = DO_STATUS_TYPE.NONE '設定値を戻す
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same ranking rule; while BLIND is set here, GetLook reports every cell as unseen.
  ''' </summary>
  Sub SetDoStatus(ByVal type As DO_STATUS_TYPE, ByVal t As Byte)
    If t <= 0 Then
      DoStatus = DO_STATUS_TYPE.NONE : DoStsTime = 0
    ElseIf type > DoStatus Then
      DoStatus = type : DoStsTime = t
    End If
  End Sub

  Property BindStatus() As BIND_STATUS_TYPE
    Get
      Return bBindStatus
    End Get
    Set(ByVal Value As BIND_STATUS_TYPE)
      bBindStatus = Value
    End Set
  End Property

  Property BindStsTime() As Byte
    Get
      Return bBindStsTime
    End Get
    Set(ByVal Value As Byte)
      bBindStsTime = Value
      If Value <= 0 Then
        bBindStatus = BIND_STATUS_TYPE.NONE '設定値を戻す
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same ranking rule; SEAL_RECOVERY set here stops RecoverHp.
  ''' </summary>
  Sub SetBindStatus(ByVal type As BIND_STATUS_TYPE, ByVal t As Byte)
    If t <= 0 Then
      BindStatus = BIND_STATUS_TYPE.NONE : BindStsTime = 0
    ElseIf type > BindStatus Then
      BindStatus = type : BindStsTime = t
    End If
  End Sub

  Property HealthStatus() As HEALTH_STATUS_TYPE
    Get
      Return bHealthStatus
    End Get
    Set(ByVal Value As HEALTH_STATUS_TYPE)
      bHealthStatus = Value
    End Set
  End Property

  Property HealthStsTime() As Byte
    Get
      Return bHealthStsTime
    End Get
    Set(ByVal Value As Byte)
      bHealthStsTime = Value
      If Value <= 0 Then
        bHealthStatus = HEALTH_STATUS_TYPE.NONE '設定値を戻す
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same ranking rule; POSION set here makes UpdateStatus take 1 HP per tick.
  ''' </summary>
  Sub SetHealthStatus(ByVal type As HEALTH_STATUS_TYPE, ByVal t As Byte)
    If t <= 0 Then
      HealthStatus = HEALTH_STATUS_TYPE.NONE : HealthStsTime = 0
    ElseIf type > HealthStatus Then
      HealthStatus = type : HealthStsTime = t
    End If
  End Sub

  '百里眼＝0クリア
  Sub ClearLook()
    ' Only the first iHeight rows and iWidth columns are zeroed, which is the same range that
    ' SetLook and SetLookWide write.
    Dim i As Integer, j As Integer
    For i = 0 To iHeight - 1
      For j = 0 To iWidth - 1
        bLook(i, j) = 0
      Next
    Next
  End Sub

  ''' <summary>
  ''' Marks the cell and its eight neighbours as seen, clipping at the scope edges; a centre outside
  ''' the scope marks nothing.
  ''' </summary>
  Sub SetLook(ByVal y As Integer, ByVal x As Integer)
    If y < 0 Or y >= iHeight Then Exit Sub
    If x < 0 Or x >= iWidth Then Exit Sub
    bLook(y, x) = 1
    If y - 1 >= 0 Then
      If x - 1 >= 0 Then bLook(y - 1, x - 1) = 1
      bLook(y - 1, x) = 1
      If x + 1 < iWidth Then bLook(y - 1, x + 1) = 1
    End If
    If x - 1 >= 0 Then bLook(y, x - 1) = 1
    If x + 1 < iWidth Then bLook(y, x + 1) = 1
    If y + 1 < iHeight Then
      If x - 1 >= 0 Then bLook(y + 1, x - 1) = 1
      bLook(y + 1, x) = 1
      If x + 1 < iWidth Then bLook(y + 1, x + 1) = 1
    End If
  End Sub


  ''' <summary>
  ''' Marks the 5×5 block centred on (y, x), skipping cells outside the scope; for example, y=0 and
  ''' x=1 marks rows 0–2 and columns 0–3. Unlike SetLook, a centre outside the scope still marks any
  ''' block cells that fall inside it.
  ''' </summary>
  Sub SetLookWide(ByVal y As Integer, ByVal x As Integer)
    Dim i1 As Integer, i2 As Integer
    For i1 = y - 2 To y + 2
      If i1 < 0 Or i1 >= iHeight Then GoTo nLoop1
      For i2 = x - 2 To x + 2
        If i2 < 0 Or i2 >= iWidth Then GoTo nLoop2
        bLook(i1, i2) = 1
nLoop2:
      Next
nLoop1:
    Next
  End Sub

  Function GetLook(ByVal y As Integer, ByVal x As Integer) As Byte
    Try
      ' These bounds are the fixed floor size, not iHeight and iWidth. Any index error, or an
      ' array not yet allocated, is caught below and read as unseen.
      If y < 0 Or y >= FLOOR_HEIGHT Then Return 0
      If x < 0 Or x >= FLOOR_WIDTH Then Return 0
      ' Blindness hides every cell without touching the grid, so sight returns when DoStatus
      ' clears.
      If DoStatus = DO_STATUS_TYPE.BLIND Then Return 0
      Return bLook(y, x)
    Catch ex As Exception
      Return 0
    End Try
  End Function

  Property TurnSpeed() As Byte
    Get
      Return bTurnSpeed
    End Get
    Set(ByVal Value As Byte)
      ' A 0 is ignored, which keeps the base wait at 1 or more.
      If Value > 0 Then
        bTurnSpeed = Value
      End If
    End Set
  End Property

  Property Side() As Byte
    Get
      Return bSide
    End Get
    Set(ByVal Value As Byte)
      bSide = Value
    End Set
  End Property

  ReadOnly Property WaitTime() As Integer
    Get
      ' Example with base 3: SLOW gives 6, capped to TURN_MAX 4, and QUICK gives 3\2 = 1; a base
      ' of 1 under QUICK gives 0, which is raised to 1.
      Dim wait As Integer = bTurnSpeed
      Select Case TurnStatus
        Case TURN_STATUS_TYPE.SLOW
          wait *= 2 : If wait > TURN_MAX Then wait = TURN_MAX
        Case TURN_STATUS_TYPE.QUICK
          wait \= 2 : If wait < 1 Then wait = 1
      End Select
      Return wait
    End Get
  End Property


  Property Hp() As Integer
    Get
      Return iHp
    End Get
    Set(ByVal Value As Integer)
      ' The value is clamped to 0..HpMax against the current maximum, so HpMax must be set before
      ' Hp; while HpMax is still 0, any value stores 0.
      If Value > HpMax Then
        iHp = HpMax
      ElseIf Value < 0 Then
        iHp = 0
      Else
        iHp = Value
      End If
    End Set
  End Property

  Property HpMax() As Integer
    Get
      Return iHpMax
    End Get
    Set(ByVal Value As Integer)
      ' Non-positive maxima are ignored, and lowering the maximum trims current HP down to it.
      If Value > 0 Then iHpMax = Value
      If iHp > iHpMax Then iHp = iHpMax
    End Set
  End Property


  ' 体力 
  Property Stamina() As Integer
    Get
      Return iStamina
    End Get
    Set(ByVal Value As Integer)
      ' Same clamping as Hp, against StaminaMax, so StaminaMax must be set first.
      If Value > StaminaMax Then
        iStamina = StaminaMax
      ElseIf Value < 0 Then
        iStamina = 0
      Else
        iStamina = Value
      End If
    End Set
  End Property

  Property StaminaMax() As Integer
    Get
      Return iStaminaMax
    End Get
    Set(ByVal Value As Integer)
      If Value > 0 Then iStaminaMax = Value
      If iStamina > iStaminaMax Then iStamina = iStaminaMax
    End Set
  End Property

  ' 筋力 
  Property Strength() As Integer
    Get
      Return iStrength
    End Get
    Set(ByVal Value As Integer)
      ' Same clamping as Hp, against StrengthMax.
      If Value > StrengthMax Then
        iStrength = StrengthMax
      ElseIf Value < 0 Then
        iStrength = 0
      Else
        iStrength = Value
      End If
    End Set
  End Property

  Property StrengthMax() As Integer
    Get
      Return iStrengthMax
    End Get
    Set(ByVal Value As Integer)
      If Value > 0 Then iStrengthMax = Value
      If iStrength > iStrengthMax Then iStrength = iStrengthMax
    End Set
  End Property


  Property Att() As Byte
    Get
      Return bAtt
    End Get
    Set(ByVal Value As Byte)
      bAtt = Value
    End Set
  End Property

  Property Escape() As Byte
    Get
      Return bEscape
    End Get
    Set(ByVal Value As Byte)
      bEscape = Value
    End Set
  End Property

  Property Def() As Byte
    Get
      Return bDef
    End Get
    Set(ByVal Value As Byte)
      bDef = Value
    End Set
  End Property

  Property FireResist() As Byte
    Get
      Return bFireResist
    End Get
    Set(ByVal Value As Byte)
      bFireResist = Value
    End Set
  End Property

  Property ThunderResist() As Byte
    Get
      Return bThunderResist
    End Get
    Set(ByVal Value As Byte)
      bThunderResist = Value
    End Set
  End Property

  Property Light() As Boolean
    Get
      If bLight > 0 Then
        Return True
      End If
      Return False
    End Get
    Set(ByVal Value As Boolean)
      If Value = True Then
        bLight = 1
      Else
        bLight = 0
      End If
    End Set
  End Property


  Property MimicTipNo() As Integer
    Get
      Return iMimicTipNo
    End Get
    Set(ByVal Value As Integer)
      iMimicTipNo = Value
    End Set
  End Property

  Property ThrowItem() As Integer
    Get
      Return iThrowItem
    End Get
    Set(ByVal Value As Integer)
      iThrowItem = Value
    End Set
  End Property

  Property ThrowRate() As Byte
    Get
      Return bThrowRate
    End Get
    Set(ByVal Value As Byte)
      bThrowRate = Value
    End Set
  End Property

  Property AttEffect() As ATT_EFFECT_TYPE
    Get
      Return eAttEffect
    End Get
    Set(ByVal Value As ATT_EFFECT_TYPE)
      eAttEffect = Value
    End Set
  End Property

  Property AttEffectRate() As Byte
    Get
      Return bAttEffectRate
    End Get
    Set(ByVal Value As Byte)
      bAttEffectRate = Value
    End Set
  End Property

  Property AttEffectValue() As Integer
    Get
      Return iAttEffectValue
    End Get
    Set(ByVal Value As Integer)
      iAttEffectValue = Value
    End Set
  End Property

  Property Ability() As ABILITY_TYPE
    Get
      Return eAbility
    End Get
    Set(ByVal Value As ABILITY_TYPE)
      eAbility = Value
    End Set
  End Property

  Property AbilityRate() As Byte
    Get
      Return bAbilityRate
    End Get
    Set(ByVal Value As Byte)
      bAbilityRate = Value
    End Set
  End Property

  Property DropItem1() As Integer
    Get
      Return iDropItem1
    End Get
    Set(ByVal Value As Integer)
      iDropItem1 = Value
    End Set
  End Property

  Property DropRate1() As Byte
    Get
      Return bDropRate1
    End Get
    Set(ByVal Value As Byte)
      bDropRate1 = Value
    End Set
  End Property

  Property DropItem2() As Integer
    Get
      Return iDropItem2
    End Get
    Set(ByVal Value As Integer)
      iDropItem2 = Value
    End Set
  End Property

  Property DropRate2() As Byte
    Get
      Return bDropRate2
    End Get
    Set(ByVal Value As Byte)
      bDropRate2 = Value
    End Set
  End Property

  Property Param1() As Integer
    Get
      Return iParam1
    End Get
    Set(ByVal Value As Integer)
      iParam1 = Value
    End Set
  End Property

  Const FRIENDLEVEL_MAX As Integer = 250
  Property FriendLevel() As Byte
    Get
      Return bFriend
    End Get
    Set(ByVal Value As Byte)
      ' Value is a Byte, so 0–250 is stored unchanged and 251–255 becomes 250.
      If Value > FRIENDLEVEL_MAX Then bFriend = FRIENDLEVEL_MAX : Exit Property
      If Value >= 0 Then
        bFriend = Value : Exit Property
      End If
      bFriend = 0
    End Set
  End Property

  Property TotalExp() As Integer
    Get
      Return iTotalExp
    End Get
    Set(ByVal Value As Integer)
      iTotalExp = Value
    End Set
  End Property

  Property Level() As Integer
    Get
      Return iLevel
    End Get
    Set(ByVal Value As Integer)
      iLevel = Value
    End Set
  End Property


  Sub SetGoal(ByVal y As Integer, ByVal x As Integer)
    ' Same bounds as SetLocation; an out-of-range goal leaves the old one in place.
    If y < 0 Or y >= iHeight Then Exit Sub
    If x < 0 Or x >= iWidth Then Exit Sub
    iGoalY = y : iGoalX = x
  End Sub

  Function GetGoal(ByRef y As Integer, ByRef x As Integer) As Boolean
    ' Both coordinates must be above 0, so a goal on row 0 or column 0 reads the same as the
    ' initial unset state, and y and x are left untouched.
    If iGoalY > 0 And iGoalX > 0 Then
      y = iGoalY : x = iGoalX : Return True
    End If
    Return False
  End Function


  Sub RecoverHp()
    ' Recovery stops at full HP, with no stamina, under SEAL_RECOVERY or at 0 HP, and these early
    ' exits leave the countdown where it was.
    If Hp >= HpMax Then Exit Sub
    If Stamina <= 0 Then Exit Sub '体力なし
    If BindStatus = BIND_STATUS_TYPE.SEAL_RECOVERY Then Exit Sub '回復封じ
    If Hp <= 0 Then Exit Sub '生命力尽きた

    ' Example: HpMax 50 gives iRecovery 200\50 = 4, so after the first gain HP rises by 1 every
    ' fourth call; any HpMax of 200 or more gives 1 per call.
    bWaitRecoverTime -= 1
    If bWaitRecoverTime <= 0 Then
      Hp += 1
      bWaitRecoverTime = sEquipEffect.iRecovery
    End If
  End Sub


  Sub ReduceStamina(ByVal r As Integer)
    ' A large r empties stamina instead of driving it negative, through the setter's clamp at 0.
    If Stamina <= 0 Then Exit Sub '体力なし
    Stamina -= r : If Stamina < 0 Then Stamina = 0
  End Sub

  'ステータス時間減らし
  ''' <returns>更新必要？</returns>
  Function UpdateStatus() As Boolean
    ' Each call is one tick: every running timer drops by 1, and fUpdate records whether any
    ' status expired, so derived values are rebuilt only when needed.
    Dim fUpdate As Boolean = False
    If TurnStsTime > 0 Then
      ' The guard keeps the Byte timer from decrementing past 0; reaching 0 through the setter
      ' also resets the type.
      TurnStsTime -= 1 : If TurnStsTime <= 0 Then
        TurnStatus = TURN_STATUS_TYPE.NONE : fUpdate = True
      End If
    End If
    If StrStsTime > 0 Then
      StrStsTime -= 1 : If StrStsTime <= 0 Then
        StrStatus = STR_STATUS_TYPE.NONE : fUpdate = True
      End If
    End If
    If DoStsTime > 0 Then
      DoStsTime -= 1 : If DoStsTime <= 0 Then
        DoStatus = DO_STATUS_TYPE.NONE : fUpdate = True
      End If
    End If
    If BindStsTime > 0 Then
      BindStsTime -= 1 : If BindStsTime <= 0 Then
        BindStatus = BIND_STATUS_TYPE.NONE : fUpdate = True
      End If
    End If
    If HealthStsTime > 0 Then
      HealthStsTime -= 1
      ' Poison costs 1 HP per tick but never kills, because at 1 HP the timer is zeroed and the
      ' poison ends. Example: HP 3 with time 5 goes to HP 2, then HP 1, and is cured on the third
      ' tick.
      If HealthStatus = HEALTH_STATUS_TYPE.POSION Then
        If Hp > 1 Then Hp -= 1 Else HealthStsTime = 0
      End If
      If HealthStsTime <= 0 Then
        HealthStatus = HEALTH_STATUS_TYPE.NONE : fUpdate = True
      End If
    End If

    '電池消費（アクセサリ装着時）
    If sEquipEffect.iHtEff > 0 Then
      For Each item As clsItem In arItem
        If item.EquipPart = EQUIP_PART.ACCESSORY Then
          If item.Count <= 0 Then
            '電池切れ
            If sEquipEffect.iArmorEff = ITEM_MODEL.ARMR_ECO Then   'エコスーツ
              If item.WasteBatt(True) Then fUpdate = True : Exit For
            Else
              If item.WasteBatt(False) Then fUpdate = True
            End If
          End If
          Exit For
        End If
      Next
    End If

    '能力反映
    If fUpdate Then UpdateEquipEffect()

    Return fUpdate
  End Function


  ''' <summary>電池を１単位消費する</summary>
  ''' <returns>更新必要？</returns>
  Function WasteHtBatt() As Boolean
    ' fUpdate starts True and is never cleared, so every normal return is True, and with an
    ' accessory effect active the rebuild always runs. Unlike UpdateStatus, no Count check comes
    ' before WasteBatt.
    Dim fUpdate As Boolean = True

    Try
      If sEquipEffect.iHtEff <= 0 Then Return fUpdate
      For Each item As clsItem In arItem
        If item.EquipPart = EQUIP_PART.ACCESSORY Then
          If sEquipEffect.iArmorEff = ITEM_MODEL.ARMR_ECO Then   'エコスーツ
            If item.WasteBatt(True) Then fUpdate = True : Exit For
          Else
            If item.WasteBatt(False) Then fUpdate = True
          End If
          Exit For
        End If
      Next

      '能力反映
      If fUpdate Then UpdateEquipEffect()
    Catch ex As Exception
      Throw ex
    End Try
    Return fUpdate
  End Function

  Public Sub UpdateEquipEffect()
    ' Strength is base plus level, but DBL replaces it with twice the base and HULF with half the
    ' base (at least 1), without adding level in either case; no stamina then halves the result.
    ' Example: base 10 and level 3 give 13, DBL gives 20, HULF gives 5, and with no stamina 13
    ' becomes 6.
    sEquipEffect.iStrength = Strength
    sEquipEffect.iStrength += Level
    If StrStatus = STR_STATUS_TYPE.DBL Then
      sEquipEffect.iStrength = Strength * 2
    ElseIf StrStatus = STR_STATUS_TYPE.HULF Then
      sEquipEffect.iStrength = Strength \ 2
      If sEquipEffect.iStrength <= 0 Then sEquipEffect.iStrength = 1
    End If
    If Stamina <= 0 Then sEquipEffect.iStrength \= 2  'スタミナ無しで半減

    ' Every field is first reset from the character's own stats, so repeated calls do not pile up
    ' item bonuses.
    sEquipEffect.iWepon = Att : sEquipEffect.iWepSide = Side
    ' The character's own attack effect sets the attack property only until a right-hand item
    ' overrides it below.
    Select Case AttEffect
      Case ATT_EFFECT_TYPE.ADD_FIRE
        sEquipEffect.eAttProp = ATTPROP_TYPE.FIRE
        sEquipEffect.iAttPropValue = AttEffectValue
      Case ATT_EFFECT_TYPE.ADD_THUNDER
        sEquipEffect.eAttProp = ATTPROP_TYPE.THUNDER
        sEquipEffect.iAttPropValue = AttEffectValue
      Case Else
        sEquipEffect.eAttProp = ATTPROP_TYPE.NONE : sEquipEffect.iAttPropValue = 0
    End Select
    sEquipEffect.iArmor = Def : sEquipEffect.iHit = DEFAULT_HITRATE : sEquipEffect.iEscape = Escape
    '200/HP回復時間(HpMaxが大きいほど回復が速い)
    sEquipEffect.iRecovery = 1 : If 200 > HpMax Then sEquipEffect.iRecovery = 200 \ HpMax
    sEquipEffect.iCritRate = 0 : sEquipEffect.iResistFire = FireResist
    sEquipEffect.iResistThunder = ThunderResist : sEquipEffect.iMgcDef = 0
    ' These three are set again only by body, left-hand and accessory items, so removing such an
    ' item clears its effect on the next rebuild.
    sEquipEffect.iArmorEff = 0 : sEquipEffect.iShildEff = 0 : sEquipEffect.iHtEff = 0

    For Each item As clsItem In arItem
      If item.EquipPart <> EQUIP_PART.NONE Then
        Select Case item.EquipPart
          Case EQUIP_PART.RIGHT_HAND
            ' The weapon's Att and Ext add to the character's own Att, while its side, property
            ' and Param1 replace the character's values.
            sEquipEffect.iWepon += item.Att + item.Ext : sEquipEffect.iWepSide = item.Side
            sEquipEffect.eAttProp = CType(item.Prop, ATTPROP_TYPE) : sEquipEffect.iAttPropValue = item.Param1
            Select Case item.FormType
              Case FORM_TYPE.HAMMER : sEquipEffect.iHit = HAMMER_HITRATE '命中率-2
              Case FORM_TYPE.LANCE : sEquipEffect.iCritRate = LANCE_CRITRATE '(100/8)%Crit
            End Select
            ' An item with Strong 0 or less and Entropy 0 quarters the whole weapon total, base
            ' included: Att 8 plus item 4 with Ext 0 gives 12, then 3.
            If item.Strong <= 0 And item.Entropy = 0 Then sEquipEffect.iWepon \= 4 '素手の1/4負荷
          Case EQUIP_PART.LEFT_HAND
            sEquipEffect.iArmor += item.Def
            ' Ext goes to physical armor or to magic defense according to Prop, and the shield
            ' model is kept as the shield effect.
            If item.Prop = DEFPROP_TYPE.PHYSIC Then : sEquipEffect.iArmor += item.Ext
            ElseIf item.Prop = DEFPROP_TYPE.MASIC Then : sEquipEffect.iMgcDef += item.Ext
            End If
            sEquipEffect.iShildEff = item.Model
          Case EQUIP_PART.BODY
            sEquipEffect.iArmor += item.Def
            If item.Prop = DEFPROP_TYPE.PHYSIC Then : sEquipEffect.iArmor += item.Ext
            ElseIf item.Prop = DEFPROP_TYPE.MASIC Then : sEquipEffect.iMgcDef += item.Ext
            End If
            ' Resistance suits add Param1 to the matching resistance, and the eco suit records its
            ' model, which UpdateStatus and WasteHtBatt test to choose WasteBatt's argument.
            Select Case item.Model
              Case ITEM_MODEL.ARMR_FIRE_RESIST : sEquipEffect.iResistFire += item.Param1
              Case ITEM_MODEL.ARMR_THUNDER_RESIST : sEquipEffect.iResistThunder += item.Param1
              Case ITEM_MODEL.ARMR_ECO : sEquipEffect.iArmorEff = item.Model
              Case 78 'スーツパーツ
            End Select
          Case EQUIP_PART.ACCESSORY                  'ACCESSORY（効果常時発揮）
            ' An accessory with Strong 0 or less leaves iHtEff at 0, which turns off the battery
            ' code in UpdateStatus and WasteHtBatt.
            If item.Strong > 0 Then
              sEquipEffect.iHtEff = item.Model
              sEquipEffect.iHtEffValue = item.Param1
            End If
        End Select
      End If
    Next

    ' This runs after the item loop, so a hammer's hit rate is also halved when stamina is gone.
    If Stamina <= 0 Then sEquipEffect.iHit \= 2   'スタミナ無しで半減

  End Sub

  '装備パートに該当するアイテムを検索、発見していればindexにパート番号を格納し、Trueを返す
  Public Function GetEquipItem(ByVal equipPart As EQUIP_PART, ByRef i_index As Integer) As Boolean
    ' Stops at the first item in that part; when none matches, i_index is left unchanged, so
    ' callers must check the result.
    Dim ret As Boolean = False
    Try
      For Each item As clsItem In arItem
        If item.EquipPart = equipPart Then i_index = arItem.IndexOf(item) : ret = True : Exit For
      Next
    Catch ex As Exception
      Throw ex
    End Try
    Return ret
  End Function

  Sub TurnRound(ByVal AttackDir As DIRECTION)
    ' Turns to face the attacker by adding 4 in a ring of 1–8: 3 becomes 7, and 6 becomes 10 and
    ' wraps to 2.
    Dim d As Byte = AttackDir + 4
    If d > 8 Then d -= 8
    Dir = d : Exit Sub
  End Sub

  ReadOnly Property StatusMsg() As String
    Get
      ' Each slot adds at most one label with a trailing space, both sleep kinds share one label,
      ' and the NORMAL label is used only when nothing was added.
      Dim msg As String = ""

      Select Case TurnStatus
        Case TURN_STATUS_TYPE.QUICK : msg &= STS_(STS_NO.TURN_QUICK) & " " '"早い"
        Case TURN_STATUS_TYPE.SLOW : msg &= STS_(STS_NO.TURN_SLOW) & " " '"遅い"
      End Select
      Select Case StrStatus
        Case STR_STATUS_TYPE.HULF : msg &= STS_(STS_NO.STR_HULF) & " " '"衰時"
        Case STR_STATUS_TYPE.DBL : msg &= STS_(STS_NO.STR_DBL) & " " '"強時"
      End Select
      Select Case DoStatus
        Case DO_STATUS_TYPE.BLIND : msg &= STS_(STS_NO.DO_BLIND) & " " '"盲目"
        Case DO_STATUS_TYPE.PARALYZE : msg &= STS_(STS_NO.DO_PARALYZE) & " " '"麻痺"
        Case DO_STATUS_TYPE.CONFUSION : msg &= STS_(STS_NO.DO_CONFUSION) & " " '"混乱"
        Case DO_STATUS_TYPE.CHARM : msg &= STS_(STS_NO.DO_CHARM) & " " '"魅了"
        Case DO_STATUS_TYPE.SLEEP_NATURE : msg &= STS_(STS_NO.DO_SLEEP) & " " '"眠る"
        Case DO_STATUS_TYPE.SLEEP_SWITCH : msg &= STS_(STS_NO.DO_SLEEP) & " " '"眠る"
        Case DO_STATUS_TYPE.BERSERK : msg &= STS_(STS_NO.DO_BERSERK) & " " '"暴走"
        Case Else
      End Select
      Select Case BindStatus
        Case BIND_STATUS_TYPE.SEAL_ATTACK : msg &= STS_(STS_NO.SEAL_ATTACK) & " " '"攻撃封"
        Case BIND_STATUS_TYPE.SEAL_MOVE : msg &= STS_(STS_NO.SEAL_MOVE) & " " '"移動封"
        Case BIND_STATUS_TYPE.SEAL_ABILITY : msg &= STS_(STS_NO.SEAL_ABILITY) & " " '"能力封"
        Case BIND_STATUS_TYPE.SEAL_RECOVERY : msg &= STS_(STS_NO.SEAL_RECOVERY) & " " '"回復封"
      End Select
      Select Case HealthStatus
        Case HEALTH_STATUS_TYPE.POSION : msg &= STS_(STS_NO.HEALTH_POSION) & " " '"毒"
      End Select

      If msg.Length <= 0 Then msg = STS_(STS_NO.NORMAL) '"通常"
      Return msg
    End Get
  End Property

  'Hp残量の相対率
  ReadOnly Property LevelHp() As Integer
    Get
      ' Integer percent, truncated: HP 7 of 9 gives 700\9 = 77.
      Return (Hp * 100) \ HpMax
    End Get
  End Property
  'Fuel残量の相対率
  ReadOnly Property LevelFuel() As Integer
    Get
      ' Same truncated percent for stamina; GetConditionMsg and PleyLevel both compare against it.
      Return (Stamina * 100) \ StaminaMax
    End Get
  End Property

  '生命力・体力・状態表示
  Public Function GetConditionMsg(ByRef msg As String, ByVal detail_flg As Boolean) As Boolean
    Try
      ' Builds one line of name, HP band, fuel band, friendliness band and status labels; the
      ' comparisons are strict, so a value equal to a threshold falls into the lower band.
      Dim hpLevel As Integer = LevelHp, fuelLevel As Integer = LevelFuel

      msg = Name & " "
      msg &= STS_(STS_NO.HP) & ":" '生命力
      If hpLevel > DL_GOOD Then           '80%
        msg &= HP_LEVEL_(HP_LEVEL.FINE) '元気
      ElseIf hpLevel > DL_LOW Then       '50%
        msg &= HP_LEVEL_(HP_LEVEL.GOOD) 'やや疲れ
      ElseIf hpLevel > DL_DANGER Then       '20%
        msg &= HP_LEVEL_(HP_LEVEL.LOW) '著しく疲れ
      Else
        msg &= HP_LEVEL_(HP_LEVEL.DANGER) '瀕死
      End If
      If detail_flg Then
        msg &= "(" & Hp & "/" & HpMax & ")" '表示
      End If

      msg &= " " & STS_(STS_NO.FUEL) & ":" '体力
      If fuelLevel > DL_GOOD Then           '80%
        msg &= FL_LEVEL_(FL_LEVEL.FINE) '満腹
      ElseIf fuelLevel > DL_LOW Then      '50%
        msg &= FL_LEVEL_(FL_LEVEL.GOOD) 'まだ大丈夫
      ElseIf fuelLevel > DL_DANGER Then      '20%
        msg &= FL_LEVEL_(FL_LEVEL.LOW) '空腹
      Else
        msg &= FL_LEVEL_(FL_LEVEL.DANGER) '飢餓
      End If
      If detail_flg Then
        ' Detail shows stamina and its maximum in hundreds, truncated: 4550 of 10000 prints
        ' 45/100.
        msg &= "(" & Stamina \ 100 & "/" & StaminaMax \ 100 & ")" '表示
      End If

      msg &= " " & STS_(STS_NO.FRI) & ":" '友好度
      ' Above 7 is high, 2 to 7 is mid, and 0 or 1 is low; PleyLevel splits friendliness at the
      ' same point, 1.
      If FriendLevel > 7 Then   '7
        msg &= FRIEND_LEVEL_(FRD_LEVEL.HIGH) 'ベッタリ
      ElseIf FriendLevel > 1 Then '1
        msg &= FRIEND_LEVEL_(FRD_LEVEL.MID) 'こなれ顔
      Else
        msg &= FRIEND_LEVEL_(FRD_LEVEL.LOW) 'カタサ顔
      End If
      If detail_flg Then
        msg &= "(" & FriendLevel & ")" '表示
      End If

      msg &= " " & STS_(STS_NO.STATUS) & ":" & StatusMsg '状態_改行はForm側で処理

      ' Returns True on every normal path; failures reach the caller as exceptions.
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public ReadOnly Property PleyLevel() As PLEY_LEVEL
    Get
      Dim hpLevel As Integer, fuelLevel As Integer
      ' Only BEAST characters can get a level other than NONE.
      If RaceType <> RACE_TYPE.BEAST Then Return PLEY_LEVEL.NONE
      fuelLevel = LevelFuel : hpLevel = LevelHp
      ' A friendly beast (above 1) reaches UNLIMITED only at fuel 20% or less, and FEED at HP 20%
      ' or less or fuel 50% or less; any other beast goes straight to UNLIMITED in either of those
      ' cases. Example: fuel 40 and HP 90 give FEED when friendly and UNLIMITED otherwise.
      If FriendLevel > 1 Then
        If fuelLevel <= 20 Then Return PLEY_LEVEL.UNLIMITED
        If hpLevel <= 20 Then Return PLEY_LEVEL.FEED
        If fuelLevel <= 50 Then Return PLEY_LEVEL.FEED
      Else
        If fuelLevel <= 50 Then Return PLEY_LEVEL.UNLIMITED
        If hpLevel <= 20 Then Return PLEY_LEVEL.UNLIMITED
      End If
      Return PLEY_LEVEL.NONE
    End Get
  End Property

End Class
