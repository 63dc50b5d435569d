''' <summary>
''' Jobs 5 and 6 played through the main window: keys go to frmMain.InputKey as a player presses them,
''' and the menus, mdlGame.Flow, mdlItemEffect and mdlCharaAction do the rest.
''' Each test starts a new game without other characters and leaves the window on the title menu.
''' </summary>
<Collection("Forms")>
Public Class ItemJobTests
    Implements IDisposable

    Private ReadOnly f As frmMain = ShowMainWindow()
    ''' <summary>
    ''' cfg supplies the configured key codes that the tests send through Press.
    ''' </summary>
    Private ReadOnly cfg As Global.prjDungeon.My.MySettings = Global.prjDungeon.My.MySettings.Default
    Private y, x As Integer          'プレイヤーの位置
    ''' <summary>
    ''' The constructor fills these. If no direction fits, they keep the eighth direction's tile and
    ''' Dir is left unchanged.
    ''' </summary>
    Private ay, ax As Integer        '正面のマス

    ''' <summary>
    ''' StartGame is called directly instead of through the title menu. Then every character but the
    ''' player is deleted, the pack is emptied, and GameStatus is forced to FLOW.
    ''' </summary>
    Public Sub New()
        Assert.True(mdlGame.StartGame())
        ' The keys are copied into a list first, so the Hashtable is not being enumerated while
        ' DeleteNPC runs.
        For Each i As Byte In cGD.htChara.Keys.Cast(Of Byte)().ToList()
            If i <> player_index Then mdlGame.DeleteNPC(i)
        Next
        cPlayer.arItem.Clear()
        mdlGame.GameStatus = GAME_STATUS.FLOW
        cPlayer.GetLocation(y, x)
        ' Clearing the tile under the player lets the drop and pickup tests see only items they
        ' put there themselves.
        cGD.cFloor.RemoveItem(y, x)
        ' 正面が空いている向きに向ける
        For d As Integer = 1 To 8
            ' Directions 1 to 8 are tried in order. The player is turned toward the first one
            ' whose tile ahead can take an item and for which CheckGoline returns False.
            ay = y + sDirection(d).iY : ax = x + sDirection(d).iX
            If cGD.cFloor.CanPutItem(ay, ax) AndAlso Not cGD.cFloor.CheckGoline(y, x, d, Nothing, Nothing) Then cPlayer.Dir = d : Exit For
        Next
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test. Characters, floor data, menus and the panel are
    ''' cleared, and the title menu is shown, so the next test finds the window in a known state.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        cGD.htChara.Clear()
        cGD.cFloor.ReleaseData()
        mdlMenu.CloseMenu()
        mdlMenu.CloseItemMenu()
        f.pScreen.Hide()
        mdlMenu.DisplayMenu(mdlMenu.MENU_NO.TITLE)
    End Sub

    ''' <summary>
    ''' GetItemProp fills the new item's properties from its model. With known left True,
    ''' DefineUnknown(model, False) runs; passing False leaves the model unidentified.
    ''' </summary>
    Private Function Give(ByVal model As Integer, Optional ByVal known As Boolean = True) As clsItem
        Dim wi As New clsItem(model)
        Assert.True(mdlStatic.GetItemProp(wi))
        cPlayer.arItem.Add(wi)
        If known Then mdlItemEffect.DefineUnknown(model, False)
        Return wi
    End Function

    ''' <summary>Keys pressed one after another and not let go (unlike GameDriver.Press).</summary>
    Private Sub Press(ByVal ParamArray keys() As Object)
        ' The keys arrive as Object because configured key settings and Keys values are mixed in
        ' one call. Each is turned into an Integer and then into Keys.
        For Each k As Object In keys
            f.InputKey(CType(CInt(k), Keys))
        Next
    End Sub

    Private Function FloorCount(ByVal model As Integer) As Integer
        Dim idx As Byte, n As Integer = 0
        For iy As Integer = 0 To 79
            For ix As Integer = 0 To 79
                ' This counts tiles, not the Number of items on them, so a stack of three on one
                ' tile counts as 1.
                If cGD.cFloor.GetItemIndex(iy, ix, idx) AndAlso cGD.cFloor.GetItem(idx).Model = model Then n += 1
            Next
        Next
        Return n
    End Function

    Private Function Holds(ByVal model As Integer) As Boolean
        Return cPlayer.arItem.Cast(Of clsItem)().Any(Function(i) i.Model = model)
    End Function

    Private Function PutPlant(ByVal model As Integer, ByVal py As Integer, ByVal px As Integer) As clsPlant
        Dim p As New clsPlant(model), idx As Byte
        Assert.True(mdlStatic.GetPlantProp(p))
        Assert.True(cGD.cFloor.SetPlant(p, py, px))
        Assert.True(cGD.cFloor.GetPlantIndex(py, px, idx))
        ' The plant is looked up again by its floor index, so the test inspects what the floor
        ' actually holds.
        Return cGD.cFloor.GetPlant(idx)
    End Function

    '=== 5. アイテム

    <Fact>
    Public Sub WalkingOntoAnItemPicksItUp()
        Dim wi As New clsItem(101) : mdlStatic.GetItemProp(wi)
        Assert.True(cGD.cFloor.PutItem(wi, ay, ax, False))
        Dim act As ActionOrder
        act.Command = ACTION_TYPE.WALK : act.Dir = cPlayer.Dir
        ' Flow runs one walk turn in the faced direction directly, without going through key
        ' input.
        mdlGame.Flow(act)
        Assert.True(Holds(101))
        Dim idx As Byte
        Assert.False(cGD.cFloor.GetItemIndex(ay, ax, idx))
    End Sub

    <Fact>
    Public Sub EatKeyEatsFoodAndRaisesStamina()
        Dim bread As clsItem = Give(101)
        cPlayer.Stamina = 1000
        Press(cfg.KeyEat, Keys.Enter)
        Assert.False(Holds(101))
        ' The stamina check allows up to 100 below 1000 + Param1, so turn costs do not make it
        ' fail.
        Assert.True(cPlayer.Stamina > 1000 + bread.Param1 - 100, "stamina " & cPlayer.Stamina)
    End Sub

    <Fact>
    Public Sub ItemMenuWearsAndTakesOffAWeapon()
        Dim sword As clsItem = Give(17)
        Press(cfg.KeyItem, Keys.Enter, Keys.Enter) '持ち物 → 木刀 → 装備する
        Assert.Equal(EQUIP_PART.RIGHT_HAND, sword.EquipPart)
        ' While the sword is worn, the player's weapon value must equal its Att; after KeyWear and
        ' Enter it must drop back to 0.
        Assert.Equal(sword.Att, cPlayer.sEquipEffect.iWepon)
        Press(cfg.KeyWear, Keys.Enter)
        Assert.Equal(EQUIP_PART.NONE, sword.EquipPart)
        Assert.Equal(0, cPlayer.sEquipEffect.iWepon)
    End Sub

    <Fact>
    Public Sub ThrowKeyThrowsOneItemOntoTheFloor()
        Give(101)
        Dim n As Integer = FloorCount(101)
        Press(cfg.KeyThrows, Keys.Enter)
        Assert.False(Holds(101))
        ' The thrown item must add one tile holding model 101 somewhere on the floor.
        Assert.Equal(n + 1, FloorCount(101))
    End Sub

    <Fact>
    Public Sub DropKeyPutsTheItemUnderfoot()
        Give(171)
        Press(cfg.KeyDrop, Keys.Enter)
        Dim idx As Byte
        ' The dropped item is expected exactly at (y, x), the tile the constructor cleared.
        Assert.True(cGD.cFloor.GetItemIndex(y, x, idx))
        Assert.Equal(171, cGD.cFloor.GetItem(idx).Model)
        Assert.Empty(cPlayer.arItem)
    End Sub

    <Fact>
    Public Sub EquippedItemsCannotBeDroppedOrThrown()
        Dim sword As clsItem = Give(17)
        ' EquipPart is set by hand. SetDropItemMenuItem must then return 0, since the only item in
        ' the pack is worn.
        sword.EquipPart = EQUIP_PART.RIGHT_HAND
        Assert.Equal(0, mdlMenu.SetDropItemMenuItem(cPlayer.arItem))
        Dim act As ActionOrder
        ' ItemIndex 0 is the sword, the only item in the pack.
        act.Command = ACTION_TYPE.USE_ITEM : act.UseType = USE_TYPE.THROW_ITEM : act.ItemIndex = 0
        Assert.False(mdlItemEffect.UseItem(act))
        Assert.True(Holds(17))
    End Sub

    <Fact>
    Public Sub UsingAPotionOnAnUnknownItemIdentifiesIt()
        Give(171) 'あやしい薬
        Dim drug As clsItem = Give(111, False)
        Assert.True(drug.Unknown)
        ' Down moves to the unknown drug at pack index 1, the second item.
        Press(cfg.KeyItem, Keys.Enter, Keys.Enter, Keys.Down, Keys.Enter) '薬 → 使う → 2番目の物へ
        Assert.False(drug.Unknown)
        Assert.False(Holds(171))
    End Sub

    <Fact>
    Public Sub EatingAnUnknownDrugIdentifiesItsModel()
        Dim drug As clsItem = Give(111, False)
        Dim spare As clsItem = Give(111, False)
        Press(cfg.KeyEat, Keys.Enter)
        ' Eating one drug must also identify the second one of the same model and the model's
        ' entry in htConceptItem.
        Assert.False(spare.Unknown)
        Assert.False(cGD.htConceptItem(111).Unknown)
    End Sub

    <Fact>
    Public Sub NameKeyNamesAnUnknownItemThroughFrmNamed()
        Dim drug As clsItem = Give(111, False)
        ' The handler is set up before the key press, because the naming window is modal and
        ' blocks until the timer fills txbName and clicks btnOk.
        OnModalSoon(Sub(dlg)
                        dlg.Controls("txbName").Text = "speedy"
                        CType(dlg.Controls("btnOk"), Button).PerformClick()
                    End Sub)
        Press(cfg.KeyNamed, Keys.Enter)
        ' The given name gets the item type added in parentheses, and naming alone leaves the drug
        ' unknown.
        Assert.Equal("speedy(" & ITEM_TYPE_(ITEM_TYPE.DRUG) & ")", drug.NamedName)
        Assert.Equal(drug.NamedName, cGD.htConceptItem(111).NamedName)
        Assert.True(drug.Unknown)
    End Sub

    <Fact>
    Public Sub SprayKeyJetsTheContentsAndEmptiesTheCan()
        Dim can As clsItem = Give(192)
        ' UseCount is set to Count - 1, so one spray uses the can up. It must become model 191
        ' with UseCount equal to Count, and a second spray must leave it as 191.
        can.UseCount = can.Count - 1
        Press(cfg.KeyJet, Keys.Enter)
        Assert.Equal(191, can.Model) '最後の一吹きで空き缶
        Assert.Equal(can.Count, CInt(can.UseCount))
        Press(cfg.KeyJet, Keys.Enter)
        Assert.Equal(191, can.Model)
    End Sub

    <Fact>
    Public Sub SortKeyOrdersTheItemMenuByType()
        Give(101) : Give(17) : Give(171)
        ' Pressing the Turn key inside the item menu is expected to sort the pack by type in
        ' non-decreasing order while the menu stays ITEM_ALL.
        Press(cfg.KeyItem, cfg.KeyTurn)
        Dim types = cPlayer.arItem.Cast(Of clsItem)().Select(Function(i) CInt(i.Type)).ToList()
        Assert.Equal(types.OrderBy(Function(t) t).ToList(), types)
        Assert.Equal(mdlMenu.MENU_NO.ITEM_ALL, mdlMenu.MenuNo)
    End Sub

    <Fact>
    Public Sub PickingUpStacksAndMoneyGoesToFunds()
        Dim arrows As clsItem = Give(61)
        Dim n As Integer = arrows.Number
        ' A second stack of three of the same model lies underfoot. Picking it up must add 3 to
        ' the held Number while the pack still holds one entry.
        Dim more As New clsItem(61) : mdlStatic.GetItemProp(more) : more.Number = 3
        cGD.cFloor.PutItem(more, y, x, False)
        Assert.True(mdlCharaAction.HandlePickup(player_index, y, x))
        Assert.Equal(n + 3, CInt(arrows.Number))
        Assert.Equal(1, cPlayer.arItem.Count)
        Dim gold As New clsItem(ITEM_MODEL.MONEY) : mdlStatic.GetItemProp(gold) : gold.Number = 25
        cGD.cFloor.PutItem(gold, y, x, False)
        Assert.True(mdlCharaAction.HandlePickup(player_index, y, x))
        ' Money picked up must go into iFunds, which starts at 0 in this fresh game, and must not
        ' enter the pack.
        Assert.Equal(25, cGD.iFunds)
        Assert.Equal(1, cPlayer.arItem.Count)
    End Sub

    '=== 6. 弓・焚き火・焼き肉・罠

    <Fact>
    Public Sub ShootKeyFiresOneArrowThatLandsOnTheFloor()
        ' Model 56 is worn as the bow and model 61 as the arrows; one shot must take one arrow and
        ' add one floor tile holding model 61.
        Give(56).EquipPart = EQUIP_PART.BOW
        Dim arrows As clsItem = Give(61)
        arrows.EquipPart = EQUIP_PART.ARROW
        Dim n As Integer = arrows.Number, onFloor As Integer = FloorCount(61)
        Press(cfg.KeyShoot)
        Assert.Equal(n - 1, CInt(arrows.Number))
        Assert.Equal(onFloor + 1, FloorCount(61))
    End Sub

    <Fact>
    Public Sub ShootingWithoutABowSpendsNothing()
        Dim arrows As clsItem = Give(61)
        arrows.EquipPart = EQUIP_PART.ARROW
        Dim n As Integer = arrows.Number
        ' Without a bow, Shoot must return False and spend no arrow.
        Assert.False(mdlItemEffect.Shoot(player_index))
        Assert.Equal(n, CInt(arrows.Number))
    End Sub

    <Fact>
    Public Sub WallsStopThrownThings()
        ' The scan stops at the first wall that has a room tile to its east. Because ix runs only
        ' to 78, ix + 1 never leaves column 79.
        For iy As Integer = 1 To 78
            For ix As Integer = 1 To 78
                If cGD.cFloor.GetMap(iy, ix) = clsMakeMaze.MAP_TIP.Wall AndAlso cGD.cFloor.GetMap(iy, ix + 1) = clsMakeMaze.MAP_TIP.Room Then
                    Dim type As OBJECT_TYPE, idx As Byte
                    ' A throw westward from the room tile must stop at the wall, reported as
                    ' OBJECT_TYPE.MAP.
                    Assert.True(cGD.cFloor.CheckThrowline(iy, ix + 1, DIRECTION.W, type, idx))
                    Assert.Equal(OBJECT_TYPE.MAP, type)
                    Return
                End If
            Next
        Next
        Assert.True(False, "no wall beside a room")
    End Sub

    <Fact>
    Public Sub KindlingKeyWithATorchSetsFuelAheadOnFire()
        Give(12).EquipPart = EQUIP_PART.RIGHT_HAND '松明
        Dim wood As New clsItem(11) : mdlStatic.GetItemProp(wood)
        cGD.cFloor.PutItem(wood, ay, ax, False)
        ' After the key press, the wood ahead must be burning.
        Press(cfg.KeyKindling)
        Assert.True(cGD.cFloor.FireValue(ay, ax) > 0)
        Assert.True(mdlCharaAction.HandleKindling(player_index)) '火をつけたらターンを使う
    End Sub

    <Fact>
    Public Sub KindlingWithoutATorchDoesNothing()
        ' A model 11 item is worn instead of a torch, so kindling must fail and the wood must stay
        ' unlit.
        Give(11).EquipPart = EQUIP_PART.RIGHT_HAND
        Dim wood As New clsItem(11) : mdlStatic.GetItemProp(wood)
        cGD.cFloor.PutItem(wood, ay, ax, False)
        Assert.False(mdlCharaAction.HandleKindling(player_index))
        Assert.Equal(0, cGD.cFloor.FireValue(ay, ax))
    End Sub

    <Fact>
    Public Sub FacingAFireLightsTheStickIntoATorch()
        Dim stick As clsItem = Give(11)
        stick.EquipPart = EQUIP_PART.RIGHT_HAND
        Dim wood As New clsItem(11) : mdlStatic.GetItemProp(wood)
        cGD.cFloor.PutItem(wood, ay, ax, False)
        ' OnFire sets the wood ahead alight. Pressing Enter while facing it must turn the worn
        ' model 11 stick into model 12 and keep it in the right hand.
        Assert.True(cGD.cFloor.OnFire(ay, ax, 0))
        Press(cfg.KeyEnter)
        Assert.Equal(12, stick.Model)
        Assert.Equal(EQUIP_PART.RIGHT_HAND, stick.EquipPart)
    End Sub

    <Fact>
    Public Sub GrillingRawMeatBesideAFireGivesGrilledMeat()
        Give(216)
        Dim wood As New clsItem(11) : mdlStatic.GetItemProp(wood)
        cGD.cFloor.PutItem(wood, ay, ax, False)
        ' The fire ahead is set up the same way as in the torch test before grilling.
        cGD.cFloor.OnFire(ay, ax, 0)
        Press(cfg.KeyItem, Keys.Enter, Keys.Enter) '生肉 → 焼く
        Assert.False(Holds(216))
        Assert.True(Holds(102))
    End Sub

    <Fact>
    Public Sub GrillingWithoutFireKeepsTheMeat()
        Give(216)
        Dim act As ActionOrder
        ' The grill order is sent directly with no fire nearby, so the raw meat must stay in the
        ' pack.
        act.Command = ACTION_TYPE.USE_ITEM : act.UseType = USE_TYPE.GRILL : act.ItemIndex = 0
        mdlItemEffect.UseItem(act)
        Assert.True(Holds(216))
        Assert.False(Holds(102))
    End Sub

    <Fact>
    Public Sub StepOnATrapUnderfootTriggersIt()
        ' The trap lies under the player and starts hidden. Stepping on it must reveal it and cut
        ' stamina to at most StaminaMax - Param1 + 100.
        Dim trap As clsPlant = PutPlant(PLANT_MODEL.TRAP_LOSE_STAMINA, y, x)
        Assert.False(trap.Visible)
        cPlayer.Stamina = cPlayer.StaminaMax
        Press(cfg.KeyFoot)
        Assert.True(trap.Visible)
        Assert.True(cPlayer.Stamina <= cPlayer.StaminaMax - trap.Param1 + 100, "stamina " & cPlayer.Stamina)
    End Sub

    <Fact>
    Public Sub FacingAHiddenTrapFindsIt()
        Dim trap As clsPlant = PutPlant(PLANT_MODEL.TRAP_DO_SLEEP, ay, ax)
        Give(87).EquipPart = EQUIP_PART.ACCESSORY '罠探知機
        ' After EquipPart is set by hand, UpdateEquipEffect is called. SearchTrap must then return
        ' True before Enter is pressed at the trap ahead.
        cPlayer.UpdateEquipEffect()
        Assert.True(mdlItemEffect.SearchTrap(cPlayer))
        Press(cfg.KeyEnter)
        Assert.True(trap.Visible)
        Assert.Equal(ATTACH_TYPE.ENEMY, trap.AttachTarget) '見つけた罠はもう主人公には効かない
    End Sub

    <Fact>
    Public Sub FacingTheLockerOpensIt()
        Dim box As New clsPlant(PLANT_MODEL.NOENTRY_BOX)
        Assert.True(mdlStatic.GetPlantProp(box))
        Dim prize As New clsItem(103) : mdlStatic.GetItemProp(prize)
        ' The prize goes into the box's arObj before the box is placed on the tile ahead.
        box.arObj.Add(prize)
        Assert.True(cGD.cFloor.SetPlant(box, ay, ax))
        Dim n As Integer = FloorCount(103)
        Press(cfg.KeyEnter)
        Dim idx As Byte
        Assert.False(cGD.cFloor.GetPlantIndex(ay, ax, idx))
        Assert.Equal(n + 1, FloorCount(103))
        ' Opening the box must remove the plant, add one tile holding the prize, and leave exactly
        ' one empty box of model 3 on the floor.
        Assert.Equal(1, FloorCount(3)) '空き箱
    End Sub
End Class
