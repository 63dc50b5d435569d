Imports System.IO
Imports System.Reflection

''' <summary>
''' The settings window and the key configuration window, used as the title menu opens them
''' (modal), and what StartGame and frmMain take from them. Each test puts the settings and the
''' main window's keys back as it found them.
''' </summary>
<Collection("Forms")>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly f As frmMain
    Private ReadOnly cfg As Global.prjDungeon.My.MySettings = Global.prjDungeon.My.MySettings.Default
    Private ReadOnly savedCfg As New Dictionary(Of String, Object)
    Private ReadOnly savedKeys As New Dictionary(Of KEY_PART, Keys)

    Public Sub New()
        ' frmSetting lists the language folder beside the program; the test host has none.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "language"))
        f = ShowMainWindow()
        For Each p As Configuration.SettingsProperty In cfg.Properties
            savedCfg(p.Name) = cfg(p.Name)
        Next
        For Each k As KEY_PART In [Enum].GetValues(GetType(KEY_PART))
            savedKeys(k) = f.GetKeyCode(k)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each kv In savedCfg
            cfg(kv.Key) = kv.Value
        Next
        For Each kv In savedKeys
            If kv.Value <> Keys.None Then f.SetKeyCode(kv.Key, kv.Value)
        Next
        EndGame()
    End Sub

    Private Sub EndGame()
        If cGD.htChara.Count > 0 Then
            cGD.htChara.Clear()
            cGD.cFloor.ReleaseData()
        End If
        f.pScreen.Hide()
        mdlMenu.DisplayMenu(mdlMenu.MENU_NO.TITLE)
    End Sub

    ''' <summary>Opens the key configuration as the settings window does, does the given clicks once it shows, and waits for it to close.</summary>
    Private Sub UseKeyConfig(ByVal act As Action(Of frmKeyConfig))
        Dim kc As frmKeyConfig = Global.prjDungeon.My.MyProject.Forms.frmKeyConfig
        OnModalSoon(Sub(fm) act(kc))
        kc.ShowDialog()
    End Sub

    ''' <summary>Opens the settings window as the title menu does, makes the given choices and closes it.</summary>
    Private Sub UseSettings(ByVal act As Action(Of frmSetting))
        Dim st As frmSetting = Global.prjDungeon.My.MyProject.Forms.frmSetting
        OnModalSoon(Sub(fm)
                        act(st)
                        st.btnClose.PerformClick()
                    End Sub)
        st.ShowDialog()
    End Sub

    ''' <summary>A key pressed in the Map field of the key configuration.</summary>
    Private Shared Sub PressInMapField(ByVal kc As frmKeyConfig, ByVal key As Keys)
        GetType(frmKeyConfig).GetMethod("tbKeyMap_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(kc, {kc.tbKeyMap, New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub RebindingWithOkIsTheKeyTheGameUses()
        UseKeyConfig(Sub(kc)
                         PressInMapField(kc, Keys.G)
                         kc.btnOk.PerformClick()
                     End Sub)
        Assert.Equal(Keys.G, f.GetKeyCode(KEY_PART.MAP))
        Assert.Equal(CDec(Keys.G), cfg.KeyMap)
        NewGame()
        f.InputKey(Keys.G)
        Assert.Equal(GAME_STATUS.MAP, GameStatus)
        f.InputKey(Keys.Enter)
    End Sub

    <Fact>
    Public Sub CancelKeepsTheKeysInUse()
        Dim before As Keys = f.GetKeyCode(KEY_PART.MAP)
        UseKeyConfig(Sub(kc)
                         PressInMapField(kc, Keys.G)
                         kc.btnCancel.PerformClick()
                     End Sub)
        Assert.Equal(before, f.GetKeyCode(KEY_PART.MAP))
        Assert.Equal(CDec(before), cfg.KeyMap)
    End Sub

    <Fact>
    Public Sub DefaultsRestoreTheKeyDefinitions()
        f.SetKeyCode(KEY_PART.HISTORY, Keys.H)
        f.SetKeyCode(KEY_PART.FOOT, Keys.OemPeriod)
        UseKeyConfig(Sub(kc)
                         kc.btnDefault.PerformClick()
                         kc.btnOk.PerformClick()
                     End Sub)
        Dim defs() As Keys = {keyDef_DirN, keyDef_DirNE, keyDef_DirE, keyDef_DirSE, keyDef_DirS, keyDef_DirSW, keyDef_DirW, keyDef_DirNW,
                              keyDef_Enter, keyDef_Menu, keyDef_Dia, keyDef_Dash, keyDef_Turn, keyDef_Map, keyDef_History, keyDef_Shoot,
                              keyDef_Kindling, keyDef_LongRest, keyDef_Foot, keyDef_Item, keyDef_Drop, keyDef_Throws, keyDef_Named,
                              keyDef_Eat, keyDef_Jet, keyDef_Wear}
        For i As Integer = 0 To defs.Length - 1
            Assert.Equal(defs(i), f.GetKeyCode(KEY_PART.DIR_N + i))
        Next
    End Sub

    <Fact>
    Public Sub NamesFromTheSettingsWindowAreThePlayersAndPets()
        Dim st As frmSetting = Global.prjDungeon.My.MyProject.Forms.frmSetting
        Dim name As String = st.tbPlayerName.Text, pet As String = st.tbPetName.Text, alone As Boolean = st.cbWithoutPet.Checked
        Try
            UseSettings(Sub(s)
                            s.tbPlayerName.Text = "Hero"
                            s.tbPetName.Text = "Pochi"
                            s.cbWithoutPet.Checked = False
                        End Sub)
            NewGame()
            Assert.Equal("Hero", cPlayer.Name)
            Assert.Equal("Hero", cfg.PlayerName)
            Assert.Equal("Pochi", cGD.htChara.Values.Cast(Of clsChara)().Single(Function(c) c.AttachType = ATTACH_TYPE.PLAYER AndAlso c.Index <> player_index).Name)
        Finally
            UseSettings(Sub(s)
                            s.tbPlayerName.Text = name
                            s.tbPetName.Text = pet
                            s.cbWithoutPet.Checked = alone
                        End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub LanguagePickedWithTheKeyboardIsKeptOnClose()
        Dim file As String = Path.Combine(Application.StartupPath, "language", "zzSettingsTest.dat")
        IO.File.WriteAllText(file, "")
        Global.prjDungeon.My.MyProject.Forms.frmSetting.Dispose() ' the list is read when the window is made
        Try
            ' A keyboard pick raises no SelectionChangeCommitted; the close button's prompt is answered OK.
            UseSettings(Sub(s)
                            s.cbLanguage.SelectedIndex = s.cbLanguage.Items.IndexOf("zzSettingsTest")
                            ' the prompt is the last window opened
                            OnModalSoon(Sub(fm) Application.OpenForms(Application.OpenForms.Count - 1).DialogResult = DialogResult.OK)
                        End Sub)
            Assert.Equal("zzSettingsTest", cfg.LanguageName)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
