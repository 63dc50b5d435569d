' Drives character behavior on a dungeon floor: NPC direction choice plus the handlers for
' walking, attacking, picking up, feeding, throwing, kindling, traps and status changes.
' DecideDirection picks an ACTION_TYPE and sets the character's Dir. It draws on ScoutChara,
' DecideThrow, DecideFeed and NextWay before falling back to the floor's goal search. A melee
' swing runs HandleAttack, then either DecideAttEffect with HandleAttEffect or damage with
' HandleAddEffect, and always HandleAbility on the defender. Status and stat changes funnel
' through EffectChara, which also posts messages, plays sounds and redraws player panels, while
' every handler reads and mutates the shared cGD floor and character table.
Imports prjDungeon.clsConst
Imports prjDungeon.clsMakeMaze

Module mdlCharaAction

    '' モジュールレベル変数宣言
    Private arSearchDir As New ArrayList
    ''' <summary>
    ''' cCommon supplies the dice rolls, array shuffling and message formatting used by nearly every
    ''' routine here. It and arSearchDir above are built once in Sub New and dropped in Fini.
    ''' </summary>
    Dim cCommon As clsCommon

    ''' <summary>
    ''' A module's Sub New is its shared constructor. It runs once, before any member of the module
    ''' is first used, so arSearchDir is filled exactly once and nothing rebuilds it after Fini.
    ''' </summary>
    Sub New()

        '' 変数初期化
        Dim sDir As DIR_LOC
        '' N
        sDir = New DIR_LOC(clsConst.DIRECTION.N, -1, 0)
        ' DIR_LOC takes the row step before the column step, so north is one row up (-1, 0).
        ' DecideDirection adds these to y and x, matching HandleWalk, where DIRECTION.N is y - 1.
        arSearchDir.Add(sDir)
        '' E
        sDir = New DIR_LOC(clsConst.DIRECTION.E, 0, 1)
        ' East is one column right (0, 1), the same step HandleWalk takes for DIRECTION.E.
        arSearchDir.Add(sDir)
        '' S
        sDir = New DIR_LOC(clsConst.DIRECTION.S, 1, 0)
        arSearchDir.Add(sDir)
        '' W
        sDir = New DIR_LOC(clsConst.DIRECTION.W, 0, -1)
        ' Only the four orthogonal steps are listed, so the fallback scan in DecideDirection never
        ' tries a diagonal.
        arSearchDir.Add(sDir)
        '' クラスインスタンス生成
        cCommon = New clsCommon

    End Sub
    ''' <summary>
    ''' Releases the shared helpers. Sub New does not run again, so after Fini any call that reaches
    ''' cCommon or arSearchDir raises an exception; most handlers catch it and return False, but
    ''' DecideDirection has no Try block.
    ''' </summary>
    Public Sub Fini()

        '' クラスインスタンス解放
        cCommon = Nothing
        '' ArrayList解放
        arSearchDir = Nothing

    End Sub
    ''' <summary>
    ''' Chooses this turn's action for the character at c_index and, as a side effect, sets its Dir.
    ''' It may also clear its goal or set fire to its tile. Checks run in a fixed order: random or
    ''' confused facing, then hostile scouting, then pet feeding, then corridor and goal movement.
    ''' Each early decision jumps to DecideDirectionOut, and falling through all of them yields
    ''' WAIT. The index must already be a key of cGD.htChara.
    ''' </summary>
    Public Function DecideDirection(ByVal c_index As Byte) As ACTION_TYPE

        Dim cChara, cTChara As clsChara
        Dim x, y, tx, ty As Integer
        Dim eDir As DIRECTION
        ' arSearch receives character indices from ScoutChara ring by ring, nearest Manhattan
        ' distance first. Because the loop below stops at the first target that yields a decision,
        ' the nearest usable target wins.
        Dim arSearch As New ArrayList
        Dim t_index As Byte
        Dim eatt As ATTACH_TYPE
        Dim eTAtt As ATTACH_TYPE
        Dim sDir As DIR_LOC
        Dim eType As OBJECT_TYPE
        ' m_index only receives CheckGoline's object index; this method inspects eType alone.
        Dim m_index As Byte
        ' WALK is the default. Every branch that only sets Dir and jumps out keeps it, while
        ' SHOOT, the DecideFeed result and WAIT replace it.
        Dim act As ACTION_TYPE

        '' 初期化
        act = ACTION_TYPE.WALK
        '' 明示参照
        cChara = cGD.htChara(c_index)
        '' 自己の位置取得
        cChara.GetLocation(y, x)
        ' eatt is this character's faction, used to skip allies and, under CHARM, to pick them.
        ' FEAR or SEAL_ATTACK skips both scouting and pet feeding and goes straight to
        ' DefaultAction.
        eatt = cChara.AttachType
        '' 混乱・狂走、もしくはランダム行動中なら、完全ランダムに向きを決定
        If cChara.DoType = DO_TYPE.RANDOM Or cChara.DoStatus = DO_STATUS_TYPE.CONFUSION Then
            ' Random movers and confused characters take their facing straight from ShakeDice(8),
            ' with no check of walls or occupants. The action stays WALK.
            cChara.Dir = cCommon.ShakeDice(8)
            GoTo DecideDirectionOut
        End If
        '' 恐慌、封縛(攻撃)なら、偵察や攻撃などの行動は行わない
        If cChara.DoType = DO_TYPE.FEAR Or cChara.BindStatus = BIND_STATUS_TYPE.SEAL_ATTACK Then GoTo DefaultAction
        '' 周辺のキャラチップを調査
        If ScoutChara(cChara, 20, arSearch) > 0 Then
            '' 一旦、取得した全キャラの、interval毎に処理
            '' 一回でも同勢力なら移動のみとして無視
            For Each t_index In arSearch
                '' 実体チェック
                If Not cGD.htChara.ContainsKey(t_index) Then Continue For

                ' Only indices still present in htChara get here. The Select depends on this
                ' character's own DoStatus, so the same branch applies to every target, and the
                ' first target that produces a direction or a throw ends the whole decision.
                cTChara = cGD.htChara(t_index)
                eTAtt = cTChara.AttachType
                '' 対象位置取得
                cTChara.GetLocation(ty, tx)
                '' 対象次第でとる行動
                Select Case cChara.DoStatus
                    ' Berserk heads for any scouted character, ally or enemy, whenever
                    ' SeekDirection finds a step toward it.
                    Case DO_STATUS_TYPE.BERSERK '' 狂走時
                        '' ただ突っ込む(かまれる)
                        If cGD.cFloor.SeekDirection(cChara, ty, tx, eDir, OBJECT_TYPE.CHARA) Then cChara.Dir = eDir : GoTo DecideDirectionOut
                    ' Charmed characters head only for targets of their own faction; enemies in
                    ' range are passed over.
                    Case DO_STATUS_TYPE.CHARM '' 魅了時
                        '' 魅了主のほうのみ突っこむ
                        If eTAtt = eatt Then
                            If cGD.cFloor.SeekDirection(cChara, ty, tx, eDir, OBJECT_TYPE.CHARA) Then cChara.Dir = eDir : GoTo DecideDirectionOut
                        End If
                    ' The ordinary case skips same-faction and neutral (ETC) targets. It first
                    ' asks DecideThrow for a ranged attack, then walks toward the target.
                    Case Else '' その他
                        '' 問題の対象が同勢力なら無視
                        If eTAtt = eatt Or eTAtt = ATTACH_TYPE.ETC Then Continue For
                        '' 投射中(同勢力対象にいけねえ)なら投射行動
                        If DecideThrow(cChara, cTChara) Then
                            ' SHOOT keeps the Dir that DecideThrow set, which points along the
                            ' clear line to the target.
                            act = ACTION_TYPE.SHOOT
                            GoTo DecideDirectionOut
                        End If
                        '' 対象の方向へ歩く
                        If cGD.cFloor.SeekDirection(cChara, ty, tx, eDir, OBJECT_TYPE.CHARA) Then
                            ' LEAVE_FIRE sets fire to the tile the character currently stands on,
                            ' at AbilityRate strength, before the step away from it is taken.
                            If cChara.Ability = ABILITY_TYPE.LEAVE_FIRE Then
                                '' 放火魔なら、放火してすすむ
                                cGD.cFloor.OnFire(y, x, cChara.AbilityRate)
                            End If
                            cChara.Dir = eDir : GoTo DecideDirectionOut
                        End If
                End Select
            Next
        End If

        '' ペット＆フレンドならえさ探し
        If c_index >= CHARA_INDEX.SUP_START And c_index <= CHARA_INDEX.SUP_END Then
            ' Only indices in the SUP_START to SUP_END range look for food or move toward the
            ' player. Everyone else goes straight to the default movement.
            Dim eResult As ACTION_TYPE

            ' DecideFeed answers WAIT when it finds nothing to eat or walk to. Any other answer
            ' (FEED or WALK) becomes this turn's action, with Dir already set by DecideFeed.
            eResult = DecideFeed(cChara)
            If eResult <> ACTION_TYPE.WAIT Then
                act = eResult
                GoTo DecideDirectionOut
            ElseIf arSearch.Contains(player_index) Then '' 偵察範囲にプレイヤーがいればお迎え(フレンドのみ)
                ' Reached only when no food decision was made and the player's index came back
                ' from ScoutChara, so the player is visible within 20 rings. cPlayer's position
                ' becomes the walking target.
                cPlayer.GetLocation(ty, tx)
                If cGD.cFloor.SeekDirection(cChara, ty, tx, eDir, OBJECT_TYPE.CHARA) Then cChara.Dir = eDir : GoTo DecideDirectionOut
            End If
        End If

' Fallback movement, reached by falling through or by the FEAR/SEAL_ATTACK jump. On a corridor
' NextWay is tried first; otherwise the floor's goal decides the step.
DefaultAction:
        '' 通路なら、ほかに道があるか探す
        If cGD.cFloor.GetMap(y, x) = MAP_TIP.Way Then
            ' NextWay reports True when the go-line ahead is already clear or SeekAnotherWay found
            ' another route. Either way the current Dir is used and no goal is needed.
            If NextWay(c_index, cGD) Then GoTo DecideDirectionOut
        End If
        '' 目的地がある？
        cGD.cFloor.SeekGoal(cChara)
        ' SeekGoal may update the stored goal, and GetGoal reads it back. A goal equal to the
        ' current tile means there is nothing to walk toward, so the orthogonal scan below takes
        ' over.
        cChara.GetGoal(ty, tx)
        '' 目的地が自己位置の場合
        If tx = x And ty = y Then

            '' フロアマップをチェック
            cCommon.ShuffleArr(arSearchDir)
            ' The shuffle randomizes which orthogonal direction is tried first. The first pass
            ' accepts only a Way tile whose go-line holds no object, and then clears the goal to
            ' (0, 0).
            For Each sDir In arSearchDir
                '' 歩けるマップチップなら、その方向へ
                If cGD.cFloor.GetMap(y + sDir.iY, x + sDir.iX) = MAP_TIP.Way Then
                    ' CheckGoline receives only the character, so Dir is set first for it to test
                    ' this direction.
                    cChara.Dir = sDir.eDir
                    '' ゴーライン調査
                    cGD.cFloor.CheckGoline(cChara, eType, m_index)
                    '' オブジェクトがなければ、決定
                    If eType = OBJECT_TYPE.NONE Then
                        cChara.SetGoal(0, 0)
                        GoTo DecideDirectionOut
                    End If
                End If
            Next
            '' どの方向もＮＧなら
            For Each sDir In arSearchDir
                ' Second pass: any direction whose go-line reports no object is accepted
                ' regardless of map tip, and the action stays WALK. If none qualifies, Dir is left
                ' at the last direction tried and the code falls through to WAIT.
                cChara.Dir = sDir.eDir
                '' ゴーライン調査後決定
                cGD.cFloor.CheckGoline(cChara, eType, m_index)
                '' オブジェクトがなければ、決定
                If eType = OBJECT_TYPE.NONE Then
                    '' 方向だけはテキトーに、移動&攻撃できないことを確定
                    GoTo DecideDirectionOut
                End If
            Next

        ElseIf cGD.cFloor.SeekDirection(cChara, ty, tx, eDir, OBJECT_TYPE.MAP) Then
            ' A goal elsewhere: SeekDirection with OBJECT_TYPE.MAP gives the next step toward it.
            ' If no step is found, WAIT follows.
            cChara.Dir = eDir
            GoTo DecideDirectionOut
        End If

        '' 最後までいったらなにもできないので会敵待機
        act = ACTION_TYPE.WAIT

DecideDirectionOut:
        arSearch = Nothing
        Return act

    End Function
    ''' <summary>
    ''' Scans outward in diamond-shaped rings of Manhattan distance 1 to levelMax around chara, only
    ''' on tiles chara can see (GetLook &gt; 0). It adds the index of every character found to t,
    ''' nearest ring first. A ring with no visible tile passing CanBeing stops the scan, so blocked
    ''' sight cuts it short. Returns t.Count.
    ''' </summary>
    Public Function ScoutChara(ByVal chara As clsChara, ByVal levelMax As Integer, ByRef t As ArrayList) As Integer

        Dim t_index As Byte
        Dim x, y, fy As Integer
        Dim index1, index2 As Integer
        Dim i, j, level As Integer

        '' [1] 初期化
        chara.GetLocation(y, x)
        ' t is cleared first, so the count and contents cover this scan only, even when the caller
        ' reuses the list.
        t.Clear()
        '' [2] 視界チップ周囲8方向にキャラがいればその数を足す
        '' チップのレベルごとに処理
        For level = 1 To levelMax
            '' 同レベル中に一つでもチップが見つかればスキャン継続
            j = 0
            '' チップ横方向に処理
            For i = -level * 1 To level * 1
                ' i is the row offset and the column spread is level - |i|, so each ring visits
                ' exactly the tiles at distance level. Example, level 2: i = -2 gives (y-2, x); i
                ' = -1 gives columns x-1 and x+1 on row y-1; i = 0 gives x-2 and x+2.
                fy = y + i
                '' 画面外ならスルー
                If fy < 0 Or fy >= FLOOR_HEIGHT Then Continue For
                '' チップの上下座標算出
                index1 = x - (level - Math.Abs(i))
                ' Rows off the floor are skipped above. Columns are bounds-checked separately
                ' below: index1 against 0 and index2 against FLOOR_WIDTH.
                index2 = x + (level - Math.Abs(i))
                '' 可視範囲内をスキャン
                '' indexが真ん中じゃなかったらそのindexでスキャン
                '' indexが真ん中だったら上か下を一回だけスキャン
                If index1 >= 0 Then
                    ' j counts visible tiles passing CanBeing whether or not anyone stands there,
                    ' which is what keeps the scan going. t grows only when GetCharaIndex finds a
                    ' character.
                    If chara.GetLook(fy, index1) > 0 Then '' 可視範囲内
                        If cGD.cFloor.CanBeing(fy, index1) Then
                            j += 1 '' チップカウント
                            If cGD.cFloor.GetCharaIndex(fy, index1, t_index) Then
                                t.Add(t_index) '' インデックス取得
                            End If
                        End If
                    End If
                End If
                ' At |i| = level both columns coincide, so the second check is skipped and that
                ' tile is neither counted nor added twice.
                If index1 <> index2 Then
                    If index2 < FLOOR_WIDTH Then
                        If chara.GetLook(fy, index2) > 0 Then '' 可視範囲内
                            If cGD.cFloor.CanBeing(fy, index2) Then
                                j += 1 '' チップカウント
                                If cGD.cFloor.GetCharaIndex(fy, index2, t_index) Then
                                    t.Add(t_index) '' インデックス取得
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' A ring with no qualifying tile ends the scan before levelMax. One qualifying tile
            ' anywhere in the ring is enough to continue.
            If j <= 0 Then Exit For
        Next

        '' [3] 取得した配列内のキャラの数を数える
        Return t.Count

    End Function
    '' キャラ周囲にある食物の位置を取得する
    '' pl      : 可能なえさのレベル
    '' y,x     : [I/O] 取得位置
    '' [succsess]
    '' [failure ]
    Private Function ScoutFood(ByVal chara As clsChara, ByVal pl As PLEY_LEVEL, _
                        ByRef y As Integer, ByRef x As Integer) As Boolean

        ' Two search shapes. On a Room tile the whole area rectangle is scanned row by row for
        ' visible meat; elsewhere only the 3x3 block around the character is scanned, with no
        ' sight check. The first qualifying meat in scan order is written to y and x and True is
        ' returned. Any exception returns False, leaving y and x as they were.
        Dim bFound As Boolean
        Dim i_index As Byte
        Dim cy, cx As Integer
        Dim i, j As Integer
        Dim y0, x0, y1, x1 As Integer
        Dim area As clsArea
        Dim i_item As clsItem

        '' 初期化
        bFound = False
        '' 位置取得
        chara.GetLocation(cy, cx)
        '' エリア内なら、エリア内への距離計算
        Try
            ' GetArea is only consulted on a Room tile. GetAreaScope gives the rectangle as y0,
            ' x0, y1, x1, and the loops run To y1 and To x1, so both edges are included.
            If cGD.cFloor.GetMap(cy, cx) = MAP_TIP.Room Then
                area = cGD.cFloor.GetArea(cy, cx)
                area.GetAreaScope(y0, x0, y1, x1)
                '' エリア内を検査
                For i = y0 To y1
                    For j = x0 To x1
                        '' 視界内でなければスキップ
                        If chara.GetLook(i, j) <= 0 Then Continue For
                        '' アイテムの存在を確認
                        If Not cGD.cFloor.GetItemIndex(i, j, i_index) Then Continue For
                        i_item = cGD.cFloor.GetItem(i_index)
                        '' 肉ならOK
                        If i_item.Type = ITEM_TYPE.RAW_MEAT Then
                            ' Unlike DecideFeed's check of the tile underfoot, every level except
                            ' UNLIMITED, including FEED, accepts only meat whose Master is the
                            ' player.
                            If pl = PLEY_LEVEL.UNLIMITED Or i_item.Master = player_index Then
                                '' 位置取得
                                y = i : x = j
                                bFound = True
                                ' GoTo SearchEnd leaves both nested loops at once, where Exit For
                                ' would leave only the inner one.
                                GoTo SearchEnd
                            End If
                        End If
                    Next
                Next
            Else
                '' 外なら周囲八近傍を見る
                For i = cy - 1 To cy + 1
                    '' 画面外なら飛ばす
                    If i < 0 Or i >= FLOOR_HEIGHT Then Continue For
                    ' Corridor case: row and column are bounds-checked because the 3x3 block can
                    ' reach past the floor edge. The character's own tile is part of the block.
                    For j = cx - 1 To cx + 1
                        '' 画面外なら飛ばす
                        If j < 0 Or j >= FLOOR_WIDTH Then Continue For
                        '' アイテム該当なしなら飛ばす
                        If Not cGD.cFloor.GetItemIndex(i, j, i_index) Then Continue For
                        '' アイテム取得
                        i_item = cGD.cFloor.GetItem(i_index)
                        '' 肉じゃなかったらスキップ
                        If i_item.Type <> ITEM_TYPE.RAW_MEAT Then Continue For
                        '' ペット以外や、ターンプレイヤーがマスターでない場合もスキップ
                        If pl <> PLEY_LEVEL.UNLIMITED And i_item.Master <> player_index Then Continue For
                        '' 発見
                        y = i : x = j
                        bFound = True
                        GoTo SearchEnd
                    Next
                Next
            End If
SearchEnd:

            '' 戻り値設定
            Return bFound

        Catch ex As Exception

            '' 戻り値設定
            Return False

        End Try

    End Function
    '' 化けの皮がはがれて、通路選択できるかどうか
    '' NextWayだけでは移動不能
    Private Function NextWay(ByVal c_index As Byte, ByVal cGD As clsGameData) As Boolean

        ' Returns True when the go-line ahead is empty. A blocked go-line returns True only on a
        ' Way tile where SeekAnotherWay (called with True) reports another route, and False
        ' otherwise. The cGD parameter shadows the module-wide name; DecideDirection passes that
        ' same object.
        Dim x, y As Integer
        Dim m_index As Byte
        Dim eType As OBJECT_TYPE
        Dim bCanGo As Boolean
        Dim eTip As MAP_TIP

        '' 初期化
        bCanGo = False
        '' チップ取得
        Try
            '' 明示参照
            cGD.htChara(c_index).GetLocation(y, x)
            ' The map tip is read before CheckGoline, from the character's current position.
            eTip = cGD.cFloor.GetMap(y, x)
            '' ゴーラインをチェック
            If cGD.cFloor.CheckGoline(cGD.htChara(c_index), eType, m_index) Then
                '' ちゃんとした壁なら改装しない
                If eTip <> MAP_TIP.Way Then Exit Function
                '' 通路なら移動先を探す
                If cGD.cFloor.SeekAnotherWay(cGD.htChara(c_index), True) Then
                    '' あればおｋ
                    bCanGo = True
                End If
            Else
                ' An empty go-line means the current facing already works, so no new route is
                ' searched.
                bCanGo = True
            End If
        Catch ex As Exception
            ' Any exception counts as no way, so DecideDirection moves on to goal seeking.
            Return False
        End Try

        '' 戻り値設定
        Return bCanGo

    End Function
    ''-------------------------------------------------------------------
    ''-- アビリティ処理関数
    ''-------------------------------------------------------------------
    '' chara     : [I/O] 対象キャラ
    '' [成功] True
    '' [失敗] False
    Public Function HandleAbility(ByRef chara As clsChara) As Boolean

        ' Triggers the character's own ability; HandleAttack calls it on the defender after every
        ' swing. FISSION and CALLING need the character alive and place a new NPC, while SLEEP_GAS
        ' fires only once Hp is 0 or less. Returns True only for a successful fission or call.
        ' SLEEP_GAS leaves it False even when it put others to sleep.
        Dim result As Boolean
        Dim i_index As Byte
        Dim a_chara, r_chara As clsChara
        Dim x, y, i, j, x2, y2 As Integer

        '' 初期化
        result = False
        ' Exit Try lands on HandleAbilityEnd with result still False, so each refusal below simply
        ' returns False.
        Try
            '' アビリティなしなら処理対象外
            If chara.Ability = ABILITY_TYPE.NONE Then Exit Try
            '' 能力発動抑制中なら処理対象外
            If chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Then Exit Try
            ' Abilities stay silent while asleep naturally, confused, paralyzed, berserk or
            ' ability-sealed. SLEEP_SWITCH is not in this list.
            If chara.DoStatus = DO_STATUS_TYPE.CONFUSION Then Exit Try
            If chara.DoStatus = DO_STATUS_TYPE.PARALYZE Then Exit Try
            If chara.DoStatus = DO_STATUS_TYPE.BERSERK Then Exit Try
            If chara.BindStatus = BIND_STATUS_TYPE.SEAL_ABILITY Then Exit Try
            '' 発動判定
            If chara.AbilityRate > 1 Then
                ' AbilityRate of 1 or lower skips the roll and always fires. Above 1, the
                ' DiceEqual(AbilityRate, 2, 2) roll must succeed.
                If Not cCommon.DiceEqual(chara.AbilityRate, 2, 2) Then Exit Try
            End If
            '' 発動対象タイプによる処理分け
            '' キャラ指定
            chara.GetLocation(y, x)
            Select Case chara.Ability
                ' FISSION spawns a clone with the same faction and Model next to the parent, and
                ' then sets the clone's Hp to the parent's current Hp.
                Case ABILITY_TYPE.FISSION
                    '' 分裂飛沫
                    If chara.Hp <= 0 Then Exit Try
                    '' キャラ生成
                    x2 = x : y2 = y
                    '' 自己周囲に生成位置を仮確保
                    If Not cGD.cFloor.GetNearlyPosition(y2, x2) Then Exit Try
                    '' 生成
                    i_index = CreateNPC(chara.AttachType, chara.Model)
                    ' CreateNPC returning 0 or less means no character was made; the jump keeps
                    ' result False. y2 and x2 start at the parent's tile and hold the spawn tile
                    ' once GetNearlyPosition succeeds.
                    If i_index <= 0 Then GoTo HandleAbilityEnd
                    '' 分裂元のＨＰを引き継ぐ
                    a_chara = cGD.htChara(i_index)
                    ' The clone is placed with SetChara only after its Hp is set, and the FISSION
                    ' message follows.
                    a_chara.Hp = chara.Hp
                    '' キャラセット
                    cGD.cFloor.SetChara(i_index, y2, x2, a_chara)
                    '' 繁殖しました
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.FISSION), chara.Name))
                    '' 複製成功
                    result = True
                ' CALLING summons a character of model Param1 in the same faction, at a tile from
                ' GetAnotherPosition rather than GetNearlyPosition.
                Case ABILITY_TYPE.CALLING
                    '' 救援
                    If chara.Hp <= 0 Then Exit Try
                    '' 救援キャラカウント
                    x2 = x : y2 = y
                    '' 自己以外の位置を仮確保
                    If Not cGD.cFloor.GetAnotherPosition(y2, x2) Then Exit Try
                    '' 生成
                    i_index = CreateNPC(chara.AttachType, chara.Param1)
                    ' No new index means no call; the message is skipped and result stays False.
                    If i_index <= 0 Then GoTo HandleAbilityEnd
                    '' キャラセット
                    a_chara = cGD.htChara(i_index)
                    cGD.cFloor.SetChara(i_index, y2, x2, a_chara)
                    '' 仲間を呼びました
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.CALLING), chara.Name, a_chara.Name))
                    '' 救援成功
                    result = True
                ' SLEEP_GAS is a burst on defeat. It runs only when Hp is 0 or less and puts every
                ' character in the 3x3 block to sleep with strength DEFAULT_SLEEPGAS_STR,
                ' including whoever still occupies the centre tile. EffectChara still turns away
                ' machines and ANTI_SLEEP wearers.
                Case ABILITY_TYPE.SLEEP_GAS
                    '' 催眠ガス
                    If chara.Hp > 0 Then Exit Try
                    '' 音をたてて
                    PlaySE(SE_TYPE.CRACK)
                    '' 周辺にいるキャラは寝ちゃう
                    For i = y - 1 To y + 1
                        ' Each character found gets the SLEEP_GAS damage animation before the
                        ' status is applied.
                        For j = x - 1 To x + 1
                            '' キャラのインデックス取得成功
                            If cGD.cFloor.GetCharaIndex(i, j, i_index) Then
                                '' 明示参照
                                r_chara = cGD.htChara(i_index)
                                '' 攻撃アニメーション
                                AnimationDamage(i_index, CHIP_TYPE.SLEEP_GAS, SE_TYPE.NONE)
                                '' 失神
                                EffectChara(r_chara, EFFECT_TYPE.DO_SLEEP, DEFAULT_SLEEPGAS_STR)
                            End If
                        Next
                    Next
                ' These abilities are handled elsewhere (LEAVE_FIRE in DecideDirection, for
                ' instance), so they return False here.
                Case ABILITY_TYPE.HOMING, ABILITY_TYPE.LEAVE_FIRE, ABILITY_TYPE.CATCH_ITEM, ABILITY_TYPE.CAPTURE
                    '' 発動対象ではない
                    GoTo HandleAbilityEnd
            End Select

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

HandleAbilityEnd:
        '' 戻り値設定
        Return result

    End Function
    '' 攻撃効果処理を行うか判定
    '' m_chara   : 攻撃キャラ
    '' [戻り値]
    '' [success] : True
    '' [failure] : False
    Public Function DecideAttEffect(ByVal m_chara As clsChara) As Boolean

        ' Decides whether the attacker's special attack effect replaces normal damage this swing.
        ' No effect, a rate of 0, berserk, blind, confused or ability-sealed all say no. Any other
        ' rate below 2 always says yes, and above that a DiceEqual roll decides. HandleAttack uses
        ' the answer to choose between HandleAttEffect and the damage formula.
        Try
            '' 攻撃効果なし、もしくは発動回数０なら処理対象外
            If m_chara.AttEffect = ATT_EFFECT_TYPE.NONE Then Return False
            If m_chara.AttEffectRate = 0 Then Return False
            '' 狂走中なら処理対象外
            If m_chara.DoStatus = DO_STATUS_TYPE.BERSERK Then Return False
            '' 盲目なら処理対象外
            If m_chara.DoStatus = DO_STATUS_TYPE.BLIND Then Return False
            '' 混乱中なら処理対象外
            If m_chara.DoStatus = DO_STATUS_TYPE.CONFUSION Then Return False
            '' 攻撃効果封印中なら処理対象外
            If m_chara.BindStatus = BIND_STATUS_TYPE.SEAL_ABILITY Then Return False
            '' 発動判定
            If m_chara.AttEffectRate > 1 Then
                ' The roll is the only random part; a True return means the effect branch runs in
                ' HandleAttack.
                If Not cCommon.DiceEqual(m_chara.AttEffectRate, 2, 2) Then Return False
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return True

    End Function
    '' 攻撃成功によって発生する効果
    '' a_chara   : 攻撃キャラ
    '' d_chara   : 目標キャラ
    '' [成功] True
    '' [失敗] False
    Public Function HandleAttEffect(ByVal a_chara As clsChara, ByRef d_chara As clsChara) As Boolean

        '' 初期化
        Dim result As Boolean = False
        ' Applies the attacker's AttEffect to d_chara. The MSG_(MSG_NO.ATTACK_EFFECT) line is posted before the
        ' effect is tried, so it shows even when the effect is resisted. Returns True only when
        ' the effect took hold.
        Dim msg As String
        ' arIndex and harray collect candidate positions in d_chara.arItem for the two stealing
        ' cases. Both are rebuilt on each call and shuffled, so their first entry is a random
        ' pick.
        Dim arIndex As ArrayList
        Dim ditem, nditem As clsItem
        Dim item_index As Integer
        Dim htem, nhtem As clsItem
        Dim harray As ArrayList
        Dim h_index As Integer

        ' Exit Try from any branch skips the result = True step and lands on Last. An exception
        ' returns False.
        Try
            '' 初期化
            msg = ""
            '' 攻撃効果による処理
            Select Case a_chara.AttEffect
                ' NONE and the empty trailing cases, LOSE_DEX through ADD_THUNDER and Case Else,
                ' do nothing: no message and a False return.
                Case ATT_EFFECT_TYPE.NONE
                Case ATT_EFFECT_TYPE.TURN_SLOW
                    ' The status cases pass AttEffectValue unchanged to EffectChara. There it
                    ' becomes the value given to SetTurnStatus, SetStrStatus, SetDoStatus,
                    ' SetBindStatus or SetHealthStatus.
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.TURN_SLOW))
                    RegisterMsg(msg)
                    '' スロウ
                    If Not EffectChara(d_chara, EFFECT_TYPE.TURN_SLOW, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.STR_HULF
                    '' ストレングス
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.STR_HULF))
                    RegisterMsg(msg)
                    '' ハーフ
                    If Not EffectChara(d_chara, EFFECT_TYPE.STR_HULF, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' EffectChara turns away DO_SLEEP for targets wearing ANTI_SLEEP, and for
                ' machines, with only the INVALID message. It still reports True, so result
                ' becomes True here.
                Case ATT_EFFECT_TYPE.DO_SLEEP
                    '' 失神攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_SLEEP))
                    RegisterMsg(msg)
                    '' 効果あり
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_SLEEP, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.DO_BLIND
                    '' 盲目攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_BLIND))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_BLIND, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.DO_CONFUSION
                    '' 混乱攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_CONFUSION))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_CONFUSION, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.DO_PARALYZE
                    '' 麻痺攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_PARALYZE))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_PARALYZE, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.DO_BERSERK
                    '' 狂走攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_BERSERK))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_BERSERK, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.DO_CHARM
                    '' 魅了攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.DO_CHARM))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.DO_CHARM, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' BIND_RECOVERY becomes SEAL_RECOVERY on the target through EffectChara.
                Case ATT_EFFECT_TYPE.BIND_RECOVERY
                    '' リジェネ攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.BIND_RECOVERY))
                    RegisterMsg(msg)
                    '' リジェネ
                    If Not EffectChara(d_chara, EFFECT_TYPE.BIND_RECOVERY, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.BIND_MOVE
                    '' 捕縛攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.BIND_MOVE))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.BIND_MOVE, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' HEALTH_POISON is announced with the ATT_NO.POISON label.
                Case ATT_EFFECT_TYPE.HEALTH_POISON
                    '' 毒攻撃
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.POISON))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.HEALTH_POISON, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' EffectChara subtracts AttEffectValue from HpMax directly. Hp itself is not
                ' reduced to match.
                Case ATT_EFFECT_TYPE.LOSE_HPMAX
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_HPMAX))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.LOSE_HPMAX, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' LOSE_STAMINA posts no message of its own in EffectChara, so the ATTACK_EFFECT
                ' text is the only one shown.
                Case ATT_EFFECT_TYPE.LOSE_STAMINA
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_STAMINA))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.LOSE_STAMINA, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' For LOSE_STAMINAMAX the loss message shows AttEffectValue \ 100 while the full
                ' value is subtracted. For example, 250 removes 250 and reports 2.
                Case ATT_EFFECT_TYPE.LOSE_STAMINAMAX
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_STAMINAMAX))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.LOSE_STAMINAMAX, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.LOSE_STR
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_STR))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.LOSE_STR, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                Case ATT_EFFECT_TYPE.LOSE_STRMAX
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_STRMAX))
                    RegisterMsg(msg)
                    If Not EffectChara(d_chara, EFFECT_TYPE.LOSE_STRMAX, a_chara.AttEffectValue) Then Exit Try
                    '' 攻撃効果発動
                    result = True
                ' LOSE_ATT goes to LoseAttak, which wears the right-hand weapon when the target is
                ' the player and lowers Att otherwise. The ATT and EQUIP panels are redrawn on
                ' success whoever the target was.
                Case ATT_EFFECT_TYPE.LOSE_ATT
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_ATT))
                    RegisterMsg(msg)
                    If Not LoseAttak(d_chara) Then Exit Try
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                    '' 攻撃効果発動
                    result = True
                ' LoseDefense wears a random left-hand or body item for the player, or lowers Def
                ' for other characters.
                Case ATT_EFFECT_TYPE.LOSE_DEF
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.LOSE_DEF))
                    RegisterMsg(msg)
                    If Not LoseDefense(d_chara) Then Exit Try
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.DEF)
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                    '' 攻撃効果発動
                    result = True
                ' RemoveAttEffect clears the player's right-hand Prop or another character's
                ' AttEffect.
                Case ATT_EFFECT_TYPE.REMOVE_EFF
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.REMOVE_EFF))
                    RegisterMsg(msg)
                    If Not RemoveAttEffect(d_chara) Then Exit Try
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                    '' 攻撃効果発動
                    result = True

                ' CRACK takes one BALL item out of the target's own inventory and passes it to
                ' EffectItem with the target.
                Case ATT_EFFECT_TYPE.CRACK
                    msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK_EFFECT), a_chara.Name, d_chara.Name, ATT_(ATT_NO.CRACK))
                    RegisterMsg(msg)
                    If Not AttEffectCrack(d_chara) Then Exit Try
                    '' 攻撃効果発動
                    result = True

                ' STEAL considers only unequipped items. A shuffled list of their positions picks
                ' one at random. A CopyTo copy goes to the attacker and the original entry is
                ' removed from the target. Nothing happens, and result stays False, when every
                ' item is equipped.
                Case ATT_EFFECT_TYPE.STEAL
                    arIndex = New ArrayList
                    For Each ditem In d_chara.arItem
                        If ditem.EquipPart = EQUIP_PART.NONE Then
                            ' Positions are gathered before anything is removed, and only one
                            ' RemoveAt follows, so the chosen position still points at the chosen
                            ' item.
                            arIndex.Add(d_chara.arItem.IndexOf(ditem))
                        End If
                    Next
                    If arIndex.Count > 0 Then
                        cCommon.ShuffleArr(arIndex)
                        item_index = arIndex(0)
                        ditem = d_chara.arItem(item_index)
                        nditem = New clsItem(ditem.Model)
                        ditem.CopyTo(nditem)
                        a_chara.arItem.Add(nditem)
                        d_chara.arItem.RemoveAt(item_index)
                        ' A successful thief gets TurnSpeed 1 and DoType FEAR. FEAR makes
                        ' DecideDirection skip scouting for it, so it no longer heads toward
                        ' targets.
                        a_chara.TurnSpeed = 1
                        a_chara.DoType = DO_TYPE.FEAR
                        msg = cCommon.FormatString(MSG_(MSG_NO.STEAL), a_chara.Name, d_chara.Name, nditem.DisplayName)
                        RegisterMsg(msg)
                        result = True
                    End If
                    arIndex = Nothing
                ' STEAL_FOOD picks a random EAT or DRINK item and gives the thief a copy with
                ' Number 1. It takes one from the target's stack and removes the entry when it
                ' reaches 0; for example, 3 rations leave 2 behind. The thief then turns fearful
                ' like a STEAL thief.
                Case ATT_EFFECT_TYPE.STEAL_FOOD
                    harray = New ArrayList
                    For Each htem In d_chara.arItem
                        If htem.UseType = USE_TYPE.DRINK Or htem.UseType = USE_TYPE.EAT Then
                            harray.Add(d_chara.arItem.IndexOf(htem))
                        End If
                    Next
                    If harray.Count > 0 Then
                        cCommon.ShuffleArr(harray)
                        h_index = harray(0)
                        htem = d_chara.arItem(h_index)
                        nhtem = New clsItem(htem.Model)
                        htem.CopyTo(nhtem)
                        nhtem.Number = 1
                        a_chara.arItem.Add(nhtem)
                        htem.Number -= 1
                        If htem.Number <= 0 Then
                            d_chara.arItem.RemoveAt(h_index)
                        End If
                        a_chara.TurnSpeed = 1
                        a_chara.DoType = DO_TYPE.FEAR
                        msg = cCommon.FormatString(MSG_(MSG_NO.STEAL), a_chara.Name, d_chara.Name, nhtem.DisplayName)
                        RegisterMsg(msg)
                        result = True
                    End If
                    harray = Nothing
                Case ATT_EFFECT_TYPE.LOSE_DEX
                Case ATT_EFFECT_TYPE.LOSE_DEXMAX
                Case ATT_EFFECT_TYPE.LOSE_INT
                Case ATT_EFFECT_TYPE.LOSE_INTMAX
                Case ATT_EFFECT_TYPE.ADD_FIRE
                Case ATT_EFFECT_TYPE.ADD_THUNDER
                Case Else
            End Select

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

Last:
        '' 戻り値設定
        Return result

    End Function
    '' 攻撃によって付加される能力の固定効果
    '' a_chara    : 攻撃キャラ
    '' d_chara    : 目標キャラ
    '' [成功] True
    '' [失敗] False
    Public Function HandleAddEffect(ByVal a_chara As clsChara, ByRef d_chara As clsChara) As Boolean

        ' Applies the weapon's fixed add-on effects after normal damage, read from the attacker's
        ' sEquipEffect. Fire, thunder and water always call the elemental damage routine with
        ' iAttPropValue as the side count. Poison, paralysis and sleep first need a DiceEqual roll
        ' on ATT_WEAPON_RATE. The second Select is independent, so one hit can both burn and
        ' confuse. Returns True if either part took effect.
        Dim result As Boolean = False

        Try
            Select Case a_chara.sEquipEffect.eAttProp
                Case ATTPROP_TYPE.FIRE
                    ' A value of 0 or less makes FireDamage and ThunderDamage fall back to their
                    ' default side counts. Water only damages machines.
                    If FireDamage(d_chara.Index, a_chara.sEquipEffect.iAttPropValue) Then
                        result = True
                    End If
                Case ATTPROP_TYPE.THUNDER
                    If ThunderDamage(d_chara.Index, a_chara.sEquipEffect.iAttPropValue) Then
                        result = True
                    End If
                Case ATTPROP_TYPE.WATER
                    If WaterDamage(d_chara.Index, a_chara.sEquipEffect.iAttPropValue) Then
                        result = True
                    End If
                Case ATTPROP_TYPE.POISON
                    ' The roll gates the status attempt; EffectChara can still turn away machines
                    ' or ANTI_SLEEP wearers.
                    If cCommon.DiceEqual(ATT_WEAPON_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.HEALTH_POISON, a_chara.sEquipEffect.iAttPropValue) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
                Case ATTPROP_TYPE.PARALYZE
                    If cCommon.DiceEqual(ATT_WEAPON_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.DO_PARALYZE, a_chara.sEquipEffect.iAttPropValue) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
                Case ATTPROP_TYPE.SLEEP
                    If cCommon.DiceEqual(ATT_WEAPON_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.DO_SLEEP, a_chara.sEquipEffect.iAttPropValue) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
            End Select
            '' その他特殊能力
            Select Case a_chara.sEquipEffect.iHtEff
                ' CONFUSION_ATTACK works only on machines; anything else jumps out keeping
                ' whatever the first Select produced. It sets the status directly instead of
                ' through EffectChara, so EffectChara's machine immunity does not apply, and
                ' iHtEffValue goes straight to SetDoStatus.
                Case HTEFF_TYPE.CONFUSION_ATTACK
                    '' 機械でなければ効かない
                    If d_chara.RaceType <> RACE_TYPE.MACHINE Then GoTo HandleAddEffectOut
                    '' 混乱させた
                    d_chara.SetDoStatus(DO_STATUS_TYPE.CONFUSION, a_chara.sEquipEffect.iHtEffValue)
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.IS_CONFUSED), d_chara.Name))
                    result = True
            End Select

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

HandleAddEffectOut:
        '' 戻り値設定
        Return result

    End Function
    '' 攻撃によって付加される能力の固定効果
    '' att        : 効果の定型ID
    '' value      : 効果度
    '' d_chara    : 目標キャラ
    '' [成功] True
    '' [失敗] False
    Public Function HandleAddEffect(ByVal att As ATTPROP_TYPE, ByVal value As Integer, ByRef d_chara As clsChara) As Boolean

        ' Arrow version: the caller supplies the property and its value. Only poison, paralysis
        ' and sleep apply, each behind a DiceEqual roll on ATT_ARROW_RATE; fire, thunder and water
        ' are ignored here.
        Dim result As Boolean = False

        Try
            Select Case att
                Case ATTPROP_TYPE.POISON
                    If cCommon.DiceEqual(ATT_ARROW_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.HEALTH_POISON, value) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
                Case ATTPROP_TYPE.PARALYZE
                    If cCommon.DiceEqual(ATT_ARROW_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.DO_PARALYZE, value) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
                Case ATTPROP_TYPE.SLEEP
                    If cCommon.DiceEqual(ATT_ARROW_RATE, 2, 2) Then
                        If EffectChara(d_chara, EFFECT_TYPE.DO_SLEEP, value) Then
                            '' 攻撃成功
                            result = True
                        End If
                    End If
            End Select

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return result

    End Function
    ''-------------------------------------------------------------------
    ''-- アクション処理関数
    ''-------------------------------------------------------------------
    '' ターゲットに対して投射すべきか決定する
    '' t_chara    : 投射ターゲット
    '' [success] : 投射するべき
    '' [failure] : 投射無用
    Private Function DecideThrow(ByRef m_chara As clsChara, ByVal t_chara As clsChara) As Boolean

        ' Decides whether m_chara should throw its ThrowItem at t_chara. It refuses when there is
        ' nothing to throw, when ability-sealed, when the target is adjacent (melee is used
        ' instead), or when the ThrowRate roll fails. Otherwise it walks each of the eight
        ' directions out to the item's range. The first direction that meets t_chara is the only
        ' one judged, and the throw is allowed only when no other character stands in between. On
        ' success m_chara.Dir is turned that way.
        Dim i, i_index, range As Byte
        Dim dir_t As DIRECTION
        Dim m_index As Byte
        Dim m_x, m_y, t_x, t_y, tx, ty As Integer
        Dim o_index As Byte
        Dim bCanThrow As Boolean

        ' Both positions are read up front; the adjacency test uses Chebyshev distance, so
        ' diagonal neighbours also count as adjacent.
        Try
            '' 初期化
            bCanThrow = False
            '' 自己の位置取得
            m_chara.GetLocation(m_y, m_x)
            '' ターゲットの位置取得
            t_chara.GetLocation(t_y, t_x)
            '' 投射アイテムがあるか調査
            If m_chara.ThrowItem <= 0 Then Return False
            '' 特殊能力封印中なら処理対象外
            If m_chara.BindStatus = BIND_STATUS_TYPE.SEAL_ABILITY Then Return False
            '' ターゲットが周囲八近傍ならパンチに切り替え
            If (Math.Abs(m_x - t_x) <= 1 And Math.Abs(m_y - t_y) <= 1) Then Return False
            '' 発動判定
            If m_chara.ThrowRate > 1 Then
                ' A ThrowRate of 1 or less means every eligible turn throws.
                If Not cCommon.DiceEqual(m_chara.ThrowRate, 2, 2) Then Return False
            End If
            '' 投射射程距離取得
            range = GetItemRange(m_chara.ThrowItem)
            '' 直線上になるか調査
            dir_t = DIRECTION.C
            ' sDirection is indexed 1 to 8 by direction value, so the loop counter doubles as the
            ' DIRECTION stored in dir_t. A range of 0 walks no squares and ends with False.
            For i = 1 To 8
                '' 初期化
                tx = m_x : ty = m_y : o_index = 0
                '' 射程距離までチェック
                For i_index = 1 To range
                    '' チップ移動
                    ty = ty + sDirection(i).iY
                    ' o_index remembers the last non-target character met along this ray. A
                    ' nonzero value means the line to the target is blocked.
                    tx = tx + sDirection(i).iX
                    '' キャラの存在を確認
                    If cGD.cFloor.GetCharaIndex(ty, tx, m_index) Then
                        '' ターゲットならＧＯ
                        If m_index = t_chara.Index Then
                            ' Meeting the target on a blocked ray still sets dir_t, which ends the
                            ' search with bCanThrow False. Other directions are not tried after
                            ' that.
                            dir_t = i '' 方向取得
                            '' 既に投射オブジェクトがあればスルー
                            If o_index > 0 Then
                                '' すでに投射してオブジェクトがあるので意味なし
                                Exit For
                            Else
                                ' Clear line: the throw is approved and the ray search stops.
                                bCanThrow = True
                                Exit For
                            End If
                        Else
                            '' ターゲット以外を発見
                            o_index = m_index
                        End If
                    End If
                Next
                '' 投射方向を検知したら終了
                If dir_t <> DIRECTION.C Then Exit For
            Next
            '' 投射できる状態なら方向を向ける
            If bCanThrow Then
                m_chara.Dir = dir_t
            End If
            '' 戻り値設定
            Return bCanThrow

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' キャラ周囲にある食物を摂取する
    '' 3x3の座標を確保するものとする
    '' chara     : [I/O] 自己キャラ
    '' [successful] : ACTION
    '' [failure   ] : WAIT
    Public Function DecideFeed(ByVal chara As clsChara) As ACTION_TYPE

        ' Pet food decision. PLEY_LEVEL.NONE never feeds. Standing on meat returns FEED at once.
        ' Otherwise, visible meat found by ScoutFood gives WALK, with the facing set toward it.
        ' Anything else, including an exception, gives WAIT.
        Dim act As ACTION_TYPE
        Dim pl As PLEY_LEVEL
        Dim cx, cy, x, y As Integer
        Dim i_index As Byte
        Dim i_item As clsItem
        Dim dir As DIRECTION

        '' 初期化
        act = ACTION_TYPE.WAIT
        '' [1] えさ食ったらあかんレベル？
        Try
            pl = chara.PleyLevel
            ' PLEY_LEVEL.NONE leaves act at WAIT, so such a character never feeds or goes looking
            ' for food.
            If (pl = PLEY_LEVEL.NONE) Then Exit Try
            '' 対象の取得
            chara.GetLocation(cy, cx)
            '' 足元の調査
            If cGD.cFloor.GetItemIndex(cy, cx, i_index) Then
                i_item = cGD.cFloor.GetItem(i_index)
                '' 肉なら食べる
                If i_item.Type = ITEM_TYPE.RAW_MEAT Then
                    ' And binds tighter than Or here: UNLIMITED eats any meat, while FEED eats
                    ' only the player's. Other levels do not eat from this tile, but they can
                    ' still walk to player-owned meat through ScoutFood.
                    If pl = PLEY_LEVEL.UNLIMITED Or pl = PLEY_LEVEL.FEED And i_item.Master = player_index Then
                        '' 喰えや
                        Return ACTION_TYPE.FEED
                    End If
                End If
            End If
            '' 偵察してみる
            If ScoutFood(chara, pl, y, x) Then
                '' えさ発見
                '' 一旦そこへ移動してみるにゃん
                If cGD.cFloor.SeekDirection(chara, y, x, dir, OBJECT_TYPE.ETC) Then
                    ' SeekDirection with OBJECT_TYPE.ETC picks the first step toward the meat. If
                    ' no step exists the pet waits, even though food was seen.
                    chara.Dir = dir
                    Return ACTION_TYPE.WALK
                End If
            End If

        Catch ex As Exception

        End Try

        '' うごかないのだ
        Return act

    End Function
    ''-------------------------------------------------------------------
    ''-- Actionコマンドハンドラー
    ''-------------------------------------------------------------------
    '' キャラが向いている方向に投射する
    '' chara     : [I/O] 投射キャラ
    '' *** 戻りなし ***
    Public Sub HandleThrow(ByVal chara As clsChara)

        ' Builds a fresh item of model ThrowItem instead of taking one from the thrower's
        ' inventory, so nothing is consumed. A GetItemProp failure silently abandons the throw.
        ' Master is set to the thrower before ThrowItem launches it along Dir with the thrower's
        ' Strength. Exceptions are swallowed.
        Dim t_item As clsItem
        Dim x, y As Integer

        Try
            '' 投信準備
            t_item = New clsItem(chara.ThrowItem)
            If Not GetItemProp(t_item) Then Exit Sub
            ' Exactly one item leaves per call, whatever count GetItemProp set.
            t_item.Number = 1

            t_item.Master = chara.Index
            '' キャラ位置取得
            chara.GetLocation(y, x)
            '' 投射命令でアイテム投射
            ThrowItem(t_item, y, x, chara.Dir, chara.Strength, True)
            '' 解放
            t_item = Nothing

        Catch ex As Exception

        End Try

    End Sub
    '' おいしい餌を捕食する
    '' chara     : 捕食対象
    Public Function HandleFeed(ByRef chara As clsChara) As Boolean

        ' Eats raw meat lying on the character's own tile. Stamina recovers by the meat's Param1
        ' and Hp by RAWMEAT_HP. Any other item is handed to HandlePickup and False is returned.
        ' When an exception is caught, the function reaches its end with no Return, so it yields
        ' False.
        Dim msg As String
        Dim bAte As Boolean
        Dim x, y As Integer
        Dim i_index As Byte
        Dim item As clsItem

        '' 初期化
        bAte = False
        '' チップ取得
        Try
            '' 明示参照
            chara.GetLocation(y, x)
            '' アイテム取得
            If Not cGD.cFloor.GetItemIndex(y, x, i_index) Then Return False
            item = cGD.cFloor.GetItem(i_index)
            ' Only RAW_MEAT is eaten here; ownership matters only for the friendship and growth
            ' part below.
            If item.Type = ITEM_TYPE.RAW_MEAT Then
                '' 喰う！
                msg = cCommon.FormatString(MSG_(MSG_NO.EAT), chara.Name, item.DisplayName)
                RegisterMsg(msg)
                '' スタミナ回復
                EffectChara(chara, EFFECT_TYPE.RECOVER_STAMINA, item.Param1)
                '' だけでなくＨＰもみじょっと回復
                EffectChara(chara, EFFECT_TYPE.RECOVER_HP, RAWMEAT_HP)
                ' Player-owned meat raises FriendLevel by 1 and gives three separate PETGROW_RATE
                ' rolls: +5 HpMax, +1 Str, +1 Def. Any one of them, all three or none can succeed.
                ' Anyone else's meat lowers FriendLevel by 1.
                If item.Master = player_index Then
                    '' プレイヤーに対するなつき度増加
                    chara.FriendLevel += 1
                    '' たまにパワーアップ
                    If cCommon.DiceEqual(PETGROW_RATE, 2, 2) Then
                        EffectChara(chara, EFFECT_TYPE.GAIN_HPMAX, 5)
                    End If
                    If cCommon.DiceEqual(PETGROW_RATE, 2, 2) Then
                        EffectChara(chara, EFFECT_TYPE.GAIN_STR, 1)
                    End If
                    If cCommon.DiceEqual(PETGROW_RATE, 2, 2) Then
                        EffectChara(chara, EFFECT_TYPE.GAIN_DEF, 1)
                    End If
                Else
                    '' ご主人でなければなつき-1
                    chara.FriendLevel -= 1
                End If
                '' えさ消費
                cGD.cFloor.RemoveItem(y, x)
                '' 完了
                bAte = True
            Else
                '' 喰い物じゃない場合はどく
                HandlePickup(chara.Index, y, x)
            End If

            '' 行動完了
            Return bAte

        Catch ex As Exception

        End Try

    End Function

    ''-------------------------------------------------------------------
    ''-- Actionコマンドサブプロシージャ
    ''-------------------------------------------------------------------
    '' キャラ効果処理用サブプロシージャ
    '' chara  : [I/O] 処理対象キャラ
    '' eff    : エフェクトタイプ
    '' value  : 効果値
    Public Function EffectChara(ByRef chara As clsChara, ByVal eff As EFFECT_TYPE, ByVal value As Integer) As Boolean

        ' Central handler for status and stat changes. Each case sets the value, a message and a
        ' sound. Machines skip every case, get the INVALID message and still return True; DO_SLEEP
        ' turned away by ANTI_SLEEP also returns True. False comes only from RECOVER_HP or
        ' RECOVER_STAMINA on a character already at maximum, and from an unlisted effect.
        Dim msg As String
        Dim result As Boolean = True
        Dim se_t As SE_TYPE

        '' 初期化
        msg = ""
        se_t = SE_TYPE.NONE
        '' 機械特性？
        If chara.RaceType = RACE_TYPE.MACHINE Then
            ' The machine check comes before the Select, so it blocks healing and buffs as well as
            ' harmful effects.
            msg = cCommon.FormatString(MSG_(MSG_NO.INVALID), chara.Name)
            GoTo Last
        End If

        '' 効果適用
        Select Case eff
            ' TURN, STR, DO, BIND and HEALTH cases only forward value to the matching clsChara
            ' setter. The meaning of value for each state rests with those setters.
            Case EFFECT_TYPE.TURN_QUICK
                '' クイック
                chara.SetTurnStatus(TURN_STATUS_TYPE.QUICK, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_QUICKED), chara.Name)
                se_t = SE_TYPE.POWER_UP
            Case EFFECT_TYPE.TURN_SLOW
                '' スロウ
                chara.SetTurnStatus(TURN_STATUS_TYPE.SLOW, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_SLOWED), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.STR_DBL
                '' ストレングスＵＰ：なんか強くなった
                chara.SetStrStatus(STR_STATUS_TYPE.DBL, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_DBLSTRED), chara.Name)
                se_t = SE_TYPE.POWER_UP
            Case EFFECT_TYPE.STR_HULF
                '' ハーフ：急に力がなくなった
                chara.SetStrStatus(STR_STATUS_TYPE.HULF, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_HLFSTRED), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.DO_SLEEP
                '' 失神：ぐっすり眠って起きれない
                If chara.sEquipEffect.iHtEff = HTEFF_TYPE.ANTI_SLEEP Then
                    '' 眠りそうにない
                    msg = cCommon.FormatString(MSG_(MSG_NO.INVALID), chara.Name)
                    GoTo Last
                End If
                chara.SetDoStatus(DO_STATUS_TYPE.SLEEP_NATURE, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.SLEEP), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.DO_BLIND
                '' 盲目：あれ、なんも見えへんわ
                chara.SetDoStatus(DO_STATUS_TYPE.BLIND, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_BLINED), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.DO_CONFUSION
                '' 混乱：およよ、どうしよう
                chara.SetDoStatus(DO_STATUS_TYPE.CONFUSION, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_CONFUSED), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.DO_PARALYZE
                '' 麻痺：おお、カラダが動かない
                chara.SetDoStatus(DO_STATUS_TYPE.PARALYZE, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_PARALYZED), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.DO_BERSERK
                '' 狂走：ああ～ん、とまらない～
                chara.SetDoStatus(DO_STATUS_TYPE.BERSERK, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.IS_BERSERKED), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.DO_CHARM
                '' 魅了：うわぁ～、とりこになってしまった～
                chara.SetDoStatus(DO_STATUS_TYPE.CHARM, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.CHARM), chara.Name)
                se_t = SE_TYPE.UNLUCKEY
            Case EFFECT_TYPE.BIND_RECOVERY
                '' 回復封縛
                chara.SetBindStatus(BIND_STATUS_TYPE.SEAL_RECOVERY, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.BIND_RECOVERY), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.BIND_MOVE
                '' 移動封縛：チャクラが乱れた
                chara.SetBindStatus(BIND_STATUS_TYPE.SEAL_MOVE, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.BIND_MOVE), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.BIND_ABILITY
                '' 能力封縛：ちょっとだけ疲れる
                chara.SetBindStatus(BIND_STATUS_TYPE.SEAL_ABILITY, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.BIND_ABILITY), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.BIND_ATTACK
                '' 攻撃封縛：殴ると痛い
                chara.SetBindStatus(BIND_STATUS_TYPE.SEAL_ATTACK, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.BIND_ATTACK), chara.Name)
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.HEALTH_POISON
                '' 毒：私を食べないで～
                chara.SetHealthStatus(HEALTH_STATUS_TYPE.POSION, value)
                msg = cCommon.FormatString(MSG_(MSG_NO.HEALTH_POISON), chara.Name)
                se_t = SE_TYPE.POWER_DOWN

            ' Healing is capped at HpMax: Hp 18 of 20 plus 5 gives 20. At full Hp nothing changes,
            ' no message appears, and result is False, which also skips the refresh below. The
            ' HEAL sound is still chosen.
            Case EFFECT_TYPE.RECOVER_HP
                '' ＨＰ回復：ぼちぼちできまっせ
                If chara.Hp < chara.HpMax Then
                    chara.Hp += value
                    If chara.Hp > chara.HpMax Then chara.Hp = chara.HpMax
                    '' ３はＨＰ
                    msg = cCommon.FormatString(MSG_(MSG_NO.RECOVER), chara.Name, STS_(STS_NO.HP))
                Else
                    '' 満タンだし〜
                    msg = ""
                    result = False
                End If
                se_t = SE_TYPE.HEAL
            ' LOSE_HP subtracts with no lower bound and posts no message; death is not checked
            ' here.
            Case EFFECT_TYPE.LOSE_HP
                '' ＨＰ減少：ああ、病気がちに
                chara.Hp -= value
                msg = ""
                se_t = SE_TYPE.POWER_DOWN
            Case EFFECT_TYPE.GAIN_HPMAX
                '' ＨＰ最大値増加：なんか元気が出た気がする
                chara.HpMax += value
                '' ３はＨＰ
                msg = cCommon.FormatString(MSG_(MSG_NO.GAIN), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.HP), value)
                se_t = SE_TYPE.POWER_UP
            ' LOSE_HPMAX lowers HpMax only; Hp is left unchanged.
            Case EFFECT_TYPE.LOSE_HPMAX
                '' ＨＰ最大値減少：力が湧かない
                chara.HpMax -= value
                '' ３はＨＰ
                msg = cCommon.FormatString(MSG_(MSG_NO.LOSE), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.HP), value)
                se_t = SE_TYPE.POWER_DOWN

            ' Same capping rule as RECOVER_HP, against StaminaMax, including the False result when
            ' already full.
            Case EFFECT_TYPE.RECOVER_STAMINA
                '' スタミナ回復：はらぺこむし
                If chara.Stamina < chara.StaminaMax Then
                    chara.Stamina += value
                    If chara.Stamina > chara.StaminaMax Then chara.Stamina = chara.StaminaMax
                    msg = cCommon.FormatString(MSG_(MSG_NO.RECOVER_STAMINA), chara.Name)
                Else
                    '' 満タンだし〜
                    msg = ""
                    result = False
                End If
                se_t = SE_TYPE.POWER_UP
            Case EFFECT_TYPE.LOSE_STAMINA
                '' スタミナ減少：ああ、お腹がぺこぺこ
                chara.Stamina -= value
                msg = ""
                se_t = SE_TYPE.POWER_DOWN
            ' The reported amount is value \ 100 (integer division) while the full value is added:
            ' 300 shows 3 and 150 shows 1.
            Case EFFECT_TYPE.GAIN_STAMINAMAX
                '' スタミナ最大値増加：自分にはまだまだ満腹野知らず
                chara.StaminaMax += value
                '' ４はスタミナ
                msg = cCommon.FormatString(MSG_(MSG_NO.GAIN), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.FUEL), value \ 100)
                se_t = SE_TYPE.POWER_UP
            Case EFFECT_TYPE.LOSE_STAMINAMAX
                '' スタミナ最大値減少：たくさん食べたからお腹がはちきれそう
                chara.StaminaMax -= value
                '' ４はスタミナ
                msg = cCommon.FormatString(MSG_(MSG_NO.LOSE), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.FUEL), value \ 100)
                se_t = SE_TYPE.POWER_DOWN

            ' RECOVER_STR restores Strength to StrengthMax regardless of value. The message
            ' appears even when Strength was already full, and in that case no sound is chosen.
            Case EFFECT_TYPE.RECOVER_STR
                '' ストレングス回復
                If chara.Strength < chara.StrengthMax Then
                    chara.Strength = chara.StrengthMax
                    se_t = SE_TYPE.HEAL
                End If
                '' ５はストレングス
                msg = cCommon.FormatString(MSG_(MSG_NO.RECOVER), chara.Name, STS_(STS_NO.STRENGTH))
            Case EFFECT_TYPE.LOSE_STR
                '' ストレングス減少
                chara.Strength -= value
                '' ５はストレングス
                msg = cCommon.FormatString(MSG_(MSG_NO.LOSE), chara.Name, STS_(STS_NO.STRENGTH), value)
                se_t = SE_TYPE.POWER_DOWN
            ' Below the maximum only Strength rises, and no cap is applied: Strength 8 with
            ' StrengthMax 10 plus 5 gives 13. At or above the maximum both Strength and
            ' StrengthMax rise by value.
            Case EFFECT_TYPE.GAIN_STR
                '' ストレングス増加：なんか元気が出た気がする
                '' strengthがMaxに満たない場合はそっちを先に回復させる
                If chara.Strength < chara.StrengthMax Then
                    chara.Strength += value
                    '' ５はストレングス
                    msg = cCommon.FormatString(MSG_(MSG_NO.GAIN), chara.Name, STS_(STS_NO.STRENGTH), value)
                Else
                    chara.StrengthMax += value
                    chara.Strength += value
                    '' ５はストレングス
                    msg = cCommon.FormatString(MSG_(MSG_NO.GAIN), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.STRENGTH), value)
                End If
                se_t = SE_TYPE.POWER_UP
            Case EFFECT_TYPE.LOSE_STRMAX
                '' ストレングス最大値減少：力が湧かない
                chara.StrengthMax -= value
                '' ５はストレングス
                msg = cCommon.FormatString(MSG_(MSG_NO.LOSE), chara.Name, MSG_(MSG_NO.MAX) & STS_(STS_NO.STRENGTH), value)
                se_t = SE_TYPE.POWER_DOWN

            Case EFFECT_TYPE.GAIN_DEF
                '' ディフェンス増加
                chara.Def += value
                '' ９はディフェンス
                msg = cCommon.FormatString(MSG_(MSG_NO.GAIN), chara.Name, STS_(STS_NO.DEFENCE), value)
                se_t = SE_TYPE.POWER_UP

            ' RESET clears all five status groups and restores Strength to StrengthMax. value > 0
            ' only controls whether the message and HEAL sound appear, so a value of 0 resets
            ' quietly.
            Case EFFECT_TYPE.RESET
                chara.SetTurnStatus(TURN_STATUS_TYPE.NONE, 0)
                chara.SetStrStatus(STR_STATUS_TYPE.NONE, 0)
                chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
                chara.SetBindStatus(BIND_STATUS_TYPE.NONE, 0)
                chara.SetHealthStatus(HEALTH_STATUS_TYPE.NONE, 0)
                If chara.Strength < chara.StrengthMax Then chara.Strength = chara.StrengthMax
                If value > 0 Then
                    msg = cCommon.FormatString(MSG_(MSG_NO.STATUS_RESET), chara.Name)
                    se_t = SE_TYPE.HEAL
                End If
            ' An effect type that is not listed returns False with no message and no refresh.
            Case Else
                '' 未定義
                result = False
                GoTo Last
        End Select

Last:
        '' 状態ステータスが設定された場合、効果の更新
        If result Then
            ' When result is True, UpdateEquipEffect runs before the player's panels are redrawn.
            chara.UpdateEquipEffect()
            '' プレイヤーならば、ＵＩの更新
            If chara.Index = player_index Then
                DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                DisplayPlayerInfo(PLAYER_INFO_TYPE.DEF)
                DisplayPlayerInfo(PLAYER_INFO_TYPE.STATUS)
                DisplayPlayerInfo(PLAYER_INFO_TYPE.STR)
            End If
        End If
        '' 効果メッセージ表示
        If msg.Length > 0 Then
            ' msg stays empty for LOSE_HP, LOSE_STAMINA and full recoveries, so nothing is
            ' registered. The sound below plays for any character whose AttachType is PLAYER, even
            ' when se_t is still NONE.
            RegisterMsg(msg)
        End If

        '' プレイヤーなら
        If chara.AttachType = ATTACH_TYPE.PLAYER Then
            '' 効果音
            PlaySE(se_t)
        End If

        Return result

    End Function
    '' 物理攻撃によるダメージ
    '' c_index    : [I/O] ダメージ対象
    '' side       : 面数
    '' name       : 攻撃名
    Public Function PhysicsDamage(ByVal c_index As Byte, ByVal side As Integer, ByVal name As String) As Boolean

        ' Deals trap damage: DiceSum(side, PHYSICS_DICES) comes straight off Hp, with no armor or
        ' magic defense. A side of 0 or less, or a total of 0 or less, returns False with no
        ' message. A hit wakes a sleeping target and, for the player, records TRAP with the attack
        ' name as the damage reason. Death is not judged here; StepTrap calls DecideDoA
        ' afterwards.
        Dim dmg As Integer
        Dim r_chara As clsChara
        Dim iSide As Integer
        Dim msg As String

        Try
            '' 初期化
            r_chara = cGD.htChara(c_index)
            '' ダメージ量計算
            Select Case side
                Case Is <= 0
                    Return False
                Case Else
                    iSide = side
            End Select
            '' ダメージ算出
            dmg = cCommon.DiceSum(iSide, PHYSICS_DICES)
            ' The message is built before the animation and registered last, after the damage
            ' reason is set.
            If dmg <= 0 Then Return False

            '' とどめ
            r_chara.Hp -= dmg
            '' おながきぬけた
            msg = cCommon.FormatString(MSG_(MSG_NO.DAMAGE_BY), r_chara.Name, name)
            '' 攻撃アニメーション
            AnimationDamage(c_index, -1, SE_TYPE.NONE)
            '' 睡眠解除
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
                r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                r_chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
            End If
            '' 死因決定
            If r_chara.Index = player_index Then
                SetDamageReason(DAMAGE_TYPE.TRAP, name)
            End If
            '' メッセージ表示
            RegisterMsg(msg)

            Return True

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' 炎によるダメージ
    '' c_index    : [I/O] ダメージ対象
    '' side       : 面数
    Public Function FireDamage(ByVal c_index As Byte, ByVal side As Integer) As Boolean

        ' Fire damage. The side count is side, or FIRE_SIDE when side is 0 or less, minus
        ' iResistFire; enough resistance leaves no damage at all. The DiceSum total is then
        ' reduced by iMgcDef. Example: side 6 with resistance 2 rolls DiceSum(4, FIRE_DICES), and
        ' a roll of 9 against iMgcDef 3 deals 6.
        Dim dmg As Integer
        Dim r_chara As clsChara
        Dim iSide As Integer
        Dim msg As String

        Try
            '' 初期化
            r_chara = cGD.htChara(c_index)
            '' ダメージ量計算
            Select Case side
                Case Is <= 0
                    iSide = FIRE_SIDE - r_chara.sEquipEffect.iResistFire
                Case Else
                    iSide = side - r_chara.sEquipEffect.iResistFire
            End Select
            '' 耐性が大きい場合被害がない
            If iSide <= 0 Then Return False
            '' ダメージ算出
            dmg = cCommon.DiceSum(iSide, FIRE_DICES)
            '' 魔法防御分値を減らす
            dmg -= r_chara.sEquipEffect.iMgcDef
            ' A total cut to 0 or less by magic defense returns False. Callers such as StepTrap
            ' then skip DecideDoA, and no message appears.
            If dmg <= 0 Then Return False

            '' とどめ
            r_chara.Hp -= dmg
            '' やられた
            msg = cCommon.FormatString(MSG_(MSG_NO.FIRE_DAMAGE), r_chara.Name, dmg)
            '' 攻撃アニメーション
            AnimationDamage(c_index, CHIP_TYPE.FIRE, SE_TYPE.NONE)
            '' 睡眠解除
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
                r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                r_chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
            End If
            '' 死因決定
            If r_chara.Index = player_index Then
                ' The player's damage reason becomes FIRE with no name.
                SetDamageReason(DAMAGE_TYPE.FIRE, "")
            End If
            '' メッセージ表示
            RegisterMsg(msg)

            Return True

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' 雷によるダメージ
    '' c_index    : [I/O] ダメージ対象
    '' side       : 面数
    Public Function ThunderDamage(ByVal c_index As Byte, ByVal side As Integer) As Boolean

        ' Same structure as FireDamage, using iResistThunder and THUNDER_SIDE. Machines roll twice
        ' as many dice, since THUNDER_DICES is doubled for them.
        Dim dmg As Integer
        Dim r_chara As clsChara
        Dim iSide, iDices As Integer
        Dim msg As String

        Try
            '' 初期化
            r_chara = cGD.htChara(c_index)
            '' ダメージ量計算
            Select Case side
                Case Is <= 0
                    iSide = THUNDER_SIDE - r_chara.sEquipEffect.iResistThunder
                Case Else
                    iSide = side - r_chara.sEquipEffect.iResistThunder
            End Select
            '' 耐性が大きい場合被害がない
            If iSide <= 0 Then Return False
            '' ダメージ定数決定
            iDices = THUNDER_DICES
            If r_chara.RaceType = RACE_TYPE.MACHINE Then iDices *= 2
            '' ダメージ算出
            dmg = cCommon.DiceSum(iSide, iDices)
            '' 魔法防御分値を減らす
            dmg -= r_chara.sEquipEffect.iMgcDef
            If dmg <= 0 Then Return False

            '' とどめ
            r_chara.Hp -= dmg
            '' やられた
            msg = cCommon.FormatString(MSG_(MSG_NO.THUNDER_DAMAGE), r_chara.Name, dmg)
            '' 攻撃アニメーション
            AnimationDamage(c_index, CHIP_TYPE.THUNDER, SE_TYPE.NONE)
            '' 睡眠解除
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
                r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                r_chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
            End If
            '' 死因決定
            If r_chara.Index = player_index Then
                SetDamageReason(DAMAGE_TYPE.THUNDER, "")
            End If
            '' メッセージ表示
            RegisterMsg(msg)

            Return True

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' 水によるダメージ
    '' c_index    : [I/O] ダメージ対象
    '' side       : 面数
    Public Function WaterDamage(ByVal c_index As Byte, ByVal side As Integer) As Boolean

        ' Only machines take water damage; everyone else returns False at once. The side count has
        ' no resistance term, only magic defense afterwards. It reuses the thunder animation and
        ' the generic DAMAGE message, and sets the player's damage reason to NONE.
        Dim dmg As Integer
        Dim r_chara As clsChara
        Dim iSide, iDices As Integer
        Dim msg As String

        Try
            '' 初期化
            r_chara = cGD.htChara(c_index)
            '' 対象が機械でない場合ダメージなし！
            If r_chara.RaceType <> RACE_TYPE.MACHINE Then Return False
            '' ダメージ量計算
            Select Case side
                Case Is <= 0
                    iSide = WATER_SIDE
                Case Else
                    iSide = side
            End Select
            '' 耐性が大きい場合被害がない
            If iSide <= 0 Then Return False
            '' ダメージ定数決定
            iDices = WATER_DICES
            '' ダメージ算出
            dmg = cCommon.DiceSum(iSide, iDices)
            '' 魔法防御分値を減らす
            dmg -= r_chara.sEquipEffect.iMgcDef
            If dmg <= 0 Then Return False

            '' とどめ
            r_chara.Hp -= dmg
            '' やられた
            msg = cCommon.FormatString(MSG_(MSG_NO.DAMAGE), r_chara.Name, dmg)
            '' 攻撃アニメーション
            AnimationDamage(c_index, CHIP_TYPE.THUNDER, SE_TYPE.NONE)
            '' 睡眠解除
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
                r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                r_chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
            End If
            '' 死因は念の為クリアしとく
            If r_chara.Index = player_index Then
                SetDamageReason(DAMAGE_TYPE.NONE, "")
            End If
            '' メッセージ表示
            RegisterMsg(msg)

            Return True

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' 地震によるダメージ
    '' c_index    : [I/O] ダメージ対象
    Public Function QuakeDamage(ByVal c_index As Byte) As Boolean

        ' Flying characters take nothing and see MSG_(MSG_NO.INVALID). Others take DiceSum(12, 3) less magic
        ' defense; there is no resistance or side parameter.
        Dim dmg As Integer
        Dim r_chara As clsChara
        Dim iDices, iSide As Integer
        Dim msg As String

        Try
            '' 明示参照
            r_chara = cGD.htChara(c_index)
            '' 浮遊キャラなら被害なし
            If r_chara.Flight Then
                msg = cCommon.FormatString(MSG_(MSG_NO.INVALID), r_chara.Name)
                RegisterMsg(msg)
                ' Flying characters return False but, unlike the other exits, do post a message.
                Return False
            End If
            '' ダメージ定数決定
            iSide = QUAKE_SIDE
            iDices = QUAKE_DICES
            '' ダメージ算出
            dmg = cCommon.DiceSum(iSide, iDices)
            '' 魔法防御分値を減らす
            dmg -= r_chara.sEquipEffect.iMgcDef
            ' As in the other damage routines, a total cut to 0 by iMgcDef returns False silently.
            If dmg <= 0 Then Return False

            '' メッセージ処理
            r_chara.Hp -= dmg
            '' やられた
            msg = cCommon.FormatString(MSG_(MSG_NO.QUAKE_DAMAGE), r_chara.Name, dmg)
            '' 攻撃アニメーション
            AnimationDamage(c_index, CHIP_TYPE.BOMB, SE_TYPE.NONE)
            '' 睡眠解除
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
                r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                r_chara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
            End If
            '' 死因決定
            If r_chara.Index = player_index Then
                SetDamageReason(DAMAGE_TYPE.QUAKE, "")
            End If
            '' メッセージ表示
            RegisterMsg(msg)

            Return True

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' 攻撃力を消費する
    '' chara     : [I/O] Effectキャラ
    '' [成功] True
    '' [失敗] False
    Public Function LoseAttak(ByRef chara As clsChara) As Boolean

        ' For index 1, the right-hand item with Entropy 0 is worn. Count drops by 1 first, and
        ' only reaching 0 counts as success; if Count is already 0, Ext drops by 1 instead.
        ' Indices 2 to 10 lose 1 Att, never going below 0, and any other index has Att set to 0.
        ' Without success, MSG_(MSG_NO.NO_EFFECT) is shown and False is returned.
        Dim bLost As Boolean
        Dim i_item As clsItem

        Try
            '' 初期化
            bLost = False
            Select Case chara.Index
                Case CHARA_INDEX.PLAYER
                    '' 主人公は使用した武器の強度を減少させる
                    For Each i_item In chara.arItem
                        ' Only the first right-hand item with Entropy 0 is examined; Exit For
                        ' stops after it whether or not wear happened. With no such item bLost
                        ' stays False and NO_EFFECT is shown.
                        If i_item.EquipPart = EQUIP_PART.RIGHT_HAND And i_item.Entropy = 0 Then
                            If i_item.Count > 0 Then
                                ' While Count is above 0 the INVALID message appears and only
                                ' Count drops. A Count of 3 therefore becomes 2 with bLost False,
                                ' so NO_EFFECT is also shown below.
                                RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.INVALID), i_item.DisplayName))
                                i_item.Count -= 1
                                If i_item.Count <= 0 Then
                                    bLost = True
                                End If
                            Else
                                RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.LOSE), i_item.DisplayName, STS_(STS_NO.ATTACK), ""))
                                i_item.Ext -= 1
                                bLost = True
                            End If
                            Exit For
                        End If
                    Next
                Case CHARA_INDEX.SUP_START To CHARA_INDEX.SUP_END
                    '' ＮＰＣ相手なら、ＮＰＣの攻撃力を減じる
                    If chara.Att > 0 Then
                        chara.Att -= 1
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.DOWN), chara.Name, STS_(STS_NO.ATTACK), ""))
                        bLost = True
                    End If
                Case Else
                    '' オブジェは初期化させる
                    If chara.Att > 0 Then
                        chara.Att = 0
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.DOWN), chara.Name, STS_(STS_NO.ATTACK), ""))
                        bLost = True
                    End If
            End Select
            ' On success equipment effects are recomputed and ITEM_P_DOWN plays, whoever the
            ' target was.
            If bLost Then
                chara.UpdateEquipEffect()
                PlaySE(SE_TYPE.ITEM_P_DOWN)
            Else
                RegisterMsg(MSG_(MSG_NO.NO_EFFECT))
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return bLost

    End Function
    '' 防御力を消費する
    '' chara     : [I/O] Effectキャラ
    '' [成功] True
    '' [失敗] False
    Public Function LoseDefense(ByRef chara As clsChara) As Boolean

        ' Wears down defense. The player loses on a random left-hand or body item; the SUP range
        ' loses 1 Def, not below 0; any other index has Def set to 0. Without success NO_EFFECT is
        ' shown and False returned.
        Dim bLost As Boolean
        Dim arIndex As ArrayList
        Dim i_item, d_item As clsItem

        Try
            '' 初期化
            bLost = False
            Select Case chara.Index
                Case CHARA_INDEX.PLAYER
                    '' 主人公は使用した武具の強度を減少させる
                    arIndex = New ArrayList
                    For Each i_item In chara.arItem
                        If i_item.EquipPart = EQUIP_PART.LEFT_HAND Or _
                            i_item.EquipPart = EQUIP_PART.BODY Then
                            '' 装備物のindexを格納
                            arIndex.Add(chara.arItem.IndexOf(i_item))
                        End If
                    Next
                    '' 該当アイテムが存在するなら
                    If arIndex.Count > 0 Then
                        '' シャッフル
                        cCommon.ShuffleArr(arIndex)
                        '' 先頭のアイテム取得
                        d_item = chara.arItem(arIndex(0))
                        ' For the chosen item, Count above 0 drops by 1 and counts as success only
                        ' on reaching 0. Otherwise Ext drops by 1 and success is immediate.
                        If d_item.Count > 0 Then
                            RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.INVALID), d_item.DisplayName))
                            d_item.Count -= 1
                            If d_item.Count <= 0 Then
                                bLost = True
                            End If
                        Else
                            RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.LOSE), d_item.DisplayName, STS_(STS_NO.DEFENCE), ""))
                            d_item.Ext -= 1
                            ' Example: Ext 1 with Prop set becomes Ext 0 and Prop 0, so the item
                            ' loses its property together with its last point.
                            If d_item.Ext <= 0 And d_item.Prop <> 0 Then
                                d_item.Prop = 0
                            End If
                            bLost = True
                        End If

                    End If
                    ' The shuffle only serves to pick one entry at random; the list is then
                    ' discarded.
                    arIndex = Nothing
                Case CHARA_INDEX.SUP_START To CHARA_INDEX.SUP_END
                    '' ＮＰＣ相手なら、ＮＰＣの防御力を減じる
                    If chara.Def > 0 Then
                        chara.Def -= 1
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.DOWN), chara.Name, STS_(STS_NO.DEFENCE), ""))
                        bLost = True
                    End If
                Case Else
                    '' オブジェは初期化させる
                    If chara.Def > 0 Then
                        chara.Def = 0
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.DOWN), chara.Name, STS_(STS_NO.DEFENCE), ""))
                        bLost = True
                    End If
            End Select
            If bLost Then
                chara.UpdateEquipEffect()
                PlaySE(SE_TYPE.ITEM_P_DOWN)
            Else
                RegisterMsg(MSG_(MSG_NO.NO_EFFECT))
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return bLost

    End Function
    '' 攻防補正を解除する
    '' chara     : [I/O] Effectキャラ
    '' [成功] True
    '' [失敗] False
    Public Function RemoveAttEffect(ByRef chara As clsChara) As Boolean

        ' For index 1, Prop is cleared on the first right-hand item that has one; every other
        ' index loses its AttEffect. With nothing to remove, MSG_(MSG_NO.NO_EFFECT) is shown and False is
        ' returned.
        Dim bRemoved As Boolean
        Dim i_item As clsItem

        Try
            '' 初期化
            bRemoved = False
            Select Case chara.Index
                Case CHARA_INDEX.PLAYER
                    '' 主人公は装備物のEffect属性を解除
                    For Each i_item In chara.arItem
                        ' Right-hand items with Prop 0 are passed over, so a later right-hand item
                        ' can still supply the Prop to remove.
                        If i_item.EquipPart = EQUIP_PART.RIGHT_HAND Then
                            If i_item.Prop <> 0 Then
                                RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.REMOVE_PROP), i_item.DisplayName))
                                i_item.Prop = 0
                                bRemoved = True
                                Exit For
                            End If
                        End If
                    Next
                Case Else
                    '' その他キャラは補正をなくす
                    If chara.AttEffect > 0 Then
                        chara.AttEffect = ATT_EFFECT_TYPE.NONE
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.REMOVE_ATTEFFECT), chara.Name))
                        bRemoved = True
                    End If
            End Select
            If bRemoved Then
                chara.UpdateEquipEffect()
                PlaySE(SE_TYPE.ITEM_P_DOWN)
            Else
                RegisterMsg(MSG_(MSG_NO.NO_EFFECT))
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return bRemoved

    End Function
    '' NPCのステータスを更新
    '' c_index    : キャラインデックス
    Public Sub UpdateNPCStatus(ByVal c_index As Byte)

        ' Noise from c_index's position wakes nearby sleepers. A naturally sleeping c_index does
        ' nothing, and so does one outside any area. Neighbours are checked first; when the
        ' position is a goal edge of the area, the whole area rectangle gets the same treatment.
        ' Unlike most handlers here, exceptions are rethrown to the caller.
        Dim x, y, i, j As Integer
        Dim i_index As Byte
        Dim cy, cx As Integer
        Dim y0, x0, y1, x1 As Integer
        Dim area As clsArea
        Dim r_chara, r_iChara As clsChara

        Try
            '' 初期化
            r_chara = cGD.htChara(c_index)
            '' 就寝中なら処理の意味なし
            If r_chara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Then Exit Sub
            '' 位置取得
            r_chara.GetLocation(y, x)
            '' 自己位置エリア取得
            area = cGD.cFloor.GetArea(y, x)
            '' 自己位置がエリアならエリア内キャラに対して処理を行う
            If area Is Nothing Then Exit Sub

            ' The loop starts at 1, so entry 0 of sDirection is never used; every other offset up
            ' to UBound is visited.
            For i = 1 To UBound(sDirection)
                '' 座標指定
                cy = y + sDirection(i).iY
                cx = x + sDirection(i).iX
                '' キャラがいるかどうか判定
                If Not cGD.cFloor.GetCharaIndex(cy, cx, i_index) Then Continue For
                '' 眠っているキャラを起こす
                r_iChara = cGD.htChara(i_index)
                ' SLEEP_SWITCH sleepers always wake. SLEEP_NATURE sleepers wake only when
                ' DoStsTime is 0 or less, the moving character lacks SILENT_STEP, and a
                ' DEFAULT_WAKEUPRATE roll succeeds. SILENT_STEP is read from r_chara, the mover,
                ' not from the sleeper.
                If r_iChara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                    r_iChara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
                ElseIf r_iChara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE And _
                    r_iChara.DoStsTime <= 0 Then
                    '' 最低でも２ターンは寝ている
                    If r_chara.sEquipEffect.iHtEff <> HTEFF_TYPE.SILENT_STEP Then
                        '' 忍び足でない場合
                        If cCommon.DiceEqual(DEFAULT_WAKEUPRATE, 2, 2) Then
                            '' 起床判定
                            r_iChara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
                        End If
                    End If
                End If
            Next

            '' ゴール端か調査
            If Not area.CheckGoal(y, x) Then Exit Sub
            '' ゴール端なら、エリア内のキャラを起こす
            area.GetAreaScope(y0, x0, y1, x1)
            '' エリア内を検査
            For i = y0 To y1
                For j = x0 To x1
                    '' キャラがいるかどうか判定
                    If Not cGD.cFloor.GetCharaIndex(i, j, i_index) Then Continue For
                    ' Same wake rule as for the neighbours, applied to every character in the
                    ' inclusive area rectangle.
                    r_iChara = cGD.htChara(i_index)
                    If r_iChara.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                        r_iChara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
                    ElseIf r_iChara.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE And _
                    r_iChara.DoStsTime <= 0 Then
                        '' 最低でも２ターンは寝ている
                        If r_chara.sEquipEffect.iHtEff <> HTEFF_TYPE.SILENT_STEP Then
                            '' 忍び足でない場合
                            If cCommon.DiceEqual(DEFAULT_WAKEUPRATE, 2, 2) Then
                                '' 起床判定
                                r_iChara.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
                            End If
                        End If
                    End If
                Next
            Next
            '' ついでに侵入許可も解ってしまう
            If c_index = player_index And area.Monhou = MONHOU_STATUS.HONHOU Then
                '' 警告
                PlaySE(SE_TYPE.MONHOU)
                RegisterMsg(MSG_(MSG_NO.ENTER_MONHOU))
                ' Clearing Monhou after the warning makes it appear only once per area.
                area.Monhou = MONHOU_STATUS.NONE
            End If

        Catch ex As Exception
            '' 意味のわからんエラーにゃんだぜ
            Throw ex
        End Try

    End Sub
    ''-------------------------------------------------------------------
    ''-- プレイヤーキャラ行動処理関数
    ''-------------------------------------------------------------------
    '' 自動方向入力
    '' [success] : True
    '' [failure] : False
    Public Function AutoDirection(ByRef dir As DIRECTION) As Boolean

        ' Picks a facing for the player: toward a nearby character via SeekNearyChara first, else
        ' toward the exit via SeekExitDir when FINER_TRACE is equipped. The result goes through
        ' the function name and is False unless one of the seeks succeeds. Exceptions are
        ' swallowed and leave it False.
        Dim x, y As Integer

        '' 初期化
        AutoDirection = False
        Try
            '' 位置の取得
            cPlayer.GetLocation(y, x)
            '' まず、近くにキャラがいたらそいつに向く
            If cGD.cFloor.SeekNearyChara(y, x, player_index, dir) Then
                AutoDirection = True
                Exit Try
            End If
            '' ついで、探索器があったら出口に向く
            If cPlayer.sEquipEffect.iHtEff = HTEFF_TYPE.FINER_TRACE Then
                If cGD.cFloor.SeekExitDir(y, x, dir) Then
                    '' 近辺探索
                    AutoDirection = True
                    Exit Try
                End If
            End If

        Catch ex As Exception
        End Try

    End Function
    '' プレイヤーに所持されている爆弾を剣でパカーンと割る
    Public Function AttEffectCrack(ByRef chara As clsChara) As Boolean

        ' Takes one BALL item at random from chara's inventory and splits it off the stack. The
        ' copy gets Number 1, the original loses 1 and is removed at 0. The copy goes to
        ' EffectItem with the same character as target. Returns True only when EffectItem reports
        ' success; with no BALL items it returns False and shows nothing.
        Dim x, y As Integer
        Dim arIndex As ArrayList
        Dim nitem, oitem As clsItem

        arIndex = New ArrayList
        Try
            '' 爆弾をチェック
            For Each nitem In chara.arItem
                If nitem.Type = ITEM_TYPE.BALL Then
                    arIndex.Add(chara.arItem.IndexOf(nitem))
                End If
            Next
            '' 爆弾があるならば
            If arIndex.Count > 0 Then
                '' 位置取得
                chara.GetLocation(y, x)
                '' シャッフル
                cCommon.ShuffleArr(arIndex)
                '' 先頭を取得
                oitem = chara.arItem(arIndex(0))
                nitem = New clsItem(oitem.Model)
                oitem.CopyTo(nitem)
                nitem.Number = 1
                '' 数減少
                oitem.Number -= 1
                '' 終了ならば消滅
                If oitem.Number <= 0 Then
                    ' Nothing was removed before this point, so arIndex(0) still locates oitem
                    ' when its stack empties.
                    chara.arItem.RemoveAt(arIndex(0))
                End If
                ' The item is already gone from the inventory before EffectItem runs, so even a
                ' failed effect consumes it.
                If EffectItem(chara, nitem) Then
                    '' 一つでも成功したら無条件で成功！
                    AttEffectCrack = True
                End If
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        Finally
            '' 解放
            arIndex = Nothing
        End Try

        '' 戻り値設定
        Return AttEffectCrack

    End Function
    '' プレイヤーにEXPを加算する
    '' chara   : [I/O] 加算対象
    '' exp     : 経験値
    Public Function AddExp(ByRef chara As clsChara, ByVal exp As Integer) As Boolean

        ' Adds exp, which may be negative, to TotalExp, floored at 0, and derives the level with
        ' GetLevel. Each gained level adds one DiceSum(3, 4) roll to both HpMax and Hp. Each lost
        ' level takes one such roll from HpMax only, leaving Hp unchanged. Returns True unless exp
        ' was 0 or an exception occurred.
        Dim flag As Boolean                 '' 経験値加算フラグ
        Dim n_level As Integer              '' レベルアップ後のレベル
        Dim i, dlv, i_hpmax As Integer

        flag = False
        Try
            '' データチェック－無効なexpは無視
            If exp = 0 Then Exit Try
            '' データ指定
            With chara
                '' カウンタアップ
                .TotalExp += exp
                '' 返還フラグ
                flag = True
                '' マイナスならゼロにする
                If chara.TotalExp < 0 Then
                    ' The floor at 0 means a large negative exp can take the level no lower than
                    ' GetLevel(0).
                    chara.TotalExp = 0
                End If
                '' 新レベルを求める
                n_level = GetLevel(chara.TotalExp)
                '' 現在のレベルと比較
                dlv = n_level - chara.Level
                ' Example: going from level 3 to 5 gives dlv = 2, two HP rolls and one LEVEL_UP
                ' message. On a drop, For i = dlv To -1 runs -dlv times, twice for dlv = -2.
                If dlv > 0 Then
                    '' レベルアップ
                    For i = 1 To dlv
                        '' ＨＰ最大値増加
                        i_hpmax = cCommon.DiceSum(3, 4)
                        .HpMax += i_hpmax
                        .Hp += i_hpmax
                    Next
                    '' おめれ
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.LEVEL_UP), chara.Name))
                    '' レベル更新
                    chara.Level = n_level
                    '' プレイヤーデータアップデート
                    chara.UpdateEquipEffect()
                    '' 効果音
                    PlaySE(SE_TYPE.LEVEL_UP)
                ElseIf dlv < 0 Then
                    '' レベルダウンが発生
                    For i = dlv To -1
                        '' ＨＰ最大値減少
                        i_hpmax = cCommon.DiceSum(3, 4)
                        '' 経験値はなおさない
                        .HpMax -= i_hpmax
                    Next
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.LEVEL_DOWN), chara.Name))
                    '' レベル更新
                    chara.Level = n_level
                    '' プレイヤーデータアップデート
                    chara.UpdateEquipEffect()
                    '' 効果音
                    PlaySE(SE_TYPE.UNLUCKEY)
                End If
                ' The player's LEVEL panel is redrawn on any nonzero exp, even when the level did
                ' not change.
                If chara.Index = player_index Then
                    '' Levelの更新
                    DisplayPlayerInfo(PLAYER_INFO_TYPE.LEVEL)
                End If
            End With

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        AddExp = flag

    End Function
    ''-------------------------------------------------------------------
    ''-- クラス管理 関数
    ''-------------------------------------------------------------------
    '' トラップ処理関数
    '' y,x        : トラップ位置
    '' force      : [i] フラグONで強制移動
    '' [成功] True
    '' [失敗] False
    Public Function StepTrap(ByVal y As Integer, ByVal x As Integer, ByVal force As Boolean) As Boolean

        ' Fires the plant at y, x. A character there must not fly and must belong to the plant's
        ' AttachTarget faction, or nothing happens. A hidden plant is revealed. Unless force is
        ' set, a DiceEqual(6, 2, 2) roll can make the step a dud with NO_EFFECT. The plant model
        ' selects the effect, and success may remove the plant by a ClearRate roll. Returns
        ' whether the trap took effect.
        Dim overlap, val As Integer
        Dim c_index, p_index, i_index, n_index, t_index As Byte
        Dim flag_succses, bJustFound As Boolean
        Dim x2, y2 As Integer
        Dim r_chara, o_chara As clsChara
        Dim r_item, n_item As clsItem
        Dim r_plant As clsPlant
        Dim o_arItem As clsItem
        Dim bresult As Boolean
        Dim nx, ny As Integer


        '' 初期化
        flag_succses = False : bJustFound = False
        Try
            '' プラントデータがあるならば
            If cGD.cFloor.GetPlantIndex(y, x, p_index) Then
                '' 明示参照
                r_plant = cGD.cFloor.GetPlant(p_index)
                '' キャラがいるかどうかの検査
                r_chara = Nothing
                ' c_index starts at 0. When no character stands on the tile it stays 0, and the
                ' cases below test c_index > 0 to tell a character from an empty trigger.
                If cGD.cFloor.GetCharaIndex(y, x, c_index) Then
                    r_chara = cGD.htChara(c_index)
                    '' 浮遊キャラなら罠は効かない
                    If r_chara.Flight Then Exit Try
                    '' 罠の対象勢力ならメッセージ
                    If r_chara.AttachType = r_plant.AttachTarget Then
                        RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.STEP_ON), r_chara.Name, r_plant.Name))
                    Else
                        ' Characters of other factions pass over the trap untouched. With nobody
                        ' on the tile the trap still proceeds, which the saw uses for items lying
                        ' there.
                        Exit Try
                    End If
                End If
                '' アイテムデータがあるならば
                r_item = Nothing
                ' r_item stays Nothing unless an item lies on the tile; only the saw case reads
                ' it.
                If cGD.cFloor.GetItemIndex(y, x, i_index) Then
                    r_item = cGD.cFloor.GetItem(i_index)
                End If
                '' 未発見なら発見状態にする
                If Not r_plant.Visible Then
                    '' 発見
                    r_plant.Visible = True
                    '' 床更新
                    UpdateFloorBase(y, x)
                    '' 地図更新
                    UpdateMapBase(y, x)
                    ' bJustFound blocks the removal roll later, so a trap is never cleared on the
                    ' step that revealed it.
                    bJustFound = True
                End If
                If force = False Then
                    '' 入っちゃだめ
                    If cCommon.DiceEqual(6, 2, 2) Then
                        '' だめー
                        RegisterMsg(MSG_(MSG_NO.NO_EFFECT))
                        ' A dud still leaves the plant revealed, because revealing happens first.
                        Exit Try
                    End If
                End If
                '' プラント毎に効果分け
                Select Case r_plant.Model
                    Case CHIP_TYPE.CIRCULAR_SAW '' チェーンソー
                        '' キャラがいたらキャラダメージ else shot item
                        If c_index > 0 Then
                            '' ダメージ量決定
                            If PhysicsDamage(c_index, r_plant.Param1, r_plant.Name) Then
                                '' 効果音
                                PlaySE(SE_TYPE.CHAINSAW)
                                '' 死亡判定
                                DecideDoA(c_index)
                                '' 状態更新
                                flag_succses = True
                            End If
                        ElseIf i_index > 0 Then
                            ' With no character, a WOOD_STICK on the saw becomes WOOD_ARROW items,
                            ' one per 20 Entropy: Entropy 65 yields 3 and the stick is removed.
                            ' Below 20 the stick stays, though the trap still counts as fired.
                            ' Scattering stops early when PutItem fails.
                            If r_item.Model = ITEM_MODEL.WOOD_STICK Then
                                flag_succses = True
                                '' 大量消費
                                n_item = New clsItem(ITEM_MODEL.WOOD_ARROW)
                                GetItemProp(n_item)
                                n_item.Number = 1
                                val = r_item.Entropy \ 20
                                If val > 0 Then
                                    For overlap = 1 To val
                                        '' アイテム撒き散らし
                                        If Not cGD.cFloor.PutItem(n_item, y, x, True) Then Exit For
                                    Next
                                    cGD.cFloor.RemoveItem(y, x)
                                    '' 効果音
                                    PlaySE(SE_TYPE.CHAINSAW)
                                End If
                            End If
                        End If
                    ' GRASS spawns up to Param1 neutral (ETC) characters of model 0 around the
                    ' tile. It stops early when no free position or new index is available, and it
                    ' counts as fired even if none appeared.
                    Case CHIP_TYPE.GRASS '' 草むらの物体
                        For overlap = 1 To r_plant.Param1
                            nx = x : ny = y
                            '' 周辺の生成位置決定
                            If Not cGD.cFloor.GetNearlyPosition(ny, nx) Then Exit For
                            '' 生成
                            n_index = CreateNPC(ATTACH_TYPE.ETC, 0)
                            If n_index <= 0 Then Exit For
                            '' キャラセット
                            o_chara = cGD.htChara(n_index)
                            cGD.cFloor.SetChara(n_index, ny, nx, o_chara)
                        Next
                        '' 成功フラグセット
                        flag_succses = True
                    ' Gas traps pass Param1 to EffectChara as the status value and act only on a
                    ' character. EffectChara's True for machines still counts as fired.
                    Case CHIP_TYPE.GAS_SLEEP '' 睡眠ガス
                        '' ターゲットがいれば、ステータス変化
                        If c_index > 0 Then
                            '' 眠らせた
                            If EffectChara(r_chara, EFFECT_TYPE.DO_SLEEP, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.GAS_PARALYZE '' 麻痺ガス
                        '' ターゲットがキャラであればステータス変化
                        If c_index > 0 Then
                            '' 状態変化
                            If EffectChara(r_chara, EFFECT_TYPE.DO_PARALYZE, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.GAS_CONFUSION '' 混乱ガス
                        '' ターゲットがキャラであればステータス変化
                        If c_index > 0 Then
                            '' 状態変化
                            If EffectChara(r_chara, EFFECT_TYPE.DO_CONFUSION, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.GAS_BLIND '' 盲目ガス
                        '' ターゲットがキャラであればステータス変化
                        If c_index > 0 Then
                            '' 状態変化
                            If EffectChara(r_chara, EFFECT_TYPE.DO_BLIND, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.GAS_MOVE '' 移動封鎖ガス
                        '' ターゲットがキャラであればステータス変化
                        If c_index > 0 Then
                            '' 状態変化
                            If EffectChara(r_chara, EFFECT_TYPE.BIND_MOVE, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.GAS_POISON '' 毒ガス
                        '' ターゲットがキャラであればステータス変化
                        If c_index > 0 Then
                            '' 毒った
                            If EffectChara(r_chara, EFFECT_TYPE.HEALTH_POISON, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.SHOT_NECROSIS
                        '' ターゲットがキャラであれば武器攻撃力減少
                        If c_index > 0 Then
                            If LoseAttak(r_chara) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    Case CHIP_TYPE.SHOT_ERODE
                        '' 同じく防具減少
                        If c_index > 0 Then
                            If LoseDefense(r_chara) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                    ' WARP moves the character to the tile GetAnotherPosition provides and always
                    ' counts as fired.
                    Case CHIP_TYPE.WARP '' ワープ
                        '' ターゲットがキャラであればワープ
                        If c_index > 0 Then
                            '' 別の位置へ移動
                            cGD.cFloor.GetAnotherPosition(y2, x2)
                            cGD.cFloor.SetChara(c_index, y2, x2, r_chara)
                            RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.WARP), r_chara.Name))
                            PlaySE(SE_TYPE.WARP)
                            '' 罠発動
                            flag_succses = True
                        End If

                    ' LOSE_STAMINA counts as fired even with nobody on the tile or without any
                    ' stamina change.
                    Case CHIP_TYPE.LOSE_STAMINA '' スタミナ減少
                        '' ターゲットがキャラであればスタミナ減少
                        If c_index > 0 Then
                            '' スタ消費
                            If EffectChara(r_chara, EFFECT_TYPE.LOSE_STAMINA, r_plant.Param1) Then
                                '' 罠発動
                                flag_succses = True
                            End If
                        End If
                        '' 罠発動
                        flag_succses = True
                    Case CHIP_TYPE.UNEQUIP '' 脱皮装置
                        '' 対象の全装備物品を未装備にする
                        bresult = False

                        ' Every equipped item is extinguished with IgniteItem(..., False) and
                        ' unequipped; bresult notes whether anything was worn.
                        For Each o_arItem In r_chara.arItem
                            '' 装備中なら
                            If o_arItem.EquipPart <> EQUIP_PART.NONE Then
                                '' 火を消す
                                IgniteItem(o_arItem, False)
                                '' 未装備に
                                o_arItem.EquipPart = EQUIP_PART.NONE
                                '' 外した
                                bresult = True
                            End If
                        Next
                        If bresult Then
                            '' 効果音
                            PlaySE(SE_TYPE.EQUIP_OFF)
                            RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.REMOVEEQUIP), r_chara.Name))
                            '' その他データアップデート
                            r_chara.UpdateEquipEffect()
                            '' 主人公再描画
                            If c_index = player_index Then
                                ' The player's sprite is rebuilt from the game result's appearance
                                ' and the now unequipped item list.
                                UpdatePlayerFigure(cGD.cGameResult.PlayerSex, cGD.cGameResult.PlayerHair, cGD.cGameResult.PlayerCos, r_chara.arItem, cGD.ctPetFigure)
                            End If
                            '' 罠発動
                            flag_succses = True
                        Else
                            '' 装備なし
                            RegisterMsg(MSG_(MSG_NO.NO_EFFECT))
                        End If
                    ' LOWER_FLOOR sends the player to a lower floor through NewFloor and counts as
                    ' fired. Any other occupant is deleted without setting the success flag, so no
                    ' removal roll follows.
                    Case CHIP_TYPE.LOWER_FLOOR '' 落下穴
                        '' キャラ落下
                        If c_index = player_index Then
                            '' プレイヤー落下
                            PlaySE(SE_TYPE.FALL)
                            NewFloor(FLOOR_UD.DOWNER)
                            '' 罠発動
                            flag_succses = True
                        Else
                            '' 効果音
                            PlaySE(SE_TYPE.FALL)
                            DeleteNPC(c_index)
                        End If
                    ' EXPLOSION burns every character in the 3x3 block with FireDamage at Param1,
                    ' using val and overlap as row and column. Each burn that deals damage is
                    ' followed by DecideDoA.
                    Case CHIP_TYPE.EXPLOSION '' 爆発
                        '' キャラがいるならダメージ
                        PlaySE(SE_TYPE.BOMB)
                        For val = y - 1 To y + 1
                            For overlap = x - 1 To x + 1
                                '' キャラがいればダメージ
                                If cGD.cFloor.GetCharaIndex(val, overlap, t_index) Then
                                    If FireDamage(t_index, r_plant.Param1) Then
                                        '' 死因判定
                                        DecideDoA(t_index)
                                    End If
                                End If
                            Next
                        Next
                        '' 罠発動
                        flag_succses = True
                End Select

                If flag_succses Then
                    '' 削除？
                    If Not bJustFound AndAlso cCommon.DiceEqual(r_plant.ClearRate, 2, 2) Then
                        cGD.cFloor.RemovePlant(p_index)
                        '' 床更新
                        UpdateFloorBase(y, x)
                        '' 地図ベース更新
                        UpdateMapBase(y, x)
                    End If
                    '' プレイヤーがひっかかったならば画面更新
                    If c_index = player_index Then
                        '' プレイヤーデータ更新
                        DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                        DisplayPlayerInfo(PLAYER_INFO_TYPE.DEF)
                        DisplayPlayerInfo(PLAYER_INFO_TYPE.STATUS)
                        DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                    End If
                End If

            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

        '' 戻り値設定
        Return flag_succses

    End Function
    '' キャラが歩く
    '' c_index   : 移動対象キャラ
    '' ACTION_RESULT
    Public Function HandleWalk(ByVal c_index As Byte) As ACTION_RESULT

        ' Moves c_index one tile along its facing.
        ' Returns COMP on a move, NEGO when a character blocks the way (the
        ' caller then negotiates or attacks), and INCOMP otherwise.
        Dim r_chara As clsChara
        Dim dir As DIRECTION
        Dim result As ACTION_RESULT
        Dim x, y As Integer
        Dim m_map, t_map As MAP_TIP
        Dim s_result As SETCHARA_RESULT

        '' 初期化
        result = ACTION_RESULT.INCOMP
        '' 明示参照
        r_chara = cGD.htChara(c_index)
        '' 自己位置取得
        r_chara.GetLocation(y, x)
        '' 向き取得
        dir = r_chara.Dir
        '' 自己位置のマップチップ取得
        m_map = cGD.cFloor.GetMap(y, x)
        '' 方向ならx,yずらす
        Select Case (dir)
            ' Orthogonal steps only shift y or x; SetChara later decides whether the target tile
            ' can be entered.
            Case DIRECTION.N
                y = y - 1
            Case DIRECTION.NE
                ' Diagonal steps test the two orthogonal neighbours with CanThrow. Between two
                ' Room tiles one open neighbour is enough; in every other case both must be open.
                ' Example for NE in a room: north blocked but east open still allows the move.
                t_map = cGD.cFloor.GetMap(y - 1, x + 1)
                '' 通路を除いたチップタイプが同じで室内なら外に投げられるかチェック
                If m_map = MAP_TIP.Room And t_map = MAP_TIP.Room Then
                    '' 方向チップも空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y - 1, x) And _
                        Not cGD.cFloor.CanThrow(y, x + 1) Then
                        Return result
                    End If
                Else
                    '' 方向チップ空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y - 1, x) Or _
                        Not cGD.cFloor.CanThrow(y, x + 1) Then
                        Return result
                    End If
                End If
                y = y - 1
                x = x + 1
            Case DIRECTION.E
                x = x + 1
            Case DIRECTION.SE
                t_map = cGD.cFloor.GetMap(y + 1, x + 1)
                '' 通路を除いたチップタイプが同じで室内なら外に投げられるかチェック
                If m_map = MAP_TIP.Room And t_map = MAP_TIP.Room Then
                    '' 方向チップも空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y + 1, x) And _
                        Not cGD.cFloor.CanThrow(y, x + 1) Then
                        Return result
                    End If
                Else
                    '' 方向チップ空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y + 1, x) Or _
                        Not cGD.cFloor.CanThrow(y, x + 1) Then
                        Return result
                    End If
                End If
                y = y + 1
                x = x + 1
            Case DIRECTION.S
                y = y + 1
            Case DIRECTION.SW
                t_map = cGD.cFloor.GetMap(y + 1, x - 1)
                '' 通路を除いたチップタイプが同じで室内なら外に投げられるかチェック
                If m_map = MAP_TIP.Room And t_map = MAP_TIP.Room Then
                    '' 方向チップも空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y + 1, x) And _
                        Not cGD.cFloor.CanThrow(y, x - 1) Then
                        Return result
                    End If
                Else
                    '' 方向チップ空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y + 1, x) Or _
                        Not cGD.cFloor.CanThrow(y, x - 1) Then
                        Return result
                    End If
                End If
                y = y + 1
                x = x - 1
            Case DIRECTION.W
                x = x - 1
            Case DIRECTION.NW
                t_map = cGD.cFloor.GetMap(y - 1, x - 1)
                '' 通路を除いたチップタイプが同じで室内なら外に投げられるかチェック
                If m_map = MAP_TIP.Room And t_map = MAP_TIP.Room Then
                    '' 方向チップも空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y - 1, x) And _
                        Not cGD.cFloor.CanThrow(y, x - 1) Then
                        Return result
                    End If
                Else
                    '' 方向チップ空いていなければ投射はしない
                    If Not cGD.cFloor.CanThrow(y - 1, x) Or _
                        Not cGD.cFloor.CanThrow(y, x - 1) Then
                        Return result
                    End If
                End If
                y = y - 1
                x = x - 1
        End Select
        '' キャラ配置
        Dim i As Byte
        ' Under SEAL_MOVE the character never changes tile. Bumping into a character still reports
        ' NEGO so the caller can attack; an empty target tile returns INCOMP, with a message for
        ' the player.
        If r_chara.BindStatus = BIND_STATUS_TYPE.SEAL_MOVE Then
            '' 移動阻害中の移動
            If cGD.cFloor.GetCharaIndex(y, x, i) Then
                '' 通常衝突
                s_result = SETCHARA_RESULT.CHARA
            Else
                '' あるけねえ
                If c_index = player_index Then
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.SEAL_MOVE), r_chara.Name))
                End If
                Return result
            End If
        Else
            '' 通常移動
            s_result = cGD.cFloor.SetChara(c_index, y, x, r_chara)
        End If
        ' SetChara's result decides the outcome; any result other than OK or CHARA leaves INCOMP.
        If s_result = SETCHARA_RESULT.OK Then
            result = ACTION_RESULT.COMP
        ElseIf s_result = SETCHARA_RESULT.CHARA Then
            '' キャラ衝突なら交渉状態
            result = ACTION_RESULT.NEGO
        End If

        Return result

    End Function
    '' キャラが攻撃する
    '' cA        : 攻撃キャラ
    '' cB        : 目標キャラ
    '' [successful] そのアクションを完遂した
    '' [failure   ] 攻撃失敗
    Public Function HandleAttack(ByRef cA As clsChara, ByRef cB As clsChara) As Boolean

        ' Resolves one melee swing of cA on cB. A hit applies either the special attack effect or
        ' weapon damage with add-on effects. Returns True whenever the swing landed, with damage
        ' or with an effect attempt, and False on seal, dodge or ANTI_NEGO. No exception handling
        ' surrounds this method.
        Dim r_status As Integer             '' 命中度合い
        Dim r_final As Integer              '' 最終ダメージ
        Dim r_dff, r_wsd, r_str, r_ncr As Integer      '' 防御面数
        Dim r_num, r_rmd As Integer         '' 攻撃量数
        Dim r_strength, r_weapon As Integer
        Dim msg As String
        Dim bHit As Boolean

        '' 初期化
        bHit = False : msg = ""
        '' 封縛状態なら攻撃行為できない
        If cA.BindStatus = BIND_STATUS_TYPE.SEAL_ATTACK Then
            ' An attack-sealed attacker only gets a message, then still goes through the wake-up
            ' and ability step.
            msg = cCommon.FormatString(MSG_(MSG_NO.SEAL_ATTACK), cA.Name)
            RegisterMsg(msg)
            GoTo ThroughAttack
        End If
        '' 攻撃アニメーション
        AnimationAttack(CByte(cA.Index), cA.Dir)
        '' プレイヤーなら方向修正
        If cB.Index = player_index Then
            '' ターンの方向に合わせる
            cB.TurnRound(cA.Dir)
            '' UI
            frmMain.DisplayDirection(cB.Dir)
        End If
        '' 麻痺や睡眠中の相手には必ず命中
        If cB.DoStatus = DO_STATUS_TYPE.PARALYZE Or _
            cB.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or cB.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
            '' 命中確定
        Else
            '' 命中率比較
            r_status = cA.sEquipEffect.iHit
            '' やられたキャラの回避率を減じる
            r_status = r_status - cB.sEquipEffect.iEscape
            ' Paralyzed or sleeping targets skip this check. A successful roll here means a miss.
            ' The value iHit - iEscape is raised to at least 2: iHit 5 against iEscape 7 gives -2,
            ' which becomes 2.
            If r_status < 2 Then r_status = 2
            '' 命中判定
            If cCommon.DiceEqual(r_status, 2, 2) Then
                '' 外れー
                msg = cCommon.FormatString(MSG_(MSG_NO.ESCAPE), cB.Name, cA.Name)
                '' メッセージ表示
                RegisterMsg(msg)
                '' ジャンプ
                GoTo ThroughAttack
            End If
        End If
        '' 攻撃効果判定
        If DecideAttEffect(cA) Then
            '' 交渉無効
            If cB.sEquipEffect.iHtEff = HTEFF_TYPE.ANTI_NEGO Then
                '' 交渉してやんの
                RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.SKILL_BLOCK), cA.Name))
                ' ANTI_NEGO cancels the attack effect completely. No damage is dealt in its place
                ' and bHit stays False.
                GoTo ThroughAttack
            End If
            '' 攻撃効果処理へ
            bHit = HandleAttEffect(cA, cB)
        Else
            '' クリティカルかどうか判定
            Dim isCritical As Boolean = False
            ' CRITICAL_ALWAYS rolls on its own iHtEffValue and takes precedence over iCritRate;
            ' otherwise a positive iCritRate rolls.
            If cA.sEquipEffect.iHtEff = HTEFF_TYPE.CRITICAL_ALWAYS Then
                If cCommon.DiceEqual(cA.sEquipEffect.iHtEffValue, 2, 2) Then
                    '' クリティカル
                    isCritical = True
                End If
            ElseIf (cA.sEquipEffect.iCritRate > 0) Then
                If cCommon.DiceEqual(cA.sEquipEffect.iCritRate, 2, 2) Then
                    '' クリティカル
                    isCritical = True
                End If
            End If

            '' 面数と増強量決定
            r_wsd = cA.sEquipEffect.iWepSide
            ' Damage = r_ncr + DiceSum(side, r_num) + ShakeDice(remainder). r_num and the
            ' remainder come from (strength + weapon) divided by iWepSide, which must be nonzero.
            ' Armor beyond strength (r_str) shrinks both the side count and the remainder, and
            ' weapon beyond armor (r_ncr) is added flat.
            r_strength = cA.sEquipEffect.iStrength
            r_weapon = cA.sEquipEffect.iWepon
            '' クリティカルの場合装甲無視
            If isCritical Then
                ' A critical zeroes the defender's armor for the whole formula, which also removes
                ' the side-count penalty and maximizes r_ncr.
                r_dff = 0
            Else
                r_dff = cB.sEquipEffect.iArmor       '' 装甲定数
            End If
            '' 装甲が力を上回る分
            r_str = (r_dff - r_strength)
            If r_str < 0 Then r_str = 0
            r_ncr = (r_weapon - r_dff)
            If r_ncr < 0 Then r_ncr = 0
            '' ダメージ量決定
            '' 面数１⇒１の法則;増強量が大きい場合
            ' - ダメージが高いほど下がる
            r_num = (r_strength + r_weapon) \ r_wsd
            '' 計算上生じた余りはサイコロ振ってボーナス
            ' - ダメージが高いほど大きく振れる
            r_rmd = (r_strength + r_weapon) Mod r_wsd
            '' 防御力による面数減少
            '' 面数１⇒１の法則;装備防御力が高い場合
            ' - ダメージが高いほど大きく効く
            r_wsd = r_wsd - r_str
            ' Side count and remainder are clamped at 0 after the armor penalty.
            If r_wsd < 0 Then r_wsd = 0
            ' - ダメージが高いほど大きく効く
            r_rmd = r_rmd - r_str
            If r_rmd < 0 Then r_rmd = 0
            '' 量決定とサイコロ本体と余りは別
            ' - ダメージが高いほど大きく振れる
            r_final = r_ncr + cCommon.DiceSum(r_wsd, r_num) + cCommon.ShakeDice(r_rmd)
            ' Example: strength 4, weapon 6, side 4, armor 5 give r_str 1, r_ncr 1, r_num 2 and
            ' remainder 2. Side then drops to 3 and remainder to 1, so damage is 1 + DiceSum(3, 2)
            ' + ShakeDice(1). A result below 1 is raised to 1.
            If r_final < 1 Then r_final = 1
            '' 命中メッセージ
            msg = cCommon.FormatString(MSG_(MSG_NO.ATTACK), cA.Name, cB.Name, r_final)
            '' メッセージ表示
            RegisterMsg(msg)
            '' とどめ
            cB.Hp = cB.Hp - r_final
            '' 攻撃アニメーション
            If isCritical Then
                AnimationDamage(CByte(cB.Index), -1, SE_TYPE.HARD_HIT)
            Else
                AnimationDamage(CByte(cB.Index), -1, SE_TYPE.NONE)
            End If
            ' DrawBlood follows every damaging hit, critical or not.
            DrawBlood(cB)
            '' 攻撃力消費
            If cA.Index = player_index Then
                ' The player's weapon wear is r_num, plus 1 when a remainder die was still rolled
                ' after armor.
                If r_rmd > 0 Then
                    LoseWeponStrong(cA, r_num + 1)
                Else
                    LoseWeponStrong(cA, r_num)
                End If
                '' UI更新
                DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
            End If
            ' Add-on effects come after the damage and the weapon wear; their result does not
            ' change bHit.
            HandleAddEffect(cA, cB)
        End If
        '' 攻撃側死因決定
        If cB.Index = player_index Then
            SetDamageReason(DAMAGE_TYPE.ENEMY, cA.Name)
        End If
        ' Both the effect branch and the damage branch arrive here, so both count as hits, and the
        ' player's damage reason names cA.
        bHit = True

' Every path, including seal, dodge and ANTI_NEGO, wakes a sleeping cB and then gives cB's ability
' a chance. The wake-up comes first, so HandleAbility's SLEEP_NATURE refusal no longer blocks a
' target that was asleep.
ThroughAttack:
        '' 睡眠解除
        If cB.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or _
            cB.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
            cB.SetDoStatus(DO_STATUS_TYPE.NONE, 0)
        End If
        '' アビリティの発動判定
        HandleAbility(cB)

        Return bHit

    End Function
    '' キャラが自己位置のアイテムを拾う
    '' c_index    : [I/O] キャラインデックス
    '' y,x        : 位置
    '' [successful] そのアクションを完遂した
    '' [failure   ] 拾えねw
    Public Function HandlePickup(ByVal c_index As Byte, ByVal y As Integer, ByVal x As Integer) As Boolean

        ' Moves the floor item at y, x into c_index's inventory. Money goes to cGD.iFunds and the
        ' main form's display. A stackable item merges into the first entry of the same model, up
        ' to NumberMax, leaving any surplus on the floor. Otherwise a copy is appended unless
        ' ITEM_MAX entries are held. The message is PICKUP on success, or NOT_PICUP or WEIGHT_OVER
        ' when nothing was taken.
        Dim s_num, t_num As Byte
        Dim r_chara As clsChara
        Dim r_item As clsItem
        Dim i_index As Byte
        Dim is_mix As Boolean
        Dim msg As String
        Dim flag_pickup As Boolean
        Dim temp_item, n_item As clsItem

        '' 初期化
        flag_pickup = False : t_num = 0 : is_mix = False
        Try
            '' 拾い手設定
            r_chara = cGD.htChara(c_index)
            '' アイテムの存在を確認
            If cGD.cFloor.GetItemIndex(y, x, i_index) Then
                r_item = cGD.cFloor.GetItem(i_index)
            Else
                Return False
            End If
            '' 表示メッセージ設定
            msg = cCommon.FormatString(MSG_(MSG_NO.NOT_PICUP), r_item.DisplayName)
            '' マネー判定
            If r_item.Model = ITEM_MODEL.MONEY Then
                '' ゴゴゴゴールド！
                cGD.iFunds += r_item.Number
                ' Money skips the inventory and stack checks entirely.
                frmMain.Funds = cGD.iFunds
                flag_pickup = True
                GoTo AddMoney
            End If
            '' 拾い手が持っているアイテムに該当するものがいるか
            If r_item.NumberMax > 1 Then
                '' 最大所持数が1以上ならば、値と収束判定
                For Each temp_item In r_chara.arItem
                    '' 既に持っている場合
                    If temp_item.Model = r_item.Model Then
                        ' Example: holding 7 of max 10 and finding 5, the first test fails and 3
                        ' are taken (s_num). t_num = 2 stays on the floor, and r_item.Number is 3
                        ' for the PICKUP message, then set back to 2 below.
                        If temp_item.Number + r_item.Number <= temp_item.NumberMax Then
                            '' 余裕なら全部取得
                            temp_item.Number += r_item.Number
                            '' プレイヤの矢面更新
                            If temp_item.EquipPart = EQUIP_PART.ARROW Then
                                DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                            End If
                            '' 全部取れました
                            flag_pickup = True
                        ElseIf temp_item.Number < temp_item.NumberMax Then
                            '' MaxNumだけ取得して残りは足元に残す
                            s_num = temp_item.NumberMax - temp_item.Number
                            temp_item.Number = temp_item.NumberMax
                            t_num = r_item.Number - s_num
                            r_item.Number = s_num
                            '' プレイヤの矢面更新
                            If temp_item.EquipPart = EQUIP_PART.ARROW Then
                                DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                            End If
                            '' 一部取れました
                            flag_pickup = True
                        Else
                            '' もう入らね
                            msg = cCommon.FormatString(MSG_(MSG_NO.WEIGHT_OVER), temp_item.DisplayName)
                        End If
                        '' 同じアイテムが見つかったので検索終了
                        is_mix = True
                        ' is_mix is set even when the stack was full, so a full stack also blocks
                        ' adding a second entry of the same model.
                        GoTo EndMixSearch
                    End If
                Next
            End If
EndMixSearch:
            '' 同じアイテムを持っていない場合
            If Not is_mix Then
                '' アイテムがもう持ちきれないならば
                If r_chara.arItem.Count >= ITEM_MAX Then
                    ' A full inventory jumps to AddMoney with flag_pickup False. The item stays on
                    ' the floor and the first message, MSG_(MSG_NO.NOT_PICUP), is the one shown.
                    GoTo AddMoney
                End If
                '' 持ってない場合は無条件で最下段追加
                '' データコピー
                n_item = New clsItem(r_item.Model)
                ' With LABEL_PRINT equipped, LabelPrint may label the new copy. The battery is
                ' spent only when LabelPrint succeeds, and the EQUIP panel is redrawn only when
                ' WasteHtBatt reports True.
                r_item.CopyTo(n_item)
                '' ラベル印刷機能があるかどうか
                If r_chara.sEquipEffect.iHtEff = HTEFF_TYPE.LABEL_PRINT Then
                    '' ラベル印刷
                    If LabelPrint(n_item) Then
                        '' バッテリー消費
                        If r_chara.WasteHtBatt() Then
                            ''UI表示更新
                            DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                        End If
                    End If
                End If
                '' 登録
                r_chara.arItem.Add(n_item)
                flag_pickup = True
            End If
' Money jumps here with flag_pickup True, so it shares the message, sound and floor removal with
' ordinary items.
AddMoney:
            If flag_pickup Then
                '' メッセージ変更
                msg = cCommon.FormatString(MSG_(MSG_NO.PICKUP), r_item.DisplayName)
                If r_item.Model = ITEM_MODEL.TARGET Then
                    '' 効果音
                    PlaySE(SE_TYPE.TARGET)
                Else
                    '' 効果音
                    PlaySE(SE_TYPE.PICKUP)
                End If
                ' A t_num of 0 means everything was taken and the floor item is removed; otherwise
                ' the floor keeps the surplus.
                If t_num = 0 Then
                    cGD.cFloor.RemoveItem(y, x)
                Else
                    r_item.Number = t_num
                End If
            End If
HandlePickupOut:
            ' The message is registered whether or not anything was picked up.
            RegisterMsg(msg)

            '' 戻り値設定
            Return flag_pickup

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' キャラが向いている方向を調べる
    '' c_index    : キャラインデックス
    Public Function HandleFace(ByVal c_index As Byte) As Boolean

        ' Interacts with the tile c_index faces. A same-faction character is examined unless the
        ' actor is confused; any other non-neutral character is attacked and checked for death.
        ' Facing fire with a WOOD_STICK in the right hand lights it. A hidden plant ahead is
        ' revealed, and a LOCKER is opened. Otherwise an item ahead is picked up. Returns the
        ' pickup result, True when no pickup was tried, and False off the map or on an exception.
        Dim n_index As Byte
        Dim eType As OBJECT_TYPE
        Dim flag_item As Boolean
        Dim lx, ly, dx, dy As Integer
        Dim dir As DIRECTION
        Dim r_chara As clsChara

        '' 初期化
        flag_item = True
        '' キャラ取得
        r_chara = cGD.htChara(c_index)
        '' 位置と向き取得
        r_chara.GetLocation(ly, lx)
        dir = r_chara.Dir
        '' 向いている方向の座標
        dy = ly + sDirection(dir).iY
        ' DIRECTION values index sDirection directly, the same table DecideThrow and
        ' HandleKindling use.
        dx = lx + sDirection(dir).iX
        '' 範囲外なら調べない
        If dy < 0 Or dy >= FLOOR_HEIGHT Then Return False
        ' Facing off the floor returns False before any animation or check.
        If dx < 0 Or dx >= FLOOR_WIDTH Then Return False
        Try
            '' 正面の調査
            If cGD.cFloor.CheckGoline(r_chara, eType, n_index) Then
                If eType = OBJECT_TYPE.CHARA Then '' Object=CHARA
                    ' Neutral (ETC) characters of another faction are neither examined nor
                    ' attacked.
                    Dim t_chara As clsChara = cGD.htChara(n_index)
                    '' 同じ勢力の場合
                    If r_chara.AttachType = t_chara.AttachType And _
                        r_chara.DoStatus <> DO_STATUS_TYPE.CONFUSION Then
                        '' 相手の状態を調べる
                        Dim msg As String = ""
                        If r_chara.sEquipEffect.iHtEff = HTEFF_TYPE.SCAN_EXITER Then
                            '' スキャンして、成功すればステータス表示
                            If t_chara.GetConditionMsg(msg, True) Then
                                RegisterMsg(msg)
                            End If
                            ' The scan message is shown before the battery is charged. When
                            ' WasteHtBatt fails, the function still returns True.
                            If r_chara.WasteHtBatt() Then
                                '' UIの更新
                                DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                            Else
                                '' バッテリーがなければ抜ける
                                Exit Try
                            End If
                        Else
                            If t_chara.GetConditionMsg(msg, False) Then
                                RegisterMsg(msg)
                            End If
                        End If
                    Else
                        '' 中立キャラなら攻撃せず
                        If t_chara.AttachType = ATTACH_TYPE.ETC Then Exit Try
                        '' 向きキャラが敵グループなら攻撃
                        If HandleAttack(r_chara, t_chara) Then
                            '' 敵キャラならば生死判定を行う
                            DecideDoA(n_index)
                        End If
                    End If
                    ' Any character ahead ends the interaction; plants and items behind it are not
                    ' touched.
                    Exit Try
                ElseIf eType = OBJECT_TYPE.FIRE Then
                    '' 火
                    '' 攻撃アニメーション
                    AnimationAttack(c_index, dir)
                    Dim i_index As Integer
                    If r_chara.GetEquipItem(EQUIP_PART.RIGHT_HAND, i_index) Then
                        '' 右手の装備品
                        Dim n_item As clsItem = CType(r_chara.arItem(i_index), clsItem)
                        ' Only a WOOD_STICK can be lit. Failing that, control falls through to the
                        ' plant and item checks.
                        If n_item.Model = ITEM_MODEL.WOOD_STICK Then
                            '' 松明なら火をつける
                            If IgniteItem(n_item, True) Then
                                '' 状態変わるので再更新
                                r_chara.UpdateEquipEffect()
                                '' プレイヤー姿更新
                                UpdatePlayerFigure(cGD.cGameResult.PlayerSex, cGD.cGameResult.PlayerHair, cGD.cGameResult.PlayerCos, r_chara.arItem, cGD.ctPetFigure)
                                '' プレイヤー情報描画
                                DisplayPlayerInfo(PLAYER_INFO_TYPE.ATT)
                                DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                                Exit Try
                            End If
                        End If
                    End If
                Else
                    '' 攻撃アニメーション
                    AnimationAttack(c_index, dir)
                End If
            Else
                '' 攻撃アニメーション
                AnimationAttack(c_index, dir)
            End If
            '' 設置物
            If cGD.cFloor.GetPlantIndex(dy, dx, n_index) Then
                Dim r_plant As clsPlant
                r_plant = cGD.cFloor.GetPlant(n_index)
                '' 未発見なら見えるようにする
                If Not r_plant.Visible Then
                    '' プラントが見える
                    r_plant.Visible = True
                    ' A plant revealed by looking at it gets AttachTarget ENEMY, which StepTrap
                    ' then compares with whoever steps on it.
                    r_plant.AttachTarget = ATTACH_TYPE.ENEMY
                    '' 怪しいなにかが見えました
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.FINDTRAP), r_plant.Name))
                    '' 更新
                    UpdateFloorBase(dy, dx)
                    UpdateMapBase(dy, dx)
                End If
                If r_plant.Model = CHIP_TYPE.LOCKER Then '' ロッカー
                    '' 表示変更
                    RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.OPEN), r_chara.Name, r_plant.Name))
                    Dim iDropCount As Integer = 0
                    ' iDropCount counts only the items PutItem accepted. The locker is removed
                    ' either way, and the EMPTY_BOX is placed when GetItemProp succeeds.
                    For Each iItem As clsItem In r_plant.arObj
                        If cGD.cFloor.PutItem(iItem, dy, dx, True) Then
                            iDropCount += 1
                        End If
                    Next
                    '' ロッカー除去
                    cGD.cFloor.RemovePlant(n_index)
                    '' 更新
                    UpdateFloorBase(dy, dx)
                    UpdateMapBase(dy, dx)
                    '' 空き箱
                    Dim r_box As New clsItem(ITEM_MODEL.EMPTY_BOX)
                    If GetItemProp(r_box) Then
                        cGD.cFloor.PutItem(r_box, dy, dx, True)
                    End If
                    r_box = Nothing
                    '' 中身があれば効果音
                    If iDropCount > 0 Then PlaySE(SE_TYPE.EQUIP_OFF)
                    Exit Try
                ElseIf r_plant.Model = CHIP_TYPE.SPECTACLE Then '' 鏡
                End If
            End If
            ' Reached when no character or lit torch ended the interaction and the plant was not a
            ' locker.
            If cGD.cFloor.GetItemIndex(dy, dx, n_index) Then
                flag_item = HandlePickup(c_index, dy, dx)
            End If

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

HandleFaceOut:
        '' 戻り値設定
        Return flag_item

    End Function
    '' キャラが自己位置を調べる
    '' c_index    : キャラインデックス
    '' force      : [I]   強制移動フラグ
    '' pickup     : [I]   落ちているアイテムを拾うかどうか
    '' True    : アクション終了
    '' False   : アクション続行
    Public Function HandleFoot(ByVal c_index As Byte, ByVal force As Boolean, ByVal pickup As Boolean) As Boolean

        ' Handles what lies under c_index after a move. For the player it does an optional pickup,
        ' then opens the stair menu or runs StepTrap with the given force. Other characters only
        ' trigger traps, always forced, so they skip the dud roll. Returns True when a pickup or
        ' trap took effect.
        Dim px, py As Integer
        Dim o_index As Byte
        Dim result As Boolean

        result = False
        Try
            ' The htChara entry is cast to clsChara for the With block; only its position is read.
            With CType(cGD.htChara(c_index), clsChara)
                '' 位置取得
                .GetLocation(py, px)
                '' プレイヤーなら
                If c_index = CHARA_INDEX.PLAYER Then
                    '' 落ちているアイテムを拾う
                    If pickup AndAlso cGD.cFloor.GetItemIndex(py, px, o_index) Then
                        If HandlePickup(c_index, py, px) Then
                            result = True
                        End If
                    End If
                    '' 設置物
                    If cGD.cFloor.GetPlantIndex(py, px, o_index) Then
                        Dim r_plant As clsPlant
                        r_plant = cGD.cFloor.GetPlant(o_index)
                        '' 設置物の種類
                        Select Case r_plant.Type
                            Case PLANT_TYPE.STAIR
                                '' 次のフロアへ
                                DisplayMenu(MENU_NO.STAIR)
                            ' The stair only opens the menu and does not change the result; a
                            ' trap's success does.
                            Case PLANT_TYPE.TRAP
                                '' トラップタイプなら
                                If StepTrap(py, px, force) Then
                                    result = True
                                End If
                        End Select
                    End If
                Else
                    '' 罠踏み
                    If StepTrap(py, px, True) Then
                        result = True
                    End If
                End If
            End With

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

HandleFootOut:

        '' 戻り値設定
        Return result

    End Function
    '' キャラが向いている方向のキャラと交渉する
    '' cIndexMain : キャラインデックス
    '' HandleNego_RESULT
    Public Function HandleNego(ByVal cIndexMain As Byte) As Boolean

        ' Resolves a bump into the character ahead. Berserk attacks anyone. Charm attacks only its
        ' own faction, and still returns False. Otherwise a different faction that is not neutral
        ' (ETC) is attacked, unless the player has DirKeyAttack off. The player swaps places with a
        ' same-faction or neutral character when ChengeChara allows it.
        Dim eNTyp_Sub As ATTACH_TYPE
        Dim cChara_Main, cChara_Sub As clsChara
        Dim cIndexSub As Byte
        Dim s_result As Boolean
        Dim eDir As DIRECTION
        Dim eNTyp_Main As ATTACH_TYPE
        Dim eType As OBJECT_TYPE

        Try
            '' 初期化
            s_result = False
            cChara_Main = cGD.htChara(cIndexMain)
            eDir = cChara_Main.Dir
            eNTyp_Main = cChara_Main.AttachType
            '' ゴーラインチェック
            '' ゴーラインなしなら交渉なし
            If Not cGD.cFloor.CheckGoline(cChara_Main, eType, cIndexSub) Then
                ' An empty go-line or a non-character object means there is nothing to negotiate
                ' with.
                Return False
            End If
            '' キャラでないなら交渉なし
            If eType <> OBJECT_TYPE.CHARA Then Return False
            '' キャラがいる場合
            cChara_Sub = cGD.htChara(cIndexSub)
            '' 相手の勢力を保管
            eNTyp_Sub = cChara_Sub.AttachType
            '' 自キャラの状態チェック
            Select Case cChara_Main.DoStatus
                Case DO_STATUS_TYPE.BERSERK '' 狂走中、誰でも攻撃してしまう
                    If HandleAttack(cChara_Main, cChara_Sub) Then
                        DecideDoA(cIndexSub)
                    End If
                    ' Berserk counts as handled even when the swing missed.
                    s_result = True
                Case DO_STATUS_TYPE.CHARM '' 魅了中、味方を攻撃
                    If eNTyp_Main = eNTyp_Sub Then
                        If HandleAttack(cChara_Main, cChara_Sub) Then
                            DecideDoA(cIndexSub)
                        End If
                    End If
                Case Else
                    '' 相手が同グループでなければ
                    If eNTyp_Main <> eNTyp_Sub And eNTyp_Sub <> ATTACH_TYPE.ETC Then
                        '' 方向キー攻撃が無効なら攻撃しない
                        If cIndexMain = CHARA_INDEX.PLAYER And Not My.Settings.DirKeyAttack Then Exit Select
                        ' With DirKeyAttack off, the Exit Select above leaves s_result False, so
                        ' the player's bump does nothing. DecideDoA runs only when HandleAttack
                        ' reports a hit.
                        If HandleAttack(cChara_Main, cChara_Sub) Then
                            DecideDoA(cIndexSub)
                        End If
                        ' A missed or sealed attack still counts as handled.
                        s_result = True
                    ElseIf cIndexMain = CHARA_INDEX.PLAYER Then
                        '' 移動が可能ならば、キャラを入れ替える
                        If cGD.cFloor.ChengeChara(cChara_Main, cChara_Sub) Then
                            '' メッセージ表示
                            RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.CHANGE_CHARA), cChara_Sub.Name))
                            s_result = True
                        End If
                    End If
            End Select
            Return s_result

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

    End Function
    '' キャラが向いている方向に火をつける
    '' c_index    : キャラインデックス
    Public Function HandleKindling(ByVal c_index As Byte) As Boolean

        ' Sets fire to the tile in front when a FIRE_STICK is held in the right hand, using OnFire
        ' with strength 0. Without one only NOT_HAVE_FIRE is shown and False returned.
        Dim x, y As Integer
        Dim n_item As clsItem
        Dim bHasTorch, result As Boolean

        '' 初期化
        result = False
        Try
            '' 明示参照
            With CType(cGD.htChara(c_index), clsChara)
                '' 発火物を持っているか
                bHasTorch = False
                For Each n_item In .arItem
                    ' Only a FIRE_STICK equipped in the right hand counts; one carried elsewhere
                    ' in the inventory does not.
                    If n_item.EquipPart = EQUIP_PART.RIGHT_HAND And n_item.Model = ITEM_MODEL.FIRE_STICK Then
                        bHasTorch = True
                        Exit For
                    End If
                Next
                '' 発火物持ってなかったらあきらめる
                If Not bHasTorch Then
                    RegisterMsg(MSG_(MSG_NO.NOT_HAVE_FIRE))
                    GoTo HandleKindleOut
                End If
                '' キャラ位置取得
                .GetLocation(y, x)
                '' 対象位置決定
                y = y + sDirection(.Dir).iY
                x = x + sDirection(.Dir).iX
                '' 放火する
                cGD.cFloor.OnFire(y, x, 0)
                '' 攻撃アニメーション　一応
                AnimationAttack(c_index, .Dir)
                result = True
            End With

        Catch ex As Exception
            '' 戻り値設定
            Return False
        End Try

HandleKindleOut:

        Return result

    End Function

End Module
