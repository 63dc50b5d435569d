''' <summary>
''' The game's static tables: texts (this file), items (mdlStaticItem.vb), characters, plants and
''' levels (mdlStaticChara.vb), sound effects and music (mdlStaticSound.vb).
''' </summary>
Partial Public Module mdlStatic
    ''' <summary>
    ''' There are sixteen text arrays, and only InitStatic fills them; each one stays Nothing until
    ''' then. Every array is indexed by the numeric value of a clsConst enum, so an entry's position
    ''' is its meaning. Reordering or inserting in a source list silently shifts every later
    ''' message.
    ''' </summary>
    Public MSG_(), STS_(), RES_(), ETC_(), ATT_(), ITEM_TYPE_(), MI_USE(), MENU_(), HP_LEVEL_(), FL_LEVEL_(), FRIEND_LEVEL_(), FLOOR_(), FORM_(), ERR_(), HINT_(), TWITT_() As String

    '言語ファイルのアイテム・キャラ・プラント名（既定の日本語を選んだ時は空）
    Private htItemLanguage As New Dictionary(Of Integer, ItemLanguage)
    ''' <summary>
    ''' Keyed by character model number. GetCharaProp replaces the table name with the value when
    ''' the key exists, after all stats are set.
    ''' </summary>
    Private htCharaLanguage As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Keyed by plant model number. GetPlantProp uses it the same way, so a missing key keeps the
    ''' Japanese name.
    ''' </summary>
    Private htPlantLanguage As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' 既定の日本語のテキストを作り、設定の言語が既定でなければ language\名前.dat で置き換える。
    ''' 何度呼んでも作り直す。
    ''' </summary>
    Public Sub InitStatic()
        ' 添字は clsConst の各 Enum（MSG_NO, STS_NO, RES_NO, ETC_MSG, ATT_NO ...）の番号
        Dim tables As New Dictionary(Of String, String())
        ' The dictionary keys are exactly the first TAB field of a language line. A line "MSG_ TAB
        ' 3 TAB text" therefore replaces the fourth MSG_ entry before it is published. The MSG_
        ' list must stay in MSG_NO order, five per row being only layout.
        Call tables.Add("MSG_", New String() {
                "何かキーを押してください。", "何も起こらなかった。", "%1には効かなかった。", "%1は%2だった。", "%1の%2が%3上がった。",
                "%1の%2が%3下がった。", "%1の%2が%3低下した。", "最大", "%1は穴の中へ潜っていった…", "%1は冒険を再開した。",
                "%1とは、はぐれてしまった…", "%1を拾った。", "%1を拾えなかった。", "%1はもうこれ以上持てない。", "%1と場所を入れ替わった。",
                "何も持っていない。", "投げられる物を持っていない。", "名前を付けられる物を持っていない。", "置ける物を持っていない。", "食べられる物を持っていない。",
                "噴射できる物を持っていない。", "装備できる物を持っていない。", "%1を足元に置いた。", "ここには置けない。", "%1は装備中なので置けない。",
                "%1は装備中なので投げられない。", "%1は%2を投げた。", "%1の投げた%2", "弓を装備していない。", "矢を装備していない。",
                "%1は床に落ちた。", "%1は割れて飛び散った。", "%1は消えてしまった。", "%1に当たって跳ね返った。", "%1を装備した。",
                "%1を外した。", "%1の攻撃！%2に%3のダメージ。", "%1は%2に%3を仕掛けた！", "%1は%2の攻撃をかわした。", "%1は炎に焼かれ%2のダメージを受けた。",
                "%1は雷に打たれ%2のダメージを受けた。", "%1は地震で%2のダメージを受けた。", "%1は倒れた。", "%1は%2のダメージを受けた。", "%1は%2で傷を負った。",
                "%1は攻撃を封じられている。", "%1は足が動かない。", "%1は能力を封じられている。", "%1は%2を食べた。", "%1の%2が回復した。",
                "%1は体力を取り戻した。", "%1は眠ってしまった。", "%1は魅了されてしまった。", "%1は攻撃を封じられた。", "%1は移動を封じられた。",
                "%1は能力を封じられた。", "%1は回復を封じられた。", "%1は毒に冒された。", "%1の状態が元に戻った。", "フロアの記憶がなくなった…",
                "何かを忘れてしまった気がする…", "%1は宝の在り処を感じ取った。", "%1が割れた！", "%1を捕まえた！", "フロア全体が明るく照らし出された。",
                "けたたましい音が鳴り響いた！", "%1はどこかへ飛ばされた。", "%1は%2を%3に使った。", "%1が強化された。", "%1の防御力が強化された。",
                "%1には別の力が宿っていて強化できない。", "%1の魔法防御が強化された。", "%1には別の力が宿っていて強化できない。", "足元に%1が現れた。", "%1の属性が消えた。",
                "%1の強化が消えた。", "%1の特殊な攻撃が消えた。", "%1を研ぎ直した。", "%1は元通りになった。", "%1は%2に変わった。",
                "%1は%2を噴射した。", "%1は%2に水を汲んだ。", "近くに水辺がない。", "%1は%2を焼いた。", "近くに火がない。",
                "%1は押し出された！", "%1は使用中なので強化できない。", "%1に名前を付けてください。", "%1に名前を付けた。", "人外の巣に踏み込んでしまった！",
                "%1は燃え尽きた。", "%1は分裂した！", "%1は%2を呼び寄せた！", "%1のレベルが上がった！", "%1のレベルが下がった…",
                "%1は%2を踏んだ！", "%1を見つけた。", "%1の装備が全て外れてしまった！", "%1産の%2", "%1の特殊な攻撃は封じられた。",
                "どこかで宝の気配がする…", "%1は%2を開けた。", "%1のバッテリーが満タンになった。", "%1に%2を塗りつけた。", "%1にはすでに属性が付いている。",
                "宝箱", "火のついた棒を手に持っていない。", "%1は%2を受け止めた。", "%1は%2から%3を盗んだ！", "%1は目が見えなくなった。",
                "%1は混乱した。", "%1は体が痺れて動けない。", "%1は暴走し始めた！", "%1の動きが速くなった。", "%1の動きが遅くなった。",
                "%1は力がみなぎった。", "%1は力が抜けてしまった。", "認証状態", "認証", "コメント追加:",
                "先に認証をしてください。", "送信しますか？", "認証済み", "未認証", "認証しました。",
                "認証に失敗しました。", "送信しました。", "送信に失敗しました。もう一度認証してください。", "アカウント認証", "アクセスキーを保存しない",
                "共用のパソコンではチェックしてください", "言語を変えると中断中のセーブデータは削除されます。よろしいですか？（変更は再起動後に有効になります）", "%1は錆びにくくなった。"})
        ' STS_ mixes status labels, condition names and "no equipment" in one list, so STS_NO
        ' values must follow this exact order.
        Call tables.Add("STS_", New String() {"名前", "レベル", "経験値", "生命力", "体力", "筋力", "知力", "器用さ", "攻撃力", "防御力", "所持金", "状態", "装備", "友好度", "通常",
                "遅い", "早い", "衰時", "強時", "盲目", "麻痺", "混乱", "魅了", "暴走", "眠る", "攻撃封", "移動封", "能力封", "回復封", "毒", "装備なし"})
        Call tables.Add("RES_", New String() {"%1を持ち帰った", "%1にて%2に倒される", "%1にて焼死", "%1にて感電死", "%1にて%2により死亡", "%1にて力尽きる", "スコア:"})
        Call tables.Add("ETC_", New String() {"%1は燃え尽きた。", "未識別", "*", "物", "魔", "%1個の", "%1本の", "%1枚の", "毒の", "麻痺の", "眠りの"})
        Call tables.Add("ATT_", New String() {"鈍足攻撃", "脱力攻撃", "催眠攻撃", "目潰し", "混乱攻撃", "麻痺攻撃", "狂乱攻撃", "魅了攻撃", "回復封じ", "足止め", "毒攻撃", "生命力吸収",
                "体力吸収", "最大体力吸収", "筋力吸収", "最大筋力吸収", "器用さ吸収", "最大器用さ吸収", "知力吸収", "最大知力吸収", "武器破壊", "防具破壊", "属性消し", "ヒビ入れ"})
        ' ITEM_TYPE_ は ITEM_TYPE の値（0～99）で引くので飛び飛び
        Dim it(99) As String
        ' Every slot is set to "" first, so an ITEM_TYPE value with no name gives an empty string
        ' rather than Nothing.
        For i As Integer = 0 To 99
            it(i) = ""
        Next i
        ' CopyTo places names at fixed offsets. This list fills slots 0 to 8 (slot 0 stays ""),
        ' the next fills 21 to 29, and the last fills 98 and 99. For example, ITEM_TYPE_(21) is
        ' the food label and ITEM_TYPE_(50) is "".
        Call (New String() {"", "武器", "両手武器", "投擲武器", "弓", "矢", "盾", "防具", "装飾品"}).CopyTo(it, 0)
        Call (New String() {"食べ物", "薬", "書物", "ボール", "液体", "スプレー", "杖", "石", "生肉"}).CopyTo(it, 21)
        Call (New String() {"不定形", "その他"}).CopyTo(it, 98)
        ' The table is stored with all 100 slots, so a language line may replace any index from 0
        ' to 99 without growing the array.
        Call tables.Add("ITEM_TYPE_", it)
        Call tables.Add("MI_USE", New String() {"投げる", "使う", "～に使う", "食べる", "装備する", "飲む", "読む", "割る", "噴射する", "振る", "焼く", "汲む", "投げる", "名前を付ける", "置く"})
        Call tables.Add("MENU_", New String() {"どうする？", "メニュー", "階段がある。どうする？", "持ち物", "何に使う？", "何を投げる？", "何に名前を付ける？", "何を置く？", "何を食べる？",
                "何を噴射する？", "何を装備する？", "はじめから", "つづきから", "設定", "ランキング", "終了", "次の階へ進む", "やめる", "持ち物", "足元",
                "オプション", "中断して終了", "矢を射る", "焚き火をする", "長く休む"})
        ' HP_LEVEL_, FL_LEVEL_ and FRIEND_LEVEL_ are ordered from one end of their scale to the
        ' other. Their index order must match the level enums that read them.
        Call tables.Add("HP_LEVEL_", New String() {"元気", "やや疲れ", "著しく疲れ", "瀕死"})
        Call tables.Add("FL_LEVEL_", New String() {"満腹", "まだ大丈夫", "空腹", "飢餓"})
        Call tables.Add("FRIEND_LEVEL_", New String() {"カタサ顔", "こなれ顔", "ベッタリ"})
        Call tables.Add("FLOOR_", New String() {"地上", "地下", "階"})
        Call tables.Add("FORM_", New String() {"名前を付ける"})
        Call tables.Add("ERR_", New String() {"セーブデータを読み込めませんでした。", "ファイルが無いか、古い版のデータです。"})
        ' HINT_ は結果画面が 1～n で引くので 0 は空
        Call tables.Add("HINT_", New String() {"", "ヒント：眠っている相手や痺れている相手には攻撃が必ず当たる。", "ヒント：機械には状態異常が効かない。",
                "ヒント：宙に浮いている相手には地震も罠も効かない。", "ヒント：装備中の物は置くことも投げることもできない。",
                "ヒント：正体の分からない物には名前を付けておくと見分けやすい。", "ヒント：生肉は火のそばで焼いておこう。",
                "ヒント：空のタンクは水辺で水を汲める。", "ヒント：罠は向きを変えて調べると見つかることがある。",
                "ヒント：なついていない仲間は、次の階へ一緒に来てくれない。"})
        Call tables.Add("TWITT_", New String() {"は穴の底から叫んだ", "がひっそりつぶやく", "の冒険の記録", "は地上に向けて報告した"})

        ' LoadLanguage must run before the public fields are assigned. When a language line grows
        ' an array, LoadLanguage stores the enlarged array back into tables, and only the reads
        ' below pick it up.
        Call LoadLanguage(tables)

        ' Every call builds fresh arrays and rebinds all sixteen fields. A second InitStatic
        ' therefore fully resets texts a previous language had replaced.
        MSG_ = tables("MSG_") : STS_ = tables("STS_") : RES_ = tables("RES_") : ETC_ = tables("ETC_")
        ATT_ = tables("ATT_") : ITEM_TYPE_ = tables("ITEM_TYPE_") : MI_USE = tables("MI_USE") : MENU_ = tables("MENU_")
        HP_LEVEL_ = tables("HP_LEVEL_") : FL_LEVEL_ = tables("FL_LEVEL_") : FRIEND_LEVEL_ = tables("FRIEND_LEVEL_") : FLOOR_ = tables("FLOOR_")
        FORM_ = tables("FORM_") : ERR_ = tables("ERR_") : HINT_ = tables("HINT_") : TWITT_ = tables("TWITT_")
    End Sub

    ''' <summary>
    ''' 設定の言語ファイル（UTF-8、1行1項目、TAB区切り、空行と#で始まる行は読み飛ばす）で既定の文を置き換える。
    '''   表名 TAB 添字 TAB 文 / ITEM TAB model TAB 名前 TAB 説明 TAB 未識別名 / CHARA TAB model TAB 名前 / PLANT TAB model TAB 名前
    ''' 既定の言語が選ばれているか、ファイルを読めない場合は何も変えない。
    ''' </summary>
    Private Sub LoadLanguage(ByVal tables As Dictionary(Of String, String()))
        ' The dictionaries are cleared before the language check. Switching back to the default
        ' language then leaves no item, character or plant names from an earlier file.
        htItemLanguage.Clear()
        htCharaLanguage.Clear()
        htPlantLanguage.Clear()

        Dim name As String = My.Settings.LanguageName
        ' With an empty name or DEFAULT_LANGAGE, the tables keep the Japanese defaults and the
        ' three dictionaries stay empty.
        If String.IsNullOrEmpty(name) OrElse name = clsConst.DEFAULT_LANGAGE Then Exit Sub
        Dim lines() As String
        Try
            ' 実行ファイルの場所（Application.StartupPath と同じ。テストでは テストの bin）の language フォルダ
            lines = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "language", name & ".dat"), System.Text.Encoding.UTF8)
        Catch ex As Exception
            ' Any exception while reading, such as a missing folder, a missing file or a denied
            ' access, ends the load with nothing replaced, because no line has been applied yet.
            Exit Sub '読めなければ日本語のまま
        End Try

        For Each line As String In lines
            ' Only an exactly empty line or one whose first character is # is skipped. A line of
            ' spaces, or " #", goes on to the field checks.
            If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
            ' Split keeps empty fields. "ITEM TAB 5 TAB name TAB TAB other" yields Note "" and
            ' Unknown "other", and GetItemProp treats the empty Note as "keep the default".
            Dim f() As String = line.Split(ControlChars.Tab)
            Dim idx As Integer
            ' A line needs at least three fields and a non-negative integer in the second; any
            ' other line is dropped silently. For ITEM, CHARA and PLANT lines that integer is the
            ' model number, not an array index.
            If f.Length < 3 OrElse Not Integer.TryParse(f(1), idx) OrElse idx < 0 Then Continue For
            Select Case f(0)
                Case "ITEM"
                    ' Note and Unknown start as "" so that missing trailing fields mean no
                    ' override rather than an empty text.
                    Dim il As New ItemLanguage With {.Name = f(2), .Note = "", .Unknown = ""}
                    If f.Length > 3 Then il.Note = f(3)
                    If f.Length > 4 Then il.Unknown = f(4)
                    ' The indexer assigns instead of adding, so a duplicate line for the same
                    ' model simply wins over the earlier one.
                    htItemLanguage(idx) = il
                Case "CHARA" : htCharaLanguage(idx) = f(2)
                Case "PLANT" : htPlantLanguage(idx) = f(2)
                Case Else
                    ' An unknown table name, such as a misspelled key, is ignored instead of
                    ' creating a new table.
                    If Not tables.ContainsKey(f(0)) Then Continue For
                    Dim a() As String = tables(f(0))
                    ' HINT_ などは言語側で数を増やせる
                    If idx > UBound(a) Then
                        ' Example: HINT_ has UBound 9, and a line for index 12 grows it to 13
                        ' entries. Indexes 10 and 11 are left as Nothing, and the new text is
                        ' stored at 12.
                        ReDim Preserve a(idx)
                        ' ReDim Preserve produces a new array held only by a. It must be put back
                        ' into tables, or the later publication in InitStatic would still see the
                        ' old, shorter array.
                        tables(f(0)) = a
                    End If
                    a(idx) = f(2)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Finit clears only the language dictionaries; the sixteen text arrays keep their current
    ''' contents.
    ''' </summary>
    Public Sub Finit()
        htItemLanguage.Clear()
        htCharaLanguage.Clear()
        htPlantLanguage.Clear()
    End Sub
End Module
