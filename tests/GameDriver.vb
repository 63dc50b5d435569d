''' <summary>
''' Plays the shared main window (a default instance, see FormsCollection) as a player would:
''' the steps that the test classes of the "Forms" collection share.
''' </summary>
Friend Module GameDriver
    ''' <summary>The game keeps its save and ranking files beside the running program.</summary>
    Friend ReadOnly savPath As String = IO.Path.Combine(Application.StartupPath, "sav.dat")
    Friend ReadOnly recPath As String = IO.Path.Combine(Application.StartupPath, "rec.dat")

    ''' <summary>The main window; a new one once a test has closed it.</summary>
    Friend ReadOnly Property MainWindow As frmMain
        Get
            Return Global.prjDungeon.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>Shows the main window (loading it runs mdlGame.Init: game data, ranking data, title menu).</summary>
    Friend Function ShowMainWindow() As frmMain
        Dim f As frmMain = MainWindow
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Title row 1, "new game", with the settings window's choices (a game left by a failed test is
    ''' quit first); clear leaves only the player on the floor.
    ''' </summary>
    Friend Sub NewGame(Optional ByVal clear As Boolean = False)
        If cGD.htChara.ContainsKey(player_index) Then QuitGame() ' left by a failed test
        mdlMenu.DisplayMenu(mdlMenu.MENU_NO.TITLE)
        mdlMenu.Index = 1
        MainWindow.InputKey(Keys.Enter)
        Assert.Equal(GAME_STATUS.FLOW, GameStatus)
        Assert.NotNull(cPlayer)
        If clear Then
            For i As Byte = 2 To 60
                If cGD.htChara.ContainsKey(i) Then mdlGame.DeleteNPC(i)
            Next
        End If
    End Sub

    ''' <summary>Main menu row 7, "save and quit": writes sav.dat and returns to the title.</summary>
    Friend Sub SaveAndQuit()
        mdlMenu.DisplayMenu(mdlMenu.MENU_NO.MAIN)
        mdlMenu.Index = 7
        MainWindow.InputKey(Keys.Enter)
    End Sub

    ''' <summary>Save and quit, back to the title, without a save file.</summary>
    Friend Sub QuitGame()
        SaveAndQuit()
        IO.File.Delete(savPath)
    End Sub

    ''' <summary>A key pressed and let go.</summary>
    Friend Sub Press(ByVal k As Keys)
        MainWindow.InputKey(k)
        MainWindow.ReleaseKey(k)
    End Sub

    ''' <summary>Runs act on the modal window (dialog, message box, result window) that the next call opens.</summary>
    Friend Sub OnModalSoon(ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If fm.Modal Then t.Stop() : t.Dispose() : act(fm) : Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Closes the modal window that the next call opens.</summary>
    Friend Sub CloseDialogSoon()
        OnModalSoon(Sub(fm) fm.Close())
    End Sub
End Module
