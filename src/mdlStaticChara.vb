Partial Public Module mdlStatic
    Public Enum CHIP_TYPE
        BOMB
        CIRCULAR_SAW
        EXPLOSION
        FIRE
        GAS_BLIND
        GAS_CONFUSION
        GAS_MOVE
        GAS_PARALYZE
        GAS_POISON
        GAS_SLEEP
        GRASS
        LOCKER
        LOSE_STAMINA
        LOWER_FLOOR
        SHOT_ERODE
        SHOT_NECROSIS
        SLEEP_GAS
        SPECTACLE
        THUNDER
        UNEQUIP
        WARP
    End Enum
    Public LevelExp() As Integer

    Public Function GetCharaProp(ByVal chara As clsChara) As Boolean
    End Function

    Public Function GetNPCModelNo(ByVal floorNo As Integer) As Integer
    End Function

    Public Function GetPlantProp(ByVal plant As clsPlant) As Boolean
    End Function

    Public Function GetPlantModelNo() As Integer
    End Function

    Public Function GetLevel(ByVal totalExp As Integer) As Integer
    End Function
End Module
