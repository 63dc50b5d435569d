Imports prjDungeon.clsConst
Imports RC = prjDungeon.clsConst.RACE_TYPE
Imports DT = prjDungeon.clsConst.DO_TYPE
Imports AE = prjDungeon.clsConst.ATT_EFFECT_TYPE
Imports AB = prjDungeon.clsConst.ABILITY_TYPE
Imports ET = prjDungeon.clsConst.ENEMY_TREND_TYPE
Imports PT = prjDungeon.clsConst.PLANT_TYPE
Imports AT = prjDungeon.clsConst.ATTACH_TYPE

''' <summary>
''' キャラクター・設置物（階段・罠・箱）・レベルの静的テーブル
''' </summary>
Partial Public Module mdlStatic

    ''' <summary>
    ''' 設置物の効果番号。罠・箱はPLANT_MODELの番号（TRAP_CUTTER=3 ～ NOENTRY_ENEMY_BOX=19）と同じ。
    ''' FIRE, THUNDER, BOMB, SLEEP_GAS はAnimationDamageに渡すエフェクトのキャラチップ番号。
    ''' </summary>
    Public Enum CHIP_TYPE
        ''' <summary>
        ''' The trap and box effects run consecutively from 3 to 19. Adding a plant model between
        ''' them means renumbering these members to keep the two numberings equal.
        ''' </summary>
        CIRCULAR_SAW = 3
        GRASS = 4
        GAS_SLEEP = 5
        GAS_PARALYZE = 6
        GAS_CONFUSION = 7
        GAS_BLIND = 8
        GAS_MOVE = 9
        GAS_POISON = 10
        SHOT_NECROSIS = 11
        SHOT_ERODE = 12
        WARP = 13
        LOSE_STAMINA = 14
        UNEQUIP = 15
        LOWER_FLOOR = 16
        EXPLOSION = 17
        LOCKER = 18
        SPECTACLE = 19
        ''' <summary>
        ''' The last four members take their values from mdlDraw.CT_INDEX, so changing that enum
        ''' changes these effect numbers too.
        ''' </summary>
        SLEEP_GAS = mdlDraw.CT_INDEX.EFF_SLEEP
        THUNDER = mdlDraw.CT_INDEX.EFF_DMG_Y
        FIRE = mdlDraw.CT_INDEX.EFF_DMG_R
        BOMB = mdlDraw.CT_INDEX.EFF_SMOKE
    End Enum

    ''' <summary>レベルnに必要な合計経験値（添字0は未使用）。UBoundが最高レベル</summary>
    Public LevelExp() As Integer = {0, 0, 10, 25, 45, 75, 115, 170, 240, 330, 450, 600, 800, 1050, 1350, 1700, _
                                    2100, 2600, 3200, 3900, 4700, 5600, 6600, 7800, 9200, 10800, 12600, 14600, 17000, 20000, 24000}

    ''' <summary>cGD.iEnemyTrendで選ぶ敵の傾向（物理・魔法・レア・その他の比率）</summary>
    Private ReadOnly sEnemyTrend() As EnemyTrend = {New EnemyTrend(60, 30, 10, 0), New EnemyTrend(30, 55, 15, 0)}

    ' キャラ表：モデルnはキャラチップ ctNPC(n-1) で描く（0:プレイヤー, 1:ペット）
    '  固定列: 0 model, 1 名前, 2 出現フロア(EnemyFloor), 3 種族, 4 飛行, 5 光源, 6 経験値, 7 ターン速度, 8 HP, 9 体力(/100),
    '          10 筋力, 11 攻撃, 12 面数, 13 回避, 14 防御, 15 耐火, 16 耐雷, 17 動作
    '  省略可: 18 攻撃効果, 19 率, 20 値, 21 能力, 22 率, 23 Param1, 24 投擲, 25 率, 26 ドロップ1, 27 率, 28 ドロップ2, 29 率
    Private ReadOnly tblChara()() As Object = {
        New Object() {1, "プレイヤー", EF(0, 0, ET.NONE), RC.HUMAN, 0, 0, 0, 2, 30, 100, 8, 0, 4, 1, 0, 0, 0, DT.NORMAL},
        New Object() {2, "犬", EF(0, 0, ET.NONE), RC.BEAST, 0, 0, 0, 2, 20, 50, 5, 2, 4, 2, 1, 0, 0, DT.NORMAL},
        New Object() {3, "大ネズミ", EF(0, -5, ET.PHYSICAL), RC.BEAST, 0, 0, 3, 2, 8, 50, 3, 1, 3, 1, 0, 0, 0, DT.NORMAL},
        New Object() {4, "泥スライム", EF(0, -5, ET.PHYSICAL), RC.SLIME, 0, 0, 4, 3, 12, 50, 3, 1, 3, 0, 1, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.FISSION, 4},
        New Object() {5, "羽虫", EF(0, -5, ET.MAGICAL), RC.INSECT, 1, 0, 3, 1, 5, 50, 2, 0, 3, 3, 0, 0, 0, DT.NORMAL, AE.DO_BLIND, 4, 8},
        New Object() {6, "石投げ小僧", EF(0, -5, ET.MAGICAL), RC.HUMAN, 0, 0, 4, 2, 10, 50, 3, 1, 3, 1, 0, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 211, 3},
        New Object() {7, "スリ", EF(0, -5, ET.RARE), RC.HUMAN, 0, 0, 5, 2, 10, 50, 3, 0, 3, 2, 0, 0, 0, DT.NORMAL, AE.STEAL, 3, 0, AB.NONE, 0, 0, 0, 0, 2, 2},
        New Object() {8, "眠りキノコ", EF(0, -8, ET.RARE), RC.ETC, 0, 0, 3, 2, 6, 50, 1, 0, 2, 0, 0, 0, 0, DT.NO_ACTION, AE.NONE, 0, 0, AB.SLEEP_GAS, 0, 0, 0, 0, 111, 3},
        New Object() {9, "牙犬", EF(-3, -10, ET.PHYSICAL), RC.BEAST, 0, 0, 8, 1, 16, 50, 5, 2, 4, 2, 1, 0, 0, DT.NORMAL},
        New Object() {10, "毒蜘蛛", EF(-3, -10, ET.PHYSICAL), RC.INSECT, 0, 0, 9, 2, 15, 50, 4, 2, 4, 1, 1, 0, 0, DT.NORMAL, AE.HEALTH_POISON, 3, 15},
        New Object() {11, "弓兵", EF(-3, -10, ET.MAGICAL), RC.HUMAN, 0, 0, 10, 2, 16, 50, 4, 1, 4, 1, 1, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 61, 2, 61, 3, 56, 8},
        New Object() {12, "甲羅ガニ", EF(-3, -10, ET.PHYSICAL), RC.CRUST, 0, 0, 10, 3, 20, 50, 5, 2, 4, 0, 4, 0, 0, DT.NORMAL, AE.LOSE_DEF, 5, 0},
        New Object() {13, "見張り", EF(-3, -10, ET.RARE), RC.HUMAN, 0, 0, 9, 2, 16, 50, 4, 2, 4, 1, 1, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.CALLING, 3, 9, 53, 4},
        New Object() {14, "灯り虫", EF(-3, -10, ET.MAGICAL), RC.INSECT, 1, 1, 8, 2, 12, 50, 4, 1, 4, 2, 0, 3, 0, DT.NORMAL, AE.ADD_FIRE, 0, 2},
        New Object() {15, "食いしん坊", EF(-3, -10, ET.RARE), RC.BEAST, 0, 0, 8, 2, 14, 50, 4, 1, 4, 2, 1, 0, 0, DT.NORMAL, AE.STEAL_FOOD, 2, 0},
        New Object() {16, "つむじ風", EF(-3, -10, ET.MAGICAL), RC.MAGICAL, 1, 0, 9, 1, 12, 50, 4, 1, 4, 3, 0, 0, 0, DT.RANDOM, AE.TURN_SLOW, 3, 10},
        New Object() {17, "大トカゲ", EF(-8, -15, ET.PHYSICAL), RC.LIZARD, 0, 0, 18, 2, 32, 50, 8, 3, 4, 1, 2, 0, 0, DT.NORMAL},
        New Object() {18, "痺れクラゲ", EF(-8, -15, ET.PHYSICAL), RC.AQUATIC, 1, 0, 18, 3, 26, 50, 6, 2, 4, 1, 1, 0, 0, DT.NORMAL, AE.DO_PARALYZE, 4, 5},
        New Object() {19, "火吹き蜥蜴", EF(-8, -15, ET.MAGICAL), RC.LIZARD, 0, 0, 20, 2, 28, 50, 7, 3, 4, 1, 2, 4, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 226, 3},
        New Object() {20, "放火魔", EF(-8, -15, ET.MAGICAL), RC.HUMAN, 0, 1, 20, 2, 26, 50, 7, 3, 4, 2, 2, 3, 0, DT.NORMAL, AE.NONE, 0, 0, AB.LEAVE_FIRE, 3, 0, 235, 4},
        New Object() {21, "錆喰い", EF(-8, -15, ET.PHYSICAL), RC.INSECT, 0, 0, 18, 2, 24, 50, 6, 2, 4, 2, 2, 0, 0, DT.NORMAL, AE.LOSE_ATT, 4, 0},
        New Object() {22, "毒吹き", EF(-8, -15, ET.MAGICAL), RC.AQUATIC, 0, 0, 18, 2, 24, 50, 6, 2, 4, 1, 2, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 180, 3},
        New Object() {23, "歩く石像", EF(-8, -15, ET.PHYSICAL), RC.MACHINE, 0, 0, 22, 3, 40, 50, 9, 4, 5, 0, 6, 0, 0, DT.NORMAL},
        New Object() {24, "化け狐", EF(-8, -15, ET.RARE), RC.BEAST, 0, 0, 18, 1, 24, 50, 6, 2, 4, 3, 1, 0, 0, DT.NORMAL, AE.DO_CONFUSION, 3, 10, AB.NONE, 0, 0, 0, 0, 149, 4},
        New Object() {25, "網投げ", EF(-8, -15, ET.MAGICAL), RC.HUMAN, 0, 0, 18, 2, 26, 50, 7, 2, 4, 1, 2, 0, 0, DT.NORMAL, AE.BIND_MOVE, 4, 8, AB.NONE, 0, 0, 228, 3},
        New Object() {26, "吸血コウモリ", EF(-8, -15, ET.PHYSICAL), RC.BEAST, 1, 0, 17, 1, 20, 50, 6, 2, 4, 3, 1, 0, 0, DT.NORMAL, AE.LOSE_HPMAX, 5, 2},
        New Object() {27, "重戦士", EF(-13, -20, ET.PHYSICAL), RC.HUMAN, 0, 0, 35, 2, 50, 50, 11, 6, 5, 1, 5, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 0, 0, 11, 6},
        New Object() {28, "雷電機", EF(-13, -20, ET.MAGICAL), RC.MACHINE, 1, 0, 35, 2, 42, 50, 10, 5, 5, 2, 4, 0, 5, DT.NORMAL, AE.ADD_THUNDER, 0, 2, AB.NONE, 0, 0, 233, 3},
        New Object() {29, "魔女", EF(-13, -20, ET.MAGICAL), RC.MAGICAL, 0, 0, 38, 2, 40, 50, 9, 4, 5, 2, 3, 0, 0, DT.NORMAL, AE.DO_CHARM, 4, 8, AB.NONE, 0, 0, 232, 4},
        New Object() {30, "狂い猿", EF(-13, -20, ET.PHYSICAL), RC.BEAST, 0, 0, 32, 1, 46, 50, 11, 5, 5, 2, 3, 0, 0, DT.NORMAL, AE.DO_BERSERK, 4, 10},
        New Object() {31, "呪い人形", EF(-13, -20, ET.RARE), RC.MAGICAL, 0, 0, 30, 2, 36, 50, 9, 4, 5, 2, 3, 0, 0, DT.NORMAL, AE.REMOVE_EFF, 3, 0, AB.NONE, 0, 0, 0, 0, 171, 4},
        New Object() {32, "吸魂霊", EF(-13, -20, ET.MAGICAL), RC.GHOST, 1, 0, 33, 2, 36, 50, 9, 4, 5, 3, 3, 0, 0, DT.NORMAL, AE.BIND_RECOVERY, 3, 20},
        New Object() {33, "カラス", EF(-13, -20, ET.RARE), RC.BIRD, 1, 0, 30, 1, 32, 50, 9, 4, 5, 3, 2, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.CATCH_ITEM, 0, 0, 0, 0, 53, 5},
        New Object() {34, "吸い蚊", EF(-13, -20, ET.PHYSICAL), RC.INSECT, 1, 0, 30, 1, 30, 50, 9, 4, 5, 3, 2, 0, 0, DT.NORMAL, AE.LOSE_STAMINA, 3, 1000},
        New Object() {35, "眠り玉使い", EF(-13, -20, ET.MAGICAL), RC.HUMAN, 0, 0, 34, 2, 40, 50, 9, 4, 5, 2, 3, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 147, 4, 147, 4},
        New Object() {36, "鋼の番犬", EF(-18, -25, ET.PHYSICAL), RC.MACHINE, 0, 0, 55, 1, 60, 50, 13, 7, 5, 2, 5, 0, 4, DT.NORMAL, AE.ADD_THUNDER, 0, 3},
        New Object() {37, "麻痺矢射手", EF(-18, -25, ET.MAGICAL), RC.HUMAN, 0, 0, 55, 2, 62, 50, 12, 6, 5, 2, 5, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 63, 2, 63, 3},
        New Object() {38, "粘着ゴーレム", EF(-18, -25, ET.PHYSICAL), RC.SLIME, 0, 0, 58, 3, 80, 50, 14, 7, 6, 0, 6, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 230, 3},
        New Object() {39, "砕き獣", EF(-18, -25, ET.PHYSICAL), RC.BEAST, 0, 0, 55, 2, 70, 50, 14, 8, 6, 2, 5, 0, 0, DT.NORMAL, AE.CRACK, 4, 0},
        New Object() {40, "脱力蟲", EF(-18, -25, ET.MAGICAL), RC.INSECT, 0, 0, 52, 2, 60, 50, 12, 6, 5, 2, 5, 0, 0, DT.NORMAL, AE.STR_HULF, 3, 15, AB.NONE, 0, 0, 229, 4},
        New Object() {41, "渦巻き術師", EF(-18, -25, ET.MAGICAL), RC.MAGICAL, 0, 0, 55, 2, 60, 50, 12, 6, 5, 2, 5, 0, 0, DT.NORMAL, AE.LOSE_STR, 4, 1, AB.NONE, 0, 0, 234, 3},
        New Object() {42, "捕獲者", EF(-18, -25, ET.RARE), RC.HUMAN, 0, 0, 50, 2, 64, 50, 12, 6, 5, 2, 5, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.CAPTURE, 0, 0, 0, 0, 142, 3},
        New Object() {43, "竜の子", EF(-23, -99, ET.PHYSICAL), RC.DRAGON, 0, 0, 120, 2, 110, 50, 17, 10, 6, 2, 8, 5, 0, DT.NORMAL, AE.ADD_FIRE, 0, 4},
        New Object() {44, "火矢の射手", EF(-23, -99, ET.MAGICAL), RC.HUMAN, 0, 0, 100, 2, 90, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 236, 2},
        New Object() {45, "骨抜き霊", EF(-23, -99, ET.MAGICAL), RC.GHOST, 1, 0, 100, 2, 85, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.LOSE_STRMAX, 5, 1},
        New Object() {46, "飢餓霊", EF(-23, -99, ET.RARE), RC.GHOST, 1, 0, 95, 2, 85, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.LOSE_STAMINAMAX, 4, 500},
        New Object() {47, "眠り矢射手", EF(-23, -99, ET.MAGICAL), RC.HUMAN, 0, 0, 100, 2, 90, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 64, 2, 64, 3},
        New Object() {48, "追跡機", EF(-23, -99, ET.PHYSICAL), RC.MACHINE, 0, 0, 105, 1, 95, 50, 16, 10, 6, 2, 8, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.HOMING, 0},
        New Object() {49, "水の精", EF(-23, -99, ET.MAGICAL), RC.AQUATIC, 0, 0, 95, 2, 85, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.DO_SLEEP, 4, 10, AB.NONE, 0, 0, 227, 2},
        New Object() {50, "宝守り", EF(-23, -99, ET.RARE), RC.HUMAN, 0, 0, 90, 2, 90, 50, 15, 9, 6, 3, 7, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 0, 0, 92, 4, 96, 4},
        New Object() {51, "毒矢射手", EF(-13, -20, ET.MAGICAL), RC.HUMAN, 0, 0, 34, 2, 40, 50, 9, 4, 5, 2, 3, 0, 0, DT.NORMAL, AE.NONE, 0, 0, AB.NONE, 0, 0, 62, 2, 62, 3}}

    ' 設置物表: model, 名前, 種類, チップ, レア度(1～PLANT_RARE_MAX), 消滅率(1/n), エントロピー(>0で燃える), 対象, 見える, Param1
    Private Const PLANT_RARE_MAX As Integer = 3
    ''' <summary>
    ''' The column order must match what GetPlantProp reads. For traps, column 4 is also the spawn
    ''' weight input: the fifteen traps have rarity 1 seven times (weight 3), rarity 2 five times
    ''' (weight 2) and rarity 3 three times (weight 1), for a total of 34. A sleep gas trap
    ''' therefore has a 3/34 chance per roll.
    ''' </summary>
    Private ReadOnly tblPlant()() As Object = {
        New Object() {PLANT_MODEL.DOWNER_STAIR, "下り階段", PT.STAIR, mdlDraw.CT_INDEX.DOWNER, 0, 0, 0, AT.NONE, True, 0},
        New Object() {PLANT_MODEL.UPPER_STAIR, "上り階段", PT.STAIR, mdlDraw.CT_INDEX.UPPER, 0, 0, 0, AT.NONE, True, 0},
        New Object() {PLANT_MODEL.TRAP_CUTTER, "回転ノコギリ", PT.TRAP, 16, 2, 4, 0, AT.PLAYER, False, 3},
        New Object() {PLANT_MODEL.TRAP_SUMMON, "草むら", PT.TRAP, 17, 3, 2, 20, AT.PLAYER, False, 3},
        New Object() {PLANT_MODEL.TRAP_DO_SLEEP, "睡眠ガス", PT.TRAP, 18, 1, 3, 0, AT.PLAYER, False, 10},
        New Object() {PLANT_MODEL.TRAP_DO_PARALYZE, "麻痺ガス", PT.TRAP, 19, 2, 3, 0, AT.PLAYER, False, 6},
        New Object() {PLANT_MODEL.TRAP_DO_CONFUSION, "混乱ガス", PT.TRAP, 20, 1, 3, 0, AT.PLAYER, False, 10},
        New Object() {PLANT_MODEL.TRAP_DO_BLIND, "目くらましガス", PT.TRAP, 21, 1, 3, 0, AT.PLAYER, False, 15},
        New Object() {PLANT_MODEL.TRAP_BIND_MOVE, "足止めガス", PT.TRAP, 22, 1, 3, 0, AT.PLAYER, False, 8},
        New Object() {PLANT_MODEL.TRAP_POISON, "毒ガス", PT.TRAP, 23, 1, 3, 0, AT.PLAYER, False, 15},
        New Object() {PLANT_MODEL.TRAP_LOSE_ATT, "腐食針", PT.TRAP, 24, 2, 4, 0, AT.PLAYER, False, 0},
        New Object() {PLANT_MODEL.TRAP_LOSE_DEF, "溶解液", PT.TRAP, 25, 2, 4, 0, AT.PLAYER, False, 0},
        New Object() {PLANT_MODEL.TRAP_WARP, "ワープ床", PT.TRAP, 26, 1, 0, 0, AT.PLAYER, False, 0},
        New Object() {PLANT_MODEL.TRAP_LOSE_STAMINA, "脱力床", PT.TRAP, 27, 1, 3, 0, AT.PLAYER, False, 1000},
        New Object() {PLANT_MODEL.TRAP_REMOVE_EQUIP, "脱皮装置", PT.TRAP, 28, 3, 2, 0, AT.PLAYER, False, 0},
        New Object() {PLANT_MODEL.TRAP_MANHOLE, "落とし穴", PT.TRAP, 29, 2, 0, 0, AT.PLAYER, False, 0},
        New Object() {PLANT_MODEL.TRAP_BOMB, "地雷", PT.TRAP, 30, 3, 1, 0, AT.PLAYER, False, 4},
        New Object() {PLANT_MODEL.NOENTRY_BOX, "ロッカー", PT.NOT_ENTRY, 3, 0, 0, 0, AT.NONE, True, 0},
        New Object() {PLANT_MODEL.NOENTRY_ENEMY_BOX, "鏡", PT.NOT_ENTRY, 4, 0, 0, 0, AT.NONE, True, 0}}

    ''' <summary>
    ''' Floors are 0 at the surface and negative below, so fMax is the shallowest floor and fMin the
    ''' deepest. For example, EF(-3, -10, ...) lets that enemy appear from floor -3 down to floor
    ''' -10. Assigning to EF returns the filled structure.
    ''' </summary>
    Private Function EF(ByVal fMax As Integer, ByVal fMin As Integer, ByVal trend As ENEMY_TREND_TYPE) As EnemyFloor
        EF.iMaxFloor = fMax : EF.iMinFloor = fMin : EF.bTrend = trend
    End Function

    ''' <summary>
    ''' The function searches rows by column 0 rather than by position. An unknown model returns
    ''' False and leaves chara unchanged, so callers must check the result.
    ''' </summary>
    Public Function GetCharaProp(ByVal chara As clsChara) As Boolean
        Dim r() As Object = Nothing
        For Each row As Object() In tblChara
            If row(0) = chara.Model Then r = row : Exit For
        Next
        If r Is Nothing Then Return False
        With chara
            ' プレイヤーとペットは味方側、他は敵側（CreateNPCが呼び出し側の指定で上書きする）
            If .Model <= CHARA_MODEL.DOG Then
                .AttachType = AT.PLAYER
            Else
                .AttachType = AT.ENEMY
            End If
            ' TipNo is Model - 1, following the chip layout in which model n is drawn with
            ' ctNPC(n-1). TrendType is read from the EnemyFloor in column 2.
            .Name = r(1) : .TipNo = .Model - 1 : .MimicTipNo = .TipNo : .TrendType = CType(r(2), EnemyFloor).bTrend
            .RaceType = r(3) : .Flight = r(4) : .Light = r(5) : .Exp = r(6) : .TurnSpeed = r(7)
            ' Column 9 is scaled by 100: a table value of 50 gives StaminaMax 5000, and the
            ' player's 100 gives 10000. HP, stamina and strength all start at their maximum.
            .HpMax = r(8) : .Hp = .HpMax : .StaminaMax = r(9) * 100 : .Stamina = .StaminaMax
            .StrengthMax = r(10) : .Strength = .StrengthMax : .Att = r(11) : .Side = r(12) : .Escape = r(13) : .Def = r(14)
            .FireResist = r(15) : .ThunderResist = r(16) : .DoType = r(17)
            ' Columns 18 onward may be left off. A row of only 18 entries, such as the giant
            ' rat's, gets 0 for every effect, ability, throw and drop field. The 21-entry winged
            ' insect row gets an attack effect, rate and value, and zeros after that.
            .AttEffect = GetColumn(r, 18) : .AttEffectRate = GetColumn(r, 19) : .AttEffectValue = GetColumn(r, 20)
            .Ability = GetColumn(r, 21) : .AbilityRate = GetColumn(r, 22) : .Param1 = GetColumn(r, 23)
            .ThrowItem = GetColumn(r, 24) : .ThrowRate = GetColumn(r, 25)
            .DropItem1 = GetColumn(r, 26) : .DropRate1 = GetColumn(r, 27) : .DropItem2 = GetColumn(r, 28) : .DropRate2 = GetColumn(r, 29)
            ' The language name is applied last, so it overrides column 1 while every stat still
            ' comes from the table.
            If htCharaLanguage.ContainsKey(.Model) Then .Name = htCharaLanguage(.Model)
        End With
        Return True
    End Function

    '省略された列は0（なし）
    Private Function GetColumn(ByVal r() As Object, ByVal i As Integer) As Integer
        ' Example: for a row with 21 entries, GetColumn(r, 20) returns CInt(r(20)), while
        ' GetColumn(r, 21) returns 0.
        If i < r.Length Then
            Return CInt(r(i))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' フロアに出る敵のモデル。傾向の比率でまず傾向を選び（そのフロアに居る傾向だけ）、その中から等しく選ぶ
    ''' </summary>
    Public Function GetNPCModelNo(ByVal floorNo As Integer) As Integer
        ' An iEnemyTrend outside the sEnemyTrend bounds falls back to trend 0 instead of throwing.
        Dim t As Integer = cGD.iEnemyTrend
        If t < 0 Or t > UBound(sEnemyTrend) Then t = 0
        ' Weight index i pairs with cand(i), which is filled by the numeric bTrend value. The
        ' order here must therefore match the values of ENEMY_TREND_TYPE.
        Dim w() As Integer = {sEnemyTrend(t).iEtc, sEnemyTrend(t).iPhysical, sEnemyTrend(t).iMagical, sEnemyTrend(t).iRare}
        ' UBound(w) is 3, so four candidate lists are created, one per trend value 0 to 3.
        Dim cand(UBound(w)) As List(Of Integer), total As Integer = 0, i As Integer
        For i = 0 To UBound(w) : cand(i) = New List(Of Integer) : Next
        For Each row As Object() In tblChara
            Dim ef As EnemyFloor = row(2)
            ' The player and pet rows are excluded. A model is a candidate only when the floor
            ' lies between its shallowest and deepest floor, inclusive at both ends.
            If row(0) > CHARA_MODEL.DOG AndAlso floorNo <= ef.iMaxFloor AndAlso floorNo >= ef.iMinFloor Then cand(ef.bTrend).Add(row(0))
        Next
        For i = 0 To UBound(w)
            ' Only trends that have at least one enemy on this floor add their weight, so a roll
            ' can never land on an empty trend.
            If cand(i).Count > 0 Then total += w(i)
        Next
        ' The loop below subtracts weights in trend order and takes the first trend where n drops
        ' to 0 or below. With candidates only in two trends weighted 30 and 55, total is 85. A
        ' roll of 40 leaves 10 after the first trend and -45 after the second, so the second trend
        ' is chosen.
        Dim n As Integer = cCommon.ShakeDice(total)
        For i = 0 To UBound(w)
            If cand(i).Count = 0 Then Continue For
            n -= w(i)
            ' Within the chosen trend, each candidate model is equally likely; the dice result
            ' minus 1 is used as the list index.
            If n <= 0 Then Return cand(i)(cCommon.ShakeDice(cand(i).Count) - 1)
        Next
        ' tblChara(2) is the third row, model 3, the first row past the player and the pet. It is
        ' returned when no candidate matched any trend.
        Return tblChara(2)(0) 'そのフロアに敵がいなければ表の最初の敵
    End Function

    ''' <summary>
    ''' The same lookup pattern as GetCharaProp applies: rows are matched by model, and an unknown
    ''' model returns False with plant unchanged.
    ''' </summary>
    Public Function GetPlantProp(ByVal plant As clsPlant) As Boolean
        For Each r As Object() In tblPlant
            If r(0) <> plant.Model Then Continue For
            ' These fields are read in the column order of tblPlant: name, type, chip, rarity,
            ' clear rate, entropy, target, visibility and Param1.
            plant.Name = r(1) : plant.Type = r(2) : plant.TipNo = r(3) : plant.Rare = r(4) : plant.ClearRate = r(5)
            plant.Entropy = r(6) : plant.AttachTarget = r(7) : plant.Visible = r(8) : plant.Param1 = r(9)
            If htPlantLanguage.ContainsKey(plant.Model) Then plant.Name = htPlantLanguage(plant.Model)
            Return True
        Next
        Return False
    End Function

    ''' <summary>罠のモデル。レア度が低いほど出やすい（重み PLANT_RARE_MAX + 1 - レア度）</summary>
    Public Function GetPlantModelNo() As Integer
        ' Every row is summed, but only trap rows contribute weight, so total is 34 for the
        ' current table.
        Dim total As Integer = 0
        For Each r As Object() In tblPlant
            total += GetPlantWeight(r)
        Next
        Dim n As Integer = cCommon.ShakeDice(total)
        For Each r As Object() In tblPlant
            Dim w As Integer = GetPlantWeight(r)
            n -= w
            ' The w > 0 check keeps stairs and boxes, whose weight is 0, from being returned even
            ' when n is already at or below 0.
            If w > 0 AndAlso n <= 0 Then Return r(0)
        Next
        ' The function returns 0 only if the walk ends without reaching the roll, for example when
        ' no row is a trap.
        Return 0
    End Function

    '罠以外は0
    Private Function GetPlantWeight(ByVal r() As Object) As Integer
        ' Example: a rarity 1 trap weighs 3 + 1 - 1 = 3, and a rarity 3 trap weighs 1. Rarity
        ' above 4 would give a negative weight.
        If r(2) = PT.TRAP Then
            Return PLANT_RARE_MAX + 1 - CInt(r(4))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The result starts at level 1 and climbs while the next threshold is reached. For 30 exp,
    ''' LevelExp(2)=10 and LevelExp(3)=25 are met but LevelExp(4)=45 is not, so the result is 3. It
    ''' stops at UBound 30 for 24000 or more, and negative totals stay at 1.
    ''' </summary>
    Public Function GetLevel(ByVal totalExp As Integer) As Integer
        GetLevel = 1
        Do While GetLevel < UBound(LevelExp) AndAlso totalExp >= LevelExp(GetLevel + 1)
            GetLevel += 1
        Loop
    End Function
End Module
