''' <summary>
''' The character, plant and level tables of mdlStatic (src/mdlStaticChara.vb).
''' </summary>
Public Class CharaTableTests

    ''' <summary>Every enemy GetNPCModelNo gives on floors 0 to -30 under both trend profiles, filled.</summary>
    Private Shared Function FloorEnemies() As List(Of clsChara)
        ' FloorEnemies needs the shared cCommon and cGD. Existing ones are kept, so whatever
        ' another test left in them carries over.
        If mdlGame.cCommon Is Nothing Then mdlGame.cCommon = New clsCommon
        If mdlGame.cGD Is Nothing Then mdlGame.cGD = New clsGameData
        Dim seen As New Dictionary(Of Integer, clsChara)
        For trend As Integer = 0 To 1
            ' Both trend profiles, 0 and 1, are sampled, and the field is put back to 0 after the
            ' loops.
            mdlGame.cGD.iEnemyTrend = trend
            For floor As Integer = 0 To -30 Step -1
                ' GetNPCModelNo is called many times per floor: 2 trends × 31 floors × 300 calls =
                ' 18,600 calls. Each model is filled only the first time it appears.
                For i As Integer = 1 To 300
                    Dim m As Integer = mdlStatic.GetNPCModelNo(floor)
                    If seen.ContainsKey(m) Then Continue For
                    Dim c As New clsChara(m)
                    Assert.True(mdlStatic.GetCharaProp(c), "model " & m & " on floor " & floor)
                    seen.Add(m, c)
                Next
            Next
        Next
        mdlGame.cGD.iEnemyTrend = 0
        Return seen.Values.ToList()
    End Function

    <Fact>
    Public Sub EveryModelCreateNPCCanGiveIsInTheTable()
        ' PLAYER and DOG are added by hand besides the floor enemies. A CALLING enemy's Param1 is
        ' checked as a model number too.
        Dim models As New List(Of Integer) From {CHARA_MODEL.PLAYER, CHARA_MODEL.DOG}
        For Each c As clsChara In FloorEnemies()
            models.Add(c.Model)
            If c.Ability = ABILITY_TYPE.CALLING Then models.Add(c.Param1)
        Next
        For Each m As Integer In models
            Dim c As New clsChara(m)
            Assert.True(mdlStatic.GetCharaProp(c), "model " & m)
            ' TipNo must be a valid index into mdlDraw.ctNPC.
            Assert.InRange(c.TipNo, 0, UBound(mdlDraw.ctNPC))
            Assert.True(c.HpMax > 0 AndAlso c.StaminaMax > 0 AndAlso c.Side > 0, "model " & m & " stats")
        Next
        ' A model with no table row, such as 999, must make GetCharaProp return False.
        Assert.False(mdlStatic.GetCharaProp(New clsChara(999)))
        ' StartGame sets no side for the player: the table puts it on the pet's side, or the pet attacks it
        Dim player As New clsChara(CHARA_MODEL.PLAYER)
        mdlStatic.GetCharaProp(player)
        Assert.Equal(ATTACH_TYPE.PLAYER, player.AttachType)
    End Sub

    <Fact>
    Public Sub EveryHandledAbilityAndAttackEffectMeetsThePlayer()
        Dim enemies As List(Of clsChara) = FloorEnemies()
        For Each ab As ABILITY_TYPE In [Enum].GetValues(GetType(ABILITY_TYPE))
            ' Every ABILITY_TYPE except NONE must appear on at least one enemy from FloorEnemies.
            Assert.True(ab = ABILITY_TYPE.NONE OrElse enemies.Any(Function(c) c.Ability = ab), ab.ToString())
        Next
        ' LOSE_DEX/INT(MAX) have no effect code in mdlCharaAction.HandleAttEffect
        Dim idle() As ATT_EFFECT_TYPE = {ATT_EFFECT_TYPE.NONE, ATT_EFFECT_TYPE.LOSE_DEX, ATT_EFFECT_TYPE.LOSE_DEXMAX, ATT_EFFECT_TYPE.LOSE_INT, ATT_EFFECT_TYPE.LOSE_INTMAX}
        For Each ae As ATT_EFFECT_TYPE In [Enum].GetValues(GetType(ATT_EFFECT_TYPE))
            ' Every ATT_EFFECT_TYPE outside idle likewise needs at least one enemy carrying it.
            Assert.True(idle.Contains(ae) OrElse enemies.Any(Function(c) c.AttEffect = ae), ae.ToString())
        Next
        ' ADD_FIRE/ADD_THUNDER work through the attack property of normal hits, so they must never replace the hit
        Assert.All(enemies.Where(Function(c) c.AttEffect = ATT_EFFECT_TYPE.ADD_FIRE Or c.AttEffect = ATT_EFFECT_TYPE.ADD_THUNDER),
                   Sub(c) Assert.Equal(0, CInt(c.AttEffectRate)))
    End Sub

    <Fact>
    Public Sub EnemyThrowAndDropItemsAreInTheItemTable()
        For Each c As clsChara In FloorEnemies()
            If c.ThrowItem > 0 Then
                Assert.True(mdlStatic.GetItemProp(New clsItem(c.ThrowItem)), c.Name & " throws " & c.ThrowItem)
                ' A thrown item also needs a range above 0 from GetItemRange.
                Assert.True(mdlStatic.GetItemRange(c.ThrowItem) > 0, c.Name & " throws " & c.ThrowItem & " nowhere")
            End If
            For Each d As Integer In {c.DropItem1, c.DropItem2}
                ' A drop number of 0 or less means no drop and is skipped.
                If d > 0 Then Assert.True(mdlStatic.GetItemProp(New clsItem(d)), c.Name & " drops " & d)
            Next
        Next
    End Sub

    <Fact>
    Public Sub GetLevelAgreesWithLevelExp()
        For lv As Integer = 2 To UBound(mdlStatic.LevelExp)
            ' LevelExp(lv) is the least experience for level lv. Exactly LevelExp(2) gives level
            ' 2, and one point less gives level 1.
            Assert.Equal(lv, mdlStatic.GetLevel(mdlStatic.LevelExp(lv)))
            Assert.Equal(lv - 1, mdlStatic.GetLevel(mdlStatic.LevelExp(lv) - 1))
        Next
        Assert.Equal(1, mdlStatic.GetLevel(0))
        ' 0 experience gives level 1, and Integer.MaxValue stops at the last index of LevelExp.
        Assert.Equal(UBound(mdlStatic.LevelExp), mdlStatic.GetLevel(Integer.MaxValue))
    End Sub

    <Fact>
    Public Sub EveryPlantModelFillsAndTrapsComeFromTheTrapRows()
        If mdlGame.cCommon Is Nothing Then mdlGame.cCommon = New clsCommon
        ' The loop visits every number from DOWNER_STAIR to NOENTRY_ENEMY_BOX, and the number one
        ' past it must have no row.
        For m As Integer = PLANT_MODEL.DOWNER_STAIR To PLANT_MODEL.NOENTRY_ENEMY_BOX
            Dim p As New clsPlant(m)
            Assert.True(mdlStatic.GetPlantProp(p), "plant " & m)
            ' A plant is invisible exactly when it is a trap.
            Assert.Equal(p.Type = PLANT_TYPE.TRAP, Not p.Visible)
        Next
        Assert.False(mdlStatic.GetPlantProp(New clsPlant(PLANT_MODEL.NOENTRY_ENEMY_BOX + 1)))
        For i As Integer = 1 To 200
            ' All 200 results of GetPlantModelNo must fill as traps.
            Dim p As New clsPlant(mdlStatic.GetPlantModelNo())
            Assert.True(mdlStatic.GetPlantProp(p) AndAlso p.Type = PLANT_TYPE.TRAP, "trap model " & p.Model)
        Next
    End Sub
End Class
