''' <summary>
''' Signing in and posting through clsTwitterLib, pointed (DUNGEON_POST_BASE) at the stand-in service
''' on a free loopback port. The service (stubs/PostService) comes beside this assembly through the
''' test project's reference and is loaded from there, so this file compiles without it.
''' </summary>
Public Class PostTests
    Implements IDisposable

    Private ReadOnly sFile As String = IO.Path.GetTempFileName()
    Private ReadOnly svc As Object     'PostService.PostServer
    Private ReadOnly tw As clsTwitterLib

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim asm = Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PostService.exe"))
        svc = Activator.CreateInstance(asm.GetType("PostService.PostServer"), port, "player", "dungeon", sFile)
        svc.Start()
        Environment.SetEnvironmentVariable(HttpConnection.BASE_ENV, svc.BaseAddress)
        tw = New clsTwitterLib()
        tw.Init("", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        svc.Stop()
        Environment.SetEnvironmentVariable(HttpConnection.BASE_ENV, Nothing)
        IO.File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub SignInGivesTokenAndPostArrives()
        Dim msg As String = ""
        Assert.True(tw.TwitterAuth("player", "dungeon", msg))
        Assert.NotEqual("", tw.AccessToken)
        Assert.NotEqual("", tw.AccessTokenSecret)
        Assert.True(tw.TwitterWrite("＠は地下5階で力尽きた (Sc120 Lv3) #HidingHole", True, msg))
        Dim wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
        Assert.Contains(vbTab & "player" & vbTab & "＠は地下5階で力尽きた (Sc120 Lv3) #HidingHole", wc.DownloadString(svc.BaseAddress & "/posts"))
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsAndPostIsRefused()
        Dim msg As String = ""
        Assert.False(tw.TwitterAuth("player", "wrong", msg))
        Assert.Equal("認証に失敗しました", msg)
        Assert.Equal("", tw.AccessToken)
        Assert.False(tw.TwitterWrite("hello", True, msg))
        Assert.Equal("", IO.File.ReadAllText(sFile))
    End Sub
End Class
