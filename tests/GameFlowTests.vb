Imports System.IO
Imports System.Reflection

''' <summary>
''' New game, moving, fighting and exit, played through the main window's own input.
''' </summary>
<Collection("Forms")>
Public Class GameFlowTests
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test calls ShowMainWindow and
    ''' holds whichever default window is current at that moment, including the fresh one after the
    ''' exit test disposes the old window.
    ''' </summary>
    Private ReadOnly f As frmMain = ShowMainWindow()

    ''' <summary>Ok with Dash held: rest one turn.</summary>
    Private Sub Rest()
        ' The order matters: Dash is already down when Enter arrives, and it is let go only
        ' afterwards. That way Enter is read with Dash held, and the next test starts with no key
        ' down.
        f.InputKey(f.GetKeyCode(KEY_PART.DASH))
        Press(f.GetKeyCode(KEY_PART.ENTER))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DASH))
    End Sub

    ''' <summary>
    ''' Starts a new game with only the player and puts the player at (r, c) where rows r-1 to r+1,
    ''' columns c-1 to c+4 are empty room tiles (no character, item or plant), starting new games
    ''' until one has such a place.
    ''' </summary>
    Private Sub NewGameInOpenRoom(ByRef r As Integer, ByRef c As Integer)
        ' b is only an out slot for the Get*Index calls, and its value is read only in the
        ' character check.
        Dim b As Byte
        ' Each try starts a fresh game with only the player, so a floor with no fitting spot is
        ' replaced by another one, up to ten times.
        For tries As Integer = 1 To 10
            NewGame(True)
            ' These bounds keep the probed window inside rows 1 to 78 and columns 1 to 78. For
            ' example, r = 77 and c = 74 probe rows 76 to 78 and columns 73 to 78, so the outer
            ' row and column 0 and 79 are never read.
            For r = 2 To 77
                For c = 2 To 74
                    Dim open As Boolean = True
                    For y As Integer = r - 1 To r + 1
                        For x As Integer = c - 1 To c + 4
                            ' The player's own tile still counts as open, because the player may
                            ' already stand inside the window. A non-room tile, an item, a plant
                            ' or any other character rules the spot out.
                            If cGD.cFloor.GetMap(y, x) <> clsMakeMaze.MAP_TIP.Room OrElse cGD.cFloor.GetItemIndex(y, x, b) _
                                OrElse cGD.cFloor.GetPlantIndex(y, x, b) OrElse (cGD.cFloor.GetCharaIndex(y, x, b) AndAlso b <> player_index) Then open = False
                        Next
                    Next
                    If open Then
                        ' SetChara moves the player onto the chosen tile. Because r and c are
                        ' ByRef, the caller gets this spot back for its position checks.
                        cGD.cFloor.SetChara(player_index, r, c, cPlayer)
                        Return
                    End If
                Next
            Next
        Next
        ' This is reached only when all ten games lacked a spot, so the test ends here instead of
        ' running with meaningless r and c.
        Assert.Fail("no open room")
    End Sub

    ''' <summary>An enemy (big rat, empty pack) at (r, c).</summary>
    Private Function PutEnemy(ByVal r As Integer, ByVal c As Integer) As clsChara
        ' CreateNPC returns an index and GetChara looks the character up by it. The pack is
        ' emptied so nothing the enemy carries can change the test.
        Dim e As clsChara = mdlGame.GetChara(mdlGame.CreateNPC(ATTACH_TYPE.ENEMY, 3))
        e.arItem.Clear()
        ' The placement result is checked here so that a failed SetChara stops the test at once,
        ' instead of showing up later as a wrong position.
        Assert.Equal(SETCHARA_RESULT.OK, cGD.cFloor.SetChara(CByte(e.Index), r, c, e))
        Return e
    End Function

    ''' <summary>
    ''' Row and column are compared as one tuple, so a failure reports both values together.
    ''' </summary>
    Private Sub AssertAt(ByVal r As Integer, ByVal c As Integer)
        Dim y, x As Integer
        cPlayer.GetLocation(y, x)
        Assert.Equal((r, c), (y, x))
    End Sub

    ' ---- job 2: new game ----
    <Fact>
    Public Sub NewGamePlacesPlayerAndPetDrawsPanelAndPlaysMusic()
        ' NewGame is called without clear, so the pet stays on the floor for the checks below.
        NewGame()
        Dim y, x As Integer, idx As Byte
        Assert.Equal(GAME_STATUS.FLOW, GameStatus)
        Assert.Equal(-1, cGD.cFloor.FloorNo)
        cPlayer.GetLocation(y, x)
        Assert.True(cGD.cFloor.GetCharaIndex(y, x, idx) AndAlso idx = player_index)
        Dim pet As clsChara = mdlGame.GetChara(2)
        ' The pet is looked up at index 2, and its name must match the text in the settings
        ' window's pet name box.
        Assert.Equal(Global.prjDungeon.My.MyProject.Forms.frmSetting.tbPetName.Text, pet.Name)
        pet.GetLocation(y, x)
        Assert.True(cGD.cFloor.GetCharaIndex(y, x, idx) AndAlso idx = 2)
        Assert.True(f.pScreen.Visible)
        Assert.Equal(cGD.cFloor.FloorNoName, f.lPhase.Text)
        ' For example, Hp 12 and HpMax 15 give the label text STS_(3) followed by ":12/15".
        Assert.Equal(STS_(3) & ":" & cPlayer.Hp & "/" & cPlayer.HpMax, f.lHp.Text)
        Assert.Equal(STS_(10) & ":0", f.lFunds.Text)
        Assert.True(f.mpMain.controls.Playing)
        Assert.EndsWith(strBGM(cGD.BGMNo), f.mpMain.URL)
        ' QuitGame saves, returns to the title and deletes sav.dat, so the next test finds no save
        ' file.
        QuitGame()
    End Sub

    <Fact>
    Public Sub WithoutPetStartsAlone()
        ' The checkbox lives on the shared default settings window, so the Finally block clears it
        ' again even when an assert fails.
        Global.prjDungeon.My.MyProject.Forms.frmSetting.cbWithoutPet.Checked = True
        Try
            NewGame()
            Assert.DoesNotContain(cGD.htChara.Keys.Cast(Of Byte)(), Function(k) k >= 2 AndAlso k <= 10)
            QuitGame()
        Finally
            Global.prjDungeon.My.MyProject.Forms.frmSetting.cbWithoutPet.Checked = False
        End Try
    End Sub

    ' ---- job 3: moving ----
    <Fact>
    Public Sub WalkKeyMovesPlayerOneTile()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' Stamina is read before the step because a walk is expected to cost some of it.
        Dim fuel As Integer = cPlayer.Stamina
        Press(f.GetKeyCode(KEY_PART.DIR_E))
        AssertAt(r, c + 1)
        Assert.Equal(DIRECTION.E, cPlayer.Dir)
        Assert.True(cPlayer.Stamina < fuel)
        QuitGame()
    End Sub

    <Fact>
    Public Sub ArrowKeyWalks()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' The arrow key is expected to walk east just as the configured east key does.
        Press(Keys.Right)
        AssertAt(r, c + 1)
        QuitGame()
    End Sub

    <Fact>
    Public Sub TurnKeyTurnsInPlaceWithoutSpendingTheTurn()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        Dim fuel As Integer = cPlayer.Stamina
        ' Turn is held down across the south press and let go only afterwards. The player must
        ' face south without moving and without losing stamina.
        f.InputKey(f.GetKeyCode(KEY_PART.TURN))
        Press(f.GetKeyCode(KEY_PART.DIR_S))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.TURN))
        AssertAt(r, c)
        Assert.Equal(DIRECTION.S, cPlayer.Dir)
        Assert.Equal(fuel, cPlayer.Stamina)
        QuitGame()
    End Sub

    <Fact>
    Public Sub DiagonalFixWaitsForTheSecondKey()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' With Diagonal held, the first direction alone must not move the player. East stays down
        ' until south arrives, and the two together give one step to (r+1, c+1).
        f.InputKey(f.GetKeyCode(KEY_PART.DIA))
        f.InputKey(f.GetKeyCode(KEY_PART.DIR_E))
        AssertAt(r, c)
        Press(f.GetKeyCode(KEY_PART.DIR_S))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DIR_E))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DIA))
        AssertAt(r + 1, c + 1)
        QuitGame()
    End Sub

    <Fact>
    Public Sub DashRunsUntilAnEnemyIsAlongside()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' The enemy is set to NO_ACTION so it stays where it is. A dash east from column c is
        ' expected to stop at c+3, the tile diagonally beside the enemy at (r+1, c+4).
        PutEnemy(r + 1, c + 4).DoType = DO_TYPE.NO_ACTION
        f.InputKey(f.GetKeyCode(KEY_PART.DASH))
        Press(f.GetKeyCode(KEY_PART.DIR_E))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DASH))
        AssertAt(r, c + 3)
        QuitGame()
    End Sub

    <Fact>
    Public Sub DashBumpedIntoAnEnemyDashesAgainOnceDashIsLetGo()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' The enemy stands on the north-east tile, so the first dash bumps into it and leaves the
        ' player at (r, c). The second dash starts only after Dash has been let go and pressed
        ' again.
        PutEnemy(r - 1, c + 1).DoType = DO_TYPE.NO_ACTION
        f.InputKey(f.GetKeyCode(KEY_PART.DASH))
        Press(f.GetKeyCode(KEY_PART.DIR_NE))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DASH))
        AssertAt(r, c)
        f.InputKey(f.GetKeyCode(KEY_PART.DASH))
        Press(f.GetKeyCode(KEY_PART.DIR_SE))
        f.ReleaseKey(f.GetKeyCode(KEY_PART.DASH))
        Dim y, x As Integer
        cPlayer.GetLocation(y, x)
        ' Only the direction is checked, because the dash length toward the south-east is not
        ' fixed by the open-room window.
        Assert.True(y > r AndAlso x > c)
        QuitGame()
    End Sub

    <Fact>
    Public Sub LongRestRestsUntilHpIsFull()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' The player is 5 Hp short of full, so one long rest must fill Hp without moving the
        ' player.
        cPlayer.Hp = cPlayer.HpMax - 5
        Press(f.GetKeyCode(KEY_PART.LONGREST))
        Assert.Equal(cPlayer.HpMax, cPlayer.Hp)
        AssertAt(r, c)
        QuitGame()
    End Sub

    <Fact>
    Public Sub ClickOnFloorWalksAndClickOnPadTurns()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' OnMouseClick and OnClick are protected members of Control, so they are reached through
        ' reflection to act like a real click.
        Dim raise = Sub(ctl As Control, name As String, e As EventArgs) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
        ' (400, 330) lies in the floor picture's east third, middle band.
        raise(f.pbFloor, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 400, 330, 0))
        AssertAt(r, c + 1)
        ' The north pad turns the player without moving, and spends no step.
        raise(f.pbDirN, "OnClick", EventArgs.Empty)
        AssertAt(r, c + 1)
        Assert.Equal(DIRECTION.N, cPlayer.Dir)
        Press(f.GetKeyCode(KEY_PART.DIR_N)) ' the click left no direction pending: north, not north-east
        AssertAt(r - 1, c + 1)
        QuitGame()
    End Sub

    ' ---- job 4: fighting ----
    <Fact>
    Public Sub WalkingIntoEnemyKillsItAndGivesExp()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        Dim e As clsChara = PutEnemy(r, c + 1)
        ' With Hp set to 1, a single hit kills the enemy.
        e.Hp = 1
        e.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE ' a sleeper is always hit
        Dim exp As Integer = cPlayer.TotalExp
        Press(f.GetKeyCode(KEY_PART.DIR_E))
        Assert.False(cGD.htChara.ContainsValue(e))
        ' The enemy's Exp is read after it has left htChara; the object itself still holds the
        ' value.
        Assert.Equal(exp + e.Exp, cPlayer.TotalExp)
        ' Attacking does not move the player onto the enemy's tile.
        AssertAt(r, c)
        QuitGame()
    End Sub

    <Fact>
    Public Sub WalkingIntoANeutralSwapsPlacesWithoutAHit()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        ' ATTACH_TYPE.ETC makes a character that is neither the player's side nor an enemy, placed
        ' directly east of the player.
        Dim n As clsChara = mdlGame.GetChara(mdlGame.CreateNPC(ATTACH_TYPE.ETC, 3))
        n.DoStatus = DO_STATUS_TYPE.SLEEP_NATURE ' a sleeper would always be hit
        Assert.Equal(SETCHARA_RESULT.OK, cGD.cFloor.SetChara(CByte(n.Index), r, c + 1, n))
        Dim hp As Integer = n.Hp
        Press(f.GetKeyCode(KEY_PART.DIR_E))
        ' Equal Hp and the player standing on the neutral's old tile show that the two swapped
        ' places and no hit was dealt.
        Assert.Equal(hp, n.Hp)
        AssertAt(r, c + 1)
        QuitGame()
    End Sub

    <Fact>
    Public Sub AwakeEnemyAttacksWithItsEffect()
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        Dim e As clsChara = PutEnemy(r, c + 1)
        ' LOSE_STR with rate 1 and value 1 is expected to take exactly one point of strength per
        ' landed attack.
        e.sEquipEffect.iHit = 10000
        e.AttEffect = ATT_EFFECT_TYPE.LOSE_STR
        e.AttEffectRate = 1
        e.AttEffectValue = 1
        Dim str As Integer = cPlayer.Strength
        ' The player rests up to ten turns so the enemy gets a chance to attack. The loop stops at
        ' the first drop, so at most one loss is measured.
        For n As Integer = 1 To 10
            Rest()
            If cPlayer.Strength < str Then Exit For
        Next
        Assert.Equal(str - 1, cPlayer.Strength)
        QuitGame()
    End Sub

    <Fact>
    Public Sub LevelFollowsTheExpTable()
        NewGame(True)
        Dim hpMax As Integer = cPlayer.HpMax
        ' LevelExp(3) - 1 points must leave the player at level 2, and one more point must reach
        ' level 3, raising HpMax.
        mdlCharaAction.AddExp(cPlayer, LevelExp(3) - 1)
        Assert.Equal(2, cPlayer.Level)
        mdlCharaAction.AddExp(cPlayer, 1)
        Assert.Equal(3, cPlayer.Level)
        Assert.True(cPlayer.HpMax > hpMax)
        ' The label shows the level, the current exp, and the gap to the next level, LevelExp(4) -
        ' LevelExp(3).
        Assert.Equal(STS_(1) & ":3(" & STS_(2) & ":" & LevelExp(3) & "/" & LevelExp(4) - LevelExp(3) & ")", f.lLevel.Text)
        QuitGame()
    End Sub

    <Fact>
    Public Sub PlayerDeathEndsTheGameAsLoseAndRanksIt()
        ' Ranking data is replaced by an empty clsRankData that keeps the same DataVersion, so
        ' this game's death becomes rank 1. The test empties the ranking again and deletes rec.dat
        ' at its end.
        Dim ver As String = cRD.DataVersion
        cRD = New clsRankData With {.DataVersion = ver}
        Dim r, c As Integer
        NewGameInOpenRoom(r, c)
        PutEnemy(r, c + 1).sEquipEffect.iHit = 10000
        ' Hp is set back to 1 before every rest, so the enemy's first landed hit ends the game,
        ' and the loop stops once GameStatus becomes WAIT.
        For n As Integer = 1 To 10
            cPlayer.Hp = 1
            Rest()
            If GameStatus = GAME_STATUS.WAIT Then Exit For
        Next
        Assert.Equal(ResumeType.LOSE, cGD.cGameResult.ResultResume)
        ' The next key shows the result window (modal); close it when it is up.
        CloseDialogSoon()
        ' The result window is modal, so this call returns only after the timer from
        ' CloseDialogSoon has closed it.
        f.InputKey(Keys.Enter)
        Assert.Equal(mdlMenu.MENU_NO.TITLE, mdlMenu.MenuNo)
        Assert.Equal(ResumeType.LOSE, cRD.GetResultData(1).ResultResume)
        cRD = New clsRankData With {.DataVersion = ver}
        File.Delete(recPath)
    End Sub

    ' ---- job 16: exit ----
    <Fact>
    Public Sub ExitFromTitleClosesTheMainWindow()
        ' mdlCharaAction.Fini empties fields that only its Sub New (run once) fills; keep them
        ' to give back to the other tests once the window is open again.
        Dim m As Type = GetType(frmMain).Assembly.GetType("prjDungeon.mdlCharaAction")
        ' Both fields are non-public statics of mdlCharaAction, so reflection is the only way to
        ' read them and write them back.
        Dim fields = {"cCommon", "arSearchDir"}.Select(Function(n) m.GetField(n, BindingFlags.NonPublic Or BindingFlags.Static)).ToArray()
        Dim kept = fields.Select(Function(fi) fi.GetValue(Nothing)).ToArray()
        Try
            mdlMenu.DisplayMenu(mdlMenu.MENU_NO.TITLE)
            ' Title row 5 is the exit entry; choosing it must dispose the window and set cGD to
            ' Nothing.
            mdlMenu.Index = 5
            f.InputKey(Keys.Enter)
            Assert.True(f.IsDisposed)
            Assert.Null(cGD)
        Finally
            ' Restoring the fields in Finally happens even when an assert fails. ShowMainWindow
            ' then creates and loads a new default window, because the old one is disposed.
            For i As Integer = 0 To fields.Length - 1
                fields(i).SetValue(Nothing, kept(i))
            Next
            ShowMainWindow()
        End Try
    End Sub
End Class
