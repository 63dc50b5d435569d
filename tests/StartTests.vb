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
        ShowMainWindow()
        Assert.Equal(mdlMenu.MENU_NO.TITLE, mdlMenu.MenuNo)
    End Sub
End Class
