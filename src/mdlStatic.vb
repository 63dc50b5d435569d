''' <summary>
''' The game's static tables: texts (this file), items (mdlStaticItem.vb), characters, plants and
''' levels (mdlStaticChara.vb), sound effects and music (mdlStaticSound.vb).
''' </summary>
Partial Public Module mdlStatic
    Public MSG_(), STS_(), RES_(), ETC_(), ATT_(), ITEM_TYPE_(), MI_USE(), MENU_(), HP_LEVEL_(), FL_LEVEL_(), FRIEND_LEVEL_(), FLOOR_(), FORM_(), ERR_(), HINT_(), TWITT_() As String

    Public Sub InitStatic()
    End Sub

    Public Sub Finit()
    End Sub
End Module
