Imports System.IO

''' <summary>
''' Stairs, map and history, the main menu (option window, save and quit), continue, game end and
''' the ranking window, played through the main window's own input.
''' </summary>
<Collection("Forms")>
Public Class SaveRankTests
    ''' <summary>
    ''' The shared main window; every key press in these tests goes through its InputKey.
    ''' </summary>
    Private ReadOnly f As frmMain

    Public Sub New()
        ' The settings window (read by StartGame) lists its language folder beside the running
        ' program; under the test host that is the host's folder, which has none.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "language"))
        f = ShowMainWindow()
    End Sub

    ''' <summary>
    ''' Scans the 80 by 80 floor in (y, x) order and places the player on each stair tile in turn,
    ''' so the last stair found is where the player ends up. HandleFoot must then open the stair
    ''' menu, and Enter confirms going down. A game must already be running.
    ''' </summary>
    Private Sub StepOnStairAndGo()
        For y As Integer = 0 To 79
            For x As Integer = 0 To 79
                If cGD.cFloor.GetPlantType(y, x, True) = PLANT_TYPE.STAIR Then cGD.cFloor.SetChara(player_index, y, x, cPlayer)
            Next
        Next
        mdlCharaAction.HandleFoot(player_index, True, False)
        Assert.Equal(mdlMenu.MENU_NO.STAIR, mdlMenu.MenuNo)
        f.InputKey(Keys.Enter)
    End Sub

    <Fact>
    Public Sub StairMenuGoesToNextFloor()
        NewGame()
        ' The first floor is -1, and going down makes it -2.
        Assert.Equal(-1, cGD.cFloor.FloorNo)
        StepOnStairAndGo()
        Assert.Equal(-2, cGD.cFloor.FloorNo)
        Assert.Equal(GAME_STATUS.FLOW, GameStatus)
        QuitGame()
    End Sub

    <Fact>
    Public Sub MapAndHistoryKeysSwitchViewAndBack()
        NewGame()
        ' The map key switches to the whole map drawn OPAQUE. Enter returns to FLOW with the map
        ' back in HALF mode.
        f.InputKey(f.GetKeyCode(KEY_PART.MAP))
        Assert.Equal(GAME_STATUS.MAP, GameStatus)
        Assert.Equal(mdlDraw.MAP_MODE.OPAQUE, mdlDraw.eMapMode)
        f.InputKey(Keys.Enter)
        Assert.Equal(GAME_STATUS.FLOW, GameStatus)
        Assert.Equal(mdlDraw.MAP_MODE.HALF, mdlDraw.eMapMode)
        f.InputKey(f.GetKeyCode(KEY_PART.HISTORY))
        Assert.Equal(GAME_STATUS.HISTORY, GameStatus)
        ' The history view hides the floor picture, and Enter shows it again.
        Assert.False(f.pbFloor.Visible)
        f.InputKey(Keys.Enter)
        Assert.True(f.pbFloor.Visible)
        QuitGame()
    End Sub

    <Fact>
    Public Sub OptionWindowMapDisplayOffHidesMap()
        ' The default instance is used here. Unchecking and closing must set eMapMode to NONE. The
        ' setting and the mode are then put back, because later tests share them.
        Dim o As frmOption = Global.prjDungeon.My.MyProject.Forms.frmOption
        o.Show()
        o.cbMapDisplay.Checked = False
        o.Close()
        Assert.Equal(mdlDraw.MAP_MODE.NONE, mdlDraw.eMapMode)
        Global.prjDungeon.My.MySettings.Default.MapDisplay = True
        mdlDraw.eMapMode = mdlDraw.MAP_MODE.HALF
    End Sub

    <Fact>
    Public Sub MapDisplayOffInSettingsHidesMapFromStart()
        Global.prjDungeon.My.MySettings.Default.MapDisplay = False
        ' Form.OnLoad is protected, so reflection calls it to run the load handling as at program
        ' start. With MapDisplay False, a new game starts with no map, and leaving the whole map
        ' must not bring HALF back.
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty}) ' the program starts
        NewGame()
        Assert.Equal(mdlDraw.MAP_MODE.NONE, mdlDraw.eMapMode)
        f.InputKey(f.GetKeyCode(KEY_PART.MAP))
        f.InputKey(Keys.Enter) ' back from the whole map, before the option window was ever opened
        Assert.Equal(mdlDraw.MAP_MODE.NONE, mdlDraw.eMapMode)
        QuitGame()
        Global.prjDungeon.My.MySettings.Default.MapDisplay = True
        mdlDraw.eMapMode = mdlDraw.MAP_MODE.HALF
    End Sub

    <Fact>
    Public Sub SaveAndQuitWritesSaveFile()
        NewGame()
        ' Save and quit must write savPath and return to the title menu. The file is deleted so
        ' later continue tests start without a save.
        SaveAndQuit()
        Assert.True(File.Exists(savPath))
        Assert.Equal(mdlMenu.MENU_NO.TITLE, mdlMenu.MenuNo)
        File.Delete(savPath)
    End Sub

    <Fact>
    Public Sub ContinueRestoresSavedGame()
        NewGame()
        StepOnStairAndGo()
        ' Level and Hp are read after going down. Continuing must restore them and floor -2, and
        ' it removes the save file.
        Dim lv As Integer = cPlayer.Level, hp As Integer = cPlayer.Hp
        SaveAndQuit()
        mdlMenu.DisplayMenu(mdlMenu.MENU_NO.TITLE)
        ' As the asserts that follow show, title entry 2 is the one that continues the saved game.
        mdlMenu.Index = 2
        f.InputKey(Keys.Enter)
        Assert.Equal(-2, cGD.cFloor.FloorNo)
        Assert.Equal(lv, cPlayer.Level)
        Assert.Equal(hp, cPlayer.Hp)
        Assert.False(File.Exists(savPath))
        QuitGame()
    End Sub

    <Fact>
    Public Sub ContinueWithoutSaveFileFails()
        File.Delete(savPath)
        ' CloseDialogSoon is armed before the call, so a dialog opened while ContinueGame fails
        ' does not hold the test.
        CloseDialogSoon()
        Assert.False(mdlGame.ContinueGame())
    End Sub

    <Fact>
    Public Sub ContinueRefusesOutdatedSave()
        NewGame()
        ' A save stamped with another data version is refused and also deleted.
        cGD.DataVersion = "OLD"
        SaveAndQuit()
        CloseDialogSoon()
        Assert.False(mdlGame.ContinueGame())
        Assert.False(File.Exists(savPath))
    End Sub

    <Fact>
    Public Sub CorruptSaveFailsAndTheNextSaveIsWritten()
        ' A file that is not a save makes ContinueGame fail. BreakGame must still write a real
        ' save over it, checked here only by its size being over 100 bytes.
        File.WriteAllText(savPath, "not a save")
        CloseDialogSoon()
        Assert.False(mdlGame.ContinueGame())
        mdlGame.BreakGame() ' the save that "save and quit" writes
        Assert.True(New FileInfo(savPath).Length > 100)
        File.Delete(savPath)
    End Sub

    <Fact>
    Public Sub BringingTargetUpEndsGameAndRecordsRank()
        ' Empty rank data with the current version, so LoadRanking later accepts the file this
        ' test writes.
        Dim ver As String = cRD.DataVersion
        cRD = New clsRankData With {.DataVersion = ver}
        NewGame()
        ' With this model-1 item in the pack, taking the stairs ends the game as COMPLETE. Enter
        ' leaves the result, returns to the title and records the rank, which is reloaded from
        ' recPath to check it.
        Dim t As New clsItem(1)
        mdlStatic.GetItemProp(t)
        cPlayer.arItem.Add(t)
        StepOnStairAndGo()
        Assert.Equal(ResumeType.COMPLETE, cGD.cGameResult.ResultResume)
        CloseDialogSoon()
        f.InputKey(Keys.Enter)
        Assert.Equal(mdlMenu.MENU_NO.TITLE, mdlMenu.MenuNo)
        cRD = New clsRankData With {.DataVersion = ver}
        mdlGame.LoadRanking()
        Assert.Equal(1, cRD.Ranks)
        Assert.Equal(ResumeType.COMPLETE, cRD.GetResultData(1).ResultResume)
        Assert.Equal(cPlayer.Name, cRD.GetResultData(1).PlayerName)
        File.Delete(recPath)
    End Sub

    <Fact>
    Public Sub RankingWindowShowsRanksWithPictures()
        Dim ver As String = cRD.DataVersion
        cRD = New clsRankData With {.DataVersion = ver}
        ' One result should give exactly one visible row label, formed as name then ":" then
        ' comment, and one visible picture.
        Dim r As New clsResult With {.PlayerName = "Rin", .Score = 77, .Comment = "ok", .ResultResume = ResumeType.LOSE}
        cRD.Add(r)
        Dim w As frmRank = Global.prjDungeon.My.MyProject.Forms.frmRank
        w.Show()
        ' Lets the shown window handle pending messages before its controls are read.
        Application.DoEvents()
        Dim rows = w.Controls.OfType(Of Label)().Where(Function(l) l.Visible AndAlso l.Text.Contains("Rin:ok")).ToList()
        Dim pics = w.Controls.OfType(Of PictureBox)().Where(Function(p) p.Visible).ToList()
        Assert.Single(rows)
        Assert.Single(pics)
        ' The player drawing starts by filling the picture with Lime; a new row bitmap is black.
        Assert.Equal(Color.Lime.ToArgb(), CType(pics(0).Image, Bitmap).GetPixel(0, 0).ToArgb())
        w.Close()
        cRD = New clsRankData With {.DataVersion = ver}
    End Sub

    <Fact>
    Public Sub RankingKeepsBestTenInOrder()
        ' The ten scores fill the table. Sorted, they are 500, 300, 300, 120, 110, 100, 90, 80,
        ' 70, 60, so 50 is not placed and Add returns 0. A new 300 goes in after both existing
        ' 300s, at place 4, and 60 drops out.
        Dim rd As New clsRankData
        For Each s As Integer In {100, 500, 300, 300, 60, 70, 80, 90, 110, 120}
            rd.Add(New clsResult With {.PlayerName = "p", .Score = s, .ResultResume = ResumeType.COMPLETE})
        Next
        Assert.Equal(0, rd.Add(New clsResult With {.PlayerName = "p", .Score = 50, .ResultResume = ResumeType.COMPLETE}))
        ' An equal score ranks below the ones already there.
        Assert.Equal(4, rd.Add(New clsResult With {.PlayerName = "q", .Score = 300, .ResultResume = ResumeType.COMPLETE}))
        Assert.Equal(10, rd.Ranks)
        Dim scores = Enumerable.Range(1, 10).Select(Function(i) rd.GetResultData(i).Score).ToArray()
        Assert.Equal({500, 300, 300, 300, 120, 110, 100, 90, 80, 70}, scores)
        Assert.Equal("q", rd.GetResultData(4).PlayerName)
    End Sub

    <Fact>
    Public Sub OutdatedRankingFileIsDropped()
        Dim ver As String = cRD.DataVersion
        ' Saved under version "OLD", the file is dropped on load. The ranking comes back empty
        ' with the current version, and recPath is removed.
        cRD = New clsRankData With {.DataVersion = "OLD"}
        cRD.Add(New clsResult With {.PlayerName = "p", .Score = 1, .ResultResume = ResumeType.LOSE})
        mdlGame.SaveRanking()
        mdlGame.LoadRanking()
        Assert.Equal(0, cRD.Ranks)
        Assert.Equal(ver, cRD.DataVersion)
        Assert.False(File.Exists(recPath))
    End Sub

    <Fact>
    Public Sub CorruptRankingFileIsWrittenAnewByTheNextRank()
        Dim ver As String = cRD.DataVersion
        ' A ranking file that cannot be read must not stop the next SaveRanking from writing a
        ' readable one.
        File.WriteAllText(recPath, "not a ranking")
        cRD = New clsRankData With {.DataVersion = ver}
        mdlGame.LoadRanking()
        cRD.Add(New clsResult With {.PlayerName = "p", .Score = 1, .ResultResume = ResumeType.LOSE})
        mdlGame.SaveRanking()
        mdlGame.LoadRanking()
        Assert.Equal(1, cRD.Ranks)
        cRD = New clsRankData With {.DataVersion = ver}
        File.Delete(recPath)
    End Sub
End Class
