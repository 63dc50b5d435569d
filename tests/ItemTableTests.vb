''' <summary>
''' The item table (mdlStaticItem.vb). In the Forms collection because it sets the shared mdlGame.cGD.
''' </summary>
<Collection("Forms")>
Public Class ItemTableTests
    ''' <summary>
    ''' Runs before every test: gives mdlGame a new clsCommon and then runs InitStatic, so the item
    ''' table is filled whatever order the tests run in.
    ''' </summary>
    Public Sub New()
        mdlGame.cCommon = New clsCommon
        mdlStatic.InitStatic()
    End Sub

    ''' <summary>Every model the code names: ITEM_MODEL plus the bare literals (78, 101, 103).</summary>
    Private Shared Function NamedModels() As List(Of Integer)
        ' Collects every ITEM_MODEL value except NONE and BALL_END, then appends three literal
        ' model numbers.
        Dim l As New List(Of Integer)
        For Each m As ITEM_MODEL In [Enum].GetValues(GetType(ITEM_MODEL))
            If m <> ITEM_MODEL.NONE AndAlso m <> ITEM_MODEL.BALL_END Then l.Add(m)
        Next
        l.AddRange({78, 101, 103})
        Return l
    End Function

    ''' <summary>
    ''' Builds an item of the model and asserts that GetItemProp finds it, so a missing model fails
    ''' with its number in the message. Returns the filled item.
    ''' </summary>
    Private Shared Function Made(ByVal model As Integer) As clsItem
        Dim wi As New clsItem(model)
        Assert.True(mdlStatic.GetItemProp(wi), "model " & model & " is not in the table")
        Return wi
    End Function

    <Fact>
    Public Sub EveryNamedModelIsInTableAndReachesItsUse()
        For Each m As Integer In NamedModels()
            Dim wi As clsItem = Made(m)
            Dim msg As String = "model " & m
            Assert.InRange(wi.TipNo, 0, 23)
            Assert.InRange(CInt(wi.FormType), 0, 9)
            ' Each wearable, edible, ball, liquid or stone, and spray type must carry its matching
            ' USE_TYPE. RAW_MEAT, FORMLESS and ETC may have any use type, and any other type
            ' fails.
            Select Case wi.Type
                Case ITEM_TYPE.WEAPON, ITEM_TYPE.TH_WEAPON, ITEM_TYPE.THROW_WEAPON, ITEM_TYPE.BOW, ITEM_TYPE.ARROW,
                     ITEM_TYPE.SHIELD, ITEM_TYPE.ARMOR, ITEM_TYPE.ACCESSORY
                    Assert.True(wi.UseType = USE_TYPE.WEAR, msg)
                Case ITEM_TYPE.FOOD, ITEM_TYPE.DRUG
                    Assert.True(wi.UseType = USE_TYPE.EAT, msg)
                Case ITEM_TYPE.BALL
                    Assert.True(wi.UseType = USE_TYPE.CRACK, msg)
                Case ITEM_TYPE.LIQUID, ITEM_TYPE.STONE
                    Assert.True(wi.UseType = USE_TYPE.USE_TO, msg)
                Case ITEM_TYPE.SPRAY
                    ' AndAlso binds tighter than OrElse, so this accepts JET for every spray, or
                    ' SUPPLY for model 191 only.
                    Assert.True(wi.UseType = USE_TYPE.JET OrElse m = 191 AndAlso wi.UseType = USE_TYPE.SUPPLY, msg)
                Case ITEM_TYPE.RAW_MEAT, ITEM_TYPE.FORMLESS, ITEM_TYPE.ETC
                Case Else
                    Assert.True(False, msg & " has no sensible type")
            End Select
        Next
        ' 装飾品の効果はそのアイテムのモデル番号で比べられる
        For Each h As Integer In [Enum].GetValues(GetType(HTEFF_TYPE)).Cast(Of Integer).Concat({87, 88, 92, 97})
            Assert.Equal(ITEM_TYPE.ACCESSORY, Made(h).Type)
        Next
        Assert.False(mdlStatic.GetItemProp(New clsItem(0)))
    End Sub

    <Fact>
    Public Sub FloorModelsAreInTableAndDeeperFloorsGiveRarerItems()
        ' Floor f is requested as -f, as FloorNo counts down from -1. Each of floors 0 to 30 is
        ' drawn 300 times, and only the highest Rare seen is kept.
        Dim rareMax(30) As Integer
        For f As Integer = 0 To 30
            For i As Integer = 1 To 300
                Dim wi As clsItem = Made(mdlStatic.GetItemModelNo(-f))
                Assert.True(wi.Rare > 0, "model " & wi.Model & " is not for floors")
                rareMax(f) = Math.Max(rareMax(f), wi.Rare)
            Next
        Next
        ' The draws are random, so only one pair is compared: floor 25's highest Rare must exceed
        ' floor 1's.
        Assert.True(rareMax(1) < rareMax(25))
    End Sub

    <Fact>
    Public Sub GetItemPropResetsToBaseAndKeepsIdentification()
        ' A fresh clsGameData keeps the identification made below out of other tests. Finally puts
        ' the shared one back even when an assert fails.
        Dim old As clsGameData = mdlGame.cGD
        mdlGame.cGD = New clsGameData
        Try
            ' 使いかけのスプレーも基本値（満タン・未装備）に戻る
            Dim sp As clsItem = Made(ITEM_MODEL.SPR_WATER)
            sp.UseCount = 3 : sp.Count = 9 : sp.Ext = 4 : sp.EquipPart = EQUIP_PART.ARROW
            mdlStatic.GetItemProp(sp)
            Assert.Equal(Made(ITEM_MODEL.SPR_WATER).Count, sp.Count)
            Assert.Equal(0, CInt(sp.UseCount))
            Assert.Equal(0, sp.Ext)
            Assert.Equal(EQUIP_PART.NONE, sp.EquipPart)
            ' 一度識別したモデルは、後から作っても識別済み
            Assert.True(Made(ITEM_MODEL.MUSH_QUICK).Unknown)
            mdlItemEffect.DefineUnknown(ITEM_MODEL.MUSH_QUICK, False)
            Assert.False(Made(ITEM_MODEL.MUSH_QUICK).Unknown)
        Finally
            mdlGame.cGD = old
        End Try
    End Sub
End Class
