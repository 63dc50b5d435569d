''' <summary>
''' The checksum string and the maze maker, called as the game's own classes call them.
''' </summary>
Public Class CommonTests
    <Fact>
    Public Sub CheckSumGivesBackTheBytesAttachSumWrote()
        Dim cm As New clsCommon
        Dim back() As Byte = Nothing
        Dim code As String = cm.AttachSum(New Byte() {&HFF, &H2})
        Assert.Equal("01FF0201", code)
        Assert.True(cm.CheckSum(code, back))
        Assert.Equal(New Byte() {&HFF, &H2}, back)
        Assert.False(cm.CheckSum("01FF0202", back))
    End Sub

    <Fact>
    Public Sub MakeMapGivesUpWhenNoLayoutFits()
        Assert.Equal(-1, New clsMakeMaze(0, 0).MakeMap(10, 1))
        Assert.True(New clsMakeMaze(80, 80).MakeMap(10, 1) > 0)
    End Sub
End Class
