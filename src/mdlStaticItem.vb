Imports prjDungeon.clsConst
Imports IT = prjDungeon.clsConst.ITEM_TYPE
Imports UT = prjDungeon.clsConst.USE_TYPE
Imports FT = prjDungeon.clsConst.FORM_TYPE

''' <summary>
''' アイテムテーブル。モデル番号ごとの基本値、フロアごとの出現、投擲射程。
''' </summary>
Partial Public Module mdlStatic
    ''' <summary>装飾品の効果。値は各HT_アイテムのモデル番号（sEquipEffect.iHtEff に入る）</summary>
    Public Enum HTEFF_TYPE
        ''' <summary>
        ''' Each value is taken from an HT_ item model, so a new effect first needs its model in
        ''' ITEM_MODEL. An accessory's model can then be stored in iHtEff directly.
        ''' </summary>
        SCAN_EXITER = ITEM_MODEL.HT_CONDITION
        SILENT_STEP = ITEM_MODEL.HT_CAT_WALK
        ANTI_NEGO = ITEM_MODEL.HT_SKILL_BLOCK
        CRITICAL_ALWAYS = ITEM_MODEL.HT_WEAK_ANALYZ
        ANTI_SLEEP = ITEM_MODEL.HT_WAKEUP
        CONFUSION_ATTACK = ITEM_MODEL.HT_CORE_BREAK
        FINER_TRACE = ITEM_MODEL.HT_EXIT_COMPASS
        LABEL_PRINT = ITEM_MODEL.HT_LABEL_PRINTER
    End Enum

    ''' <summary>
    ''' One record per item model, filled only by D and copied field by field onto a clsItem by
    ''' GetItemProp.
    ''' </summary>
    Private Structure ItemBase
        Public Type As ITEM_TYPE, Use As USE_TYPE, Form As FORM_TYPE
        Public Tip, Rare, Price, Entropy, NumMax, Num, Waver, Count, Att, Side, Def, Range, Prop, Strong, Param1 As Integer
        Public Name, UnknownName, Note As String
    End Structure
    ''' <summary>
    ''' The table is Nothing until the first call of GetItemProp, GetItemModelNo or GetItemRange,
    ''' each of which builds it on demand through MakeItemTable.
    ''' </summary>
    Private htItemBase As Dictionary(Of Integer, ItemBase)

    ''' <summary>フロアの深さごとに出るレア度の範囲（深いほどレアな物が出る）</summary>
    Private ReadOnly sItemTrend() As ItemTrend = {New ItemTrend(0, -3, 2, 1), New ItemTrend(-4, -9, 3, 1),
                                                   New ItemTrend(-10, -16, 4, 1), New ItemTrend(-17, Integer.MinValue, 5, 1)}

    ''' <summary>
    ''' 1モデル分の登録。Rare 0 はフロアに出ない。unkName が空でなければ未識別で始まり、その名前で見える。
    ''' Number は num + ShakeDice(wav)（重ねて持てる物の個数）。
    ''' </summary>
    Private Sub D(ByVal m As Integer, ByVal t As ITEM_TYPE, ByVal u As USE_TYPE, ByVal tip As Integer, ByVal rare As Integer, ByVal price As Integer,
                  ByVal name As String, ByVal unkName As String, ByVal note As String, Optional ByVal p1 As Integer = 0, Optional ByVal ent As Integer = 0,
                  Optional ByVal nmax As Integer = 1, Optional ByVal num As Integer = 1, Optional ByVal wav As Integer = 0, Optional ByVal cnt As Integer = 0,
                  Optional ByVal att As Integer = 0, Optional ByVal side As Integer = 0, Optional ByVal def As Integer = 0, Optional ByVal rng As Integer = 8,
                  Optional ByVal prop As Integer = 0, Optional ByVal form As FORM_TYPE = FT.NONE, Optional ByVal strong As Integer = 0)
        ' Example: money, D(2, ..., nmax:=255, num:=10, wav:=40), stores Num 10 and Waver 40, and
        ' GetItemProp later rolls Number as 10 + ShakeDice(40). Omitted arguments give a range of
        ' 8 and a stack limit of 1.
        Dim b As ItemBase
        b.Type = t : b.Use = u : b.Tip = tip : b.Rare = rare : b.Price = price : b.Name = name : b.UnknownName = unkName : b.Note = note
        b.Param1 = p1 : b.Entropy = ent : b.NumMax = nmax : b.Num = num : b.Waver = wav : b.Count = cnt : b.Att = att : b.Side = side
        b.Def = def : b.Range = rng : b.Prop = prop : b.Form = form : b.Strong = strong
        ' The indexer overwrites, so calling D twice for one model keeps only the later values.
        htItemBase(m) = b
    End Sub

    Private Sub MakeItemTable()
        ' A new dictionary is built on each call, so the item table is rebuilt from scratch rather
        ' than extended.
        htItemBase = New Dictionary(Of Integer, ItemBase)
        '付帯オブジェクト
        D(1, IT.ETC, UT.THROW_ONLY, 16, 0, 1000, "地底の秘宝", "", "地上へ持ち帰るべき宝")
        ' Money is rarity 1, so it can spawn on any floor whose trend includes rarity 1. It stacks
        ' to 255.
        D(2, IT.ETC, UT.THROW_ONLY, 0, 1, 0, "お金", "", "拾うと資金になる", nmax:=255, num:=10, wav:=40)
        D(3, IT.ETC, UT.THROW_ONLY, 1, 0, 5, "空き箱", "", "ロッカーに残っていた箱", ent:=10)
        '武器・射出系
        D(11, IT.WEAPON, UT.WEAR, 2, 1, 20, "木の棒", "", "火の前で調べると松明になる", ent:=60, att:=3, side:=1, form:=FT.WOOD_STICK)
        ' The torch has rarity 0, so it is never rolled for a floor; it carries the FIRE attack
        ' property with Param1 2.
        D(12, IT.WEAPON, UT.WEAR, 3, 0, 30, "松明", "", "燃えている棒。炎で攻撃できる", p1:=2, ent:=60, att:=5, side:=2, prop:=ATTPROP_TYPE.FIRE, form:=FT.FIRE_STICK)
        D(17, IT.WEAPON, UT.WEAR, 2, 2, 80, "木刀", "", "丈夫な木の刀", att:=6, side:=2, form:=FT.SWORD, strong:=60)
        D(53, IT.THROW_WEAPON, UT.WEAR, 10, 2, 10, "漆黒のプレート", "", "当たった相手の目をくらませる", p1:=10, nmax:=20, num:=2, wav:=4, att:=2)
        D(56, IT.BOW, UT.WEAR, 7, 2, 60, "弓", "", "矢を射るための道具", att:=2, rng:=5, form:=FT.BOW)
        D(58, IT.BOW, UT.WEAR, 7, 4, 200, "追尾の弓", "", "放った矢が近くの敵を追う", att:=2, rng:=5, form:=FT.BOW)
        D(61, IT.ARROW, UT.WEAR, 11, 1, 2, "木の矢", "", "弓につがえて射る", ent:=1, nmax:=99, num:=4, wav:=8, att:=2, rng:=5, form:=FT.ARROW)
        D(62, IT.ARROW, UT.WEAR, 11, 3, 5, "毒の矢", "", "当たった相手を毒に冒す", p1:=10, ent:=1, nmax:=99, num:=2, wav:=6, att:=2, rng:=5, prop:=ATTPROP_TYPE.POISON, form:=FT.ARROW)
        D(63, IT.ARROW, UT.WEAR, 11, 3, 5, "麻痺の矢", "", "当たった相手をしびれさせる", p1:=5, ent:=1, nmax:=99, num:=2, wav:=6, att:=2, rng:=5, prop:=ATTPROP_TYPE.PARALYZE, form:=FT.ARROW)
        D(64, IT.ARROW, UT.WEAR, 11, 3, 5, "眠りの矢", "", "当たった相手を眠らせる", p1:=10, ent:=1, nmax:=99, num:=2, wav:=6, att:=2, rng:=5, prop:=ATTPROP_TYPE.SLEEP, form:=FT.ARROW)
        '防具
        D(77, IT.ARMOR, UT.WEAR, 5, 3, 120, "耐電スーツ", "", "雷に強くなる", p1:=2, def:=3)
        D(78, IT.ARMOR, UT.WEAR, 5, 2, 60, "スーツパーツ", "", "体を守る防具", def:=3)
        D(79, IT.ARMOR, UT.WEAR, 5, 3, 120, "耐火スーツ", "", "炎に強くなる", p1:=2, def:=3)
        D(80, IT.ARMOR, UT.WEAR, 5, 4, 200, "エコスーツ", "", "道具の電池の減りを抑える", def:=4)
        '道具（装飾品）Count>0 は使うたびにその量、0 は毎ターン電池を使う
        D(86, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "体調スキャナー", "", "仲間を調べると詳しい体調がわかる", cnt:=20, strong:=3000)
        D(87, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "罠探知機", "", "目の前の隠れた罠に反応する", strong:=3000)
        D(88, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "サーモグラフィー", "", "見えない所の相手がわかる", strong:=3000)
        D(89, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "猫足シューズ", "", "眠っている相手を起こさずに歩ける", strong:=3000)
        D(90, IT.ACCESSORY, UT.WEAR, 6, 4, 200, "スキルブロッカー", "", "相手の特殊攻撃を防ぐ", strong:=3000)
        D(91, IT.ACCESSORY, UT.WEAR, 6, 4, 200, "弱点解析器", "", "会心の一撃が出やすくなる", p1:=4, strong:=3000)
        D(92, IT.ACCESSORY, UT.WEAR, 6, 5, 300, "宝探知機", "", "次の階に景品を呼び寄せる", p1:=60, cnt:=5, strong:=3000)
        D(93, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "目覚まし時計", "", "眠らされなくなる", strong:=3000)
        D(94, IT.ACCESSORY, UT.WEAR, 6, 4, 200, "コアブレイカー", "", "攻撃した機械を混乱させる", p1:=5, strong:=3000)
        D(95, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "出口コンパス", "", "出口の方を向くようになる", strong:=3000)
        D(96, IT.ACCESSORY, UT.WEAR, 6, 3, 150, "ラベルプリンター", "", "拾った生肉にラベルを貼る", cnt:=20, strong:=3000)
        D(97, IT.ACCESSORY, UT.WEAR, 6, 5, 300, "サイドワインダー", "", "射た矢が近くの敵を追う", strong:=3000)
        '補給系
        D(101, IT.FOOD, UT.EAT, 8, 1, 20, "乾パン", "", "食べると持久力が回復する", p1:=800, ent:=2, nmax:=5)
        D(102, IT.FOOD, UT.EAT, 8, 0, 40, "焼き肉", "", "焼いた肉。持久力がよく回復する", p1:=1500, nmax:=5)
        D(103, IT.FOOD, UT.EAT, 8, 3, 60, "特製弁当", "", "持久力が大きく回復する", p1:=3000, ent:=2)
        ' A non-empty unknown name makes the item start unidentified and shown under that name.
        ' Here the name is "点滴" until the model's concept is identified.
        D(111, IT.DRUG, UT.EAT, 20, 2, 30, "死の針", "点滴", "しばらく素早く動ける", p1:=20)
        D(112, IT.DRUG, UT.EAT, 20, 2, 30, "麻痺の霧", "白い粉", "体がしびれて動けなくなる", p1:=5)
        D(113, IT.DRUG, UT.EAT, 20, 2, 30, "スリープダスト", "塵紙切れ", "力が下がる", p1:=1, ent:=3)
        D(114, IT.DRUG, UT.EAT, 20, 2, 30, "香ばし麦茶", "小麦袋", "最大持久力が下がる", p1:=500)
        D(115, IT.DRUG, UT.EAT, 20, 2, 30, "ダメージゲージ", "おろし金", "最大生命力が下がる", p1:=3)
        D(116, IT.DRUG, UT.EAT, 20, 1, 30, "スローム", "液体金属", "しばらく動きが遅くなる", p1:=20)
        D(117, IT.DRUG, UT.EAT, 20, 3, 80, "すまーとタイル", "上物の土くれ", "最大生命力が上がる", p1:=3)
        D(118, IT.DRUG, UT.EAT, 20, 3, 80, "フレッシュエアー", "砂袋", "最大持久力が上がる", p1:=500)
        D(119, IT.DRUG, UT.EAT, 20, 3, 80, "ディフェンダー", "焙煎鉄", "力が上がる", p1:=1)
        D(120, IT.DRUG, UT.EAT, 20, 2, 30, "迷路生成", "目隠しのあいす", "この階の記憶を失う", p1:=10)
        D(121, IT.DRUG, UT.EAT, 20, 2, 30, "能力封鎖", "微妙な書", "相手の特殊能力を封じる", p1:=20, ent:=5)
        D(122, IT.DRUG, UT.EAT, 20, 1, 30, "そのもの", "毒胞子", "毒に冒される", p1:=10)
        D(123, IT.DRUG, UT.EAT, 20, 1, 40, "お肉", "赤いくだもの", "生命力が回復する", p1:=30)
        D(124, IT.DRUG, UT.EAT, 20, 2, 60, "ダメージセーブ", "黄色いくだもの", "生命力が大きく回復する", p1:=100)
        D(125, IT.DRUG, UT.EAT, 20, 1, 40, "力ずく", "ヨーグルト", "下がった力が元に戻る")
        D(126, IT.DRUG, UT.EAT, 20, 2, 50, "気合い", "みりん", "しばらく力が倍になる", p1:=30)
        D(127, IT.DRUG, UT.EAT, 20, 3, 60, "宝探し", "透明なのに光るもの", "この階の物のありかがわかる")
        D(128, IT.DRUG, UT.EAT, 20, 2, 50, "はらへり戦士", "固い魔法のプレート", "状態異常がすべて治る")
        'ガラス玉（割る・投げる）
        D(141, IT.BALL, UT.CRACK, 12, 2, 40, "からっぽボール", "ガラス玉(灰)", "割ると敵が現れる", side:=3)
        D(142, IT.BALL, UT.CRACK, 12, 2, 80, "タイプSカプセル", "ガラス玉(白)", "当てた敵を閉じ込める")
        D(143, IT.BALL, UT.CRACK, 12, 0, 80, "%1入りカプセル", "", "割ると中身が飛び出す")
        D(144, IT.BALL, UT.CRACK, 12, 2, 50, "ホワイトレーザー", "ガラス玉(黄)", "階全体を照らし出す")
        D(145, IT.BALL, UT.CRACK, 12, 2, 30, "悪魔の楽譜", "ガラス玉(黒)", "眠っている者を起こす")
        D(146, IT.BALL, UT.CRACK, 12, 2, 50, "火炎薬品", "ガラス玉(赤)", "割ると消えない炎が上がる")
        D(147, IT.BALL, UT.CRACK, 12, 3, 60, "好色の煙", "ガラス玉(桃)", "周りの者を眠らせる", p1:=10)
        D(148, IT.BALL, UT.CRACK, 12, 3, 60, "γ゜線", "ガラス玉(紫)", "周りの者を魅了する", p1:=10)
        D(149, IT.BALL, UT.CRACK, 12, 2, 50, "カメラフラッシュ", "ガラス玉(銀)", "周りの者の目をくらませる", p1:=10)
        D(150, IT.BALL, UT.CRACK, 12, 3, 60, "オレンジペンキ", "ガラス玉(橙)", "当てた相手をどこかへ飛ばす")
        D(151, IT.BALL, UT.CRACK, 12, 3, 10, "イライラ時計", "ガラス玉(緑)", "割っても何も起こらない")
        D(152, IT.BALL, UT.CRACK, 12, 4, 100, "高性能爆弾", "ガラス玉(茶)", "周りを爆発で焼き払う")
        D(153, IT.BALL, UT.CRACK, 12, 4, 100, "クエポン", "ガラス玉(青)", "周りに地震を起こす")
        '液体（他の物に使う）
        D(171, IT.LIQUID, UT.USE_TO, 13, 2, 50, "あやしい薬", "赤い液体", "未識別の物を識別する")
        D(172, IT.LIQUID, UT.USE_TO, 13, 3, 80, "ものの怪薬", "青い液体", "防具を強くする")
        D(173, IT.LIQUID, UT.USE_TO, 13, 5, 200, "異世界の欠片", "虹色の液体", "物を複製する")
        D(175, IT.LIQUID, UT.USE_TO, 13, 2, 20, "無頓着薬", "灰色の液体", "武具の強化を消す")
        D(176, IT.LIQUID, UT.USE_TO, 13, 3, 80, "リジェネレーター", "緑色の液体", "武器の耐久を元に戻す")
        D(177, IT.LIQUID, UT.USE_TO, 13, 3, 80, "転換薬", "金色の液体", "武器を強くする")
        D(178, IT.LIQUID, UT.USE_TO, 13, 3, 80, "気化素", "銀色の液体", "防具に魔法の守りを付ける")
        D(179, IT.LIQUID, UT.USE_TO, 13, 3, 40, "脱却酵素", "茶色の液体", "物を別の物に変える")
        D(180, IT.LIQUID, UT.USE_TO, 13, 2, 40, "毒液", "紫色の液体", "矢や剣に毒を付ける", p1:=10)
        D(181, IT.LIQUID, UT.USE_TO, 13, 2, 40, "霧硝石", "白い液体", "矢や剣に麻痺を付ける", p1:=5)
        D(182, IT.LIQUID, UT.USE_TO, 13, 2, 40, "憂鬱の銀貨", "黒い液体", "矢や剣に眠りを付ける", p1:=10)
        D(183, IT.LIQUID, UT.USE_TO, 13, 3, 60, "光る元素", "黄色い液体", "道具の電池を満たす")
        D(184, IT.LIQUID, UT.USE_TO, 13, 3, 60, "団子", "桃色の液体", "武具を硬くする", p1:=2, side:=3)
        'スプレー（Param1 は吹き出す物のモデル）
        D(191, IT.SPRAY, UT.SUPPLY, 14, 2, 20, "空のスプレー缶", "", "水辺で水をくめる", cnt:=5)
        ' Param1 holds the ITEM_MODEL of what the spray emits, so changing an NFM_ model changes
        ' what every such spray puts out.
        D(192, IT.SPRAY, UT.JET, 14, 2, 30, "水スプレー", "", "水を吹き付ける", p1:=ITEM_MODEL.NFM_WATER, cnt:=5)
        D(193, IT.SPRAY, UT.JET, 14, 3, 60, "まきびしスプレー", "", "相手を動けなくする", p1:=ITEM_MODEL.NFM_BIND_MOVE, cnt:=5)
        D(194, IT.SPRAY, UT.JET, 14, 3, 60, "クランクスプレー", "", "相手の攻撃を封じる", p1:=ITEM_MODEL.NFM_BIND_ATTACK, cnt:=5)
        D(195, IT.SPRAY, UT.JET, 14, 3, 60, "接着剤スプレー", "", "相手の守りを無くす", p1:=ITEM_MODEL.NFM_LOSE_DEF, cnt:=5)
        D(196, IT.SPRAY, UT.JET, 14, 4, 80, "電撃スプレー", "", "電撃を吹き付ける", p1:=ITEM_MODEL.NFM_THUNDER, cnt:=5)
        D(197, IT.SPRAY, UT.JET, 14, 3, 40, "消火スプレー", "", "炎を消す", p1:=ITEM_MODEL.NFM_EXTINCTION, cnt:=5)
        D(198, IT.SPRAY, UT.JET, 14, 3, 60, "混乱スプレー", "", "相手を混乱させる", p1:=ITEM_MODEL.NFM_CONFUSION, cnt:=5)
        D(199, IT.SPRAY, UT.JET, 14, 4, 80, "掃除機スプレー", "", "相手を吸い寄せる", p1:=ITEM_MODEL.NFM_VACUUM, cnt:=5)
        '石・肉
        D(211, IT.STONE, UT.USE_TO, 15, 3, 60, "無限化素", "", "武器の耐久を直すが最大値が減る")
        ' The name keeps the %1 placeholder, and its rarity of 0 means it never spawns from the
        ' floor table.
        D(216, IT.RAW_MEAT, UT.GRILL, 9, 0, 10, "%1の生肉", "", "焚き火のそばで焼ける", p1:=1000, cnt:=1, strong:=5)
        D(217, IT.RAW_MEAT, UT.THROW_ONLY, 21, 0, 0, "腐った肉", "", "傷んでしまった肉", p1:=200)
        '発現（投げた時だけ現れる形の無い物）
        D(226, IT.FORMLESS, UT.THROW_ONLY, 17, 0, 0, "火の玉", "", "燃える玉", p1:=2, ent:=5, rng:=6, prop:=ATTPROP_TYPE.FIRE)
        D(227, IT.FORMLESS, UT.THROW_ONLY, 18, 0, 0, "水しぶき", "", "水の飛沫", rng:=6, prop:=ATTPROP_TYPE.WATER)
        D(228, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "ムーブバインド", "", "動きを封じる", p1:=10, rng:=6)
        D(229, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "アタックバインド", "", "攻撃を封じる", p1:=10, rng:=6)
        D(230, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "防御無効", "", "守りを無くす", rng:=6)
        D(231, IT.FORMLESS, UT.THROW_ONLY, 18, 0, 0, "消火剤", "", "炎を消す", rng:=6, prop:=ATTPROP_TYPE.WATER)
        D(232, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "混乱魔方陣", "", "混乱させる", p1:=10, rng:=6)
        D(233, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "電撃", "", "しびれる電気", rng:=6, prop:=ATTPROP_TYPE.THUNDER)
        D(234, IT.FORMLESS, UT.THROW_ONLY, 19, 0, 0, "掃除機筒", "", "当たった相手を引き寄せる", rng:=6)
        D(235, IT.FORMLESS, UT.THROW_ONLY, 17, 0, 0, "松明の炎", "", "通った所に火をつける", p1:=3, ent:=5, rng:=6, prop:=ATTPROP_TYPE.FIRE)
        D(236, IT.FORMLESS, UT.THROW_ONLY, 23, 0, 0, "ペットボトルロケット", "", "火のついた矢", p1:=2, ent:=3, rng:=4, prop:=ATTPROP_TYPE.FIRE)
    End Sub

    ''' <summary>
    ''' item をそのモデルの基本値に戻す（Count・Number・Ext・EquipPart なども）。未知のモデルは False。
    ''' 識別状態と付けた名前は cGD.htConceptItem に従い、無ければそのモデルの概念として登録する。
    ''' </summary>
    Public Function GetItemProp(ByVal item As clsItem) As Boolean
        ' The table is built lazily here, so the first item lookup creates it.
        If htItemBase Is Nothing Then MakeItemTable()
        Dim b As ItemBase = Nothing
        ' A Nothing item or an unknown model returns False before any field is touched.
        If item Is Nothing OrElse Not htItemBase.TryGetValue(item.Model, b) Then Return False
        With item
            .Type = b.Type : .UseType = b.Use : .FormType = b.Form : .TipNo = b.Tip : .Rare = b.Rare : .Price = b.Price
            ' Number is rolled again on every call, so resetting an existing item to its base
            ' values changes its stack count.
            .Entropy = b.Entropy : .NumberMax = b.NumMax : .CountWaver = b.Waver : .Number = b.Num + cCommon.ShakeDice(b.Waver)
            .Count = b.Count : .UseCount = 0 : .Ext = 0 : .Att = b.Att : .Side = b.Side : .Def = b.Def : .Range = b.Range
            .Prop = b.Prop : .StrongMax = b.Strong : .Strong = b.Strong : .Param1 = b.Param1 : .EquipPart = EQUIP_PART.NONE
            ' UpdateBattBar is called only for accessories, and only after their count and
            ' durability fields have just been reset above.
            If .Type = IT.ACCESSORY Then .UpdateBattBar()
            If .Type = IT.SPRAY AndAlso .Param1 <= 0 Then .UseCount = .Count '中身の無い缶は空で出る
            ' Unknown is True exactly when the model has an unknown name. NamedName starts as that
            ' name.
            .Name = b.Name : .Note = b.Note : .NamedName = b.UnknownName : .Unknown = b.UnknownName <> ""
            Dim lang As ItemLanguage = Nothing
            ' Each language field replaces the default only when non-empty, so a partial ITEM line
            ' changes just the fields it provides.
            If htItemLanguage.TryGetValue(.Model, lang) Then
                If lang.Name <> "" Then .Name = lang.Name
                If lang.Note <> "" Then .Note = lang.Note
                If lang.Unknown <> "" Then .NamedName = lang.Unknown
            End If
            ' Without cGD, the item keeps the table and language values, and no concept is
            ' recorded.
            If cGD IsNot Nothing Then
                ' An existing concept overrides Unknown and NamedName. Once a model is identified
                ' or named, every later copy of it shows that state, even over a language unknown
                ' name.
                If cGD.htConceptItem.Contains(.Model) Then
                    Dim c As clsItem = cGD.htConceptItem(.Model)
                    .Unknown = c.Unknown : .NamedName = c.NamedName
                Else
                    ' The first item of a model seeds its concept by copying itself after all the
                    ' values above are set; later calls only read that concept.
                    Dim c As New clsItem(.Model)
                    item.CopyTo(c)
                    cGD.htConceptItem.Add(.Model, c)
                End If
            End If
        End With
        Return True
    End Function

    ''' <summary>フロア floorNo（0から下へ負）に出すアイテムのモデル。レア度の低い物ほど出やすい。</summary>
    Public Function GetItemModelNo(ByVal floorNo As Integer) As Integer
        ' The table is built lazily, as in GetItemProp.
        If htItemBase Is Nothing Then MakeItemTable()
        ' Trend 0 is the fallback for a floor outside every range, such as a positive floor
        ' number.
        Dim tr As ItemTrend = sItemTrend(0)
        For Each t As ItemTrend In sItemTrend
            ' The first range containing the floor wins. The last range reaches Integer.MinValue,
            ' so every deep floor has a trend.
            If floorNo <= t.iFloorMax AndAlso floorNo >= t.iFloorMin Then tr = t : Exit For
        Next
        Dim total As Integer = 0
        For Each b As ItemBase In htItemBase.Values
            ' Weight is iRareMax + 1 - Rare. With a range of 1 to 3, rarity 1 weighs 3, rarity 2
            ' weighs 2 and rarity 3 weighs 1; rarity 0 items fall below the range and never count.
            If b.Rare >= tr.iRareMin AndAlso b.Rare <= tr.iRareMax Then total += tr.iRareMax + 1 - b.Rare
        Next
        Dim roll As Integer = cCommon.ShakeDice(total)
        ' The same enumeration and weights as the summing loop are used. The first model whose
        ' cumulative weight reaches the roll is returned; for example, with weights 3, 2 and 1, a
        ' roll of 4 lands on the second model.
        For Each kv As KeyValuePair(Of Integer, ItemBase) In htItemBase
            If kv.Value.Rare >= tr.iRareMin AndAlso kv.Value.Rare <= tr.iRareMax Then
                roll -= tr.iRareMax + 1 - kv.Value.Rare
                If roll <= 0 Then Return kv.Key
            End If
        Next
        ' MONEY is returned only when the walk ends without reaching the roll, for example when no
        ' model fits the trend.
        Return ITEM_MODEL.MONEY
    End Function

    ''' <summary>投げたそのモデルが飛ぶマス数（未知のモデルは0）</summary>
    Public Function GetItemRange(ByVal model As Integer) As Byte
        ' The table is built lazily here as well, so a range query alone can create it.
        If htItemBase Is Nothing Then MakeItemTable()
        Dim b As ItemBase = Nothing
        ' The ranges in the table are 4, 5, 6 or the default 8. An unknown model returns 0.
        If htItemBase.TryGetValue(model, b) Then Return CByte(b.Range)
        Return 0
    End Function
End Module
