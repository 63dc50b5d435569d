Imports prjDungeon.clsConst

Module mdlGame
    ''' <summary>
    ''' Public flag for debug behaviour.
    ''' </summary>
    Public Const DEBUG As Boolean = True '●DEBUG
    ''' <summary>
    ''' Stamped into every new ranking and game data object. LoadRanking discards a ranking file
    ''' whose stored version differs, and ContinueGame refuses a save whose version differs, so
    ''' changing this value invalidates both kinds of file.
    ''' </summary>
    Private Const DATA_VERSION As String = "AAAAAAK" '●BUILDごとに要更新

#Region "変数・定数宣言"
    '"""主人公キャラのインデックス番号"""
    Public player_index As Byte = CHARA_INDEX.PLAYER
    ''' <summary>
    ''' Refers to the same clsChara that is stored in cGD.htChara under player_index. StartGame and
    ''' ContinueGame reassign it after the table is rebuilt or reloaded, so it must be refreshed
    ''' whenever cGD is replaced.
    ''' </summary>
    Public cPlayer As clsChara

    ''' <summary>
    ''' Dice and string-formatting helper created in Init. Most random choices in this module go
    ''' through its ShakeDice or DiceEqual.
    ''' </summary>
    Public cCommon As clsCommon
    Public cTwitter As clsTwitterLib

    ''' <summary>
    ''' Pending console messages. RegisterMsg enqueues them and DisplayMsg drains them in arrival
    ''' order into frmMain.txbConsole. The queue exists only between Init and Finit, so messages can
    ''' only be registered in that window.
    ''' </summary>
    Private qMsg As Queue(Of String)

    '"""ゲームの状態を表す列挙型です。 
    Private eGameStatus As GAME_STATUS = GAME_STATUS.MENU

    ''' <summary>
    ''' Backing field for Dashed. ActionPlayer clears it whenever a dash comes to a stop.
    ''' </summary>
    Private bDashed As Boolean = False

    Public sPlayerAction As ActionOrder

    ''' <summary>
    ''' Nine offsets. The first is (0, 0), and the other eight go round every neighbouring cell
    ''' exactly once, each changing a coordinate by at most one. An index from 1 to 8 therefore
    ''' selects one single-cell step.
    ''' </summary>
    Public sDirection() As LOC_INFO = {New LOC_INFO(0, 0), New LOC_INFO(-1, 0), New LOC_INFO(-1, 1), New LOC_INFO(0, 1), New LOC_INFO(1, 1), New LOC_INFO(1, 0), New LOC_INFO(1, -1), New LOC_INFO(0, -1), New LOC_INFO(-1, -1)}

#End Region

    '"""ゲームステータスを取得します。 
    Public Property GameStatus() As GAME_STATUS
        Get
            Return eGameStatus
        End Get
        Set(ByVal value As GAME_STATUS)
            eGameStatus = value
        End Set
    End Property

    '"""ダッシュ中かどうかを取得します。 
    Public Property Dashed() As Boolean
        Get
            Return bDashed
        End Get
        Set(ByVal value As Boolean)
            bDashed = value
        End Set
    End Property

    ''' <summary>
    ''' Flow sets this to True at the start of every loop iteration, before the player acts.
    ''' </summary>
    Public bUpdateScreen As Boolean = True

#Region "ゲーム進行・関連"

    '"""ターン数 
    Private iTurn As Integer = 0

#End Region
    '"""チャラの行動順を取得します
    Public Function GetCharaCT(ByVal c_index As Byte) As Integer
        ' Looks the index up in cGD.htChara and returns its TipNo. Any failure in the lookup, such
        ' as an index that is not in the table, returns 0 instead.
        Try
            Return cGD.htChara.Item(c_index).TipNo
        Catch e As Exception
            Return 0
        End Try
    End Function

    ''' <summary>チャラの行動順を取得します</summary>
    Public Function GetCharaCT(ByVal c_index As Byte, ByRef eff As Integer) As Integer
        ' Does the same lookup as the one-argument overload and also reports through eff which
        ' marker to draw. eff becomes EFF_SLEEP for either sleep status and 0 otherwise. If the
        ' lookup fails, eff is left untouched and 0 is returned.
        Try
            With CType(cGD.htChara.Item(c_index), clsChara)
                If .DoStatus = DO_STATUS_TYPE.SLEEP_NATURE Or .DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH Then
                    eff = mdlDraw.CT_INDEX.EFF_SLEEP
                Else
                    eff = 0
                End If
                Return .TipNo
            End With
        Catch e As Exception
            Return 0
        End Try
    End Function

    '"""キャラの情報を取得します
    Public Function GetChara(ByVal c_index As Byte) As clsChara
        ' Returns the stored character, or Nothing when the lookup fails, so callers must be ready
        ' for Nothing.
        Try
            Return CType(cGD.htChara.Item(c_index), clsChara)
        Catch e As Exception
            Return Nothing
        End Try
    End Function

#Region "フィールドオブジェクト関連"

    ''' <summary>
    ''' Last recorded cause of damage, together with strDamageName. Only DecideDoA reads them, and
    ''' only when the player dies, to choose the result comment. Both keep their values until the
    ''' next SetDamageReason call.
    ''' </summary>
    Dim eDamageType As DAMAGE_TYPE = DAMAGE_TYPE.NONE
    Dim strDamageName As String
#End Region

    ''' <summary>
    ''' Callers set the cause before damage that might kill the player. name is used for the ENEMY,
    ''' ITEM and TRAP causes and ignored for FIRE, THUNDER and any other cause.
    ''' </summary>
    Public Sub SetDamageReason(ByVal type As DAMAGE_TYPE, ByVal name As String)
        eDamageType = type
        strDamageName = name
    End Sub

#Region "敵配置関連"
    '"""フィールドに配置される敵の数です。 
    Private Const ENEMY_MIN As Integer = 10
    ''' <summary>
    ''' AddEnemy uses these bounds. Below ENEMY_MIN enemies a spawn always happens at each check,
    ''' from ENEMY_MIN up to but not including ENEMY_MAX it needs a dice success, and at ENEMY_MAX
    ''' or more none happens. MakeMonhou also caps its count at ENEMY_MAX.
    ''' </summary>
    Private Const ENEMY_MAX As Integer = 30

    '"""フィールドの敵追加の遅延カウンター
    Private Const ENEMY_CHECKTIME As Integer = 40
    ''' <summary>
    ''' Counts AddEnemy calls down to the next spawn check. It is reset to ENEMY_CHECKTIME after
    ''' each check, so with 40 a check happens on every 40th Flow iteration that reaches AddEnemy.
    ''' </summary>
    Private iEnemyCheck As Integer = ENEMY_CHECKTIME

#End Region

    ''' <summary>
    ''' Builds a fresh game in this order: static tables, an empty dungeon and result record, a new
    ''' player from the setting form, a starting item, an optional companion, and then the first
    ''' floor. If any step inside the Try throws, characters and floor data are cleared and False is
    ''' returned. The old save file is deleted first, so a new game cannot later be continued from
    ''' it.
    ''' </summary>
    Public Function StartGame() As Boolean
        ' Runs outside the Try, so an exception here reaches the caller instead of turning into a
        ' False result.
        Call mdlStatic.InitStatic()
        Try
            '●Savefile削除
            Call DeleteSavefile()

            With cGD
                .cFloor.InitDungeon()
                .cGameResult.Init()
            End With
            ' The player starts from the PLAYER model's static properties and gets the fixed
            ' player index. arItem is cleared so that only the starting items added below are
            ' carried.
            Dim wc As New clsChara(CHARA_MODEL.PLAYER)
            Call mdlStatic.GetCharaProp(wc)
            wc.Index = player_index
            wc.SetFloorScope(FLOOR_HEIGHT, FLOOR_WIDTH)
            wc.Name = frmSetting.tbPlayerName.Text
            wc.Dir = clsConst.DIRECTION.N
            wc.UpdateEquipEffect()
            wc.arItem.Clear()
            ' Hashtable.Add throws on a duplicate key, which would send StartGame to its catch.
            ' The table must no longer hold a player from a previous game; ExitGame and the
            ' failure paths clear it.
            cGD.htChara.Add(player_index, wc)
            ' cPlayer must be set here because TakeItem below adds to cPlayer.arItem.
            cPlayer = cGD.htChara.Item(player_index)

            Dim wc_index As Byte
            With cGD
                .iFunds = 0
                ' Existing comment: the previous game's identification and naming data is not
                ' carried over.
                .htConceptItem.Clear() '前のゲームの識別・命名を持ち越さない
                '●初期アイテム設定
                Call TakeItem(ITEM_MODEL.BALL_IGNITE) '火炎薬品
                If Not frmSetting.cbWithoutPet.Checked Then
                    ' A 0 result means there is no free companion index or no static data for the
                    ' model, and the companion is skipped.
                    wc_index = CreateNPC(ATTACH_TYPE.PLAYER, CHARA_MODEL.DOG)
                    If wc_index > 0 Then
                        With CType(.htChara.Item(wc_index), clsChara)
                            .Name = frmSetting.tbPetName.Text
                            ' NewFloor keeps a companion only while FriendLevel is above 0, so
                            ' this starting value lets it follow the player from floor to floor.
                            .FriendLevel = 3
                        End With
                    End If
                End If
            End With

            '●ゲーム結果レコードにキャラ情報を格納
            With cGD.cGameResult
                .PlayerName = wc.Name
                ' Appearance values are copied from the setting form's numeric controls into the
                ' result record. That record is part of cGD and is saved with it, so ContinueGame
                ' can redraw the same figure.
                .PlayerSex = frmSetting.nudPlayerSex.Value
                .PlayerHair = frmSetting.nudPlayerHair.Value
                .PlayerCos = frmSetting.nudPlayerCos.Value
                cGD.ctPetFigure = frmSetting.nudPetFigure.Value
                '外見の更新
                Call mdlDraw.UpdatePlayerFigure(.PlayerSex, .PlayerHair, .PlayerCos, wc.arItem, cGD.ctPetFigure)
            End With

            With cPlayer
                '情報の初期表示
                Call DisplayPlayerInfo(PLAYER_INFO_TYPE.ALL)
            End With

            ' A single dice check at game start fixes iEnemyTrend to 1 or 0 for the whole game.
            If cCommon.DiceEqual(3, 2, 2) Then
                cGD.iEnemyTrend = 1
            Else
                cGD.iEnemyTrend = 0
            End If
            ' Must come after the player and companion exist, because NewFloor places the player
            ' and relocates every character in the companion range.
            Call NewFloor(FLOOR_UD.NONE)
            Call DisplayScreen()
            StartGame = True
        Catch e As Exception
            ' Failure path: drop every character and release floor data so a half-built game is
            ' not left behind.
            With cGD
                .htChara.Clear()
                .cFloor.ReleaseData()
            End With
            StartGame = False
        End Try
    End Function

#Region "画面描画"
    ''' <summary>
    ''' Thin wrapper so callers in this module redraw the floor through one entry point.
    ''' </summary>
    Public Sub DisplayScreen()
        Call mdlDraw.DisplayFloor()
    End Sub
#End Region

#Region "フィールド関連"

    '"""新しいフィールドを作成します 
    Public Sub NewFloor(ByVal ud As FLOOR_UD)
        ' wy and wx are filled by the position lookups below and are reused for every placement on
        ' the new floor.
        Dim wx As Integer = 0
        Dim wy As Integer = 0
        Dim wSet As Integer
        Try
            '●NPCの削除
            Dim wc_index As Byte = CHARA_INDEX.ENEMY_START
            ' Removes every entry in the enemy index range so the new floor starts without
            ' enemies. Companions in the SUP range are kept and repositioned further down.
            Do While wc_index <= CHARA_INDEX.ENEMY_END
                If cGD.htChara.Contains(wc_index) Then
                    cGD.htChara.Remove(wc_index)
                End If
                wc_index += 1
            Loop
            ' Flow's turn counter. Resetting it to 0 lets every character act on the floor's first
            ' turn, because 0 Mod n is 0 for any WaitTime.
            iTurn = 0

            ' While the player carries the TARGET item, the floor gets DownFloor False and no
            ' floor items. Otherwise DownFloor is True and the item count is 4 plus one
            ' ShakeDice(6) roll; for example, a roll of 3 gives 7 items.
            If mdlItemEffect.IsHavingTarget() Then
                cGD.cFloor.DownFloor = False
                cGD.cFloor.FloorItems = 0
            Else
                cGD.cFloor.DownFloor = True
                cGD.cFloor.FloorItems = 4 + cCommon.ShakeDice(6)
            End If

            ' DownFloor and FloorItems are set before GoNextFloor builds the floor for ud.
            cGD.cFloor.GoNextFloor(ud)
            '●景品あればの箱置き
            If cGD.bPrize > 0 Then
                ' A pending prize places a box on the new floor. ActionPlayer's NEXT_FLOOR branch
                ' resets bPrize afterwards.
                Call PutPrizeBox()

            End If

            ' Subtracting one from the dice result gives the tile pattern index used by the draw
            ' module. It is also kept in cGD so ContinueGame can restore the same pattern from a
            ' save.
            cGD.iMapTipPatanNo = cCommon.ShakeDice(mdlDraw.MAP_TIP_PATAN_MAX) - 1
            mdlDraw.MapTipPatanNo = cGD.iMapTipPatanNo

            ' Draw bases are rebuilt only after the floor and the tile pattern exist.
            Call mdlDraw.InitFloorBase()
            Call mdlDraw.InitMapBase()

            ' Search and light modes never carry over to a new floor.
            cGD.SearchMode = False
            cGD.LightMode = False

            ' On floors numbered -25 or lower, a TARGET item is put at a safe position unless the
            ' player already holds one. DecideGameClear later needs the player to hold it on a
            ' floor numbered 0 or above.
            If cGD.cFloor.FloorNo <= -25 And Not mdlItemEffect.IsHavingTarget() Then
                Dim wt As New clsItem(ITEM_MODEL.TARGET)
                Call mdlStatic.GetItemProp(wt)
                cGD.cFloor.GetSafePosition(wy, wx)
                cGD.cFloor.PutItem(wt, wy, wx, True)
            End If

            With cGD.cFloor
                'プレイヤーキャラの再配置
                cPlayer.SetFloorScope(FLOOR_HEIGHT, FLOOR_WIDTH)
                ' The player is placed before companions, so when GetNearlyPosition runs for the
                ' first companion, wy and wx still hold the player's position.
                .GetSafePosition(wy, wx)
                wSet = cGD.cFloor.SetChara(player_index, wy, wx, cPlayer)
                ' Clears the form's last remembered direction so no stale direction carries onto
                ' the new floor.
                frmMain.LastDir = DIRECTION.C
                '初期位置を記録
                .UpdateFind(cPlayer)
            End With

            'フレンズの再配置
            wc_index = CHARA_INDEX.SUP_START
            ' On success, GetNearlyPosition leaves a companion position in wy and wx. A companion
            ' for which it fails stays in the table but is not set on the floor.
            Do While wc_index <= CHARA_INDEX.SUP_END
                If cGD.htChara.Contains(wc_index) Then
                    Dim wf As clsChara = CType(cGD.htChara.Item(wc_index), clsChara)
                    With wf
                        If .FriendLevel > 0 Then
                            ' Each kept companion is reset through EffectChara before it is
                            ' placed.
                            Call mdlCharaAction.EffectChara(wf, EFFECT_TYPE.RESET, 0)
                            If cGD.cFloor.GetNearlyPosition(wy, wx) Then
                                wSet = cGD.cFloor.SetChara(wc_index, wy, wx, wf)
                            End If
                        Else
                            '親密度1未満のキャラがいた場合はデータを消去する
                            Call RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.NOT_TOGETHER), .Name))
                            ' A companion whose FriendLevel has fallen to 0 or below is announced
                            ' and dropped from the table for good.
                            cGD.htChara.Remove(wc_index)
                        End If
                    End With
                End If

                wc_index += 1
            Loop

            'トリツキーの配置
            Dim ctCreate As Integer = 1
            ' Places up to eight enemies at safe positions and stops early when CreateNPC returns
            ' 0. An enemy stays awake only when DiceEqual(2, 2, 2) succeeds; otherwise it is put
            ' in natural sleep.
            For ctCreate = 1 To 8
                wc_index = CreateNPC(ATTACH_TYPE.ENEMY, 0)
                If wc_index > 0 Then
                    Dim wm As clsChara = CType(cGD.htChara.Item(wc_index), clsChara)
                    With wm
                        cGD.cFloor.GetSafePosition(wy, wx)
                        cGD.cFloor.SetChara(wc_index, wy, wx, wm)
                        If Not cCommon.DiceEqual(2, 2, 2) Then
                            .DoStatus = DO_STATUS_TYPE.SLEEP_NATURE
                        End If
                    End With
                Else
                    Exit For
                End If
            Next

            Dim wi As clsItem
            ' Every carried item is re-tagged as the player's. A used weapon has Prop, Param1 and
            ' UseCount reset. Raw meat loses one Strong per floor change and, at 0 or below,
            ' becomes rotten meat with reloaded static properties; for example, Strong 2 turns
            ' rotten on the second floor change.
            For Each wi In cPlayer.arItem
                wi.Master = player_index
                If wi.Type = ITEM_TYPE.WEAPON And wi.UseCount > 0 Then
                    wi.Prop = 0
                    wi.Param1 = 0
                    wi.UseCount = 0
                End If

                If wi.Model = ITEM_MODEL.RAW_MEAT Then
                    wi.Strong -= 1
                    If wi.Strong <= 0 Then
                        wi.Model = ITEM_MODEL.ROTTEN_MEAT
                        Call mdlStatic.GetItemProp(wi)
                    End If
                End If
            Next

            ' Equipment effects are recomputed after the item changes above, and then the
            ' equipment panel is refreshed.
            Call cPlayer.UpdateEquipEffect()
            Call DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)

            frmMain.Phase = cGD.cFloor.FloorNoName
            frmMain.DisplayDirection(cPlayer.Dir)

            ' Clears the console and pads it with 81 line breaks (0 To 80 inclusive). Messages
            ' appended later by DisplayMsg therefore follow a screen of blank lines.
            With frmMain.txbConsole
                .Clear()
                For wc_index = 0 To 80
                    .Text &= vbCrLf
                Next
            End With
            ' The BGM number is stored in cGD so ContinueGame can resume the same track.
            cGD.BGMNo = cCommon.ShakeDice(10)
            Call frmMain.PlayBGM(cGD.BGMNo, True)
        Catch e As Exception
        Finally
            ' Runs even when an exception was swallowed above, so input is always re-enabled after
            ' a floor change.
            frmMain.KeyWait = True
        End Try
    End Sub

    '"""モンスターハウスを作成します。 
    Public Function MakeMonhou(ByVal area As clsArea) As Boolean
        ' Fills an area with sleeping enemies: half the area (width times height, integer-divided
        ' by 2), capped at ENEMY_MAX. For example, x from 2 to 8 and y from 1 to 6 gives 6 * 5 \ 2
        ' = 15. The function returns False only for an empty area, and rethrows any error.
        MakeMonhou = False
        Try
            With area
                Dim wx1 As Integer, wy1 As Integer
                Dim wx2 As Integer, wy2 As Integer
                Call .GetAreaScope(wy1, wx1, wy2, wx2)
                Dim wAreaWidth As Integer = wx2 - wx1
                Dim wAreaHeight As Integer = wy2 - wy1
                ' A zero width or height makes the product 0, so the function returns False with
                ' nothing placed.
                If wAreaWidth * wAreaHeight <= 0 Then
                    Exit Function
                End If
                Dim wMonsters As Integer = wAreaWidth * wAreaHeight \ 2
                If wMonsters > ENEMY_MAX Then
                    wMonsters = ENEMY_MAX
                End If
                Dim EnemyNo As Integer
                Dim C_index As Byte
                Dim wx As Integer, wy As Integer
                For EnemyNo = 1 To wMonsters
                    ' Positions come from GetNPCPosition inside the area bounds. A failed lookup
                    ' skips that count without retrying, so fewer than wMonsters enemies can be
                    ' placed.
                    If cGD.cFloor.GetNPCPosition(wy, wx, wy1, wx1, wy2, wx2) Then
                        C_index = CreateNPC(ATTACH_TYPE.ENEMY, 0)
                        ' A 0 index means the enemy range is full or the model has no data. The
                        ' loop ends, but the function still returns True.
                        If C_index <= 0 Then
                            Exit For
                        End If
                        Dim wc As clsChara = cGD.htChara.Item(C_index)
                        ' ActionNPC skips every character in SLEEP_SWITCH, so these enemies stay
                        ' idle until something changes their status.
                        wc.DoStatus = DO_STATUS_TYPE.SLEEP_SWITCH
                        cGD.cFloor.SetChara(C_index, wy, wx, wc)
                    End If
                Next
                MakeMonhou = True
            End With
        Catch e As Exception
            Throw e
        End Try

    End Function
#End Region

#Region "成績・ランキング関連"
    ''' <summary>
    ''' Ranking table. Init creates it with the current version, and LoadRanking may then replace it
    ''' from rec.dat.
    ''' </summary>
    Public cRD As clsRankData

    ''' <summary>
    ''' Writes cRD to rec.dat next to the executable with BinaryFormatter, replacing the file. The
    ''' stream is opened before the Try, so an open failure reaches the caller. A serialization
    ''' error is shown in a message box, and the file is still closed.
    ''' </summary>
    Public Sub SaveRanking()
        Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim strPath As String = Application.StartupPath & "\rec.dat"
        Dim fs As New System.IO.FileStream(strPath, System.IO.FileMode.Create)
        Try
            bf.Serialize(fs, cRD)
        Catch e As Exception
            MsgBox(e.Message)
        Finally
            fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads rec.dat into cRD. Any failure, a missing file included, keeps the cRD that Init
    ''' prepared. A file with a different DataVersion is deleted and replaced by an empty ranking
    ''' carrying the current version.
    ''' </summary>
    Public Sub LoadRanking()
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim strPath As String = Application.StartupPath & "\rec.dat"
            fs = New System.IO.FileStream(strPath, System.IO.FileMode.Open)
            cRD = bf.Deserialize(fs)
            fs.Close()
            If cRD.DataVersion <> DATA_VERSION Then
                System.IO.File.Delete(strPath)
                cRD = New clsRankData
                cRD.DataVersion = DATA_VERSION
            End If
        Catch e As Exception
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Restores the whole game from sav.dat and consumes the file. The file is deleted after any
    ''' successful read, even when the version does not match, so a save can be continued only once.
    ''' On success it re-links cPlayer and redraws everything; on failure it shows an error and
    ''' leaves a fresh, versioned clsGameData.
    ''' </summary>
    Public Function ContinueGame() As Boolean
        ContinueGame = False
        Call mdlStatic.InitStatic()
        Dim fs As System.IO.FileStream = Nothing
        Try
            ' BreakGame writes the save with the same surrogate selector, so reading and writing
            ' must stay paired.
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.SurrogateSelector = clsRandomSurrogate.Selector()}
            Dim strPath As String = Application.StartupPath & "\sav.dat"
            fs = New System.IO.FileStream(strPath, System.IO.FileMode.Open)

            ' cGD is replaced before the version check. On a mismatch the previous game object is
            ' already gone, which is why the failure branch builds a new one.
            cGD = bf.Deserialize(fs)

            '●タイトルのバージョンと一致すればOK
            If cGD.DataVersion = DATA_VERSION Then
                ContinueGame = True
            End If

            fs.Close()
            '●Savefile削除
            Call DeleteSavefile()
        Catch e As Exception
            ContinueGame = False
            If fs IsNot Nothing Then fs.Close()
        End Try

        If ContinueGame Then
            ' cPlayer must point at the deserialized player, because the old reference belongs to
            ' the discarded game data.
            cPlayer = cGD.htChara.Item(player_index)
            '外見の更新
            With cGD.cGameResult
                Call mdlDraw.UpdatePlayerFigure(.PlayerSex, .PlayerHair, .PlayerCos, cPlayer.arItem, cGD.ctPetFigure)
            End With

            'スタートウィンドウにプレイヤー情報を表示
            Call DisplayPlayerInfo(PLAYER_INFO_TYPE.ALL)

            frmMain.Phase = cGD.cFloor.FloorNoName
            With frmMain.txbConsole
                .Clear()
                For wc As Integer = 0 To 80
                    .Text &= vbCrLf
                Next
            End With

            ' Restores the tile pattern saved by NewFloor. The Redraw pair is used here, where
            ' NewFloor uses the Init pair.
            mdlDraw.MapTipPatanNo = cGD.iMapTipPatanNo
            Call mdlDraw.RedrawFloorBase()
            Call mdlDraw.RedrawMapBase()

            Call DisplayScreen()

            ' Re-enables input before the music starts, as NewFloor's Finally does after a new
            ' floor.
            frmMain.KeyWait = True

            Call frmMain.PlayBGM(cGD.BGMNo, True)
        Else
            Dim strMSG As String = ERR_(0) & vbCrLf & ERR_(1)
            MsgBox(strMSG)
            ' If deserialization threw, cGD is still the previous object; if only the version
            ' mismatched, it is the loaded one. Either way its characters and floor data are
            ' released before it is replaced.
            With cGD
                .htChara.Clear() 'HashTable Is Cleared
                .cFloor.ReleaseData()
            End With
            cGD = New clsGameData
            cGD.DataVersion = DATA_VERSION
        End If

    End Function

    ''' <summary>
    ''' File.Delete does not throw for a missing file, so the message box appears only for other
    ''' errors, such as an access failure.
    ''' </summary>
    Public Sub DeleteSavefile()
        Try
            Dim strPath As String = Application.StartupPath & "\sav.dat"
            System.IO.File.Delete(strPath)
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub

#Region "アクション関連"
    ''' <summary>
    ''' Runs turns until the player's command has become WAIT on a turn where the player may act
    ''' again, or until the game ends. For example, with WaitTime 2 the player acts at iTurn 0, NPCs
    ''' act, iTurn becomes 1 and the loop continues; NPCs with WaitTime 1 act again, iTurn becomes
    ''' 2, and Flow returns. DASH and LONG_REST keep their command so the loop repeats them.
    ''' </summary>
    Public Sub Flow(ByVal act As ActionOrder)
        GameStatus = GAME_STATUS.FLOW
        Try
            Dim wc As clsChara
            Do
                'ゲーム終了判定
                If cGD.cGameResult.ResultResume <> ResumeType.NONE Then
                    Call RecordGame()
                    GameStatus = GAME_STATUS.GAME_END
                    Exit Do
                End If

                'キャラクター更新の禁止
                bUpdateScreen = True
                Dim wp As Boolean
                ' With no player in the table, as at the title menu before a game starts,
                ' ActionPlayer still runs once for menu commands and the loop ends without any NPC
                ' turns.
                If cGD.htChara.Contains(player_index) Then
                    '@行動順カウンターを利用してプレイヤーの行動ターンか判定
                    If iTurn Mod cPlayer.WaitTime = 0 Then
                        'プレイヤーの行動
                        wp = ActionPlayer(act)

                        'キャラクター更新の禁止を解除
                        Call DisplayMsg()

                        '移動に失敗した場合
                        If Not wp Then
                            ' A False result (turning, a blocked step, an opened menu) ends Flow
                            ' before NPCs act, so such commands cost no time.
                            Exit Do
                        End If
                    End If
                Else
                    'プレイヤが死亡のときはランキング時に移動
                    wp = ActionPlayer(act)
                    Exit Do
                End If

                Dim wc_index As Byte
                ' HP before the NPC turns, used below to interrupt a long rest when something hurt
                ' the player.
                Dim wHp As Integer = cPlayer.Hp
                'PC以外のキャラクター処理
                For wc_index = CHARA_INDEX.SUP_START To CHARA_INDEX.ENEMY_END
                    If Not cGD.htChara.Contains(wc_index) Then
                        Continue For
                    Else
                        wc = cGD.htChara.Item(wc_index)
                        ' A character acts only on turns that are multiples of its WaitTime; for
                        ' example, WaitTime 3 acts at iTurn 0, 3, 6 and so on.
                        If iTurn Mod wc.WaitTime = 0 Then
                            Call ActionNPC(wc_index)
                        End If
                    End If
                Next

                'PC死亡
                If cGD.cGameResult.ResultResume <> ResumeType.NONE Then
                    ' The player died during NPC turns. The loop stops at a key-wait message, and
                    ' the next Flow call records the game at the top of the loop.
                    Call RegisterMsg(MSG_(MSG_NO.KEY_WAIT))
                    Call DisplayMsg()
                    GameStatus = GAME_STATUS.WAIT
                    Exit Do
                End If

                ' After all characters have acted, world updates run in a fixed order: status
                ' updates, fire on the floor, burning items, and then a possible enemy spawn.
                Call mdlCharaAction.UpdateNPCStatus(player_index)

                Call cGD.cFloor.BurnFire()

                Call mdlItemEffect.BurnItem()

                Call AddEnemy()

                ' While dashing the screen is not redrawn after each step.
                If act.Command <> ACTION_TYPE.DASH Then
                    Call DisplayScreen()
                End If

                ' A long rest stops as soon as the player lost HP during this turn.
                If act.Command = ACTION_TYPE.LONG_REST And cPlayer.Hp < wHp Then
                    act.Command = ACTION_TYPE.WAIT
                End If

                ' Paralysis, natural sleep and berserk turn the command into NOACTION.
                ' ActionPlayer then spends the player's turn doing nothing, and the loop keeps
                ' going until the status ends.
                If cPlayer.DoStatus = DO_STATUS_TYPE.PARALYZE _
                        Or cPlayer.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE _
                        Or cPlayer.DoStatus = DO_STATUS_TYPE.BERSERK Then
                    act.Command = ACTION_TYPE.NOACTION
                End If
                ' Exactly one increment per iteration, which keeps every WaitTime modulo test in
                ' step.
                iTurn += 1
            Loop While Not (act.Command = ACTION_TYPE.WAIT AndAlso iTurn Mod cPlayer.WaitTime = 0)

            ' GAME_END comes from either the recorded ending above or the BREAK command, and in
            ' both cases play returns to the title.
            If GameStatus = GAME_STATUS.GAME_END Then
                Call ExitGame()
            End If
        Catch e As Exception
            MsgBox(e.Message)
            Exit Sub
        End Try

        ' Lets the UI process pending messages once a run of turns is over. The error path exits
        ' before this line.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Serializes all of cGD to sav.dat with the surrogate selector that ContinueGame reads with.
    ''' The stream is opened outside the Try, so an open failure reaches the caller.
    ''' </summary>
    Public Sub BreakGame()
        Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.SurrogateSelector = clsRandomSurrogate.Selector()}
        Dim strPath As String = Application.StartupPath & "\sav.dat"
        Dim fs As New System.IO.FileStream(strPath, System.IO.FileMode.Create)
        Try
            bf.Serialize(fs, cGD)
        Catch e As Exception
            MsgBox(e.Message)
        Finally
            fs.Close()
        End Try
    End Sub

#End Region

#Region "ゲーム終了"
    ''' <summary>
    ''' Score is funds plus the Price of every carried item, halved with integer division on a loss.
    ''' For example, 300 funds plus items worth 150 and 51 gives 501, or 250 after a loss. Each
    ''' carried unknown item's model is passed to DefineUnknown before the result is shown.
    ''' </summary>
    Private Sub RecordGame()
        With cGD.cGameResult
            .Level = cPlayer.Level
            .HpMax = cPlayer.HpMax
            .StrMax = cPlayer.StrengthMax
            ' The place name is taken from the label text currently shown on the main form.
            .Place = frmMain.lPhase.Text
            .Floor = cGD.cFloor.FloorNo
            Dim wScore As Integer = cGD.iFunds
            Dim wi As clsItem
            For Each wi In cPlayer.arItem
                wScore += wi.Price
                If wi.Unknown Then
                    Call mdlItemEffect.DefineUnknown(wi.Model, False)
                End If
            Next
            If .ResultResume = ResumeType.LOSE Then
                wScore \= 2
            End If
            .Score = wScore

            'にもつ
            .Item = cPlayer.arItem

        End With

        ' The result dialog may edit the record. Edits are copied back before the record is
        ' offered to the ranking.
        With frmResult
            .GameResult = cGD.cGameResult
            .Hint = True
            .ShowDialog()
            If .IsChanged Then
                .GameResult.CopyTo(cGD.cGameResult)
            End If
        End With

        ' rec.dat is rewritten only when cRD.Add returns a positive value.
        If cRD.Add(cGD.cGameResult) > 0 Then
            Call SaveRanking()
        End If

    End Sub

    ''' <summary>
    ''' Discards the game's characters and floor, hides the play screen and stops the music.
    ''' ResultResume is reset so the next Flow call does not record the same ending again.
    ''' </summary>
    Private Sub ExitGame()
        With cGD
            ''●データの刷新
            .htChara.Clear() 'HashTable Is Cleared
            .cFloor.ReleaseData()
        End With
        With frmMain
            .pScreen.Hide()
            .StopBGM()
        End With

        cGD.cGameResult.ResultResume = ResumeType.NONE

        Call mdlMenu.DisplayMenu(MENU_NO.TITLE)
    End Sub

    ''' <summary>
    ''' Returns True only when the player holds the TARGET item on a floor numbered 0 or above. It
    ''' then records the completion comment, using the name from htConceptItem, plus the time and
    ''' COMPLETE. In every other case, a missing concept entry included, the result is False.
    ''' </summary>
    Public Function DecideGameClear() As Boolean
        Try

            Dim wGameClear As Boolean = False
            '●ゲームクリアの設定が必要
            If Not mdlItemEffect.IsHavingTarget() Then
                ' Exit Function here returns the default False.
                Exit Function
            End If
            If cGD.cFloor.FloorNo >= 0 Then
                Dim wi As clsItem = cGD.htConceptItem.Item(CInt(ITEM_MODEL.TARGET))
                cGD.cGameResult.Comment = cCommon.FormatString(RES_(RES_NO.COMPLETE), wi.Name)
                cGD.cGameResult.CommitDate = Date.Now()
                cGD.cGameResult.ResultResume = ResumeType.COMPLETE
                wGameClear = True
            End If
            DecideGameClear = wGameClear
        Catch e As Exception
            DecideGameClear = False
        End Try
    End Function
#End Region

#Region "メイン関数"

    ''' <summary>
    ''' The whole game state. Init and ContinueGame replace it, BreakGame serializes it, and
    ''' ExitGame empties its character table.
    ''' </summary>
    Public cGD As clsGameData
    ''' <summary>
    ''' Order matters: the message queue and helpers first, then the library object initialized with
    ''' two values from My.Settings, static and drawing data, the ranking, and finally fresh game
    ''' data. An exception skips all remaining steps without any message.
    ''' </summary>
    Public Sub Init()
        Try
            qMsg = New Queue(Of String)
            cCommon = New clsCommon
            cTwitter = New clsTwitterLib()
            cTwitter.Init(My.Settings.at, My.Settings.ats) '作成したトークンをセット
            Call mdlStatic.InitStatic()
            Call mdlDraw.Init()

            ' The version is set before LoadRanking, so when rec.dat is missing or unreadable the
            ' empty ranking already carries the current version.
            cRD = New clsRankData
            '●データバージョンは必要
            cRD.DataVersion = DATA_VERSION
            Call LoadRanking()

            cGD = New clsGameData
            '●データバージョンは必要
            cGD.DataVersion = DATA_VERSION
        Catch e As Exception
        End Try
    End Sub

    Public Sub Finit()
        ' Input is re-enabled before the shared objects are released.
        frmMain.KeyWait = True
        cGD = Nothing
        cRD = Nothing
        Call mdlCharaAction.Fini()
        Call mdlDraw.Finit()
        Call mdlStatic.Finit()
        cCommon = Nothing
        qMsg = Nothing
    End Sub
#End Region

#Region "NPCの呼び出し"
    ''' <summary>
    ''' Takes the lowest free index in the companion range for PLAYER, or in the enemy range for any
    ''' other type, builds model from static data and adds it to cGD.htChara. It returns that index,
    ''' or 0 when the range is full or the model has no static data. A model of 0 or less is
    ''' replaced by one chosen for the current floor, and the choice is written back through the
    ''' ByRef parameter.
    ''' </summary>
    Public Function CreateNPC(ByVal type As ATTACH_TYPE, ByRef model As Integer) As Byte
        CreateNPC = 0
        Dim wc As clsChara
        If model <= 0 Then
            model = mdlStatic.GetNPCModelNo(cGD.cFloor.FloorNo)
        End If

        If type = ATTACH_TYPE.PLAYER Then
            Dim wn As Byte = CHARA_INDEX.SUP_START
            Do While wn <= CHARA_INDEX.SUP_END
                If Not cGD.htChara.Contains(wn) Then
                    CreateNPC = wn
                    Exit Do
                End If
                wn += 1
            Loop
        Else
            Dim wn As Byte = CHARA_INDEX.ENEMY_START
            Do While wn <= CHARA_INDEX.ENEMY_END
                If Not cGD.htChara.Contains(wn) Then
                    CreateNPC = wn
                    Exit Do
                End If
                wn += 1
            Loop
        End If

        If CreateNPC > 0 Then
            wc = New clsChara(model)

            ' Missing static data abandons the free index already found; nothing has been added to
            ' the table yet.
            If Not mdlStatic.GetCharaProp(wc) Then
                wc = Nothing
                Return 0
            End If

            wc.Index = CreateNPC
            wc.SetFloorScope(FLOOR_HEIGHT, FLOOR_WIDTH)
            wc.AttachType = type

            wc.UpdateEquipEffect()

            ' The dice for each drop are rolled only when a drop item is set. An item whose static
            ' data is missing is discarded.
            If wc.DropItem1 > 0 AndAlso cCommon.DiceEqual(wc.DropRate1, 2, 2) Then
                Dim wi As New clsItem(wc.DropItem1)
                If mdlStatic.GetItemProp(wi) Then wc.arItem.Add(wi) Else wi = Nothing

            End If
            If wc.DropItem2 > 0 AndAlso cCommon.DiceEqual(wc.DropRate2, 2, 2) Then
                Dim wi As New clsItem(wc.DropItem2)
                If mdlStatic.GetItemProp(wi) Then wc.arItem.Add(wi) Else wi = Nothing
            End If

            ' Raw meat drops only from enemies of the listed races. The meat's String1 records the
            ' creature's name.
            If (wc.RaceType = RACE_TYPE.BEAST Or wc.RaceType = RACE_TYPE.BIRD Or wc.RaceType = RACE_TYPE.CRUST Or wc.RaceType = RACE_TYPE.DRAGON Or wc.RaceType = RACE_TYPE.LIZARD) _
            AndAlso (cCommon.DiceEqual(MEAT_DROP_RATE, 2, 2) And type = ATTACH_TYPE.ENEMY) Then
                Dim wi As New clsItem(ITEM_MODEL.RAW_MEAT)
                Call mdlStatic.GetItemProp(wi)
                wi.String1 = wc.Name
                wc.arItem.Add(wi)
            End If

            ' Any new character, companions included, may carry one extra item chosen for the
            ' current floor.
            If cCommon.DiceEqual(ETC_DROP_RATE, 2, 2) Then
                Dim wi As New clsItem(mdlStatic.GetItemModelNo(cGD.cFloor.FloorNo))
                If mdlStatic.GetItemProp(wi) Then wc.arItem.Add(wi) Else wi = Nothing
            End If


            ' The character is added last, so a failed build never enters the table.
            cGD.htChara.Add(CreateNPC, wc)
        End If


    End Function

    ''' <summary>
    ''' Creates an NPC using a model chosen for the given floor rather than the current one, and
    ''' returns 0 when creation fails. If no model is found for that floor (0 or less), CreateNPC
    ''' falls back to a model for the current floor.
    ''' </summary>
    Public Function CreateFloorNPC(ByVal type As ATTACH_TYPE, ByRef floor As Integer) As Byte

        CreateFloorNPC = 0
        Dim wm As Integer = mdlStatic.GetNPCModelNo(floor)
        Dim wn As Byte = CreateNPC(type, wm)
        If wn > 0 Then
            Return wn
        End If

    End Function
#End Region

#Region "敵配置処理"
    ''' <summary>
    ''' Spawns at most one enemy per check. The counter is decremented on every call, and the full
    ''' check runs only when it reaches 0.
    ''' </summary>
    Private Sub AddEnemy()
        Dim wc_index As Byte '一時的なインデックス
        iEnemyCheck -= 1
        If iEnemyCheck > 0 Then
            Return
        End If
        iEnemyCheck = ENEMY_CHECKTIME

        Dim wCreate As Boolean = False
        Dim wNPCs As Integer = 0
        'NPC存在数のカウント（味方を除く）
        For Each wc_index In cGD.htChara.Keys
            If wc_index >= CHARA_INDEX.ENEMY_START And wc_index <= CHARA_INDEX.ENEMY_END Then
                wNPCs += 1
            End If
        Next
        ' For example, with ENEMY_MIN 10 and ENEMY_MAX 30: 5 enemies always spawn one, 20 spawn
        ' one only if DiceEqual(6, 2, 2) succeeds, and 30 spawn none.
        If wNPCs < ENEMY_MIN Then
            wCreate = True
        ElseIf wNPCs < ENEMY_MAX Then
            If cCommon.DiceEqual(6, 2, 2) Then
                wCreate = True
            End If
        End If


        If Not wCreate Then
            Exit Sub
        End If


        wc_index = CreateNPC(ATTACH_TYPE.ENEMY, 0)
        Dim wx As Integer, wy As Integer
        If wc_index <= 0 Then
            Exit Sub
        End If

        ' wy and wx start at the player's position. GetAnotherPosition replaces them with a spawn
        ' position when it succeeds.
        cPlayer.GetLocation(wy, wx)
        If cGD.cFloor.GetAnotherPosition(wy, wx) Then
            Dim wc As clsChara = CType(cGD.htChara.Item(wc_index), clsChara)
            With wc
                cGD.cFloor.SetChara(wc_index, wy, wx, wc)
                If Not cCommon.DiceEqual(2, 2, 2) Then
                    .DoStatus = DO_STATUS_TYPE.SLEEP_NATURE
                End If
            End With

        Else
            ' With no position available the new entry is removed again, freeing its index.
            cGD.htChara.Remove(wc_index)
        End If
    End Sub
#End Region

#Region "アクション関連"
    '"""キャラが命令を実行できる状態かを判定します 
    Public Function DecideDoA(ByVal c_index As Byte) As Boolean
        ' Returns True when the character is absent or has no HP left, and False while HP is above
        ' 0. A dead non-player, companions included, drops everything it carries on its tile, may
        ' start a fire there if its attack property is FIRE, gives its Exp to the player and is
        ' deleted. A dead player gets a result comment built from the last damage cause, plus LOSE
        ' and the time.
        If Not cGD.htChara.ContainsKey(c_index) Then
            Return True
        End If
        '即時表示
        If c_index = player_index Then
            ' The player's HP panel is refreshed before the death check, so the final value shows
            ' even on death.
            Call DisplayPlayerInfo(PLAYER_INFO_TYPE.HP)
        End If
        With CType(cGD.htChara.Item(c_index), clsChara)
            If .Hp > 0 Then
                Return False
            End If

            'ダ～イ
            Call RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.KNOCKDOWN), .Name))

            '仲間かどうかで経験値数と死亡処理が異なるよ
            Dim wx As Integer, wy As Integer
            If c_index <> player_index Then
                .GetLocation(wy, wx)
                If .arItem.Count > 0 Then
                    Dim wi As clsItem
                    For Each wi In .arItem
                        Call cGD.cFloor.PutItem(wi, wy, wx, True)
                    Next
                    .arItem.Clear()
                End If
                If .sEquipEffect.eAttProp = ATTPROP_TYPE.FIRE Then
                    If cCommon.DiceEqual(6, 2, 2) Then
                        Call cGD.cFloor.OnFire(wy, wx, 0)
                    End If
                End If

                '経験値をプレイヤに加算
                Call mdlCharaAction.AddExp(cPlayer, .Exp)

                'キャラをデータベースから削除
                Call DeleteNPC(c_index)
            Else
                Dim wComment As String
                ' ITEM and TRAP share the KO_ETC text. The FIRE and THUNDER texts take only the
                ' place, and any other cause, NONE included, uses KO_UNKNOWN.
                Select Case eDamageType
                    Case DAMAGE_TYPE.ENEMY
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_ENEMY), frmMain.lPhase.Text, strDamageName)
                    Case DAMAGE_TYPE.ITEM
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_ETC), frmMain.lPhase.Text, strDamageName)
                    Case DAMAGE_TYPE.TRAP
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_ETC), frmMain.lPhase.Text, strDamageName)
                    Case DAMAGE_TYPE.FIRE
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_FIRE), frmMain.lPhase.Text)
                    Case DAMAGE_TYPE.THUNDER
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_THUNDER), frmMain.lPhase.Text)
                    Case Else
                        wComment = cCommon.FormatString(RES_(RES_NO.KO_UNKNOWN), frmMain.lPhase.Text)
                End Select

                cGD.cGameResult.Comment = wComment
                cGD.cGameResult.ResultResume = ResumeType.LOSE
                cGD.cGameResult.CommitDate = Date.Now

            End If

            Return True
        End With
    End Function

    '"""キャラデータベースから削除します。
    Public Sub DeleteNPC(ByVal c_index As Byte)
        ' The table entry is removed only when the floor removal succeeds, so a character still
        ' set on the floor is never left without its table entry.
        If cGD.cFloor.RemoveChara(cGD.htChara.Item(c_index)) Then
            cGD.htChara.Remove(c_index)
        End If
    End Sub
#End Region

#Region "メッセージ処理"
    ''' <summary>
    ''' Empty strings are dropped so they never add blank console lines.
    ''' </summary>
    Public Sub RegisterMsg(ByVal str As String)
        If str.Length > 0 Then
            Call qMsg.Enqueue(str)
        End If
    End Sub

    ''' <summary>
    ''' Drains every queued message. Each one goes on a new line, and the console scrolls to the end
    ''' after each append.
    ''' </summary>
    Public Sub DisplayMsg()
        Dim wStr As String
        Do Until qMsg.Count <= 0
            wStr = qMsg.Dequeue()
            With frmMain.txbConsole
                .Text &= vbCrLf
                .Text &= wStr
                .SelectionStart = frmMain.txbConsole.Text.Length
                .ScrollToCaret()
            End With
        Loop
    End Sub

#End Region

#Region "アクション関連サブ"
    '"""プレイヤの行動時命令を実行します
    Private Function ActionPlayer(ByRef act As ActionOrder) As Boolean
        ' Performs one player command. True means NPC turns should follow, and False makes Flow
        ' stop at once. act is ByRef: most commands set it to WAIT after one step, while DASH and
        ' LONG_REST leave it unchanged to continue. wct is the stamina cost charged after the
        ' Select, and messages queued during the action are flushed in Finally.
        ActionPlayer = True
        Dim wct As Integer = 0

        Dim wx As Integer, wy As Integer
        Try
            With cPlayer
                Dim wRes As ACTION_RESULT
                Select Case act.Command
                    Case ACTION_TYPE.REST
                        ' A single rest costs STMN_WAIT and ends the command.
                        wct = STMN_WAIT
                        act.Command = ACTION_TYPE.WAIT

                    ' Like every Exit Function path below, this skips the shared per-turn part
                    ' after the Select: no HP recovery, no stamina cost and no fire check.
                    Case ACTION_TYPE.TRUN '「向き変え」でターンを消費しない
                        .Dir = act.Dir
                        act.Command = ACTION_TYPE.WAIT
                        ActionPlayer = False
                        Exit Function

                    Case ACTION_TYPE.WALK

                        '混乱時はランダム
                        If cPlayer.DoStatus = DO_STATUS_TYPE.CONFUSION Then
                            ' A confused player steps in a random direction from ShakeDice(8).
                            cPlayer.Dir = cCommon.ShakeDice(8)
                        Else
                            cPlayer.Dir = act.Dir
                        End If
                        wRes = mdlCharaAction.HandleWalk(player_index)
                        ' A blocked step while confused still uses the turn. A normal blocked step
                        ' costs nothing and returns False.
                        If wRes = ACTION_RESULT.INCOMP Then
                            If cPlayer.DoStatus = DO_STATUS_TYPE.CONFUSION Then
                                act.Command = ACTION_TYPE.WAIT
                            Else
                                ActionPlayer = False
                                Exit Function
                            End If

                            '何か特殊効果があれば、それを処理します。
                        ElseIf wRes = ACTION_RESULT.NEGO Then
                            ' The turn and STMN_ACTION are spent only when HandleNego succeeds.
                            If mdlCharaAction.HandleNego(player_index) Then
                                act.Command = ACTION_TYPE.WAIT
                                wct = STMN_ACTION
                            Else
                                ActionPlayer = False
                                Exit Function
                            End If

                        Else
                            ' Only after a completed step does the player search for traps,
                            ' refresh NPC goals and check what lies underfoot.
                            mdlItemEffect.SearchTrap(cPlayer)

                            cGD.cFloor.UpdateNPCGoal(player_index, cGD)
                            mdlCharaAction.HandleFoot(player_index, False, True)
                            wct = STMN_WALK
                            act.Command = ACTION_TYPE.WAIT
                        End If
                    Case ACTION_TYPE.DASH
                        '混乱時はランダム
                        If cPlayer.DoStatus = DO_STATUS_TYPE.CONFUSION Then
                            cPlayer.Dir = cCommon.ShakeDice(8)
                        Else
                            cPlayer.Dir = act.Dir
                        End If
                        wRes = mdlCharaAction.HandleWalk(player_index)
                        ' A blocked dash step ends the dash without spending a turn.
                        If wRes = ACTION_RESULT.INCOMP Then
                            ActionPlayer = False
                            act.Command = ACTION_TYPE.WAIT
                            Exit Function
                        End If
                        '何か特殊効果があれば、それを処理します。


                        If wRes = ACTION_RESULT.NEGO Then
                            ' During a dash, a NEGO result charges STMN_ACTION whatever HandleNego
                            ' returns.
                            ActionPlayer = mdlCharaAction.HandleNego(player_index)
                            wct = STMN_ACTION
                            act.Command = ACTION_TYPE.WAIT
                        Else

                            cGD.cFloor.UpdateNPCGoal(player_index, cGD)
                            wct = STMN_WALK
                            ' The dash stops when something underfoot is handled or NextDash
                            ' refuses. Otherwise act.Dir takes the current facing, so a direction
                            ' change made during the step or by NextDash carries over to the next
                            ' step.
                            If mdlCharaAction.HandleFoot(player_index, False, False) Then
                                Dashed = False
                                act.Command = ACTION_TYPE.WAIT
                            ElseIf Not NextDash() Then
                                '次にダッシュできなければ止まる。
                                Dashed = False
                                act.Command = ACTION_TYPE.WAIT
                            Else
                                act.Dir = cPlayer.Dir
                            End If

                        End If
                    ' The rest continues until HP is full or stamina is at or below 20 percent,
                    ' using integer division. For example, 19 of 100 gives 19 and stops, while 50
                    ' of 200 gives 25 and continues. Flow also stops it when HP drops.
                    Case ACTION_TYPE.LONG_REST
                        wct = STMN_WAIT
                        If cPlayer.Hp = cPlayer.HpMax Then
                            act.Command = ACTION_TYPE.WAIT
                        ElseIf cPlayer.Stamina * 100 \ cPlayer.StaminaMax <= 20 Then
                            act.Command = ACTION_TYPE.WAIT
                        End If
                        ActionPlayer = True

                    Case ACTION_TYPE.SHOOT
                        ' A failed shot costs no turn and no stamina.
                        Dim wShot As Boolean = mdlItemEffect.Shoot(player_index)
                        ActionPlayer = wShot
                        If wShot Then wct = STMN_ACTION
                        act.Command = ACTION_TYPE.WAIT

                    Case ACTION_TYPE.FACE '前方を確認

                        ' While confused, even looking ahead faces a random direction.
                        If cPlayer.DoStatus = DO_STATUS_TYPE.CONFUSION Then
                            cPlayer.Dir = cCommon.ShakeDice(8)
                        End If
                        ActionPlayer = mdlCharaAction.HandleFace(player_index)
                        wct = STMN_WAIT
                        act.Command = ACTION_TYPE.WAIT
                    Case ACTION_TYPE.FOOT '足下を確認
                        ActionPlayer = mdlCharaAction.HandleFoot(player_index, True, True)
                        wct = STMN_WAIT
                        act.Command = ACTION_TYPE.WAIT
                    Case ACTION_TYPE.KINDLING
                        ActionPlayer = mdlCharaAction.HandleKindling(player_index)
                        wct = STMN_ACTION
                        act.Command = ACTION_TYPE.WAIT
                    ' The next floor is built first. On a game clear, True lets Flow finish the
                    ' turn and stop at its key-wait check. Otherwise False skips NPC turns and the
                    ' new floor is drawn. A pending prize has already been placed by NewFloor, so
                    ' here it is announced and reset.
                    Case ACTION_TYPE.NEXT_FLOOR
                        Call mdlStatic.PlaySE(SE_TYPE.FOOTSTEP)
                        Call NewFloor(FLOOR_UD.NONE)
                        If DecideGameClear() Then
                            ActionPlayer = True
                        Else
                            ActionPlayer = False
                            Call DisplayScreen()
                        End If
                        If cGD.bPrize > 0 Then
                            Call RegisterMsg(MSG_(MSG_NO.PRIZE))
                            Call mdlStatic.PlaySE(SE_TYPE.LUCKEY)
                            cGD.bPrize = 0
                        End If

                        act.Command = ACTION_TYPE.WAIT
                    ' Saves the game and ends the session without recording a result; Flow then
                    ' runs ExitGame.
                    Case ACTION_TYPE.BREAK
                        Call BreakGame()
                        GameStatus = GAME_STATUS.GAME_END
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function

                    ' Menu commands only open a menu or report that nothing fits. They never cost
                    ' a turn.
                    Case ACTION_TYPE.MENU_ITEM
                        If cPlayer.arItem.Count > 0 Then
                            Call SetItemMenuItem(cPlayer.arItem)
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_ALL)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function

                    Case ACTION_TYPE.MENU_USE
                        ' act.ItemIndex must be a valid position in the player's item list.
                        Call SetUseMenuItem(cPlayer.arItem(act.ItemIndex))
                        Call mdlMenu.DisplayMenu(MENU_NO.USE_TYPE)
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function

                    Case ACTION_TYPE.MENU_ITEM2
                        If cPlayer.arItem.Count > 0 Then
                            Call SetItemMenuItem(cPlayer.arItem)
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_TO)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_THROW
                        If mdlMenu.SetThrowItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_THROW)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_THROW_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_NAME
                        If mdlMenu.SetNameItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_NAME)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_UNKNOWN_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_DROP
                        If mdlMenu.SetDropItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_DROP)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_DROP_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_EAT
                        'ITEM_EAT

                        If mdlMenu.SetEatItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_EAT)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_EAT_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_JET
                        'ITEM_JET
                        If mdlMenu.SetJetItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_JET)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_JET_ITEM))
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.MENU_WEAR
                        'ITEM_WEAR
                        If mdlMenu.SetWearItemMenuItem(cPlayer.arItem) > 0 Then
                            Call mdlMenu.DisplayMenu(MENU_NO.ITEM_WEAR)
                        Else
                            Call RegisterMsg(MSG_(MSG_NO.NO_WEAR_ITEM))
                        End If

                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function

                    ' On success the use costs STMN_ACTION. On failure no turn passes and
                    ' act.Command is not changed here.
                    Case ACTION_TYPE.USE_ITEM
                        If mdlItemEffect.UseItem(act) Then
                            wct = STMN_ACTION
                        Else
                            ActionPlayer = False
                            Exit Function
                        End If
                    ' Title-screen commands show a dialog or start a session and never cost a
                    ' turn.
                    Case ACTION_TYPE.SETTING
                        frmSetting.ShowDialog()
                        Call mdlMenu.DisplayMenu(MENU_NO.TITLE)
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.RANKING
                        frmRank.ShowDialog()
                        Call mdlMenu.DisplayMenu(MENU_NO.TITLE)
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.GAME_OPTION
                        frmOption.ShowDialog()
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.CLOSE
                        ' Closing the form is the only early exit that leaves act.Command
                        ' unchanged.
                        frmMain.Close()
                        ActionPlayer = False
                        Exit Function
                    Case ACTION_TYPE.START_GAME
                        If StartGame() Then
                            frmMain.pScreen.Show()
                            ' The start message is queued and appears when Finally flushes the
                            ' queue.
                            Call RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.START_GAME), cPlayer.Name))

                        Else
                            Call mdlMenu.DisplayMenu(MENU_NO.TITLE)
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    Case ACTION_TYPE.CONTINUE_GAME
                        If ContinueGame() Then
                            frmMain.pScreen.Show()
                            Call RegisterMsg(cCommon.FormatString(MSG_(MSG_NO.CONTINUE_GAME), cPlayer.Name))
                        Else

                            Call mdlMenu.DisplayMenu(MENU_NO.TITLE)
                        End If
                        ActionPlayer = False
                        act.Command = ACTION_TYPE.WAIT
                        Exit Function
                    ' Set by Flow for paralysis, sleep or berserk. The turn passes with no action
                    ' and zero stamina cost.
                    Case ACTION_TYPE.NOACTION
                        act.Command = ACTION_TYPE.WAIT
                    ' Unrecognised commands cost no turn.
                    Case Else
                        act.Command = ACTION_TYPE.WAIT
                        ActionPlayer = False
                        Exit Function
                End Select
                ' The strength, status and equipment panels are refreshed only when the player's
                ' status update reports a change.
                If cPlayer.UpdateStatus Then
                    Call DisplayPlayerInfo(PLAYER_INFO_TYPE.STR)
                    Call DisplayPlayerInfo(PLAYER_INFO_TYPE.STATUS)
                    Call DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                End If

                ' HP recovers every turn, and stamina drops by this action's cost; for example, a
                ' turn spent only on NOACTION costs 0.
                Call cPlayer.RecoverHp()
                cPlayer.ReduceStamina(wct)

                cPlayer.GetLocation(wy, wx)


                '○火がついている場合の処理 
                If cGD.cFloor.FireValue(wy, wx) > 7 Then
                    If mdlCharaAction.FireDamage(player_index, 0) Then
                        Call DecideDoA(player_index)
                    End If
                ElseIf cGD.cFloor.FireValue(wy, wx) > 0 Then
                    Call cGD.cFloor.OffFire(wy, wx)
                End If

                Call DisplayPlayerInfo(PLAYER_INFO_TYPE.HP)
                Call DisplayPlayerInfo(PLAYER_INFO_TYPE.FUEL)

                ' Records the player's current position on the floor after the action.
                cGD.cFloor.UpdateFind(cPlayer)

                '常に処理=============================================

                'HT置きにマップがある
                If cGD.bPrize <= 0 And cPlayer.sEquipEffect.iHtEff = ITEM_MODEL.HT_PRIZE Then
                    If cCommon.DiceEqual(cPlayer.sEquipEffect.iHtEffValue, 2, 2) Then
                        cGD.bPrize += 1
                    End If
                    If cPlayer.WasteHtBatt Then
                        Call DisplayPlayerInfo(PLAYER_INFO_TYPE.EQUIP)
                    End If
                End If

            End With
        Catch e As Exception
        Finally
            ' Flushes messages on every path, early exits and swallowed errors included.
            Call DisplayMsg()
        End Try
    End Function

    ''' <summary>
    ''' Lets one non-player act. It does nothing when the character is absent, is idle while
    ''' NO_ACTION, paralysed or asleep (either kind), and otherwise does what DecideDirection picks.
    ''' Only companions recover HP and spend stamina. Any positive fire value on the character's
    ''' tile deals damage, unlike the player's threshold of 7.
    ''' </summary>
    Private Sub ActionNPC(ByVal c_index As Byte)
        Try
            Dim wt As ACTION_TYPE
            Dim wResult As ACTION_RESULT
            Dim wct As Integer = 0

            Dim wy As Integer, wx As Integer

            If Not cGD.htChara.Contains(c_index) Then
                Exit Sub
            End If

            Dim wc As clsChara = CType(cGD.htChara.Item(c_index), clsChara)
            With wc
                .UpdateStatus()

                ' Status is updated first, so a character whose status changes this turn is judged
                ' by its new status.
                If .DoType <> DO_TYPE.NO_ACTION AndAlso .DoStatus <> DO_STATUS_TYPE.PARALYZE AndAlso .DoStatus <> DO_STATUS_TYPE.SLEEP_NATURE AndAlso .DoStatus <> DO_STATUS_TYPE.SLEEP_SWITCH Then
                    '行動選択
                    wt = mdlCharaAction.DecideDirection(c_index)

                    Select Case wt
                        Case ACTION_TYPE.SHOOT
                            Call mdlCharaAction.HandleThrow(wc)
                        Case ACTION_TYPE.FEED
                            Call mdlCharaAction.HandleFeed(wc)
                        Case ACTION_TYPE.WALK

                            wResult = mdlCharaAction.HandleWalk(c_index)
                            ' An incomplete walk costs nothing, a completed walk STMN_WALK and a
                            ' NEGO result STMN_ACTION; only companions are actually charged.
                            If wResult = ACTION_RESULT.COMP Then
                                wct = STMN_WALK
                                Call mdlCharaAction.HandleFoot(c_index, False, False)

                                '何か特殊効果があれば、それを処理します。

                            ElseIf wResult = ACTION_RESULT.NEGO Then
                                Call mdlCharaAction.HandleNego(c_index)
                                wct = STMN_ACTION
                            End If
                    End Select
                End If

                '●一歩も動いていなくても体力は回復

                If c_index >= CHARA_INDEX.SUP_START And c_index <= CHARA_INDEX.SUP_END Then
                    ' Companions recover and spend stamina even on turns when they did not move;
                    ' enemies never do.
                    .RecoverHp()

                    .ReduceStamina(wct)
                End If
                .GetLocation(wy, wx)
                ' Any burning tile hurts an NPC. A fatal burn goes through DecideDoA for drops and
                ' experience.
                If cGD.cFloor.FireValue(wy, wx) > 0 Then
                    If mdlCharaAction.FireDamage(c_index, 0) Then
                        Call DecideDoA(c_index)
                    End If
                End If

                Call DisplayMsg()
            End With
        Catch e As Exception
        Finally
            Call DisplayMsg()
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a dash continues after a step. The dash stops on an item or a plant
    ''' underfoot, when Check8Way reports something, or at a boundary between room and corridor.
    ''' Otherwise it continues when CheckGoline finds nothing ahead, or when a corridor runs into
    ''' wall or water and SeekAnotherWay finds a turn. Every other case, errors included, stops the
    ''' dash.
    ''' </summary>
    Private Function NextDash() As Boolean
        Dim wx As Integer, wy As Integer
        Dim wIndex As Byte
        Dim wOType As OBJECT_TYPE
        Dim wObj As Integer
        'アイテム上り下りがあればSTOP

        NextDash = False
        Try
            cPlayer.GetLocation(wy, wx)

            If cGD.cFloor.GetItemIndex(wy, wx, wIndex) Then
                Return False
            End If

            If cGD.cFloor.GetPlantIndex(wy, wx, wIndex) Then
                Return False
            End If

            If cGD.cFloor.Check8Way(wy, wx) Then
                Return False
            End If

            'それ以外なら進行方向に進行可能なタイルは一つしかない
            Dim wmap As clsMakeMaze.MAP_TIP = cGD.cFloor.GetMap(wy, wx)
            If wmap = clsMakeMaze.MAP_TIP.Room Then

                ' In a room, a result other than DIRECTION.C for an adjacent corridor tile stops
                ' the dash; in a corridor, the same holds for an adjacent room tile.
                If cGD.cFloor.CheckNearyMap(wy, wx, clsMakeMaze.MAP_TIP.Way) <> DIRECTION.C Then
                    Return False
                End If
            ElseIf wmap = clsMakeMaze.MAP_TIP.Way Then
                If cGD.cFloor.CheckNearyMap(wy, wx, clsMakeMaze.MAP_TIP.Room) <> DIRECTION.C Then
                    Return False
                End If
            End If
            ' Reaching End Try without returning leaves the initial False, so anything other than
            ' a corridor wall or water ahead stops the dash.
            If cGD.cFloor.CheckGoline(cPlayer, wOType, wObj) Then
                If wOType = OBJECT_TYPE.MAP Then
                    If wmap = clsMakeMaze.MAP_TIP.Way Then
                        Select Case wObj
                            Case clsMakeMaze.MAP_TIP.Wall, clsMakeMaze.MAP_TIP.Water
                                If cGD.cFloor.SeekAnotherWay(cPlayer, False) Then
                                    Return True
                                End If
                        End Select
                    End If
                End If
            Else
                Return True
            End If
        Catch e As Exception
            Return False
        End Try
    End Function

#End Region

#Region "アイテム関連"
    ''' <summary>
    ''' Sorts the player's items in place. Any error is ignored and leaves the list as it was.
    ''' </summary>
    Public Sub SortItem()
        Try
            Call mdlMenu.HandleSort(cPlayer.arItem)
        Catch e As Exception
        End Try
    End Sub
#End Region

#Region "ステータス表示関連"
    ''' <summary>
    ''' Updates each panel whose category equals t, or all of them for ALL; the name is shown only
    ''' for ALL. For example, HP refreshes only the HP panel.
    ''' </summary>
    Public Sub DisplayPlayerInfo(ByVal t As PLAYER_INFO_TYPE)

        If t = PLAYER_INFO_TYPE.ALL Then
            frmMain.PlayerName = cPlayer.Name
        End If


        If t = PLAYER_INFO_TYPE.LEVEL Or t = PLAYER_INFO_TYPE.ALL Then
            Call frmMain.DisplayLevel(cPlayer.Level, cPlayer.TotalExp)
        End If
        If t = PLAYER_INFO_TYPE.HP Or t = PLAYER_INFO_TYPE.ALL Then
            Call frmMain.DisplayHp(cPlayer.Hp, cPlayer.HpMax)
        End If
        If t = PLAYER_INFO_TYPE.FUEL Or t = PLAYER_INFO_TYPE.ALL Then
            Call frmMain.DisplayFuel(cPlayer.Stamina, cPlayer.StaminaMax)
        End If
        If t = PLAYER_INFO_TYPE.STR Or t = PLAYER_INFO_TYPE.ALL Then
            Call frmMain.DisplayStr(cPlayer.Strength, cPlayer.StrengthMax)
        End If
        If t = PLAYER_INFO_TYPE.FUNDS Or t = PLAYER_INFO_TYPE.ALL Then
            frmMain.Funds = cGD.iFunds
        End If
        If t = PLAYER_INFO_TYPE.ATT Or t = PLAYER_INFO_TYPE.ALL Then
            frmMain.Att = cPlayer.sEquipEffect.iWepon
        End If
        If t = PLAYER_INFO_TYPE.DEF Or t = PLAYER_INFO_TYPE.ALL Then
            frmMain.Def = cPlayer.sEquipEffect.iArmor
        End If
        If t = PLAYER_INFO_TYPE.STATUS Or t = PLAYER_INFO_TYPE.ALL Then
            frmMain.Status = cPlayer.StatusMsg
        End If

        If t = PLAYER_INFO_TYPE.EQUIP Or t = PLAYER_INFO_TYPE.ALL Then
            frmMain.Equip = GetEquipMsg()
        End If

    End Sub

    ''' <summary>
    ''' For each equipment part, from RIGHT_HAND through ACCESSORY in numeric order, lists the first
    ''' carried item worn there, one line each. With nothing equipped it returns the NO_EQUIP text,
    ''' and an error returns whatever was built so far.
    ''' </summary>
    Private Function GetEquipMsg() As String
        Dim wStr As String = ""
        Try
            '部位番号の若い順に並べる
            For wePart As Byte = EQUIP_PART.RIGHT_HAND To EQUIP_PART.ACCESSORY
                For Each wi As clsItem In cPlayer.arItem
                    If wi.EquipPart = CType(wePart, EQUIP_PART) Then
                        wStr &= wi.DisplayName & vbCrLf
                        Exit For
                    End If
                Next
            Next
            If wStr.Length <= 0 Then
                wStr = STS_(STS_NO.NO_EQUIP)
            End If
            Return wStr
        Catch e As Exception
            Return wStr
        End Try
    End Function

    ''' <summary>
    ''' Adds one starting item and marks its model as known through DefineUnknown. Without static
    ''' data for the model, nothing is added.
    ''' </summary>
    Private Sub TakeItem(ByVal model As Integer)
        Dim wi As New clsItem(model)
        If mdlStatic.GetItemProp(wi) Then
            cPlayer.arItem.Add(wi)
            mdlItemEffect.DefineUnknown(model, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds a NOENTRY_BOX plant whose contents depend on ShakeDice(10). Results 1 to 5 give fixed
    ''' sets: cases 1 and 5 use model numbers 101 and 103 with Number 3 and 1, and case 3 fills the
    ''' weapon to its NumberMax. Any other result gives three items chosen for the current floor.
    ''' Without static data for the box, nothing is placed.
    ''' </summary>
    Public Sub PutPrizeBox()
        Dim wplant As New clsPlant(PLANT_MODEL.NOENTRY_BOX)
        Try
            If Not mdlStatic.GetPlantProp(wplant) Then
                wplant = Nothing
                Return
            End If
            Select Case cCommon.ShakeDice(10)
                Case 1
                    Dim wi As New clsItem(101)
                    mdlStatic.GetItemProp(wi)
                    wi.Number = 3
                    wplant.arObj.Add(wi)

                Case 2
                    Dim wi As New clsItem(ITEM_MODEL.BOW)
                    mdlStatic.GetItemProp(wi)

                    wplant.arObj.Add(wi)
                    wi = New clsItem(ITEM_MODEL.WOOD_ARROW)
                    mdlStatic.GetItemProp(wi)

                    wplant.arObj.Add(wi)
                Case 3
                    Dim wi As New clsItem(ITEM_MODEL.WEPON_BOKUTOU)
                    mdlStatic.GetItemProp(wi)
                    wi.Number = wi.NumberMax
                    wplant.arObj.Add(wi)

                Case 4
                    Dim wi As New clsItem(ITEM_MODEL.LQD_POISON)
                    mdlStatic.GetItemProp(wi)
                    wplant.arObj.Add(wi)
                    wi = New clsItem(ITEM_MODEL.LQD_PARALYZE)
                    mdlStatic.GetItemProp(wi)
                    wplant.arObj.Add(wi)

                    wi = New clsItem(ITEM_MODEL.LQD_SLEEP)
                    mdlStatic.GetItemProp(wi)
                    wplant.arObj.Add(wi)
                Case 5
                    Dim wi As New clsItem(103)
                    mdlStatic.GetItemProp(wi)
                    wi.Number = 1
                    wplant.arObj.Add(wi)

                Case Else
                    For wc As Integer = 1 To 3
                        Dim wi As New clsItem(mdlStatic.GetItemModelNo(cGD.cFloor.FloorNo))
                        mdlStatic.GetItemProp(wi)
                        wplant.arObj.Add(wi)
                    Next
            End Select
            wplant.Name = MSG_(MSG_NO.PRIZE_BOX)
            ' The filled box is handed to the floor with 0, 0 as the position arguments.
            If Not cGD.cFloor.SetPlant(wplant, 0, 0) Then
                Exit Sub
            End If


        Catch e As Exception
        Finally
            ' Drops the local reference on every path, placement failure and errors included.
            wplant = Nothing
        End Try
    End Sub

#End Region
End Module
