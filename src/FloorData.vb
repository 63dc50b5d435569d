Public Structure ItemTrend '有効アイテム生成情報。フロアの範囲と、レアリティの範囲で指定する
    Public iFloorMax As Integer '出現フロアの終端
    Public iFloorMin As Integer '出現フロアの始端
    Public iRareMax As Integer 'レアリティの上限
    Public iRareMin As Integer 'レアリティの下限
    ''' <summary>
    ''' Each pair comes maximum first, then minimum, so New(10, 3, 5, 1) sets floors 3 to 10 and
    ''' rarity 1 to 5; nothing checks that a minimum stays at or below its maximum.
    ''' </summary>
    Public Sub New(ByVal fMax As Integer, ByVal fMin As Integer, ByVal rMax As Integer, ByVal rMin As Integer)
        iFloorMax = fMax : iFloorMin = fMin : iRareMax = rMax : iRareMin = rMin
    End Sub
End Structure
Public Structure EnemyTrend '敵のプロファイルを定義する
    Public iPhysical As Integer '物理攻撃の比率を設定する
    Public iMagical As Integer '魔法攻撃の比率を設定する
    Public iRare As Integer 'そのほか(たとえば初期状態で装備品を持っていて、弱いがドロップ率が高い攻撃をするやつ
    Public iEtc As Integer
    ''' <summary>
    ''' The four values are stored as given in declared order, with no scaling, so they need not add
    ''' up to any fixed total.
    ''' </summary>
    Public Sub New(ByVal phy As Integer, ByVal mag As Integer, ByVal rare As Integer, ByVal etc As Integer)
        iPhysical = phy : iMagical = mag : iRare = rare : iEtc = etc
    End Sub
End Structure
