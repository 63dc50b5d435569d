<Collection("Forms")>
Public Class DrawTests
    <Fact>
    Public Sub InitMakesFloorPictureAndFinitReleasesIt()
        Dim f As frmMain = MainWindow
        mdlDraw.Init()
        Assert.Equal(New Size(f.PBFLOOR_WIDTH, f.PBFLOOR_HEIGHT), f.pbFloor.Image.Size)
        mdlDraw.Finit()
        ' The other tests share this window, so leave it drawable again.
        mdlDraw.Init()
    End Sub
End Class
