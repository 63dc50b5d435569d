''' <summary>
''' Carries out what a character does with an item. UseItem dispatches on act.UseType to equipping,
''' eating, breaking, spraying, refilling, grilling, applying one item to another, naming, dropping
''' and throwing, and Shoot fires an equipped arrow. Everything that flies goes through ThrowItem,
''' or through HomingItem, which splits the path into two straight ThrowItem legs; where it stops,
''' CrackBall, EffectItem or HitItem decide the outcome. State is shared through cGD: characters in
''' htChara, the map in cFloor and per-model knowledge in htConceptItem, which DefineUnknown and
''' NamedUnknown update for every copy at once.
''' </summary>
Module mdlItemEffect
    ''' <summary>
    ''' Always reads the character stored under player_index, and act.ItemIndex must be a valid
    ''' index into its arItem. Two flags steer the tail. success means one unit was used up, so
    ''' Number drops by one and the entry is removed at zero. drop means the item handling finished,
    ''' so equipment effects are recalculated and the status panels redrawn. Handled branches set
    ''' act.Command to WAIT. The return value is drop, except for the refused throw, which returns
    ''' Nothing, read as False.
    ''' </summary>
    Function UseItem(ByRef act As ActionOrder) As Boolean

        Dim success As Boolean = False
        Dim drop As Boolean = False
        Dim cPlayer As clsChara
        Dim cItem As clsItem
        Dim y As Int32, x As Int32

        '位置取得
        cPlayer = cGD.htChara(player_index)
        ' cItem stays the inventory entry itself. Branches that consume or hand off a single unit
        ' work on a fresh copy instead, so the stack's Number is only changed in the success tail
        ' below.
        cItem = cPlayer.arItem(act.ItemIndex)
        ' GetLocation fills y and x. They serve as the start square for sprays and throws, and as
        ' the place checked for nearby fire or water.
        cPlayer.GetLocation(y, x)

        ' A UseType with no matching Case leaves both flags False and act.Command unchanged, so
        ' nothing is consumed or redrawn.
        Select Case act.UseType
            Case clsConst.USE_TYPE.WEAR
                ' WEAR toggles equipment. EquipItem returns False for types that have no slot, and
                ' then the tail does not refresh stats. success stays False, so nothing is
                ' consumed.
                drop = EquipItem(act.ItemIndex)
                act.Command = clsConst.ACTION_TYPE.WAIT

            Case clsConst.USE_TYPE.USE_TO
                '手に持ったアイテムを使用する
                Dim u_item As New clsItem(cItem.Model)
                Dim t_item As clsItem
                cItem.CopyTo(u_item)
                u_item.Number = 1
                ' Item2Index selects the target inventory entry, which UseTo may upgrade, strip,
                ' duplicate or replace in place.
                t_item = cPlayer.arItem(act.Item2Index)
                RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.USE_TO), cPlayer.Name, u_item.DisplayName, t_item.DisplayName))
                If UseTo(u_item, t_item) Then
                    success = True
                End If
                u_item = Nothing

                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT

            Case clsConst.USE_TYPE.CRACK
                'アイテムを割る
                Dim u_item As New clsItem(cItem.Model)
                cItem.CopyTo(u_item)
                u_item.Number = 1
                success = True
                EffectItem(cPlayer, u_item)

                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT

            Case clsConst.USE_TYPE.EAT
                ' Only FOOD and DRUG items can be eaten. Any other type passes through without a
                ' message or consumption, though drop is still set below.
                If cItem.Type = clsConst.ITEM_TYPE.FOOD Or cItem.Type = clsConst.ITEM_TYPE.DRUG Then
                    '食事する
                    Dim u_item As New clsItem(cItem.Model)
                    Dim effect As Boolean
                    cItem.CopyTo(u_item)
                    u_item.Number = 1
                    success = True
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.EAT), cPlayer.Name, u_item.DisplayName))

                    'アイテムの識別をする
                    DefineUnknown(u_item.Model, True)

                    '効果
                    effect = EffectItem(cPlayer, u_item)
                    ' Stamina is restored unless EffectItem reported an effect and DecideDoA then
                    ' also returned True. A FOOD with no listed effect therefore always restores
                    ' Param1 stamina through EffectChara. A DRUG in the same situation gets the
                    ' fixed DRINK_STAMINA added directly instead.
                    If Not (effect AndAlso DecideDoA(cPlayer.Index)) Then
                        If u_item.Type = clsConst.ITEM_TYPE.FOOD Then
                            'スタミナ回復
                            EffectChara(cPlayer, clsConst.EFFECT_TYPE.RECOVER_STAMINA, u_item.Param1)
                            PlaySE(SE_TYPE.EAT)
                        Else
                            'マズい飲み物(仮想アイテム）
                            '水の増加効果アリ（仮想アイテム）
                            cPlayer.Stamina += clsConst.DRINK_STAMINA
                        End If
                    End If
                    u_item = Nothing
                End If

                ' Eating ends the item handling whether or not the item was edible.
                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT

            Case clsConst.USE_TYPE.GRILL
                ' Grilling needs the RAW_MEAT model and fire near (y, x). A CheckNearyFire result
                ' of DIRECTION.C is treated as no fire found.
                If cItem.Model = clsConst.ITEM_MODEL.RAW_MEAT Then
                    'フライパン
                    If cGD.cFloor.CheckNearyFire(y, x) = clsConst.DIRECTION.C Then
                        RegisterMsg(MSG_(clsConst.MSG_NO.NO_FIRE))   '焚じがないといけない
                    Else
                        Dim bFound As Boolean = False
                        Dim iPan As clsItem
                        Dim u_item As clsItem
                        ' Only the first GRILL_MEAT stack in mdlGame.cPlayer's inventory is
                        ' considered. When that stack is already at NumberMax the raw meat is not
                        ' used (success stays False), and no second stack is started because
                        ' bFound is still set.
                        For Each iPan In mdlGame.cPlayer.arItem
                            If iPan.Model = clsConst.ITEM_MODEL.GRILL_MEAT Then
                                'フライパン　発見
                                If iPan.Number < iPan.NumberMax Then
                                    'まだ入る
                                    iPan.Number += 1 '1個追加される
                                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.GRILL), cPlayer.Name, cItem.DisplayName))
                                    success = True
                                    PlaySE(SE_TYPE.GRILL)
                                Else
                                    '収まりきらない
                                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.WEIGHT_OVER), iPan.DisplayName))
                                End If
                                bFound = True
                                Exit For
                            End If
                        Next
                        If Not bFound Then '所有していない
                            '持ち物に追加する
                            u_item = New clsItem(clsConst.ITEM_MODEL.GRILL_MEAT)
                            GetItemProp(u_item)
                            mdlGame.cPlayer.arItem.Add(u_item)
                            RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.GRILL), cPlayer.Name, cItem.DisplayName))
                            success = True
                            PlaySE(SE_TYPE.GRILL)
                        End If
                    End If
                End If

                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case clsConst.USE_TYPE.JET
                'スプレー
                If cItem.Type = clsConst.ITEM_TYPE.SPRAY Then
                    Dim u_item As clsItem
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.SPRAY), cPlayer.Name, cItem.DisplayName))
                    ' Param1 holds the model number of the contents, since the projectile is built
                    ' as New clsItem(cItem.Param1). A value of 0 or less, or UseCount already
                    ' equal to Count, means nothing is left.
                    If cItem.Param1 <= 0 Or cItem.UseCount = cItem.Count Then
                        '中身は空
                        RegisterMsg(MSG_(clsConst.MSG_NO.NO_EFFECT))
                    Else
                        '中身の作成
                        u_item = New clsItem(cItem.Param1)
                        GetItemProp(u_item)
                        '使用数を増やす
                        cItem.UseCount += 1
                        'すべて使い切った場合スプレー缶
                        If cItem.UseCount = cItem.Count Then
                            Dim u_cnt As Byte = cItem.Count
                            cItem.Model = clsConst.ITEM_MODEL.SPR_EMPTY
                            GetItemProp(cItem)
                            cItem.Count = u_cnt
                            cItem.UseCount = u_cnt
                        End If
                        PlaySE(SE_TYPE.JET)
                        ' The contents leave from the user's square in the facing direction with
                        ' strength 0, and drop True lets them land normally.
                        ThrowItem(u_item, y, x, cPlayer.Dir, 0, True)
                        u_item = Nothing
                    End If
                End If

                ' drop is set even when the can was empty or the item was not a SPRAY.
                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case clsConst.USE_TYPE.SUPPLY
                ' Only an empty spray can be refilled, and only when CheckNearyMap finds a Water
                ' tile around (y, x). DIRECTION.C is again the not-found answer.
                If cItem.Model = clsConst.ITEM_MODEL.SPR_EMPTY Then
                    '水タンク
                    If cGD.cFloor.CheckNearyMap(y, x, clsMakeMaze.MAP_TIP.Water) = clsConst.DIRECTION.C Then
                        '水辺にいない場合
                        RegisterMsg(MSG_(clsConst.MSG_NO.NO_WATER))
                    Else
                        Dim u_cnt As Byte
                        '水辺にいる場合
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.SUPPLY_WATER), cPlayer.Name, cItem.DisplayName))
                        '水をくむ
                        u_cnt = cItem.Count
                        cItem.Model = clsConst.ITEM_MODEL.SPR_WATER
                        GetItemProp(cItem)
                        cItem.Count = u_cnt
                        PlaySE(SE_TYPE.WATER)
                    End If
                End If

                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case clsConst.USE_TYPE.THROW_ITEM
                'アイテムを投げる
                'このメソッドにてそのまま再利用するが、すでに装備されているものを投げた場合、装備を外して
                'コピーを作る
                If cItem.EquipPart <> clsConst.EQUIP_PART.NONE AndAlso (cItem.Type <> clsConst.ITEM_TYPE.ARROW _
                    And cItem.Type <> clsConst.ITEM_TYPE.THROW_WEAPON) Then
                    'すでに装備されている場合は投げられない
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CANT_THROW_EQUIP), cItem.DisplayName))
                    act.Command = clsConst.ACTION_TYPE.WAIT
                    ' Returning Nothing from a Boolean function yields False. It also skips the
                    ' success and drop handling below, so nothing is consumed or redrawn.
                    Return Nothing
                Else
                    ' The thrown object is a one-unit, unequipped copy, and the carried stack
                    ' loses one through success. An equipped stack stays equipped until it reaches
                    ' zero and is removed.
                    Dim u_item AS clsItem = New clsItem(cItem.Model)
                    'コピー
                    cItem.CopyTo(u_item)
                    u_item.EquipPart = clsConst.EQUIP_PART.NONE
                    u_item.Number = 1
                    success = True
                    '表記の更新
                    DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.EQUIP)
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.THROW_ITEM), cPlayer.Name, u_item.DisplayName))
                    PlaySE(SE_TYPE.THROW_ITEM)
                    ' Throw strength comes from the thrower's current equipment strength, and drop
                    ' True lets the item land or break where it stops.
                    ThrowItem(u_item, y, x, cPlayer.Dir, cPlayer.sEquipEffect.iStrength, True)
                    u_item = Nothing
                End If

                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case clsConst.USE_TYPE.NAME
                ' NAME asks for a name in frmNamed. The label is only applied when the dialog
                ' returns OK and IsValid is True.
                frmNamed.lInst.Text = cCommon.FormatString(MSG_(clsConst.MSG_NO.INST_NAMED), cItem.DisplayName)
                If frmNamed.ShowDialog = Windows.Forms.DialogResult.OK AndAlso frmNamed.IsValid Then
                    Dim sName As String
                    ' The entered text gets the item type's label appended in parentheses: an
                    ' input abc on a type labelled X becomes abc(X). NamedUnknown ignores it if
                    ' the model is already identified.
                    sName = frmNamed.NewText + "(" + ITEM_TYPE_(cItem.Type) + ")"
                    NamedUnknown(cItem.Model, sName)
                End If
                drop = True
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case clsConst.USE_TYPE.DROP
                ' Dropping is the one branch where drop is set only on success, so a refused or
                ' failed drop leaves stats untouched. The entry is removed directly rather than
                ' through success, so the whole stack goes to the floor.
                If cItem.EquipPart <> clsConst.EQUIP_PART.NONE Then
                    '装備されているものは置けない
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CANT_DROP_EQUIP), cItem.DisplayName))
                Else
                    If cGD.cFloor.PutItem(cItem, y, x, False) Then
                        '持ち物から削除
                        cPlayer.arItem.RemoveAt(act.ItemIndex)
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.PUT_ITEM), cItem.DisplayName))
                        PlaySE(SE_TYPE.PUT)
                        drop = True
                    Else
                        '置けない場合
                        RegisterMsg(MSG_(clsConst.MSG_NO.CANT_DROP_ITEM))
                    End If
                End If
                act.Command = clsConst.ACTION_TYPE.WAIT
            Case Else

        End Select

        ' The decrement runs after the Select so a branch can still read the full stack. When
        ' Number reaches 0, the entry at act.ItemIndex is removed, which shifts later indexes
        ' down.
        If success Then
            '成功した場合アイテムを削除する
            cItem.Number -= 1
            If cItem.Number <= 0 Then
                cPlayer.arItem.RemoveAt(act.ItemIndex)
            End If
        End If
        ' UpdateEquipEffect must run before the panels are drawn so STR, ATT, DEF and EQUIP show
        ' recalculated values. The redraw is limited to the character at player_index.
        If drop Then
            cPlayer.UpdateEquipEffect()
            If cPlayer.Index = player_index Then
                '表記の更新
                DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.STR)
                DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.ATT)
                DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.DEF)
                DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.STATUS)
                DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.EQUIP)
            End If
        End If
        Return drop
    End Function

    '===========================================================================
    ' 機能      : 射撃行う
    ' 返り値     : なし
    ' 機能説明    : 弓＋矢の場合、それを射撃する
    ' 備考      : 
    '===========================================================================
    Function Shoot(ByVal c_index As Byte) As Boolean
        ' Returns True once an arrow has been fired, or the result of UseItem for the
        ' thrown-weapon hand-off. Returns False when bow or arrow is missing or an exception
        ' occurs.
        Dim success As Boolean = False
        Try
            Dim cChara As clsChara
            Dim ibow As Int32 = -1
            Dim iarrow As Int32 = -1
            Dim iy As Int32, ix As Int32
            Dim cItemBow As clsItem
            Dim cItemArrow As clsItem
            cChara = cGD.htChara(c_index)
            ' The scan records the index of the last equipped bow and of the last equipped arrow.
            ' An equipped throwing weapon in the arrow slot ends the scan at once and is thrown
            ' through UseItem's THROW_ITEM branch instead, so no bow is needed for it.
            For Each cItemTemp As clsItem In cChara.arItem
                If cItemTemp.EquipPart = clsConst.EQUIP_PART.BOW And cItemTemp.Type = clsConst.ITEM_TYPE.BOW Then
                    ibow = cChara.arItem.IndexOf(cItemTemp)
                ElseIf cItemTemp.EquipPart = clsConst.EQUIP_PART.ARROW And cItemTemp.Type = clsConst.ITEM_TYPE.ARROW Then
                    iarrow = cChara.arItem.IndexOf(cItemTemp)
                ElseIf cItemTemp.EquipPart = clsConst.EQUIP_PART.ARROW And cItemTemp.Type = clsConst.ITEM_TYPE.THROW_WEAPON Then
                    ' act is built locally with only Command, UseType and ItemIndex set. UseItem
                    ' reads the inventory of the character at player_index, not of c_index.
                    Dim act As ActionOrder
                    act.Command = clsConst.ACTION_TYPE.USE_ITEM
                    act.UseType = clsConst.USE_TYPE.THROW_ITEM
                    act.ItemIndex = cChara.arItem.IndexOf(cItemTemp)
                    Return UseItem(act)
                End If
            Next
            ' The bow is checked before the arrow, so a character lacking both only sees the
            ' no-bow message.
            If ibow < 0 Then
                RegisterMsg(MSG_(clsConst.MSG_NO.NO_BOW))
                Return success
            End If
            If iarrow < 0 Then
                RegisterMsg(MSG_(clsConst.MSG_NO.NO_ARROW))
                Return success
            End If
            cChara.GetLocation(iy, ix)
            cItemBow = cChara.arItem(ibow)
            cItemArrow = cChara.arItem(iarrow)
            Dim u_arrow As clsItem
            ' A wooden arrow shot while CheckNearyFire reports fire near the shooter becomes a
            ' fresh NFM_FIRE_ARROW with default properties, and that path does not add the bow's
            ' Side. A normal arrow is a copy with the bow's Side added.
            If cItemArrow.Model = clsConst.ITEM_MODEL.WOOD_ARROW And cGD.cFloor.CheckNearyFire(iy, ix) <> clsConst.DIRECTION.C Then
                'ペットボトルロケット
                u_arrow = New clsItem(clsConst.ITEM_MODEL.NFM_FIRE_ARROW)
                GetItemProp(u_arrow)
            Else
                u_arrow = New clsItem(cItemArrow.Model)
                cItemArrow.CopyTo(u_arrow)
                u_arrow.Side += cItemBow.Side
            End If
            ' Both paths add the bow's Range and clear the equip slot, so one unequipped arrow
            ' flies. Example: arrow Range 4 with bow Range 3 gives a flight of up to 7 squares.
            u_arrow.Range += cItemBow.Range
            u_arrow.Number = 1
            u_arrow.EquipPart = clsConst.EQUIP_PART.NONE
            Dim u_str As Int32
            ' Shot strength is equipment strength plus the bow's Att, e.g. 8 + 3 = 11. It is
            ' passed on to ThrowItem and from there to HitItem.
            u_str = cChara.sEquipEffect.iStrength + cItemBow.Att
            PlaySE(SE_TYPE.SHOOT)
            ' The homing path is taken when the shooter's head effect is HT_SIDEWINDER or the bow
            ' itself is BOW_HOMING.
            If cChara.sEquipEffect.iHtEff = clsConst.ITEM_MODEL.HT_SIDEWINDER Or cItemBow.Model = clsConst.ITEM_MODEL.BOW_HOMING Then
                'ロックオンの場合ホーミングする
                HomingItem(u_arrow, cChara, u_str)
            Else
                ThrowItem(u_arrow, iy, ix, cChara.Dir, u_str, True)
            End If
            '使用数を減らす
            cItemArrow.Number -= 1
            ' One arrow is taken from the equipped stack after the shot. When the stack is emptied
            ' it is removed.
            If cItemArrow.Number <= 0 Then
                '削除
                cChara.arItem.RemoveAt(iarrow)
                ' UpdatePlayerFigure builds the figure from cGD.cGameResult and the current
                ' inventory, so it must run after RemoveAt to reflect the emptied arrow slot.
                UpdatePlayerFigure(CType(cGD.cGameResult.PlayerSex, Byte), CType(cGD.cGameResult.PlayerHair, Byte), CType(cGD.cGameResult.PlayerCos, Byte), cChara.arItem, cGD.ctPetFigure)
            End If
            u_arrow = Nothing
            DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.EQUIP)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '===========================================================================
    ' 機能      : ホーミング
    ' 返り値     : なし
    ' 機能説明    : 半径2以内に敵がいたら、ホーミングする
    ' 備考      : 
    '===========================================================================
    Sub HomingItem(ByVal item As clsItem, ByVal chara As clsChara, ByVal str As Int32)
        ' arlist collects the character indexes ScoutChara finds within item.Range of the shooter.
        ' It is released in Finally whatever happens.
        Dim arlist As ArrayList = New ArrayList
        Try
            Dim t_index As Byte
            Dim y As Int32, x As Int32
            Dim t_y As Int32, t_x As Int32  'ターゲットの位置
            Dim i_y As Int32 '目標地点y
            Dim i_x As Int32 '目標地点x
            Dim target As clsChara
            Dim dir As clsConst.DIRECTION
            Dim dir_current As clsConst.DIRECTION
            Dim length As Int32 '現在の距離
            Dim length_a As Int32
            chara.GetLocation(y, x)
            ' The shooter's Dir is kept so the no-target fallback flies straight ahead as a plain
            ' throw.
            dir_current = chara.Dir
            '効力範囲内のキャラを検出する
            ScoutChara(chara, item.Range, arlist)
            t_index = 0
            target = Nothing
            ' The first listed character whose AttachType is neither the shooter's nor ETC becomes
            ' the target, so the order of arlist decides among several. Index 0 serves as the
            ' nothing-found value.
            For Each c_index As Byte In arlist
                '相手の設定
                target = cGD.htChara(c_index)
                '自身と違う場合かつ誰も属していない場合
                If target.AttachType <> chara.AttachType And target.AttachType <> clsConst.ATTACH_TYPE.ETC Then
                    t_index = target.Index
                    Exit For
                End If
            Next
            If t_index = 0 Then
                '誰もいない場合　標準処理へ
                ThrowItem(item, y, x, dir_current, str, True)
                Exit Sub
            End If
            '初期アイテムの移動地点
            '方向の導出
            target.GetLocation(t_y, t_x)
            ' dir is the eight-way sign of the offset to the target: a target two rows down and
            ' one column right gives SE. A target on the same row gives W or E, and the same
            ' square falls to E.
            If t_y < y Then
                If t_x < x Then
                    dir = clsConst.DIRECTION.NW
                ElseIf t_x > x Then
                    dir = clsConst.DIRECTION.NE
                Else
                    dir = clsConst.DIRECTION.N
                End If
            ElseIf t_y > y Then
                If t_x < x Then
                    dir = clsConst.DIRECTION.SW
                ElseIf t_x > x Then
                    dir = clsConst.DIRECTION.SE
                Else
                    dir = clsConst.DIRECTION.S
                End If
            Else
                If t_x < x Then
                    dir = clsConst.DIRECTION.W
                Else
                    dir = clsConst.DIRECTION.E
                End If
            End If
            'まず目標地点の導出を行う
            i_y = y
            i_x = x
            dir_current = clsConst.DIRECTION.C
            Do
                Dim temp_y As Int32
                Dim temp_x As Int32
                temp_y = t_y - i_y
                temp_x = t_x - i_x
                ' Each step along a diagonal dir shrinks both offsets by one, so one of them
                ' reaches zero within the smaller offset and the loop ends. A straight dir is
                ' already aligned on the first check.
                If temp_y = 0 Or temp_x = 0 Or Math.Abs(temp_y) = Math.Abs(temp_x) Then
                    If temp_y = 0 And temp_x = 0 Then
                        Exit Do
                    End If
                    '方向の導出
                    If t_y < i_y Then
                        If t_x < i_x Then
                            dir_current = clsConst.DIRECTION.NW
                        ElseIf t_x > i_x Then
                            dir_current = clsConst.DIRECTION.NE
                        Else
                            dir_current = clsConst.DIRECTION.N
                        End If
                    ElseIf t_y > i_y Then
                        If t_x < i_x Then
                            dir_current = clsConst.DIRECTION.SW
                        ElseIf t_x > i_x Then
                            dir_current = clsConst.DIRECTION.SE
                        Else
                            dir_current = clsConst.DIRECTION.S
                        End If
                    Else
                        If t_x < i_x Then
                            dir_current = clsConst.DIRECTION.W
                        Else
                            dir_current = clsConst.DIRECTION.E
                        End If
                    End If
                    Exit Do
                End If
                i_y += sDirection(dir).iY
                i_x += sDirection(dir).iX
            Loop
            '距離の導出
            length = Math.Abs(i_y - y)
            If length <= 0 Then length = Math.Abs(i_x - x)
            length_a = Math.Abs(t_y - i_y)
            If length_a <= 0 Then length_a = Math.Abs(t_x - i_x)

            'つぎに現在位置と目標位置の差分と距離を算出する
            item.Range = length
            If Not ThrowItem(item, y, x, dir, str, False) Then
                If length_a > 0 Then
                    item.Range = length_a
                    ThrowItem(item, i_y, i_x, dir_current, str, True)
                End If
            End If
        Catch ex As Exception
        Finally
            arlist = Nothing
        End Try
    End Sub

    '===========================================================================
    ' 機能      : アイテムを投げ与える
    ' 返り値     : なし
    ' 機能説明    : 指定方向に指定距離アイテムを投げる
    ' 備考      : アイテムを投げるプライドは無い
    '          : 分身に当たると分身がきえるのは所謂お約束（だからといってアイテムに沿えるわけじゃない
    '           =必ずドロップすること
    '          : 炎の中に呪文書を置くことができない（戦闘中は・・）
    '          : 炎がアイテムを焼く処理
    '===========================================================================
    Function ThrowItem(ByVal item As clsItem, ByVal y As Int32, ByVal x As Int32, ByVal dir As clsConst.DIRECTION, Optional ByVal str As Int32 = 0, Optional ByVal drop As Boolean = True) As Boolean
        ' CheckThrowline fills result and burst when it reports a stop, and after the loop they
        ' decide which landing path runs. burst is also used as the index of the character struck
        ' and, with drop False, compared with 1.
        Dim result As clsConst.OBJECT_TYPE
        ' iResult is returned as Boolean, so -1 reads as True and 0 as False. It becomes -1 when a
        ' character is struck or the landing step finishes. It stays 0 when landing is skipped or
        ' an exception occurs.
        Dim iResult As Int32 = 0
        Dim i1 As Int32
        Dim ix As Int32, iy As Int32
        Dim target As clsChara
        Dim burst As Byte
        Try
            iy = y
            ix = x
            ' The loop moves one square per step for at most item.Range steps. When nothing stops
            ' it, VB leaves i1 at Range + 1, e.g. 6 for a range of 5. On an early stop, i1 is the
            ' step where the flight stopped, before the coordinates advanced for that step.
            For i1 = 1 To item.Range
                'Throw Lineのチェックを行う
                If cGD.cFloor.CheckThrowline(iy, ix, dir, result, burst) Then
                    '何かに当たった場合
                    If result = clsConst.OBJECT_TYPE.FIRE Then
                        'ファイヤーの場合
                        Select Case item.Model
                            Case clsConst.ITEM_MODEL.NFM_FIRE_BALL, clsConst.ITEM_MODEL.NFM_EXTINCTION, clsConst.ITEM_MODEL.NFM_FIRE_LINE '導火線、トングッ、松明は焼かれない
                            Case clsConst.ITEM_MODEL.NFM_WATER, clsConst.ITEM_MODEL.NFM_BIND_MOVE, clsConst.ITEM_MODEL.NFM_BIND_ATTACK, clsConst.ITEM_MODEL.NFM_LOSE_DEF, _
                                 clsConst.ITEM_MODEL.NFM_CONFUSION, clsConst.ITEM_MODEL.NFM_THUNDER, clsConst.ITEM_MODEL.NFM_VACUUM 'それ以外はやかれる
                                Exit For
                            Case Else
                                Exit For
                        End Select
                    Else
                        Exit For
                    End If
                End If
                '座標の更新
                iy += sDirection(dir).iY
                ix += sDirection(dir).iX
                '消火器チェック
                If item.Model = clsConst.ITEM_MODEL.NFM_EXTINCTION Then
                    cGD.cFloor.OffFire(iy, ix)
                End If
                '松明チェック
                If item.Model = clsConst.ITEM_MODEL.NFM_FIRE_LINE Then
                    cGD.cFloor.OnFire(iy, ix, item.Param1 + i1 * 2)
                End If
            Next
            ' On a character hit, the landing square is moved one step further along dir.
            If result = clsConst.OBJECT_TYPE.CHARA Then
                'キャラに当たった場合
                iResult = -1
                ' The animation runs from the thrower's start square for i1 + 1 steps, e.g. 4 when
                ' a character stopped the flight on step 3.
                AnimationThrow(item.TipNo, y, x, dir, i1 + 1)
                'キャラの場合はその直前に落ちる
                iy += sDirection(dir).iY
                ix += sDirection(dir).iX
                target = GetChara(burst)

                '特殊処理
                If target.DoStatus = clsConst.DO_STATUS_TYPE.SLEEP_NATURE Or target.DoStatus = clsConst.DO_STATUS_TYPE.SLEEP_SWITCH Then
                    target.SetDoStatus(clsConst.DO_STATUS_TYPE.NONE, 0)
                End If
                '火炎キャラに当たった場合
                If item.Model = clsConst.ITEM_MODEL.NFM_FIRE_LINE Then
                    ' A fire line also lights the landing square, using one step more than the
                    ' loop reached: Param1 4 stopped on step 3 gives 4 + 4 * 2 = 12.
                    cGD.cFloor.OnFire(iy, ix, item.Param1 + (i1 + 1) * 2)
                End If
                'アイテムキャッチの処理
                If target.Ability = clsConst.ABILITY_TYPE.CATCH_ITEM And item.Type <> clsConst.ITEM_TYPE.FORMLESS Then
                    'アイテムキャッチ
                    target.arItem.Add(item)
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.RECEIVE), target.Name, item.DisplayName))
                    GoTo end_process
                End If

                'キャラにぶつかった場合は半分の確率でもどってくる
                If item.Type = clsConst.ITEM_TYPE.FORMLESS Or Not cCommon.DiceEqual(6, 2, 2) Then
                    'キャラに当たってアイテムが戻ってきた
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.STRIKE_ITEM), target.Name))
                    ' The vacuum moves the target to the square in front of the thrower's start
                    ' position, which is y and x plus one dir step. If SetChara refuses, it only
                    ' reports no effect. Either way the item is not dropped.
                    If item.Model = clsConst.ITEM_MODEL.NFM_VACUUM Then '掃除機筒だった場合
                        Dim u_y As Int32
                        Dim u_x As Int32
                        u_y = y + sDirection(dir).iY
                        u_x = x + sDirection(dir).iX
                        If cGD.cFloor.SetChara(burst, u_y, u_x, target) = clsConst.SETCHARA_RESULT.OK Then
                            '押し出す 
                            PlaySE(SE_TYPE.VACUUM)
                            RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.VACUUM), target.Name))
                            GoTo end_process
                        Else
                            RegisterMsg(MSG_(clsConst.MSG_NO.NO_EFFECT))
                            GoTo end_process
                        End If
                    End If
                    ' EffectItem is tried first. Damage through HitItem with the thrower's
                    ' strength applies only when EffectItem returns False. DecideDoA follows
                    ' either one, with the target's index.
                    If EffectItem(target, item) Then
                        DecideDoA(target.Index)
                    ElseIf HitItem(target, item, str) Then
                        DecideDoA(target.Index)
                    End If
                    GoTo end_process
                End If
            ElseIf result = clsConst.OBJECT_TYPE.FIRE Then
                'ファイアの場合、一個先の位置に
                iy += sDirection(dir).iY
                ix += sDirection(dir).iX
                AnimationThrow(item.TipNo, y, x, dir, i1 + 1)
            Else
                '障害物　もしくは限界まで来た
                AnimationThrow(item.TipNo, y, x, dir, i1)
            End If
            ' With drop False (the first homing leg), landing is skipped unless the stop was
            ' result MAP with burst 1, so the item normally continues on the second leg.
            If Not drop Then
                '落下しない場合落とす
                '下の処理で矢に対しての処理は行われないので矢に対してのみここで処理する必要がある
                '矢は通常の処理にまかせること
                If result <> clsConst.OBJECT_TYPE.MAP Or burst <> 1 Then
                    GoTo end_process
                End If
            End If
            ' Landing depends on type. Balls break at the square. Formless water or fire clears
            ' fire or lights it with Entropy. Liquids shatter and vanish. Arrows are put on the
            ' floor. Everything else is put down and may trigger a trap.
            Select Case item.Type
                'ガラス玉
                Case clsConst.ITEM_TYPE.BALL
                    CrackBall(item, iy, ix)
                Case clsConst.ITEM_TYPE.FORMLESS
                    If item.Prop = clsConst.ATTPROP_TYPE.WATER Then
                        '消火器
                        cGD.cFloor.OffFire(iy, ix)
                    ElseIf item.Prop = clsConst.ATTPROP_TYPE.FIRE Then
                        '火炎薬品
                        cGD.cFloor.OnFire(iy, ix, item.Entropy)
                    End If
                Case clsConst.ITEM_TYPE.LIQUID
                    'その場で割れる
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.LQD_BREAK), item.DisplayName))
                    PlaySE(SE_TYPE.CRASH_GLASS)
                Case clsConst.ITEM_TYPE.ARROW
                    ' GetItemProp reloads the arrow model's properties, so Number is saved and
                    ' written back around the call.
                    Dim n_num As Byte = item.Number
                    GetItemProp(item)
                    item.Number = n_num
                    ' When PutItem fails, the arrow is reported lost and is not kept anywhere.
                    If cGD.cFloor.PutItem(item, iy, ix, True) Then
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.DROP_ITEM), item.DisplayName))
                        PlaySE(SE_TYPE.DROP)
                    Else
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.LOST_ITEM), item.DisplayName))
                    End If
                Case Else
                    'キャラの場合
                    If item.Master <> player_index Then
                        '持ち主のリセット
                        item.Master = 0
                    End If
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.DROP_ITEM), item.DisplayName))
                    If cGD.cFloor.PutItem(item, iy, ix, True) Then
                        'ワナをふむ
                        If Not StepTrap(iy, ix, True) Then
                            PlaySE(SE_TYPE.DROP)
                        End If
                    Else
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.LOST_ITEM), item.DisplayName))
                    End If
            End Select
            iResult = -1
end_process:
        Catch ex As Exception
        End Try
        Return iResult
    End Function

    '===========================================================================
    ' 機能      : アイテムの装備をする
    ' 返り値     : なし
    ' 機能説明    : 
    ' 備考      : 
    '===========================================================================
    Private Function EquipItem(ByVal item_index As Int32) AS Boolean
        ' Returns True when something was equipped or unequipped. Returns False for types without
        ' a slot or on an exception. The figure is redrawn on both success paths.
        Dim ret As Boolean = False
        Try
            Dim cChara As clsChara = cGD.htChara(player_index)
            Dim equip As clsConst.EQUIP_PART
            Dim cItem As clsItem
            cItem = cChara.arItem(item_index)
            equip = clsConst.EQUIP_PART.NONE
            ' Each type maps to one slot. One- and two-handed weapons go to RIGHT_HAND and shields
            ' to LEFT_HAND. Arrows and throwing weapons share the ARROW slot.
            Select Case cItem.Type
                Case clsConst.ITEM_TYPE.WEAPON,
                    clsConst.ITEM_TYPE.TH_WEAPON
                    equip = clsConst.EQUIP_PART.RIGHT_HAND
                Case clsConst.ITEM_TYPE.SHIELD
                    equip = clsConst.EQUIP_PART.LEFT_HAND
                Case clsConst.ITEM_TYPE.ARMOR
                    equip = clsConst.EQUIP_PART.BODY
                Case clsConst.ITEM_TYPE.THROW_WEAPON,
                    clsConst.ITEM_TYPE.ARROW
                    equip = clsConst.EQUIP_PART.ARROW
                Case clsConst.ITEM_TYPE.BOW
                    equip = clsConst.EQUIP_PART.BOW
                Case clsConst.ITEM_TYPE.ACCESSORY
                    equip = clsConst.EQUIP_PART.ACCESSORY
            End Select
            If equip = clsConst.EQUIP_PART.NONE Then Return False
            'すでに装備されているかどうか
            If cItem.EquipPart = equip Then
                '解除
                IgniteItem(cItem, False)
                cItem.EquipPart = clsConst.EQUIP_PART.NONE
                RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.UNEQUIP_ITEM), cItem.DisplayName))
                PlaySE(SE_TYPE.EQUIP_OFF)
                ret = True
            Else
                '両手武器を装備する際他の装備品をはずす
                Dim eitem As clsItem
                ' Before equipping, whatever occupies the same slot is removed, and put out if
                ' lit. A two-handed weapon also frees the left hand, and a left-hand item frees a
                ' two-handed weapon in the right, so the two never coexist.
                For Each eitem In cChara.arItem
                    If eitem.EquipPart = equip Then
                        IgniteItem(eitem, False)
                        eitem.EquipPart = clsConst.EQUIP_PART.NONE
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.UNEQUIP_ITEM), eitem.DisplayName))
                    ElseIf eitem.EquipPart = clsConst.EQUIP_PART.LEFT_HAND And cItem.Type = clsConst.ITEM_TYPE.TH_WEAPON Then
                        '両手武器インバースではずす
                        eitem.EquipPart = clsConst.EQUIP_PART.NONE
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.UNEQUIP_ITEM), eitem.DisplayName))
                    ElseIf eitem.EquipPart = clsConst.EQUIP_PART.RIGHT_HAND And eitem.Type = clsConst.ITEM_TYPE.TH_WEAPON And equip = clsConst.EQUIP_PART.LEFT_HAND Then
                        '両手武器インバースではずす
                        eitem.EquipPart = clsConst.EQUIP_PART.NONE
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.UNEQUIP_ITEM), eitem.DisplayName))
                    End If
                Next
                RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.EQUIP_ITEM), cItem.DisplayName))
                ' The slot is written only after the loop, so the loop never unequips the item
                ' being put on.
                cItem.EquipPart = equip
                PlaySE(SE_TYPE.EQUIP_ON)
                ret = True
            End If
            'フィギア更新
            UpdatePlayerFigure(CType(cGD.cGameResult.PlayerSex, Byte), CType(cGD.cGameResult.PlayerHair, Byte), CType(cGD.cGameResult.PlayerCos, Byte), cChara.arItem, cGD.ctPetFigure)
            Return ret
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the item has a defined effect, and False when no case matches or an
    ''' exception occurs. Balls break at chara's square. Formless items deal fire, thunder or water
    ''' damage with Param1. The rest are looked up by Model, and most forward Param1 to EffectChara.
    ''' </summary>
    Function EffectItem(ByRef chara As clsChara, ByVal item As clsItem) As Boolean
        Dim ret_true As Boolean = True
        Dim msg As String = ""
        Dim y As Int32, x As Int32
        Try
            If item.Type = clsConst.ITEM_TYPE.BALL Then
                chara.GetLocation(y, x)
                CrackBall(item, y, x)
            ElseIf item.Type = clsConst.ITEM_TYPE.FORMLESS AndAlso item.Prop = clsConst.ATTPROP_TYPE.FIRE Then
                'fire
                FireDamage(chara.Index, item.Param1)
            ElseIf item.Type = clsConst.ITEM_TYPE.FORMLESS AndAlso item.Prop = clsConst.ATTPROP_TYPE.THUNDER Then
                'thunder
                ThunderDamage(chara.Index, item.Param1)
            ElseIf item.Type = clsConst.ITEM_TYPE.FORMLESS AndAlso item.Prop = clsConst.ATTPROP_TYPE.WATER Then
                'water
                WaterDamage(chara.Index, item.Param1)
            Else
                'アイテムの種類
                Select Case item.Model
                    Case 53     '漆黒のプレート(目くらまし)
                        EffectChara(chara, clsConst.EFFECT_TYPE.DO_BLIND, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_QUICK    '点滴(死の針)
                        EffectChara(chara, clsConst.EFFECT_TYPE.TURN_QUICK, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_PALALYZE, clsConst.ITEM_MODEL.LQD_PARALYZE  '霧硝石(麻痺の霧)
                        EffectChara(chara, clsConst.EFFECT_TYPE.DO_PARALYZE, item.Param1)
                    Case clsConst.ITEM_MODEL.LQD_SLEEP '憂鬱の銀貨(スタンプ覚え)
                        EffectChara(chara, clsConst.EFFECT_TYPE.DO_SLEEP, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_LOSE_STR    '塵紙切れ(スリープダスト)
                        EffectChara(chara, clsConst.EFFECT_TYPE.LOSE_STR, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_LOSE_STAMINAMAX    '小麦袋(香ばし麦茶)
                        EffectChara(chara, clsConst.EFFECT_TYPE.LOSE_STAMINAMAX, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_LOSE_HPMAX    'ろし金(ダメージゲージ)
                        EffectChara(chara, clsConst.EFFECT_TYPE.LOSE_HPMAX, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_SLOW    '液体金属(スローム)
                        EffectChara(chara, clsConst.EFFECT_TYPE.TURN_SLOW, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_GAIN_HPMAX    '上物の土くれ(すまーとタイル)
                        EffectChara(chara, clsConst.EFFECT_TYPE.GAIN_HPMAX, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_GAIN_STAMINAMAX    '砂袋(フレッシュエアー)
                        EffectChara(chara, clsConst.EFFECT_TYPE.GAIN_STAMINAMAX, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_GAIN_STR    '焙煎鉄(ディフェンダー)
                        EffectChara(chara, clsConst.EFFECT_TYPE.GAIN_STR, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_FORGET    '目隠しのあいす(迷路生成)
                        ' For the player, this model wipes the explored map, rebuilds the floor
                        ' and map drawing, and re-marks only what is found from the player's
                        ' position. Any other character is confused instead.
                        If chara.Index = clsConst.CHARA_INDEX.PLAYER Then
                            cGD.cFloor.ClearFind()
                            InitFloorBase()
                            InitMapBase()
                            cGD.cFloor.UpdateFind(chara)
                            msg = MSG_(clsConst.MSG_NO.FORGET)
                            PlaySE(SE_TYPE.UNLUCKEY)
                        Else
                            EffectChara(chara, clsConst.EFFECT_TYPE.DO_CONFUSION, item.Param1)
                        End If
                    Case clsConst.ITEM_MODEL.MUSH_FORGET_G    '微妙な書(能力封鎖)
                        If chara.Index = clsConst.CHARA_INDEX.PLAYER Then
                            PlaySE(SE_TYPE.UNLUCKEY)
                        Else
                            EffectChara(chara, clsConst.EFFECT_TYPE.BIND_ABILITY, item.Param1)
                        End If
                    Case clsConst.ITEM_MODEL.MUSH_POISON, clsConst.ITEM_MODEL.LQD_POISON    '毒胞子(そのもの)
                        EffectChara(chara, clsConst.EFFECT_TYPE.HEALTH_POISON, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_RECOVER_HP    '赤いくだもの(お肉)
                        ' When the RECOVER_HP call returns False, maximum HP is raised instead: by
                        ' 1 here, by 2 for MUSH_RECOVER_HP_G.
                        If Not EffectChara(chara, clsConst.EFFECT_TYPE.RECOVER_HP, item.Param1) Then
                            EffectChara(chara, clsConst.EFFECT_TYPE.GAIN_HPMAX, 1)
                        End If
                    Case clsConst.ITEM_MODEL.MUSH_RECOVER_HP_G    '黄色いくだもの(ダメージセーブ)
                        If Not EffectChara(chara, clsConst.EFFECT_TYPE.RECOVER_HP, item.Param1) Then
                            EffectChara(chara, clsConst.EFFECT_TYPE.GAIN_HPMAX, 2)
                        End If
                    Case clsConst.ITEM_MODEL.MUSH_RECOVER_STR    'ヨーグルト(力ずく)-but
                        EffectChara(chara, clsConst.EFFECT_TYPE.RECOVER_STR, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_DBL_STR    'みりん(気合い)
                        EffectChara(chara, clsConst.EFFECT_TYPE.STR_DBL, item.Param1)
                    Case clsConst.ITEM_MODEL.MUSH_SEARCH    '透明なのに光るもの(宝探し)
                        ' Search mode is only turned on for the player. Other characters get
                        ' nothing, yet the function still returns True.
                        If chara.Index = clsConst.CHARA_INDEX.PLAYER Then
                            cGD.SearchMode = True
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.SEARCH), chara.Name)
                            PlaySE(SE_TYPE.LUCKEY)
                        End If
                    Case clsConst.ITEM_MODEL.MUSH_RESET    '固い魔法のプレート(はらへり戦士)
                        ' RESET is given a fixed 1 rather than Param1.
                        EffectChara(chara, clsConst.EFFECT_TYPE.RESET, 1)
                    Case clsConst.ITEM_MODEL.NFM_BIND_ATTACK    '爆弾仕掛けのクランク(アタックバインド)
                        EffectChara(chara, clsConst.EFFECT_TYPE.BIND_ATTACK, item.Param1)
                    Case clsConst.ITEM_MODEL.NFM_BIND_MOVE    'まきびし(ムーブバインド)
                        EffectChara(chara, clsConst.EFFECT_TYPE.BIND_MOVE, item.Param1)
                    Case clsConst.ITEM_MODEL.NFM_LOSE_DEF    '瞬間接着剤(防御無効)
                        LoseDefense(chara)
                    Case clsConst.ITEM_MODEL.NFM_CONFUSION    '土くれ(混乱魔方陣)
                        EffectChara(chara, clsConst.EFFECT_TYPE.DO_CONFUSION, item.Param1)
                    Case Else
                        ret_true = False
                End Select
            End If
            ' msg is set only on the MUSH_FORGET and MUSH_SEARCH player paths. Other cases leave
            ' it empty and queue nothing here.
            If msg.Length > 0 Then
                RegisterMsg(msg)
            End If
            Return ret_true
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies u_item to t_item and returns True when the target was changed; on False, UseItem
    ''' keeps the used unit. Most cases first identify u_item's model, so its kind becomes known
    ''' even when the target is unsuitable. t_item is changed in place, so edits reach the carried
    ''' inventory entry directly.
    ''' </summary>
    Function UseTo(ByRef u_item As clsItem, ByRef t_item As clsItem) As Boolean
        Dim ret_true As Boolean = True
        Dim msg As String = ""
        Try
            Select Case u_item.Model
                Case clsConst.ITEM_MODEL.LQD_DEFINE 'あやしい薬
                    DefineUnknown(u_item.Model, True)
                    ' The target's model is identified only while it is still unknown. A known
                    ' target leaves the used item unconsumed.
                    If t_item.Unknown Then
                        DefineUnknown(t_item.Model, True)
                        PlaySE(SE_TYPE.LUCKEY)
                    Else
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_GAIN_DEF 'ものの怪薬
                    DefineUnknown(u_item.Model, True)
                    If t_item.Type = clsConst.ITEM_TYPE.ARMOR Or t_item.Type = clsConst.ITEM_TYPE.SHIELD Then
                        ' Physical defense stacks. An Ext of 0, or a Prop already PHYSIC, accepts
                        ' another level: Ext 2 with PHYSIC becomes 3. An item with Ext above 0 and
                        ' another Prop is refused.
                        If t_item.Ext > 0 And t_item.Prop <> clsConst.DEFPROP_TYPE.PHYSIC Then
                            'すでに属性が付与されている
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NOT_GAIN_DEF), t_item.DisplayName)
                            PlaySE(SE_TYPE.UNLUCKEY)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.GAIN_DEF), t_item.DisplayName)
                            t_item.Prop = clsConst.DEFPROP_TYPE.PHYSIC
                            t_item.Ext += 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If

                Case clsConst.ITEM_MODEL.LQD_TWIN '異世界の欠片
                    DefineUnknown(u_item.Model, True)
                    Dim iitem As clsItem
                    Dim iy As Int32, ix As Int32
                    ' Any target type can be duplicated. The one-unit, unequipped copy is put on
                    ' the floor at cPlayer's position, not into the inventory, and the case fails
                    ' if PutItem refuses.
                    iitem = New clsItem(t_item.Model)
                    t_item.CopyTo(iitem)
                    iitem.EquipPart = clsConst.EQUIP_PART.NONE
                    iitem.Number = 1
                    cPlayer.GetLocation(iy, ix)
                    If cGD.cFloor.PutItem(iitem, iy, ix, True) Then
                        'アイテム生成
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.TWIN_ITEM), iitem.DisplayName)
                        PlaySE(SE_TYPE.LUCKEY)
                    Else
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                    iitem = Nothing
                Case clsConst.ITEM_MODEL.LQD_REMOVE '無頓着薬
                    DefineUnknown(u_item.Model, True)
                    ' Weapons lose Count. Armor and shields lose Prop, Ext and Count, which also
                    ' clears what LQD_GAIN_DEF or LQD_GAIN_DEFMGC added.
                    If t_item.Type = clsConst.ITEM_TYPE.WEAPON Or t_item.Type = clsConst.ITEM_TYPE.TH_WEAPON Then
                        'アイテムの能力低下
                        t_item.Count = 0
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.REMOVE_PROP), t_item.DisplayName)
                        PlaySE(SE_TYPE.ITEM_P_DOWN)
                    ElseIf t_item.Type = clsConst.ITEM_TYPE.ARMOR Or t_item.Type = clsConst.ITEM_TYPE.SHIELD Then
                        'アイテムの能力低下
                        t_item.Prop = 0
                        t_item.Ext = 0
                        t_item.Count = 0
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.REMOVE_EXT), t_item.DisplayName)
                        PlaySE(SE_TYPE.ITEM_P_DOWN)
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If

                Case clsConst.ITEM_MODEL.LQD_REPAIR 'リジェネレーター
                    DefineUnknown(u_item.Model, True)
                    ' Repair only works on weapons with Entropy 0 or less. A fresh item of the
                    ' same model supplies the default StrongMax, and Strong is filled to it:
                    ' Strong 12 of a reduced max 80, on a model whose default is 100, becomes 100
                    ' of 100.
                    If (t_item.Type = clsConst.ITEM_TYPE.WEAPON Or t_item.Type = clsConst.ITEM_TYPE.TH_WEAPON) And t_item.Entropy <= 0 Then
                        'アイテムの能力復活
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.REPAIR), t_item.DisplayName)
                        Dim a_item As clsItem = New clsItem(t_item.Model)
                        GetItemProp(a_item)
                        t_item.StrongMax = a_item.StrongMax
                        a_item = Nothing
                        t_item.Strong = t_item.StrongMax
                        PlaySE(SE_TYPE.ITEM_P_UP)
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_GAIN_ATT '転換薬
                    DefineUnknown(u_item.Model, True)
                    If t_item.Type = clsConst.ITEM_TYPE.WEAPON Or t_item.Type = clsConst.ITEM_TYPE.TH_WEAPON Then
                        ' Only weapons with Entropy 0 or less gain a level of Ext. Others are
                        ' refused with their own message.
                        If t_item.Entropy > 0 Then
                            '使用中アイテムが変化してしまうため使えない
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NO_GAIN_ATT), t_item.DisplayName)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.GAIN_EXT), t_item.DisplayName)
                            t_item.Ext += 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_GAIN_DEFMGC '気化素
                    DefineUnknown(u_item.Model, True)
                    If t_item.Type = clsConst.ITEM_TYPE.ARMOR Or t_item.Type = clsConst.ITEM_TYPE.SHIELD Then
                        ' Magic defense follows the same stacking rule as LQD_GAIN_DEF, with MASIC
                        ' in place of PHYSIC.
                        If t_item.Ext > 0 And t_item.Prop <> clsConst.DEFPROP_TYPE.MASIC Then
                            'すでに属性が付与されている
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NOT_GAIN_DEFMGC), t_item.DisplayName)
                            PlaySE(SE_TYPE.UNLUCKEY)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.GAIN_DEFMGC), t_item.DisplayName)
                            t_item.Prop = clsConst.DEFPROP_TYPE.MASIC
                            t_item.Ext += 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_CHANGE '脱却酵素
                    DefineUnknown(u_item.Model, True)
                    Dim t_nam As String = t_item.DisplayName
                    ' The target is replaced by the model GetItemModelNo returns for the current
                    ' floor number, with that model's properties. Its old name is kept for the
                    ' message, it is unequipped, and the figure is redrawn. This case always
                    ' returns True.
                    t_item.Model = GetItemModelNo(cGD.cFloor.FloorNo)
                    GetItemProp(t_item)
                    t_item.EquipPart = clsConst.EQUIP_PART.NONE
                    PlaySE(SE_TYPE.EXTINCTION)
                    UpdatePlayerFigure(CType(cGD.cGameResult.PlayerSex, Byte), CType(cGD.cGameResult.PlayerHair, Byte), CType(cGD.cGameResult.PlayerCos, Byte), cPlayer.arItem, cGD.ctPetFigure)
                    msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.CHANGE), t_nam, t_item.DisplayName)
                Case clsConst.ITEM_MODEL.STONE_HONE '無限化素
                    'アイテムの知的データが参照されていないものは識別しない
                    If (t_item.Type = clsConst.ITEM_TYPE.WEAPON Or t_item.Type = clsConst.ITEM_TYPE.TH_WEAPON) And t_item.Strong < t_item.StrongMax And t_item.Entropy <= 0 Then
                        'アイテムの能力復活
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.HONE), t_item.DisplayName)
                        t_item.StrongMax -= 10
                        t_item.Strong = t_item.StrongMax
                        PlaySE(SE_TYPE.ITEM_P_UP)
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_POISON 'そのもの
                    '毒胞子
                    DefineUnknown(u_item.Model, True)
                    ' A wooden arrow stack becomes the matching arrow model, and its Number is
                    ' kept across GetItemProp. A SWORD-form weapon with no Prop takes the liquid's
                    ' property, Param1 and a UseCount of 1. The paralysis and sleep liquids below
                    ' follow the same pattern.
                    If t_item.Model = clsConst.ITEM_MODEL.WOOD_ARROW Then
                        'キュプキュプの場合
                        Dim orig_name As String = t_item.DisplayName
                        Dim i_num As Byte = t_item.Number
                        t_item.Model = clsConst.ITEM_MODEL.POISON_ARROW
                        GetItemProp(t_item)
                        t_item.Number = i_num
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.CHANGE), orig_name, t_item.Name)
                        PlaySE(SE_TYPE.ITEM_P_UP)
                        ret_true = True
                    ElseIf t_item.Type = clsConst.ITEM_TYPE.WEAPON And t_item.FormType = clsConst.FORM_TYPE.SWORD Then
                        '片刃の剣は破壊される
                        If t_item.Prop <> 0 Then
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NOT_APPLY), t_item.DisplayName)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.APPLY), t_item.DisplayName, u_item.DisplayName)
                            t_item.Prop = clsConst.ATTPROP_TYPE.POISON
                            t_item.Param1 = u_item.Param1
                            t_item.UseCount = 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                            ret_true = True
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_PARALYZE
                    '霧硝石
                    DefineUnknown(u_item.Model, True)
                    If t_item.Model = clsConst.ITEM_MODEL.WOOD_ARROW Then
                        'キュプキュプの場合
                        Dim orig_name As String = t_item.DisplayName
                        Dim i_num As Byte = t_item.Number
                        t_item.Model = clsConst.ITEM_MODEL.PARALYZE_ARROW
                        GetItemProp(t_item)
                        t_item.Number = i_num
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.CHANGE), orig_name, t_item.Name)
                        PlaySE(SE_TYPE.ITEM_P_UP)
                        ret_true = True
                    ElseIf t_item.Type = clsConst.ITEM_TYPE.WEAPON And t_item.FormType = clsConst.FORM_TYPE.SWORD Then
                        '片刃の剣は破壊される
                        If t_item.Prop <> 0 Then
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NOT_APPLY), t_item.DisplayName)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.APPLY), t_item.DisplayName, u_item.DisplayName)
                            t_item.Prop = clsConst.ATTPROP_TYPE.PARALYZE
                            t_item.Param1 = u_item.Param1
                            t_item.UseCount = 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                            ret_true = True
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_SLEEP
                    '憂鬱の銀貨
                    DefineUnknown(u_item.Model, True)
                    If t_item.Model = clsConst.ITEM_MODEL.WOOD_ARROW Then
                        'キュプキュプの場合
                        Dim orig_name As String = t_item.DisplayName
                        Dim i_num As Byte = t_item.Number
                        t_item.Model = clsConst.ITEM_MODEL.SLEEP_ARROW
                        GetItemProp(t_item)
                        t_item.Number = i_num
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.CHANGE), orig_name, t_item.Name)
                        PlaySE(SE_TYPE.ITEM_P_UP)
                        ret_true = True
                    ElseIf t_item.Type = clsConst.ITEM_TYPE.WEAPON And t_item.FormType = clsConst.FORM_TYPE.SWORD Then
                        '片刃の剣は破壊される
                        If t_item.Prop <> 0 Then
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NOT_APPLY), t_item.DisplayName)
                            ret_true = False
                        Else
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.APPLY), t_item.DisplayName, u_item.DisplayName)
                            t_item.Prop = clsConst.ATTPROP_TYPE.SLEEP
                            t_item.Param1 = u_item.Param1
                            t_item.UseCount = 1
                            PlaySE(SE_TYPE.ITEM_P_UP)
                            ret_true = True
                        End If
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_BATTERY '光る元素
                    DefineUnknown(u_item.Model, True)
                    If t_item.Type = clsConst.ITEM_TYPE.ACCESSORY Then
                        '元気いっぱい
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.SUPPLY_BATT), t_item.DisplayName)
                        ' An accessory's Strong is refilled to StrongMax, and its battery bar is
                        ' refreshed to match.
                        t_item.Strong = t_item.StrongMax
                        t_item.UpdateBattBar()
                        PlaySE(SE_TYPE.ITEM_P_UP)
                        ret_true = True
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case clsConst.ITEM_MODEL.LQD_ANTISEPSIS '団子
                    DefineUnknown(u_item.Model, True)
                    If t_item.Type = clsConst.ITEM_TYPE.WEAPON Or t_item.Type = clsConst.ITEM_TYPE.TH_WEAPON Or t_item.Type = clsConst.ITEM_TYPE.SHIELD Or t_item.Type = clsConst.ITEM_TYPE.ARMOR Then
                        '増やす
                        msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.ANTISEPSIS), t_item.DisplayName)
                        ' Count grows by cCommon.DiceSum(u_item.Side, u_item.Param1), so the gain
                        ' can differ between uses.
                        t_item.Count += cCommon.DiceSum(u_item.Side, u_item.Param1)
                        PlaySE(SE_TYPE.ITEM_P_UP)
                        ret_true = True
                    Else
                        'だめ
                        msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                        ret_true = False
                    End If
                Case Else
                    msg = MSG_(clsConst.MSG_NO.NO_EFFECT)
                    ret_true = False
            End Select
            ' On its success path, LQD_DEFINE leaves msg empty and relies on DefineUnknown's own
            ' message. Every other path queues one message here.
            If msg.Length > 0 Then
                RegisterMsg(msg)
            End If
            Return ret_true
        Catch ex As Exception
            Return False
        End Try
    End Function
    '===========================================================================
    ' 機能      : アイテムを割ります
    ' 返り値     : なし
    ' 機能説明    : 
    ' 備考      : gameResultに未実装。
    '===========================================================================
    Function CrackBall(ByRef item As clsItem, ByVal y As Int32, ByVal x As Int32) As Boolean
        ' ret_true reports whether the ball had an effect; the callers in this module do not read
        ' it. drop decides whether the ball itself ends up on the floor at (y, x). It is set for
        ' models that found nothing to act on and for unlisted models.
        Dim ret_true As Boolean = False
        Dim drop As Boolean = False
        Dim c_index As Byte
        Dim iy As Int32, ix As Int32
        Dim t_index As Byte
        Try
            drop = False
            'アイテムの種類の処理
            Select Case item.Model
                Case clsConst.ITEM_MODEL.BALL_SUMMON    'からっぽボール
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    ' The number of summoned enemies comes from cCommon.DiceSum(item.Side, 1).
                    ' Creation stops at the first CreateNPC result of 0. Each enemy is placed only
                    ' where GetNearlyPosition finds a square near (y, x).
                    For i As Int32 = 1 To cCommon.DiceSum(item.Side, 1)
                        c_index = CreateNPC(clsConst.ATTACH_TYPE.ENEMY, item.Param1)
                        If c_index <= 0 Then Exit For
                        ix = x '発生位置
                        iy = y
                        Dim cChara As clsChara
                        cChara = cGD.htChara(c_index)
                        If cGD.cFloor.GetNearlyPosition(iy, ix) Then
                            cGD.cFloor.SetChara(c_index, iy, ix, cChara)
                        End If
                    Next
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_CAPTURE    'タイプSカプセル
                    drop = True 'falseの場合は生き物ではないのでその場に落とす必要あり
                    ' Capture works only on a character exactly on (y, x) whose index lies in the
                    ' enemy range. The enemy is deleted, and a BALL_CAPTURED holding its model in
                    ' Param1 and its name in String1 is put down. drop stays True, so the thrown
                    ' ball is put down instead, when no such enemy exists or that placement fails.
                    If cGD.cFloor.GetCharaIndex(y, x, t_index) Then
                        If t_index >= clsConst.CHARA_INDEX.ENEMY_START And t_index <= clsConst.CHARA_INDEX.ENEMY_END Then
                            '捕らえた相手をボールに詰め込む
                            Dim cChara As clsChara
                            Dim cBall As clsItem
                            Dim msg As String
                            cChara = cGD.htChara(t_index)
                            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.CAPTURED), cChara.Name)
                            cBall = New clsItem(clsConst.ITEM_MODEL.BALL_CAPTURED)
                            GetItemProp(cBall)
                            cBall.Param1 = cChara.Model
                            cBall.String1 = cChara.Name
                            DeleteNPC(t_index)
                            If cGD.cFloor.PutItem(cBall, y, x, True) Then
                                DefineUnknown(item.Model, True)
                                PlaySE(SE_TYPE.CRACK)
                                RegisterMsg(msg)
                                drop = False
                            End If
                        End If
                    End If
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_CAPTURED    '対人キャプール
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    PlaySE(SE_TYPE.CRACK)
                    ' A captured ball releases one enemy of the stored model next to the break
                    ' point. This case does not identify the model.
                    c_index = CreateNPC(clsConst.ATTACH_TYPE.ENEMY, item.Param1)
                    If c_index > 0 Then
                        ix = x '発生位置
                        iy = y
                        Dim cChara As clsChara
                        cChara = cGD.htChara(c_index)
                        If cGD.cFloor.GetNearlyPosition(iy, ix) Then
                            cGD.cFloor.SetChara(c_index, iy, ix, cChara)
                        End If
                    End If
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_LIGHT    'ホワイトレーザー
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    ' The whole floor is marked found and cGD.LightMode is set.
                    cGD.cFloor.AllFind()
                    cGD.LightMode = True
                    RegisterMsg(MSG_(clsConst.MSG_NO.FLOOR_LIGHT))
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_NOISE    '悪魔の楽譜
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.NOISE)
                    ' Only natural sleep is ended. Characters in SLEEP_SWITCH stay asleep.
                    For Each cChara As clsChara In cGD.htChara.Values
                        If cChara.DoStatus = clsConst.DO_STATUS_TYPE.SLEEP_NATURE Then
                            cChara.SetDoStatus(clsConst.DO_STATUS_TYPE.NONE, 0)
                        End If
                    Next
                    RegisterMsg(MSG_(clsConst.MSG_NO.WAKEUP))
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_IGNITE    '火炎薬品
                    ' The square is lit with 0 as the third argument. If OnFire fails, the ball is
                    ' dropped. This model never sets ret_true.
                    If cGD.cFloor.OnFire(y, x, 0) Then '無限に燃える
                        'その場で混ざり合う
                        DefineUnknown(item.Model, True)
                    Else
                        'その場で混ざり合えない
                        drop = True
                    End If
                Case clsConst.ITEM_MODEL.BALL_SLEEP    '好色の煙
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    ' Sleep and charm clouds act on every character in the 3 by 3 block centred on
                    ' (y, x), the player included.
                    For iy = y - 1 To y + 1
                        For ix = x - 1 To x + 1
                            If cGD.cFloor.GetCharaIndex(iy, ix, c_index) Then
                                Dim cChara As clsChara
                                cChara = cGD.htChara(c_index)
                                AnimationDamage(c_index, mdlDraw.CT_INDEX.EFF_SMOKE, SE_TYPE.NONE)
                                EffectChara(cChara, clsConst.EFFECT_TYPE.DO_SLEEP, item.Param1)
                            End If
                        Next
                    Next
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_CHARM    'γ゜線
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    For iy = y - 1 To y + 1
                        For ix = x - 1 To x + 1
                            If cGD.cFloor.GetCharaIndex(iy, ix, c_index) Then
                                Dim cChara As clsChara
                                cChara = cGD.htChara(c_index)
                                AnimationDamage(c_index, mdlDraw.CT_INDEX.EFF_SMOKE, SE_TYPE.NONE)
                                EffectChara(cChara, clsConst.EFFECT_TYPE.DO_CHARM, item.Param1)
                            End If
                        Next
                    Next
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_SMOKE    'カメラフラッシュ
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    ' The flash covers the whole area containing (y, x) when GetArea finds one,
                    ' and the 3 by 3 block otherwise. The character at player_index is skipped
                    ' either way.
                    Dim cArea As clsArea = cGD.cFloor.GetArea(y, x)
                    If Not cArea Is Nothing Then
                        Dim uy As Int32, ux As Int32, uyu As Int32, uxl As Int32, uryu As Int32, uxu As Int32
                        cArea.GetAreaScope(uyu, uxl, uryu, uxu)
                        For uy = uyu To uryu
                            For ux = uxl To uxu
                                If cGD.cFloor.GetCharaIndex(uy, ux, c_index) Then
                                    If c_index <> player_index Then
                                        Dim cChara As clsChara = cGD.htChara(c_index)
                                        AnimationDamage(c_index, mdlDraw.CT_INDEX.EFF_SMOKE, SE_TYPE.NONE)
                                        EffectChara(cChara, clsConst.EFFECT_TYPE.DO_BLIND, item.Param1)
                                    End If
                                End If
                            Next
                        Next
                    Else
                        'ない場合は範囲とする
                        For iy = y - 1 To y + 1
                            For ix = x - 1 To x + 1
                                If cGD.cFloor.GetCharaIndex(iy, ix, c_index) Then
                                    If c_index <> player_index Then
                                        Dim cChara As clsChara = cGD.htChara(c_index)
                                        AnimationDamage(c_index, mdlDraw.CT_INDEX.EFF_SMOKE, SE_TYPE.NONE)
                                        EffectChara(cChara, clsConst.EFFECT_TYPE.DO_BLIND, item.Param1)
                                    End If
                                End If
                            Next
                        Next
                    End If
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_WARP 'オレンジペンキ
                    ' Only a character on the impact square is moved, to the position
                    ' GetAnotherPosition returns. With nobody there the ball is dropped, though
                    ' ret_true is still True.
                    If cGD.cFloor.GetCharaIndex(y, x, c_index) Then
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                        DefineUnknown(item.Model, True)
                        PlaySE(SE_TYPE.WARP)
                        Dim cChara As clsChara
                        Dim tx As Int32, ty As Int32
                        cChara = cGD.htChara(c_index)
                        'ターゲットの位置を移動後避けて移動
                        cGD.cFloor.GetAnotherPosition(ty, tx)
                        cGD.cFloor.SetChara(c_index, ty, tx, cChara)
                        AnimationDamage(c_index, mdlDraw.CT_INDEX.EFF_SMOKE, SE_TYPE.NONE)
                        RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.WARP), cChara.Name))
                    Else
                        drop = True
                    End If
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_MIMIC 'イライラ時計
                    ' This model only reports the break and identifies itself. ret_true stays
                    ' False and the ball is not dropped.
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                Case clsConst.ITEM_MODEL.BALL_BOMB '高性能爆弾
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.BOMB)
                    ' The bomb deals FireDamage with 0 to each character in the 3 by 3 block, the
                    ' player included, and lights all nine squares.
                    For iy = y - 1 To y + 1
                        For ix = x - 1 To x + 1
                            If cGD.cFloor.GetCharaIndex(iy, ix, c_index) Then
                                If FireDamage(c_index, 0) Then
                                    DecideDoA(c_index)
                                End If
                            End If
                            '炎付与
                            cGD.cFloor.OnFire(iy, ix, 0)
                        Next
                    Next
                    ret_true = True
                Case clsConst.ITEM_MODEL.BALL_EARTHQUAKE 'クエポン
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.CRACK), item.DisplayName))
                    DefineUnknown(item.Model, True)
                    PlaySE(SE_TYPE.CRACK)
                    AnimationQuake()
                    Dim cArea As clsArea = cGD.cFloor.GetArea(y, x)
                    ' The quake hits every character in the area except those of
                    ' ATTACH_TYPE.PLAYER. Without an area it hits the 3 by 3 block except the
                    ' character at player_index.
                    If Not cArea Is Nothing Then
                        Dim uy As Int32, ux As Int32, uyu As Int32, uxl As Int32, uryu As Int32, uxu As Int32
                        cArea.GetAreaScope(uyu, uxl, uryu, uxu)
                        For uy = uyu To uryu
                            For ux = uxl To uxu
                                If cGD.cFloor.GetCharaIndex(uy, ux, c_index) Then
                                    Dim cTarget As clsChara
                                    cTarget = cGD.htChara(c_index)
                                    If cTarget.AttachType <> clsConst.ATTACH_TYPE.PLAYER Then
                                        If QuakeDamage(c_index) Then
                                            DecideDoA(c_index)
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    Else
                        '範囲はない場合
                        For iy = y - 1 To y + 1
                            For ix = x - 1 To x + 1
                                If cGD.cFloor.GetCharaIndex(iy, ix, c_index) AndAlso c_index <> player_index Then
                                    If QuakeDamage(c_index) Then
                                        DecideDoA(c_index)
                                    End If
                                End If
                            Next
                        Next
                    End If
                    ret_true = True
                Case Else
                    drop = True
            End Select
            ' A ball that found nothing is put on the floor. It is reported lost when PutItem
            ' cannot place it.
            If drop Then
                If cGD.cFloor.PutItem(item, y, x, True) Then
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.DROP_ITEM), item.DisplayName))
                    PlaySE(SE_TYPE.DROP)
                Else
                    RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.LOST_ITEM), item.DisplayName))
                End If
            End If
            Return ret_true
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deals thrown-item damage and returns True unless an exception occurs. The attack total is
    ''' Att + Def + Ext. Armor cancels attack directly and, where it exceeds str, shrinks the dice.
    ''' Example: Att 4, Ext 1, str 10, armor 3 give d2 0, d1 2, a_count 15 \ 6 = 2 and a_def 3.
    ''' Damage is then 2 + DiceSum(6, 2) + ShakeDice(3), with a floor of 1.
    ''' </summary>
    Function HitItem(ByRef chara As clsChara, ByVal item As clsItem, ByVal str As Int32) As Boolean
        Try
            Dim icoef As Int32 '命中率の近似値
            Dim a_total As Int32 'ダメージ計算
            Dim a_count As Int32
            Dim d_count As Int32
            Dim a_def As Int32
            Dim d1, d2 As Int32
            Dim d_total As Int32
            Dim msg As String
            'ダメージ計算
            '攻撃力　合計計算（攻撃力と強さの合計値 D1=強さ、D2=攻撃力）
            icoef = 6
            a_total = item.Att + item.Def + item.Ext '攻撃力合計
            d_count = chara.sEquipEffect.iArmor '防御力
            d2 = d_count - str
            If d2 < 0 Then d2 = 0
            d1 = a_total - d_count
            If d1 < 0 Then d1 = 0
            'ダイスの個数を決定
            a_count = (str + a_total) \ icoef
            a_def = (str + a_total) Mod icoef
            ' Armor beyond str lowers both the die size and the leftover, each clamped at 0. With
            ' armor 9 and str 5, d2 is 4, so icoef becomes 2.
            icoef -= d2
            If icoef < 0 Then icoef = 0
            a_def -= d2
            If a_def < 0 Then a_def = 0
            'ダメージ計算の実行
            d_total = d1 + cCommon.DiceSum(icoef, a_count) + cCommon.ShakeDice(a_def)
            If d_total < 1 Then d_total = 1
            chara.Hp -= d_total
            AnimationDamage(chara.Index, -1, SE_TYPE.NONE)
            '矢に付与されている状態異常効果があればセット
            If item.Type = clsConst.ITEM_TYPE.ARROW And item.Prop > 0 Then
                '状態異常付与
                HandleAddEffect(item.Prop, item.Param1, chara)
            End If
            '操作キャラの場合死亡理由をセット
            If chara.Index = player_index Then
                msg = item.DisplayName
                If item.Master > player_index Then
                    '相手がnpcの場合アイテムの持ち主を死因にする
                    Dim cChara As clsChara
                    cChara = cGD.htChara(item.Master)
                    msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.WHO_THROW), cChara.Name, item.DisplayName)
                End If
                SetDamageReason(clsConst.DAMAGE_TYPE.ITEM, msg)
            End If

            'メッセージ登録
            RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.DAMAGE), chara.Name, CStr(d_total)))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    'キャラが壊れる処理
    Sub LoseWeponStrong(ByRef chara As clsChara, ByVal value As Int32)
        '装備中の武器を検索
        Dim item As clsItem
        ' Only the first item found in the right hand is worn down by value, clamped at 0, and
        ' equipment effects are then recalculated. Nothing happens if the right hand is empty.
        For Each item In chara.arItem
            If item.EquipPart = clsConst.EQUIP_PART.RIGHT_HAND Then
                '割れる
                item.Strong -= value
                If item.Strong < 0 Then item.Strong = 0
                'イベント更新
                chara.UpdateEquipEffect()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Identifies a model everywhere: the concept entry in htConceptItem, every character's carried
    ''' copies, and floor items through cFloor.DefineUnknown. An already known model returns at once
    ''' with no message. msgflg controls only the name message. A model without a usable concept
    ''' entry ends in the empty Catch.
    ''' </summary>
    Sub DefineUnknown(ByVal model As Int32, ByVal msgflg As Boolean)
        Dim cConcept As clsItem
        Dim msg As String
        Dim cChara As clsChara
        Dim cItem As clsItem
        Dim sOldName As String
        Try
            cConcept = cGD.htConceptItem(model)
            If Not cConcept.Unknown Then
                Exit Try
            End If
            ' The name is captured before Unknown is cleared, so the message can show the name
            ' both before and after.
            sOldName = cConcept.DisplayName
            cConcept.Unknown = False
            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.WAS), sOldName, cConcept.DisplayName)
            If msgflg Then
                RegisterMsg(msg)
            End If
            For Each cChara In cGD.htChara.Values
                For Each cItem In cChara.arItem
                    If cItem.Model = model Then
                        cItem.Unknown = False
                    End If
                Next
            Next
            cGD.cFloor.DefineUnknown(model)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Labels a still-unknown model with str on the concept entry, every carried copy and the
    ''' floor. Identified models are left as they are. The message is built before NamedName is set,
    ''' so it quotes the name the model had until now.
    ''' </summary>
    Sub NamedUnknown(ByVal model As Int32, ByVal str As String)
        Dim cConcept As clsItem
        Dim msg As String
        Dim cChara As clsChara
        Dim cItem As clsItem
        Try
            cConcept = cGD.htConceptItem(model)
            If Not cConcept.Unknown Then
                Exit Try
            End If
            msg = cCommon.FormatString(MSG_(clsConst.MSG_NO.NAME_CHANGE), cConcept.DisplayName)
            cConcept.NamedName = str
            RegisterMsg(msg)
            For Each cChara In cGD.htChara.Values
                For Each cItem In cChara.arItem
                    If cItem.Model = model Then
                        cItem.NamedName = str
                    End If
                Next
            Next
            cGD.cFloor.NamedUnknown(model, str)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as cPlayer carries an item of model TARGET. Returns False when none is
    ''' found or the scan fails.
    ''' </summary>
    Function IsHavingTarget() As Boolean
        Try
            Dim b_return As Boolean = False
            For Each cItem As clsItem In cPlayer.arItem
                If cItem.Model = clsConst.ITEM_MODEL.TARGET Then
                    b_return = True
                    Exit For
                End If
            Next
            Return b_return
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Switches a stick between WOOD_STICK and FIRE_STICK. onoff True lights an unlit one and False
    ''' puts out a lit one; any other combination changes nothing and returns False. GetItemProp
    ''' reloads the new model's properties, so Entropy and EquipPart are saved first and written
    ''' back, keeping the remaining fuel and the slot.
    ''' </summary>
    Function IgniteItem(ByRef item As clsItem, ByVal onoff As Boolean) As Boolean
        Dim b_return As Boolean = False
        Try
            Dim wEntropy As Int32
            Dim equip As clsConst.EQUIP_PART
            wEntropy = item.Entropy
            equip = item.EquipPart
            'アイテムのタイプ
            If item.Model = clsConst.ITEM_MODEL.WOOD_STICK And onoff Then
                '着火
                item.Model = clsConst.ITEM_MODEL.FIRE_STICK
                GetItemProp(item)
                item.Entropy = wEntropy
                item.EquipPart = equip
                PlaySE(SE_TYPE.IGNITE)
                b_return = True
            ElseIf item.Model = clsConst.ITEM_MODEL.FIRE_STICK And Not onoff Then
                '消火
                item.Model = clsConst.ITEM_MODEL.WOOD_STICK
                GetItemProp(item)
                item.Entropy = wEntropy
                item.EquipPart = equip
                PlaySE(SE_TYPE.EXTINCTION)
                b_return = True
            End If
            Return b_return
        Catch ex As Exception
            Return False
        End Try
    End Function

    '===========================================================================
    ' 機能      : トーチの効果を減らす処理
    ' 返り値     : なし
    ' 機能説明    : 
    ' 備考      : 残量が0となった場合、使用不能となる
    '           : 
    '===========================================================================
    Sub BurnItem()
        ' Burns down the lit torch in the player's right hand. Entropy falls by 1 only when
        ' cCommon.DiceEqual(2, 2, 2) returns True, so not on every call. At 0 or less the torch is
        ' unequipped and removed, equipment effects are recalculated, the figure is rebuilt, and
        ' the ATT and EQUIP panels are redrawn.
        Try
            Dim pos As Int32
            Dim item As clsItem
            ' GetEquipItem fills pos with the right-hand item's index. The call ends when nothing
            ' is held there.
            If Not cPlayer.GetEquipItem(clsConst.EQUIP_PART.RIGHT_HAND, pos) Then
                Exit Try 'トーチを持っていない
            End If
            item = cPlayer.arItem(pos)
            If item.Model <> clsConst.ITEM_MODEL.FIRE_STICK Then
                Exit Try '点火していない
            End If
            'entropyの減少
            If cCommon.DiceEqual(2, 2, 2) Then
                item.Entropy -= 1
            End If
            If item.Entropy > 0 Then
                Exit Try 'まだ使える
            End If
            '使い切った
            RegisterMsg(cCommon.FormatString(MSG_(clsConst.MSG_NO.BURNOUT), item.DisplayName))
            '装備解除
            item.EquipPart = clsConst.EQUIP_PART.NONE
            ' RemoveAt reuses pos from the lookup above, so the inventory must not change between
            ' the two.
            cPlayer.arItem.RemoveAt(pos)
            cPlayer.UpdateEquipEffect()
            'フィギア更新
            UpdatePlayerFigure(CType(cGD.cGameResult.PlayerSex, Byte), CType(cGD.cGameResult.PlayerHair, Byte), CType(cGD.cGameResult.PlayerCos, Byte), cPlayer.arItem, cGD.ctPetFigure)
            '能力値の更新
            DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.ATT)
            DisplayPlayerInfo(clsConst.PLAYER_INFO_TYPE.EQUIP)
        Catch ex As Exception
        End Try
    End Sub
    '=======================================================================
    '機能        :罠発見処理
    '返り値      :なし
    '機能説明    :罠が目の前にあった場合発覚させる
    '           :視覚は除く
    '備考        :
    '=======================================================================
    Function SearchTrap(ByVal cChara As clsChara) As Boolean
        ' Returns True when the character has the HT_TRAP_SEARCH head effect and the square one
        ' step along Dir holds a plant of type TRAP that is not Visible. It plays a sound but
        ' leaves the plant unchanged. Unlike most routines here, exceptions are rethrown.
        Dim b_return As Boolean = False
        Try
            'まず罠を感知できる能力を所持し得ているか
            If cChara.sEquipEffect.iHtEff <> clsConst.ITEM_MODEL.HT_TRAP_SEARCH Then
                Exit Try
            End If

            '位置の取得
            Dim px As Int32, py As Int32
            cChara.GetLocation(py, px)

            '向いている方向取得
            Dim dir As clsConst.DIRECTION = cChara.Dir
            py += sDirection(dir).iY
            px += sDirection(dir).iX

            '罠が見える位置にあるか
            Dim pIndex As Byte
            If Not cGD.cFloor.GetPlantIndex(py, px, pIndex) Then
                Exit Try
            End If
            Dim cPlant As clsPlant
            cPlant = cGD.cFloor.GetPlant(pIndex)
            If cPlant.Type <> clsConst.PLANT_TYPE.TRAP Then
                Exit Try '罠ではない
            End If
            If cPlant.Visible Then
                Exit Try '可視トラップである
            End If
            '発覚させる
            PlaySE(SE_TYPE.LUCKEY)
            b_return = True
        Catch ex As Exception
            Throw ex
        End Try
        Return b_return
    End Function

    ''' <summary>
    ''' Labels raw meat once: only RAW_MEAT items with Count above 0 qualify. String1 is replaced by
    ''' the PICKUP_AT text built from the floor's name and the previous String1, and Count goes to
    ''' 0. A second call therefore finds nothing and returns False. Exceptions are rethrown.
    ''' </summary>
    Function LabelPrint(ByRef item As clsItem) As Boolean
        Dim res As Boolean = False
        'ラベル貼りつけ
        Try
            'アイテムのタイプがお肉の場合のみ
            If item.Type <> clsConst.ITEM_TYPE.RAW_MEAT Then
                Exit Try
            End If
            '現在の能力が1以上
            If item.Count <= 0 Then
                Exit Try
            End If
            item.String1 = cCommon.FormatString(MSG_(clsConst.MSG_NO.PICKUP_AT), cGD.cFloor.FloorNoName, item.String1) '名前の保存
            item.Count = 0 '汚損
            res = True
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function
End Module
