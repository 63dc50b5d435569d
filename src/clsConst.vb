''' <summary>
''' Holds the game's fixed settings: title strings, default key bindings, tuning numbers for chances
''' and limits, map size, inventory caps, and the enums that name actions, statuses, effects, items,
''' traps and messages. Nothing here is computed. Every member is a Const or a nested Enum, so all
''' values are shared and fixed at compile time, and an instance has no fields of its own for the
''' Serializable attribute to carry. Several enums list the same ideas under different numbers
''' (EFFECT_TYPE, ATT_EFFECT_TYPE, ATT_NO, STS_NO), so converting between them needs a mapping by
''' name or a known offset, not a plain cast.
''' </summary>
<Serializable()> Public Class clsConst

    '基本設定系🐈
    Public Const HASHTAGS As String = "#HidingHole "
    ''' <summary>🐈メインタイトル</summary>
    Public Const APP_TITLE As String = "HidingHole"
    ''' <summary>🐈デフォルトの言語</summary>
    Public Const DEFAULT_LANGAGE As String = "Japanese(default)"
    ''' <summary>🐈言語を再設定した時、表示するメッセージ</summary>
    Public Const RESTART_MESSAGE As String = "Please restart to set the language effectively"

    '🐈ゲームの操作系🐈

    Public Enum KEY_PART
        ''' <summary>
        ''' NONE is 0, the default of any unassigned KEY_PART, so a variable that was never set
        ''' reads as no key. Values 1 to 28 pair one-to-one, in the same order, with the 28 keyDef_
        ''' constants below.
        ''' </summary>
        NONE = 0
        ''' <summary>
        ''' DIR_C to DIR_NW (1 to 9) follow the same order as DIRECTION's C to NW (0 to 8), so
        ''' subtracting one gives the matching DIRECTION; for example DIR_E 4 gives E 3.
        ''' </summary>
        DIR_C = 1
        DIR_N = 2
        DIR_NE = 3
        DIR_E = 4
        DIR_SE = 5
        DIR_S = 6
        DIR_SW = 7
        DIR_W = 8
        DIR_NW = 9
        [ENTER] = 10
        MENU = 11
        DIA = 12
        DASH = 13
        TURN = 14
        MAP = 15
        HISTORY = 16
        SHOOT = 17
        KINDLING = 18
        LONGREST = 19
        FOOT = 20
        ITEM = 21
        DROP = 22
        THROWS = 23
        ''' <summary>
        ''' The spelling NAMEED stands as is; keyDef_Named is its default binding by position.
        ''' </summary>
        NAMEED = 24
        EAT = 25
        JET = 26
        WEAR = 27
        ''' <summary>
        ''' QUIT is the last and largest member at 28, equal to the number of keyDef_ bindings.
        ''' </summary>
        QUIT = 28
    End Enum
    ''' <summary>
    ''' Delete takes the centre slot instead of NumPad5. The other eight numpad keys sit on the
    ''' keypad in compass layout: 8 is up for north, 2 is down for south, 7 is upper left for NW,
    ''' and so on.
    ''' </summary>
    Public Const keyDef_DirC As Keys = Keys.Delete
    Public Const keyDef_DirN As Keys = Keys.NumPad8
    Public Const keyDef_DirNE As Keys = Keys.NumPad9
    Public Const keyDef_DirE As Keys = Keys.NumPad6
    Public Const keyDef_DirSE As Keys = Keys.NumPad3
    Public Const keyDef_DirS As Keys = Keys.NumPad2
    Public Const keyDef_DirSW As Keys = Keys.NumPad1
    Public Const keyDef_DirW As Keys = Keys.NumPad4
    Public Const keyDef_DirNW As Keys = Keys.NumPad7
    Public Const keyDef_Enter As Keys = Keys.Enter
    ''' <summary>
    ''' Menu, Dia, Dash and Turn sit on the adjacent bottom-row letters V, Z, X and C. Across all
    ''' defaults, no two constants share a key.
    ''' </summary>
    Public Const keyDef_Menu As Keys = Keys.V
    Public Const keyDef_Dia As Keys = Keys.Z
    Public Const keyDef_Dash As Keys = Keys.X
    Public Const keyDef_Turn As Keys = Keys.C
    Public Const keyDef_Map As Keys = Keys.M
    ''' <summary>
    ''' History uses L. Most of the other letter bindings from here on are the initial of their
    ''' action, for example S for Shoot and K for Kindling.
    ''' </summary>
    Public Const keyDef_History As Keys = Keys.L
    Public Const keyDef_Shoot As Keys = Keys.S
    Public Const keyDef_Kindling As Keys = Keys.K
    Public Const keyDef_LongRest As Keys = Keys.R
    Public Const keyDef_Foot As Keys = Keys.F
    Public Const keyDef_Item As Keys = Keys.I
    Public Const keyDef_Drop As Keys = Keys.D
    Public Const keyDef_Throws As Keys = Keys.T
    Public Const keyDef_Named As Keys = Keys.N
    Public Const keyDef_Eat As Keys = Keys.E
    Public Const keyDef_Jet As Keys = Keys.J
    Public Const keyDef_Wear As Keys = Keys.W
    Public Const keyDef_Quit As Keys = Keys.Q

    '🐈ゲーム内の項目設定系🐈
    Public Const PHYSICS_DICES As Integer = 5
    ''' <summary>
    ''' FIRE, THUNDER, WATER and QUAKE each come as a _SIDE and _DICES pair. PHYSICS_DICES has no
    ''' _SIDE partner, and FLAME_LEVEL stands alone.
    ''' </summary>
    Public Const FIRE_SIDE As Integer = 6
    Public Const FIRE_DICES As Integer = 6
    Public Const FLAME_LEVEL As Integer = 7
    Public Const THUNDER_SIDE As Integer = 3
    Public Const THUNDER_DICES As Integer = 10
    Public Const WATER_SIDE As Integer = 3
    Public Const WATER_DICES As Integer = 6
    Public Const QUAKE_SIDE As Integer = 12
    Public Const QUAKE_DICES As Integer = 3
    ''' <summary>🐈HP,持久力回復系</summary>
    Public Const STMN_WAIT As Integer = 4
    ''' <summary>🐈HP,持久力回復系</summary>
    Public Const STMN_WALK As Integer = 8
    ''' <summary>🐈HP,持久力回復系</summary>
    Public Const STMN_ACTION As Integer = 12
    ''' <summary>🐈HP,持久力回復系</summary>
    Public Const STMN_NUM As Integer = 100
    ''' <summary>🐈肉を落とす確率 1/n以内</summary>
    Public Const MEAT_DROP_RATE As Integer = 5
    ''' <summary>🐈装備,アイテムを落とすまでの確率 1/n以内</summary>
    Public Const ETC_DROP_RATE As Integer = 12
    ''' <summary>🐈上位何位までランクインするか</summary>
    Public Const RANK_MAX As Integer = 10
    ''' <summary>🐈モンスターハウスが発現する確率 1/n以内</summary>
    Public Const MONHOU_RATE As Integer = 60
    ''' <summary>🐈投擲武器を投げた時、対象に命中する確率（1/n）</summary>
    Public Const THROW_HIT_RATE As Integer = 6
    ''' <summary>🐈モンスターハウス発生時の人外同時発生数上限</summary>
    Public Const MONHOU_ENEMY_MAX As Integer = 30
    ''' <summary>🐈モンスターハウス発生時の容器同時発生数上限</summary>
    Public Const MONHOU_ITEM_MAX As Integer = 12

    '🐈マップ関連🐈
    ''' <summary>🐈フロアの幅</summary>
    Public Const FLOOR_WIDTH As Integer = 80
    ''' <summary>🐈フロアの高さ</summary>
    Public Const FLOOR_HEIGHT As Integer = 80
    ''' <summary>🐈アイテムが最低これ以上のフロアには発生する</summary>
    Public Const MIN_FLOOR_ITEM As Integer = 4
    ''' <summary>🐈アイテムがSIDE_FLOOR_IETM階毎に４回ダイスロール</summary>
    Public Const SIDE_FLOOR_ITEM As Integer = 6
    ''' <summary>🐈タール壁のフロア深度目標値</summary>
    Public Const TARGET_FLOOR As Integer = -25
    ''' <summary>🐈苔生やしのエントロピー（加えられる苔壁の数）</summary>
    Public Const ETPY_MOSS As Integer = 8
    ''' <summary>🐈苔生やしによる苔壁が作られる確率　1/n以内</summary>
    Public Const RATE_MOSS As Integer = 6
    ''' <summary>🐈タール枯れのエントロピー（除かれるタール壁の数）</summary>
    Public Const ETPY_TAR As Integer = 120
    ''' <summary>🐈タール枯れのフロア深度目標値</summary>
    Public Const FLOOR_TAR As Integer = -5
    ''' <summary>🐈タール枯れによりタール壁が除かれる確率 1/n以内</summary>
    Public Const RATE_TAR_MAX As Integer = 25
    ''' <summary>🐈タール枯れによりタール壁の保護が解かれる確率 1/n以内</summary>
    Public Const RATE_TAR_MIN As Integer = 6
    ''' <summary>🐈トラップが設置される確率 1/n以内</summary>
    Public Const TRAP_RATE As Integer = 6

    ''' <summary>🐈アイテムが入れられるアイテムボックスの数</summary>
    Public Const EQUIP_MAX As Byte = 6
    ''' <summary>🐈この数以下の時、装備品を非表示化</summary>
    Public Const ITEM_RARE_BASE As Integer = 2
    ''' <summary>🐈保有可能なアイテム数（装備品は含まない）</summary>
    Public Const ITEM_MAX As Integer = 30
    ''' <summary>🐈一回水を飲む事による持久力回復量</summary>
    Public Const DRINK_STAMINA As Integer = 500
    ''' <summary>🐈生肉を食べた事による生命力回復量</summary>
    Public Const RAWMEAT_HP As Integer = 30

    ''' <summary>🐈レベルアップした時点で最大生命力が上がる量の最小値</summary>
    Public Const MIN_HPMAX_GAIN As Integer = 1
    ''' <summary>🐈レベルアップした時点で最大持久力が上がる量の最小値</summary>
    Public Const MIN_STAMINAMAX_GAIN As Integer = 100
    ''' <summary>🐈拾った名札を保持できる最大数</summary>
    Public Const MAX_NAMED As Integer = 20

    '特定物敵・特定入手状況による処置系
    ''' <summary>🐈紙屑を下水に投げ捨てた時のポイント消費量</summary>
    Public Const HT_WASTE As Integer = 10
    ''' <summary>🐈迷宮内から取ってこれる確率　1/n</summary>
    Public Const PRIZE_RATE As Integer = 100
    Public Const ATT_WEAPON_RATE As Integer = 6
    Public Const ATT_ARROW_RATE As Integer = 3
    Public Const DEFAULT_SLEEPGAS_STR As Integer = 30
    ''' <summary>
    ''' Three cutoffs in falling order, 80, 50 and 20. They share the names GOOD, LOW and DANGER
    ''' with members of FL_LEVEL and HP_LEVEL, which also have a fourth level, FINE.
    ''' </summary>
    Public Const DL_GOOD As Integer = 80
    Public Const DL_LOW As Integer = 50
    Public Const DL_DANGER As Integer = 20
    ''' <summary>
    ''' This range of 1 to 7 spans seven values, while FRD_LEVEL has only LOW, MID and HIGH at 0 to
    ''' 2, so these limits are not FRD_LEVEL values.
    ''' </summary>
    Public Const FRDLEVEL_LOW_LIMIT As Integer = 1
    Public Const FRDLEVEL_HIGH_LIMIT As Integer = 7
    Public Const DEFAULT_RECOVERY As Integer = 2
    ''' <summary>
    ''' The default hit rate is 8, and the hammer uses the lower value 6.
    ''' </summary>
    Public Const DEFAULT_HITRATE As Integer = 8
    Public Const HAMMER_HITRATE As Integer = 6
    Public Const LANCE_CRITRATE As Integer = 8
    Public Const DEFAULT_WAKEUPRATE As Integer = 2
    Public Const PETGROW_RATE As Integer = 2

    ''' <summary>
    ''' Stored as Byte. NONE is 0, and the seven abilities run from 1 to 7 without gaps.
    ''' </summary>
    Public Enum ABILITY_TYPE As Byte
        NONE = 0
        FISSION = 1
        CALLING = 2
        CATCH_ITEM = 3
        CAPTURE = 4
        LEAVE_FIRE = 5
        HOMING = 6
        SLEEP_GAS = 7
    End Enum
    Public Enum ACTION_RESULT As Integer
        ''' <summary>
        ''' INCOMP is 0, the default, so an unset result reads as incomplete.
        ''' </summary>
        INCOMP = 0
        COMP = 1
        NEGO = 2
    End Enum
    Public Enum ACTION_TYPE As Byte
        ''' <summary>
        ''' WAIT is 0, the default. Values 0 to 27 run without gaps, while NOACTION and CLOSE are
        ''' set apart at 98 and 99, so an action appended after LONG_REST at 28 does not collide
        ''' with them.
        ''' </summary>
        [WAIT] = 0
        REST = 1
        TRUN = 2
        WALK = 3
        DASH = 4
        SHOOT = 5
        FOOT = 6
        USE_ITEM = 7
        ''' <summary>
        ''' The menu actions take the block 8 to 16 in a row.
        ''' </summary>
        MENU_ITEM = 8
        MENU_USE = 9
        MENU_ITEM2 = 10
        MENU_THROW = 11
        MENU_NAME = 12
        MENU_DROP = 13
        MENU_EAT = 14
        MENU_JET = 15
        MENU_WEAR = 16
        GAME_OPTION = 17
        BREAK = 18
        NEXT_FLOOR = 19
        SETTING = 20
        FACE = 21
        START_GAME = 22
        CONTINUE_GAME = 23
        RANKING = 24
        FEED = 25

        ''' <summary>
        ''' These continue the sequence after FEED at 26 and 27, even though a blank line separates
        ''' them.
        ''' </summary>
        KINDLING = 26
        LONG_REST = 27

        NOACTION = 98
        [CLOSE] = 99
    End Enum

    ''' <summary>🐈識別ID付きのオブジェクトの種類</summary>
    Public Enum ATTACH_TYPE As Byte
        '🐈Object
        NONE = 0
        ''' <summary>
        ''' PLAYER and ENEMY are 1 and 2, and every other object is grouped under ETC at 99.
        ''' </summary>
        PLAYER = 1
        ENEMY = 2
        ETC = 99
    End Enum
    ''' <summary>🐈攻撃の種類</summary>
    Public Enum ATTPROP_TYPE As Byte
        ''' <summary>
        ''' NONE is 0 and the six attack properties take 1 to 6.
        ''' </summary>
        NONE = 0
        ''' <summary>🐈炎属性</summary>
        FIRE = 1
        ''' <summary>🐈雷属性</summary>
        THUNDER = 2
        ''' <summary>🐈麻痺属性</summary>
        PARALYZE = 3
        ''' <summary>🐈眠り属性</summary>
        [SLEEP] = 4
        ''' <summary>🐈毒属性</summary>
        POISON = 5
        ''' <summary>🐈水属性</summary>
        WATER = 6
    End Enum
    ''' <summary>🐈発生する状態異常の種類</summary>
    Public Enum ATT_EFFECT_TYPE As Byte
        ''' <summary>
        ''' Values run from 1 to 28. Compared with ATT_NO, the same names from DO_CONFUSION 4 to
        ''' CRACK 23 have equal numbers, with HEALTH_POISON matching ATT_NO's POISON at 10.
        ''' TURN_SLOW, STR_HULF, DO_SLEEP and DO_BLIND do not match.
        ''' </summary>
        NONE = 0
        ''' <summary>🐈スロー状態に成る(Maxの1/4の持久力を失う)</summary>
        TURN_SLOW = 1
        ''' <summary>🐈攻撃力が半分になる</summary>
        STR_HULF = 2
        ''' <summary>🐈睡眠状態に成る</summary>
        DO_SLEEP = 3
        ''' <summary>🐈混乱状態に成る</summary>
        DO_CONFUSION = 4
        ''' <summary>🐈麻痺状態に成る</summary>
        DO_PARALYZE = 5
        ''' <summary>🐈狂暴状態に成る</summary>
        DO_BERSERK = 6
        ''' <summary>🐈魅了状態に成る</summary>
        DO_CHARM = 7
        ''' <summary>🐈封印状態に成る</summary>
        BIND_RECOVERY = 8
        BIND_MOVE = 9
        ''' <summary>🐈毒状態に成る</summary>
        HEALTH_POISON = 10
        ''' <summary>🐈HP_MAXが減る</summary>
        LOSE_HPMAX = 11
        ''' <summary>🐈持久力(STAMINA)が失われる</summary>
        LOSE_STAMINA = 12
        ''' <summary>🐈持久力MAXが減る</summary>
        LOSE_STAMINAMAX = 13
        ''' <summary>🐈STRがー1される</summary>
        LOSE_STR = 14
        ''' <summary>🐈STRMAXがー1される</summary>
        LOSE_STRMAX = 15
        ''' <summary>🐈DEXがー1される</summary>
        LOSE_DEX = 16
        ''' <summary>🐈DEXMAXがー1される</summary>
        LOSE_DEXMAX = 17
        ''' <summary>🐈INTがー1される</summary>
        LOSE_INT = 18
        ''' <summary>🐈INTMAXがー1される</summary>
        LOSE_INTMAX = 19
        ''' <summary>🐈ATTがー1される</summary>
        LOSE_ATT = 20
        ''' <summary>🐈DEFがー1される</summary>
        LOSE_DEF = 21
        ''' <summary>🐈かかっている状態異常が一時間解除される</summary>
        REMOVE_EFF = 22
        ''' <summary>🐈ヒビが入る</summary>
        CRACK = 23
        ''' <summary>🐈火炎属性が加わる</summary>
        ADD_FIRE = 24
        ''' <summary>🐈雷属性が加わる</summary>
        ADD_THUNDER = 25
        ''' <summary>🐈生命に関わらないアイテムを盗む</summary>
        STEAL = 26
        ''' <summary>
        ''' DO_BLIND and STEAL_FOOD come after STEAL at 27 and 28 rather than with the other DO_
        ''' statuses, so their numbers do not follow the status grouping.
        ''' </summary>
        DO_BLIND = 27
        STEAL_FOOD = 28
    End Enum
    ''' <summary>
    ''' Zero-based. TURN_SLOW 0, STR_HULF 1 and DO_SLEEP 2 sit one below their ATT_EFFECT_TYPE
    ''' values, and DO_BLIND is 3 here but 27 there. From DO_CONFUSION 4 through CRACK 23 the
    ''' numbers equal ATT_EFFECT_TYPE's.
    ''' </summary>
    Public Enum ATT_NO As Integer
        TURN_SLOW = 0
        STR_HULF = 1
        DO_SLEEP = 2
        DO_BLIND = 3
        DO_CONFUSION = 4
        DO_PARALYZE = 5
        DO_BERSERK = 6
        DO_CHARM = 7
        BIND_RECOVERY = 8
        BIND_MOVE = 9
        POISON = 10
        LOSE_HPMAX = 11
        LOSE_STAMINA = 12
        LOSE_STAMINAMAX = 13
        LOSE_STR = 14
        LOSE_STRMAX = 15
        LOSE_DEX = 16
        LOSE_DEXMAX = 17
        LOSE_INT = 18
        LOSE_INTMAX = 19
        LOSE_ATT = 20
        LOSE_DEF = 21
        REMOVE_EFF = 22
        CRACK = 23
    End Enum
    ''' <summary>
    ''' SEAL_RECOVERY to SEAL_ATTACK (1 to 4) follow the same order as EFFECT_TYPE's BIND_RECOVERY
    ''' to BIND_ATTACK (11 to 14). Subtracting 10 converts one to the other; for example
    ''' BIND_ABILITY 13 gives SEAL_ABILITY 3.
    ''' </summary>
    Public Enum BIND_STATUS_TYPE As Byte
        NONE = 0

        ''' <summary>🐈封印状態に成る</summary>
        SEAL_RECOVERY = 1
        SEAL_MOVE = 2
        SEAL_ABILITY = 3
        SEAL_ATTACK = 4
    End Enum
    ''' <summary>🐈登場キャラクターのインデックス。プレイヤー、味方、敵。</summary>
    Public Enum CHARA_INDEX As Byte
        ''' <summary>
        ''' These are slot ranges: the player at 1, supporters at 2 to 10 (9 slots), enemies at 11
        ''' to 60 (50 slots), and _END at 61, one past the last slot. Index 0 has no name.
        ''' MONHOU_ENEMY_MAX of 30 fits inside the 50 enemy slots.
        ''' </summary>
        PLAYER = 1
        SUP_START = 2
        SUP_END = 10
        ENEMY_START = 11
        ENEMY_END = 60
        _END = 61
    End Enum
    ''' <summary>🐈プレイヤーの種族</summary>
    Public Enum CHARA_MODEL As Integer
        ''' <summary>
        ''' NONE is 0. The two named models are 1 and 2, and ETC is 999.
        ''' </summary>
        [NONE] = 0
        [PLAYER] = 1
        [DOG] = 2
        ETC = 999
    End Enum
    ''' <summary>🐈ダメージ原因</summary>
    Public Enum DAMAGE_TYPE As Byte
        ''' <summary>
        ''' NONE is 0, the default for damage with no recorded cause.
        ''' </summary>
        NONE = 0
        ''' <summary>🐈敵に攻撃された場合</summary>
        ENEMY = 1
        ''' <summary>🐈アイテムを投げた時</summary>
        ITEM = 2
        ''' <summary>🐈トラップを踏みつけた時</summary>
        TRAP = 3
        ''' <summary>🐈炎フロアに居続けた時</summary>
        FIRE = 4
        ''' <summary>🐈雷フロアに居続けた時</summary>
        THUNDER = 5
        ''' <summary>🐈地震によるタールタイルに埋まっている場合</summary>
        QUAKE = 6
    End Enum
    ''' <summary>
    ''' The spelling MASIC stands as is. PHYSIC is 0 and therefore the default.
    ''' </summary>
    Public Enum DEFPROP_TYPE As Byte
        PHYSIC = 0
        MASIC = 1
    End Enum
    ''' <summary>
    ''' C is 0. N to NW run clockwise from 1 to 8. For d from 1 to 8, the opposite direction is ((d
    ''' - 1 + 4) Mod 8) + 1; for example E 3 gives ((2 + 4) Mod 8) + 1 = 7, which is W. One
    ''' clockwise step is (d Mod 8) + 1, so NW 8 wraps to N 1.
    ''' </summary>
    Public Enum DIRECTION As Byte
        C = 0
        N = 1
        NE = 2
        E = 3
        SE = 4
        S = 5
        SW = 6
        W = 7
        NW = 8
    End Enum
    Public Enum DO_STATUS_TYPE As Byte
        NONE = 0

        ''' <summary>
        ''' Two separate sleep kinds take 1 and 2, and the other statuses follow from 3 to 7.
        ''' </summary>
        SLEEP_SWITCH = 1
        SLEEP_NATURE = 2
        ''' <summary>🐈視界が封印される</summary>
        BLIND = 3
        ''' <summary>🐈ランダムに移動</summary>
        CONFUSION = 4
        ''' <summary>🐈動けなくなる</summary>
        PARALYZE = 5
        ''' <summary>🐈狂暴化し、明確に攻撃してくる</summary>
        BERSERK = 6
        ''' <summary>🐈魅了状態に成る</summary>
        CHARM = 7
    End Enum
    Public Enum DO_TYPE As Byte
        ''' <summary>
        ''' NO_ACTION is 0, the default, so an unset behaviour does nothing.
        ''' </summary>
        [NO_ACTION] = 0
        ''' <summary>🐈主人公を認識次第、迫る（印からの距離が一定）</summary>
        NORMAL = 1
        ''' <summary>🐈主人公を認識次第、逃げる（印からの距離をとる）</summary>
        FEAR = 2
        ''' <summary>🐈方向はランダムの場合</summary>
        RANDOM = 3
    End Enum

    ''' <summary>
    ''' Values 1 to 35 run in a row, 36 and 37 are unused, and then come 38 to 40 and RESET at 99.
    ''' TURN_QUICK 1 and TURN_SLOW 2 equal TURN_STATUS_TYPE's QUICK and SLOW. STR_DBL 3 and STR_HULF
    ''' 4 sit 2 above STR_STATUS_TYPE's DBL and HULF.
    ''' </summary>
    Public Enum EFFECT_TYPE As Integer
        NONE = 0
        TURN_QUICK = 1
        TURN_SLOW = 2
        STR_DBL = 3
        STR_HULF = 4
        DO_SLEEP = 5
        DO_BLIND = 6
        DO_CONFUSION = 7
        DO_PARALYZE = 8
        DO_BERSERK = 9
        DO_CHARM = 10
        BIND_RECOVERY = 11
        BIND_MOVE = 12
        BIND_ABILITY = 13
        BIND_ATTACK = 14
        HEALTH_POISON = 15
        ''' <summary>
        ''' The stats come in blocks of four starting at 16 + 4k, for HP (k=0), STAMINA (1), STR
        ''' (2), DEX (3) and INT (4). For example, INT's block starts at 16 + 16 = 32.
        ''' </summary>
        RECOVER_HP = 16
        LOSE_HP = 17
        GAIN_HPMAX = 18
        LOSE_HPMAX = 19
        RECOVER_STAMINA = 20
        LOSE_STAMINA = 21
        GAIN_STAMINAMAX = 22
        LOSE_STAMINAMAX = 23
        RECOVER_STR = 24
        LOSE_STR = 25
        GAIN_STR = 26
        LOSE_STRMAX = 27
        RECOVER_DEX = 28
        LOSE_DEX = 29
        GAIN_DEX = 30
        LOSE_DEXMAX = 31
        RECOVER_INT = 32
        LOSE_INT = 33
        GAIN_INT = 34
        LOSE_INTMAX = 35
        ''' <summary>
        ''' REMOVE_EFF is 38 here but 22 in ATT_EFFECT_TYPE and ATT_NO, so the same name does not
        ''' carry the same number across these enums.
        ''' </summary>
        REMOVE_EFF = 38

        GAIN_ATT = 39
        GAIN_DEF = 40
        ''' <summary>
        ''' RESET is set apart at 99.
        ''' </summary>
        RESET = 99
    End Enum
    ''' <summary>
    ''' NONE is 0 and the three trends take 1 to 3.
    ''' </summary>
    Public Enum ENEMY_TREND_TYPE As Byte
        NONE = 0
        PHYSICAL = 1
        MAGICAL = 2
        RARE = 3
    End Enum
    ''' <summary>
    ''' Six parts take 1 to 6, the same count as EQUIP_MAX.
    ''' </summary>
    Public Enum EQUIP_PART As Byte
        NONE = 0
        RIGHT_HAND = 1
        LEFT_HAND = 2
        BODY = 3
        BOW = 4
        ARROW = 5
        ACCESSORY = 6
    End Enum
    ''' <summary>🐈イベントメッセージ専用の識別文字📜</summary>
    Public Enum ETC_MSG As Byte
        ''' <summary>
        ''' Zero-based, so BURNUP is also what an unset ETC_MSG reads as.
        ''' </summary>
        BURNUP = 0
        UNKNOWN = 1
        MARK_EQUIP = 2
        MARK_PHYSIC = 3
        MARK_MASIC = 4
        UNIT = 5
        UNIT_STICK = 6
        UNIT_SHEET = 7
        ADD_POISON = 8
        ADD_PALALYZE = 9
        ADD_SLEEP = 10
    End Enum
    Public Enum FLOOR_UD As Byte
        ''' <summary>
        ''' NONE is 0. DOWNER 1 and UPPER 2 have the same numbers as PLANT_MODEL's DOWNER_STAIR and
        ''' UPPER_STAIR.
        ''' </summary>
        NONE = 0
        DOWNER = 1
        UPPER = 2
    End Enum
    Public Enum FLOOR_WORD As Byte
        ''' <summary>
        ''' Zero-based, so OG is the default.
        ''' </summary>
        OG = 0
        UG = 1
        PHASE = 2
    End Enum
    ''' <summary>🐈フードレベルの表示レベル🍴</summary>
    Public Enum FL_LEVEL As Byte
        ''' <summary>
        ''' Higher values are worse, from FINE 0 to DANGER 3. The numbering is the same as
        ''' HP_LEVEL's.
        ''' </summary>
        FINE = 0
        GOOD = 1
        LOW = 2
        DANGER = 3
    End Enum
    ''' <summary>
    ''' WOOD_STICK and FIRE_STICK are also ITEM_MODEL names, but there they are 11 and 12, so a form
    ''' and a model cannot be cast into each other.
    ''' </summary>
    Public Enum FORM_TYPE As Byte
        NONE = 0
        WOOD_STICK = 1
        FIRE_STICK = 2
        [SWORD] = 3
        BIG_SWORD = 4
        LANCE = 5
        HAMMER = 6
        [SHIELD] = 7
        [ARROW] = 8
        [BOW] = 9
    End Enum
    ''' <summary>
    ''' Zero-based, so LOW is the default.
    ''' </summary>
    Public Enum FRD_LEVEL As Byte
        LOW = 0
        MID = 1
        HIGH = 2
    End Enum
    Public Enum GAME_STATUS As Integer
        ''' <summary>
        ''' WAIT is 0, the state an unset GAME_STATUS reads as.
        ''' </summary>
        WAIT = 0
        MENU = 1
        FLOW = 2
        MAP = 3
        HISTORY = 4
        GAME_END = 5
    End Enum
    Public Enum GEOL_TYPE As Byte
        ''' <summary>
        ''' MOSS and TAR share their names with the ETPY_ and RATE_ constants above.
        ''' </summary>
        NONE = 0
        MOSS = 1
        TAR = 2
    End Enum
    Public Enum HEALTH_STATUS_TYPE As Byte
        ''' <summary>
        ''' The spelling POSION stands as is; STS_NO spells it HEALTH_POSION.
        ''' </summary>
        NONE = 0
        POSION = 1
    End Enum
    ''' <summary>🐈HPの表示レベル🚑</summary>
    Public Enum HP_LEVEL As Byte
        ''' <summary>
        ''' The numbering is the same as FL_LEVEL's, so equal numbers mean the same band name.
        ''' </summary>
        FINE = 0
        GOOD = 1
        LOW = 2
        DANGER = 3
    End Enum
    ''' <summary>🐈アイテム定義 ITEM_MODELはゲームシステム内独自仕様なので番号を気にする必要は無い🐈</summary>
    Public Enum ITEM_MODEL As Integer
        '🐈付帯オブジェクト
        [NONE] = 0
        ''' <summary>
        ''' Models are grouped in blocks with gaps between them: weapons from 11, shooters from 56,
        ''' armour from 77, tools from 86, supplies from 102, balls from 141, liquids from 171,
        ''' sprays from 191, stone at 211, meat at 216 and NFM_ from 226.
        ''' </summary>
        TARGET = 1
        MONEY = 2
        EMPTY_BOX = 3
        '🐈武器
        WOOD_STICK = 11
        FIRE_STICK = 12
        WEPON_BOKUTOU = 17
        ''' <summary>
        ''' FEATHER is 53, far from the other weapons, and sits just below the shooter block.
        ''' </summary>
        FEATHER = 53
        '🐈射出系
        BOW = 56
        BOW_HOMING = 58
        WOOD_ARROW = 61
        POISON_ARROW = 62
        PARALYZE_ARROW = 63
        SLEEP_ARROW = 64
        '🐈防具・装飾
        ARMR_THUNDER_RESIST = 77
        ARMR_FIRE_RESIST = 79
        ARMR_ECO = 80
        '🐈道具系
        HT_CONDITION = 86
        HT_TRAP_SEARCH = 87
        HT_THERMOGRAPHY = 88
        HT_CAT_WALK = 89
        HT_SKILL_BLOCK = 90
        HT_WEAK_ANALYZ = 91
        HT_PRIZE = 92
        HT_WAKEUP = 93
        HT_CORE_BREAK = 94
        HT_EXIT_COMPASS = 95
        HT_LABEL_PRINTER = 96
        HT_SIDEWINDER = 97
        '🐈補給系
        GRILL_MEAT = 102
        ''' <summary>
        ''' The eighteen mushrooms take 111 to 128 without gaps, after GRILL_MEAT at 102.
        ''' </summary>
        MUSH_QUICK = 111
        MUSH_PALALYZE = 112
        MUSH_LOSE_STR = 113
        MUSH_LOSE_STAMINAMAX = 114
        MUSH_LOSE_HPMAX = 115
        MUSH_SLOW = 116
        MUSH_GAIN_HPMAX = 117
        MUSH_GAIN_STAMINAMAX = 118
        MUSH_GAIN_STR = 119
        MUSH_FORGET = 120
        MUSH_FORGET_G = 121
        MUSH_POISON = 122
        MUSH_RECOVER_HP = 123
        MUSH_RECOVER_HP_G = 124
        MUSH_RECOVER_STR = 125
        MUSH_DBL_STR = 126
        MUSH_SEARCH = 127
        MUSH_RESET = 128
        '🐈杖系
        BALL_SUMMON = 141
        BALL_CAPTURE = 142
        BALL_CAPTURED = 143
        BALL_LIGHT = 144
        BALL_NOISE = 145
        BALL_IGNITE = 146
        BALL_SLEEP = 147
        BALL_CHARM = 148
        BALL_SMOKE = 149
        BALL_WARP = 150
        BALL_MIMIC = 151
        BALL_BOMB = 152
        BALL_EARTHQUAKE = 153
        ''' <summary>
        ''' BALL_END at 170 closes the ball block. All ball members lie between BALL_SUMMON 141 and
        ''' it, and the liquids begin immediately after at 171.
        ''' </summary>
        BALL_END = 170
        '🐈液体
        LQD_DEFINE = 171
        LQD_GAIN_DEF = 172
        LQD_TWIN = 173
        ''' <summary>
        ''' 174 is unused in the liquid block, which runs from 171 to 184.
        ''' </summary>
        LQD_REMOVE = 175
        LQD_REPAIR = 176
        LQD_GAIN_ATT = 177
        LQD_GAIN_DEFMGC = 178
        LQD_CHANGE = 179
        LQD_POISON = 180
        LQD_PARALYZE = 181
        LQD_SLEEP = 182
        LQD_BATTERY = 183
        LQD_ANTISEPSIS = 184
        '🐈スプレー
        SPR_EMPTY = 191
        ''' <summary>
        ''' The sprays take 191 to 199. Seven of them share a suffix with an NFM_ model.
        ''' </summary>
        SPR_WATER = 192
        SPR_BIND_MOVE = 193
        SPR_BIND_ATTACK = 194
        SPR_LOSE_DEF = 195
        SPR_THUNDER = 196
        SPR_EXTINCTION = 197
        SPR_CONFUSION = 198
        SPR_VACUUM = 199
        '🐈石
        STONE_HONE = 211
        '🐈生肉・腐肉
        RAW_MEAT = 216
        ROTTEN_MEAT = 217
        '🐈発現
        NFM_FIRE_BALL = 226
        ''' <summary>
        ''' The suffixes shared with the SPR_ models come in a different order, so no single offset
        ''' maps one to the other: WATER goes from 192 to 227 (+35), but THUNDER goes from 196 to
        ''' 233 (+37).
        ''' </summary>
        NFM_WATER = 227
        NFM_BIND_MOVE = 228
        NFM_BIND_ATTACK = 229
        NFM_LOSE_DEF = 230
        NFM_EXTINCTION = 231
        NFM_CONFUSION = 232
        NFM_THUNDER = 233
        NFM_VACUUM = 234
        NFM_FIRE_LINE = 235
        NFM_FIRE_ARROW = 236
    End Enum
    ''' <summary>🐈アイテム・モンスター👵の所有物およびアイテムそのものに定義されるタイプ</summary>
    Public Enum ITEM_TYPE As Byte
        ''' <summary>
        ''' Combat types take 1 to 8, tool types take 21 to 29, and FORMLESS and ETC are 98 and 99.
        ''' </summary>
        NONE = 0
        '🐈戦闘系
        WEAPON = 1
        TH_WEAPON = 2
        THROW_WEAPON = 3
        BOW = 4
        ARROW = 5
        SHIELD = 6
        ARMOR = 7
        ACCESSORY = 8
        '道具系
        FOOD = 21
        DRUG = 22
        SCROLL = 23
        BALL = 24
        LIQUID = 25
        SPRAY = 26
        WAND = 27
        STONE = 28
        RAW_MEAT = 29
        FORMLESS = 98
        ETC = 99
    End Enum

    ''' <summary>
    ''' The spelling HONHOU stands as is.
    ''' </summary>
    Public Enum MONHOU_STATUS As Byte
        NONE = 0
        HONHOU = 1
    End Enum
    ''' <summary>🐈メッセージ番号💬</summary>
    Public Enum MSG_NO As Integer
        ''' <summary>
        ''' Values run without gaps from 0 to 132, so a per-message table indexed by value needs 133
        ''' entries.
        ''' </summary>
        KEY_WAIT = 0
        NO_EFFECT = 1
        INVALID = 2
        WAS = 3
        GAIN = 4
        LOSE = 5
        DOWN = 6
        MAX = 7
        START_GAME = 8
        CONTINUE_GAME = 9
        NOT_TOGETHER = 10
        PICKUP = 11
        NOT_PICUP = 12
        WEIGHT_OVER = 13
        CHANGE_CHARA = 14
        NO_ITEM = 15
        NO_THROW_ITEM = 16
        NO_UNKNOWN_ITEM = 17
        NO_DROP_ITEM = 18
        NO_EAT_ITEM = 19
        NO_JET_ITEM = 20
        NO_WEAR_ITEM = 21
        PUT_ITEM = 22
        CANT_DROP_ITEM = 23
        CANT_DROP_EQUIP = 24
        CANT_THROW_EQUIP = 25
        THROW_ITEM = 26
        WHO_THROW = 27
        NO_BOW = 28
        NO_ARROW = 29
        DROP_ITEM = 30
        LQD_BREAK = 31
        LOST_ITEM = 32
        STRIKE_ITEM = 33
        EQUIP_ITEM = 34
        UNEQUIP_ITEM = 35
        ATTACK = 36
        ATTACK_EFFECT = 37
        ESCAPE = 38
        FIRE_DAMAGE = 39
        THUNDER_DAMAGE = 40
        QUAKE_DAMAGE = 41
        KNOCKDOWN = 42
        DAMAGE = 43
        DAMAGE_BY = 44
        SEAL_ATTACK = 45
        SEAL_MOVE = 46
        SEAL_ABILITY = 47
        EAT = 48
        RECOVER = 49
        RECOVER_STAMINA = 50
        [SLEEP] = 51
        CHARM = 52
        BIND_ATTACK = 53
        BIND_MOVE = 54
        BIND_ABILITY = 55
        BIND_RECOVERY = 56
        HEALTH_POISON = 57
        STATUS_RESET = 58
        FORGET = 59
        FORGET_G = 60
        SEARCH = 61
        CRACK = 62
        CAPTURED = 63
        FLOOR_LIGHT = 64
        WAKEUP = 65
        WARP = 66
        USE_TO = 67
        GAIN_EXT = 68
        GAIN_DEF = 69
        NOT_GAIN_DEF = 70
        GAIN_DEFMGC = 71
        NOT_GAIN_DEFMGC = 72
        TWIN_ITEM = 73
        REMOVE_PROP = 74
        REMOVE_EXT = 75
        REMOVE_ATTEFFECT = 76
        HONE = 77
        REPAIR = 78
        CHANGE = 79
        SPRAY = 80
        SUPPLY_WATER = 81
        NO_WATER = 82
        GRILL = 83
        NO_FIRE = 84
        VACUUM = 85
        NO_GAIN_ATT = 86
        INST_NAMED = 87
        NAME_CHANGE = 88
        ENTER_MONHOU = 89
        BURNOUT = 90
        FISSION = 91
        CALLING = 92
        LEVEL_UP = 93
        LEVEL_DOWN = 94
        STEP_ON = 95
        FINDTRAP = 96
        REMOVEEQUIP = 97
        PICKUP_AT = 98
        SKILL_BLOCK = 99
        PRIZE = 100
        OPEN = 101
        SUPPLY_BATT = 102
        APPLY = 103
        NOT_APPLY = 104
        PRIZE_BOX = 105
        NOT_HAVE_FIRE = 106
        RECEIVE = 107
        STEAL = 108
        IS_BLINED = 109
        IS_CONFUSED = 110
        IS_PARALYZED = 111
        IS_BERSERKED = 112
        IS_QUICKED = 113
        IS_SLOWED = 114
        IS_DBLSTRED = 115
        IS_HLFSTRED = 116

        ''' <summary>
        ''' Fourteen TW_ messages take 117 to 130.
        ''' </summary>
        TW_AUTH_STATE = 117
        TW_AUTH_BUTTON = 118
        TW_ADD_COMMENT = 119
        TW_LET_AUTH = 120
        TW_REQ_SEND = 121
        TW_AUTHED = 122
        TW_NOT_AUTH = 123
        TW_AUTH_COMP = 124
        TW_AUTH_FAIL = 125
        TW_SEND_COMP = 126
        TW_SEND_FAIL = 127
        TW_AC_TITLE = 128
        TW_AC_CHECK = 129
        TW_AC_CHECK_SUB = 130

        LANGAGE_CHANGE = 131

        ANTISEPSIS = 132
    End Enum
    ''' <summary>
    ''' NONE is 0 and ETC is set apart at 99.
    ''' </summary>
    Public Enum OBJECT_TYPE As Integer
        NONE = 0
        MAP = 1
        CHARA = 2
        FIRE = 3
        ETC = 99
    End Enum
    Public Enum PLANT_MODEL As Byte
        NONE = 0
        ''' <summary>
        ''' The two stairs take 1 and 2, fifteen traps take 3 to 17, and the two no-entry boxes take
        ''' 18 and 19.
        ''' </summary>
        DOWNER_STAIR = 1
        UPPER_STAIR = 2
        TRAP_CUTTER = 3
        TRAP_SUMMON = 4
        TRAP_DO_SLEEP = 5
        TRAP_DO_PARALYZE = 6
        TRAP_DO_CONFUSION = 7
        TRAP_DO_BLIND = 8
        TRAP_BIND_MOVE = 9
        TRAP_POISON = 10
        TRAP_LOSE_ATT = 11
        TRAP_LOSE_DEF = 12
        TRAP_WARP = 13
        TRAP_LOSE_STAMINA = 14
        TRAP_REMOVE_EQUIP = 15
        TRAP_MANHOLE = 16
        TRAP_BOMB = 17
        NOENTRY_BOX = 18
        NOENTRY_ENEMY_BOX = 19
    End Enum
    Public Enum PLANT_TYPE As Byte
        ''' <summary>
        ''' STAIR and TRAP are 1 and 2, and NOT_ENTRY is set apart at 99.
        ''' </summary>
        NONE = 0
        STAIR = 1
        TRAP = 2
        NOT_ENTRY = 99
    End Enum
    ''' <summary>🐈実行時にプレイヤーの情報を表示する場合の表示項目。排他処理用</summary>
    Public Enum PLAYER_INFO_TYPE As Byte
        ''' <summary>
        ''' ALL is 255, the largest Byte value. STS_NO has EXP between LEVEL and HP, and this enum
        ''' does not, so the offset between the two enums changes after LEVEL.
        ''' </summary>
        [NONE] = 0
        [FLOOR] = 1
        [NAME] = 2
        LEVEL = 3
        [HP] = 4
        [FUEL] = 5
        [STR] = 6
        [INT] = 7
        [DEX] = 8
        [ATT] = 9
        [DEF] = 10
        [FUNDS] = 11
        [STATUS] = 12
        [EQUIP] = 13
        ALL = 255
    End Enum
    Public Enum PLEY_LEVEL As Byte
        ''' <summary>
        ''' NONE is 0, the default level.
        ''' </summary>
        NONE = 0
        ''' <summary>🔧飯作りレベル</summary>
        FEED = 1
        ''' <summary>🔧無限ダンジョン</summary>
        UNLIMITED = 2
    End Enum

    Public Enum RACE_TYPE As Byte
        ''' <summary>
        ''' There is no member for 0, so a default RACE_TYPE has no name.
        ''' </summary>
        HUMAN = 1
        BEAST = 2
        INSECT = 3
        CRUST = 4
        LIZARD = 5
        MACHINE = 6
        SLIME = 7
        GHOST = 8
        DRAGON = 9
        AQUATIC = 10
        MAGICAL = 11
        BIRD = 12
        ETC = 99
    End Enum
    Public Enum RES_NO As Integer
        ''' <summary>
        ''' COMPLETE is 0. The KO_ causes take 1 to 5, and SCORE is 6.
        ''' </summary>
        COMPLETE = 0
        KO_ENEMY = 1
        KO_FIRE = 2
        KO_THUNDER = 3
        KO_ETC = 4
        KO_UNKNOWN = 5
        SCORE = 6
    End Enum
    Public Enum ResumeType As Byte
        ''' <summary>
        ''' NONE is 0, the default.
        ''' </summary>
        [NONE] = 0
        [LOSE] = 1
        [COMPLETE] = 2
    End Enum


    Public Enum SETCHARA_RESULT As Integer
        ''' <summary>
        ''' OK is 0, so an unset result reads as success.
        ''' </summary>
        OK = 0
        CHARA = 1
        MAP = 2
    End Enum

    Public Enum STR_STATUS_TYPE As Byte
        ''' <summary>
        ''' NONE is 0. DBL and HULF are 1 and 2.
        ''' </summary>
        NONE = 0
        ''' <summary>状態：DBL</summary>
        DBL = 1
        ''' <summary>状態：HLF</summary>
        HULF = 2
    End Enum
    ''' <summary>🐈ステータス項目の番号</summary>
    Public Enum STS_NO As Byte
        ''' <summary>
        ''' Values run without gaps from 0 to 30. TURN_SLOW 15 comes before TURN_QUICK 16, which is
        ''' the reverse of EFFECT_TYPE's order.
        ''' </summary>
        [NAME] = 0
        LEVEL = 1
        EXP = 2
        [HP] = 3
        [FUEL] = 4
        [STRENGTH] = 5
        [INTEL] = 6
        [DEX] = 7
        [ATTACK] = 8
        [DEFENCE] = 9
        [FUNDS] = 10
        [STATUS] = 11
        [EQUIP] = 12
        [FRI] = 13
        [NORMAL] = 14
        TURN_SLOW = 15
        TURN_QUICK = 16
        STR_HULF = 17
        STR_DBL = 18
        DO_BLIND = 19
        DO_PARALYZE = 20
        DO_CONFUSION = 21
        DO_CHARM = 22
        DO_BERSERK = 23
        DO_SLEEP = 24
        SEAL_ATTACK = 25
        SEAL_MOVE = 26
        SEAL_ABILITY = 27
        SEAL_RECOVERY = 28
        HEALTH_POSION = 29
        NO_EQUIP = 30
    End Enum
    Public Enum TURN_STATUS_TYPE As Byte
        ''' <summary>
        ''' NONE is 0. QUICK and SLOW are 1 and 2, the same numbers as EFFECT_TYPE's TURN_QUICK and
        ''' TURN_SLOW.
        ''' </summary>
        NONE = 0
        QUICK = 1
        SLOW = 2
    End Enum

    Public Enum USE_TYPE As Byte
        ''' <summary>
        ''' THROW_ONLY is 0, so a use type that is never set reads as throw only.
        ''' </summary>
        THROW_ONLY = 0
        USE = 1
        USE_TO = 2
        EAT = 3
        WEAR = 4
        DRINK = 5
        READ = 6
        CRACK = 7
        JET = 8
        ZAP = 9
        GRILL = 10
        SUPPLY = 11
        THROW_ITEM = 12
        NAME = 13
        DROP = 14
    End Enum

End Class
