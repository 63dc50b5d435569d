Imports WMPLib

Partial Public Module mdlStatic
    ''' <summary>
    ''' 効果音の種類。ファイル名はメンバー名の小文字 + .wav（se フォルダ）。
    ''' </summary>
    Public Enum SE_TYPE
        ''' <summary>
        ''' PlaySE returns before building a path for NONE. The other members count up from 1 in
        ''' declaration order, but only their names reach the file path, so renaming a member
        ''' changes which .wav file it needs.
        ''' </summary>
        NONE = 0
        ' メニュー
        MENU_SELECT
        MENU_DECIDE
        MENU_CANCEL
        ' 攻撃・ダメージ
        ATK_WEAPON
        ATK_SUP
        ATK_ENEMY
        HARD_HIT
        DAMAGE
        METAL
        FIRE
        THUNDER
        BOMB
        CHAINSAW
        SHOOT
        ' 移動・フロア
        FOOTSTEP
        FALL
        WARP
        VACUUM
        JET
        MONHOU
        TARGET
        DOG
        ' アイテム
        PICKUP
        PUT
        DROP
        THROW_ITEM
        THROW_ONLY
        EQUIP_ON
        EQUIP_OFF
        WEAR
        EAT
        DRINK
        GRILL
        IGNITE
        EXTINCTION
        USE_TO
        SUPPLY
        WATER
        NAME
        CRACK
        CRASH_GLASS
        NOISE
        ' 能力の変化
        HEAL
        LEVEL_UP
        POWER_UP
        POWER_DOWN
        ITEM_P_UP
        ITEM_P_DOWN
        LUCKEY
        UNLUCKEY
    End Enum

    ''' <summary>
    ''' BGMファイル名（実行ファイルの横の bgm フォルダ）。cGD.BGMNo = ShakeDice(10) で 1～10 を引く。
    ''' </summary>
    Public strBGM() As String = {"", _
        "bgm01.mp3", "bgm02.mp3", "bgm03.mp3", "bgm04.mp3", "bgm05.mp3", _
        "bgm06.mp3", "bgm07.mp3", "bgm08.mp3", "bgm09.mp3", "bgm10.mp3"}

    ''' <summary>
    ''' 効果音用のプレイヤー（BGM の frmMain.mpMain とは別に鳴らす）。
    ''' </summary>
    Friend mpSE As New WindowsMediaPlayer

    ''' <summary>
    ''' 効果音を鳴らす。NONE と、オプションで効果音がオフのときは何もしない。
    ''' ファイルが無くてもプレイヤーが鳴らさないだけで、ゲームは止まらない。
    ''' </summary>
    Public Sub PlaySE(ByVal se As SE_TYPE)
        ' The Sound setting is read on every call, so switching it in the options takes effect
        ' from the next effect on.
        If se = SE_TYPE.NONE OrElse Not My.Settings.Sound Then Exit Sub
        ' The member name is lower-cased into the file name: SE_TYPE.THROW_ITEM gives
        ' StartupPath\se\throw_item.wav. All effects share the one mpSE, so each call replaces its
        ' URL.
        mpSE.URL = Application.StartupPath & "\se\" & se.ToString().ToLowerInvariant() & ".wav"
        mpSE.controls.play()
    End Sub
End Module
