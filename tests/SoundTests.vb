Imports WMPLib

<Collection("Forms")>
Public Class SoundTests
    Private ReadOnly cfg As Global.prjDungeon.My.MySettings = Global.prjDungeon.My.MySettings.Default

    <Fact>
    Public Sub SoundOffPlaysNoEffect()
        Dim sound As Boolean = cfg.Sound
        mdlStatic.mpSE = New WindowsMediaPlayer
        Try
            cfg.Sound = False
            mdlStatic.PlaySE(SE_TYPE.MENU_SELECT)
            Assert.Equal("", mdlStatic.mpSE.URL)
            Assert.False(mdlStatic.mpSE.controls.Playing)
        Finally
            cfg.Sound = sound
        End Try
    End Sub

    <Fact>
    Public Sub SoundOnPlaysEffectFile()
        Dim sound As Boolean = cfg.Sound
        mdlStatic.mpSE = New WindowsMediaPlayer
        Try
            cfg.Sound = True
            mdlStatic.PlaySE(SE_TYPE.EAT)
            Assert.Equal(Application.StartupPath & "\se\eat.wav", mdlStatic.mpSE.URL)
            Assert.True(mdlStatic.mpSE.controls.Playing)
        Finally
            cfg.Sound = sound
        End Try
    End Sub

    <Fact>
    Public Sub BgmPlaysAtOptionVolume()
        Dim f As frmMain = Global.prjDungeon.My.MyProject.Forms.frmMain
        Dim vol As Decimal = cfg.BGMVolume
        Try
            cfg.BGMVolume = 3
            f.PlayBGM(4, True)
            Assert.Equal(Application.StartupPath & "\bgm\" & strBGM(4), f.mpMain.URL)
            Assert.Equal(60, f.mpMain.settings.volume)
            Assert.True(f.mpMain.settings.LoopMode)
            Assert.True(f.mpMain.controls.Playing)
        Finally
            cfg.BGMVolume = vol
        End Try
    End Sub

    <Fact>
    Public Sub BgmVolumeZeroStopsMusic()
        Dim f As frmMain = Global.prjDungeon.My.MyProject.Forms.frmMain
        Dim vol As Decimal = cfg.BGMVolume
        Try
            f.mpMain.controls.play()
            cfg.BGMVolume = 0
            f.PlayBGM(2, True)
            Assert.Equal(Application.StartupPath & "\bgm\" & strBGM(2), f.mpMain.URL)
            Assert.False(f.mpMain.controls.Playing)
        Finally
            cfg.BGMVolume = vol
        End Try
    End Sub

    <Fact>
    Public Sub OptionWindowSetsMusicVolume()
        Dim f As frmMain = Global.prjDungeon.My.MyProject.Forms.frmMain
        Dim vol As Decimal = cfg.BGMVolume
        Try
            f.mpMain.controls.stop()
            cfg.BGMVolume = 2
            Dim o As New frmOption
            o.Show()
            o.Close()
            Assert.Equal(40, f.mpMain.settings.volume)
            Assert.True(f.mpMain.controls.Playing)
        Finally
            cfg.BGMVolume = vol
        End Try
    End Sub
End Class
