''' <summary>
''' Forms of the game are default instances (My.Forms), so the tests that open them share one
''' main window, made on one thread.
''' </summary>
<CollectionDefinition("Forms", DisableParallelization:=True)>
Public Class FormsCollection
End Class

<Collection("Forms")>
Public Class StartTests
    <Fact>
    Public Sub StartOpensTitleMenu()
        Dim f As frmMain = ShowMainWindow()
        Assert.Equal(mdlMenu.MENU_NO.TITLE, mdlMenu.MenuNo)
        Assert.StartsWith("prjDungeon Version 1.0.0  ", f.lCR.Text)
    End Sub
End Class
