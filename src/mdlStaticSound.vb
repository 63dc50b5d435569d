Partial Public Module mdlStatic
    Public Enum SE_TYPE
        ATK_ENEMY
        ATK_SUP
        ATK_WEAPON
        BOMB
        CHAINSAW
        CRACK
        CRASH_GLASS
        DAMAGE
        DOG
        DRINK
        DROP
        EAT
        EQUIP_OFF
        EQUIP_ON
        EXTINCTION
        FALL
        FIRE
        FOOTSTEP
        GRILL
        HARD_HIT
        HEAL
        IGNITE
        ITEM_P_DOWN
        ITEM_P_UP
        JET
        LEVEL_UP
        LUCKEY
        MENU_CANCEL
        MENU_DECIDE
        MENU_SELECT
        METAL
        MONHOU
        NAME
        NOISE
        NONE
        PICKUP
        POWER_DOWN
        POWER_UP
        PUT
        SHOOT
        SUPPLY
        TARGET
        THROW_ITEM
        THROW_ONLY
        THUNDER
        UNLUCKEY
        USE_TO
        VACUUM
        WARP
        WATER
        WEAR
    End Enum
    Public strBGM() As String

    Public Sub PlaySE(ByVal se As SE_TYPE)
    End Sub
End Module
