Imports WMPLib

<Collection("Forms")>
Public Class SoundTests
    Implements IDisposable

    ''' <summary>
    ''' Read when the test object is made, and written back in Dispose, because the settings are
    ''' shared by all tests.
    ''' </summary>
    Private ReadOnly cfg As Global.prjDungeon.My.MySettings = Global.prjDungeon.My.MySettings.Default
    Private ReadOnly f As frmMain = MainWindow
    Private ReadOnly sound As Boolean = cfg.Sound
    Private ReadOnly vol As Decimal = cfg.BGMVolume

    ''' <summary>Puts the sound options back as the test found them.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        cfg.Sound = sound
        cfg.BGMVolume = vol
    End Sub

    <Fact>
    Public Sub SoundOffPlaysNoEffect()
        ' A new player is made so its URL starts empty. With sound off, PlaySE must neither set a
        ' URL nor play.
        mdlStatic.mpSE = New WindowsMediaPlayer
        cfg.Sound = False
        mdlStatic.PlaySE(SE_TYPE.MENU_SELECT)
        Assert.Equal("", mdlStatic.mpSE.URL)
        Assert.False(mdlStatic.mpSE.controls.Playing)
    End Sub

    <Fact>
    Public Sub SoundOnPlaysEffectFile()
        mdlStatic.mpSE = New WindowsMediaPlayer
        cfg.Sound = True
        mdlStatic.PlaySE(SE_TYPE.EAT)
        ' The effect file is looked up under the se folder beside the program.
        Assert.Equal(Application.StartupPath & "\se\eat.wav", mdlStatic.mpSE.URL)
        Assert.True(mdlStatic.mpSE.controls.Playing)
    End Sub

    <Fact>
    Public Sub BgmPlaysAtOptionVolume()
        ' Volume 3 gives 60 here, and volume 2 gives 40 in the option test below, so the player
        ' volume is BGMVolume times 20.
        cfg.BGMVolume = 3
        f.PlayBGM(4, True)
        Assert.Equal(Application.StartupPath & "\bgm\" & strBGM(4), f.mpMain.URL)
        Assert.Equal(60, f.mpMain.settings.volume)
        Assert.True(f.mpMain.settings.LoopMode)
        Assert.True(f.mpMain.controls.Playing)
    End Sub

    <Fact>
    Public Sub BgmVolumeZeroStopsMusic()
        ' Playback is started first, so the assert shows that volume 0 stops it while the URL is
        ' still set.
        f.mpMain.controls.play()
        cfg.BGMVolume = 0
        f.PlayBGM(2, True)
        Assert.Equal(Application.StartupPath & "\bgm\" & strBGM(2), f.mpMain.URL)
        Assert.False(f.mpMain.controls.Playing)
    End Sub

    <Fact>
    Public Sub OptionWindowSetsMusicVolume()
        ' Stopped first, so that only opening and closing the option window can set volume 40 and
        ' start playing again.
        f.mpMain.controls.stop()
        cfg.BGMVolume = 2
        Dim o As New frmOption
        o.Show()
        o.Close()
        Assert.Equal(40, f.mpMain.settings.volume)
        Assert.True(f.mpMain.controls.Playing)
    End Sub
End Class
