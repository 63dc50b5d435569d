''' <summary>
''' Plain value records with no logic: equipment stat modifiers, an enemy's floor range, one queued
''' action and an item's name strings. Being structures, they are copied on assignment, and every
''' numeric field starts at zero. Only the equipment record is marked serializable, so it alone
''' passes through .NET serialization.
''' </summary>
<Serializable()>
Public Structure EquipEffect
    Public iStrength As Integer
    Public iWepon As Integer
    Public iWepSide As Integer
    Public iArmor As Integer
    Public iHit As Integer
    Public iEscape As Integer
    Public iRecovery As Integer
    Public iCritRate As Integer
    Public iMgcDef As Integer
    Public iResistFire As Integer
    Public iResistThunder As Integer
    Public eAttProp As clsConst.ATTPROP_TYPE
    Public iAttPropValue As Integer
    Public iArmorEff As Integer
    Public iShildEff As Integer
    Public iHtEff As Integer
    Public iHtEffValue As Integer
End Structure

Public Structure EnemyFloor
    Public iMaxFloor As Integer
    Public iMinFloor As Integer
    Public bTrend As Byte
End Structure

Public Structure ActionOrder
    Public Command As clsConst.ACTION_TYPE
    Public Dir As clsConst.DIRECTION
    Public ItemIndex As Integer
    Public UseType As clsConst.USE_TYPE
    Public Item2Index As Integer
End Structure

Public Structure ItemLanguage
    Public Name As String
    Public Note As String
    Public Unknown As String
End Structure
