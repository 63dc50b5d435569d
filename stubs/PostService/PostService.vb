'*******************************************************************************
'* Stand-in for the posting and sign-in service that clsTwitterLib talks to (its access-token and
'* status-update paths). Runs on 127.0.0.1 only.
'*
'*   mono PostService.exe [port] [user] [password] [postsFile]
'*     既定: port 8080, user "player", password "dungeon", postsFile posts.txt (カレント)
'*
'* POST /oauth/access_token   xAuth (x_auth_username/x_auth_password/x_auth_mode=client_auth)。
'*                            署名が正しく利用者とパスワードが一致すれば oauth_token と
'*                            oauth_token_secret を発行、違えば 401。
'* POST /1/statuses/update.xml status を投稿。発行済みトークンで正しく署名されていなければ 401、
'*                            status が空か 140 文字を超えれば 403。受けた投稿は postsFile に
'*                            1 行ずつ (日時 TAB 利用者 TAB 本文) 追記する。
'* GET  /posts                postsFile の中身を返す。
'* 署名は OAuth 1.0a HMAC-SHA1。consumer key/secret は clsTwitterLib が送るのと同じ値。
'* 発行したトークンはこのプロセスが動いている間だけ有効。
'*******************************************************************************
Public Module PostServiceMain
    Sub Main(ByVal args As String())
        Dim svc As New PostServer(If(args.Length > 0, CInt(args(0)), 8080), If(args.Length > 1, args(1), "player"),
                                  If(args.Length > 2, args(2), "dungeon"), If(args.Length > 3, args(3), "posts.txt"))
        svc.Start()
        Console.WriteLine("PostService on " & svc.BaseAddress & " (Ctrl+C to stop)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class PostServer
    Public Const CONSUMER_KEY As String = "YOUR_CONSUMER_KEY"
    Public Const CONSUMER_SECRET As String = "YOUR_CONSUMER_SECRET"
    Private Const BODY_MAX As Integer = 65536
    Private Const STATUS_MAX As Integer = 140

    Private ReadOnly lsn As New Net.HttpListener
    Private ReadOnly sUser, sPass, sFile As String
    Private ReadOnly htToken As New Dictionary(Of String, String)   'token -> secret
    Private iPostId As Integer

    Public ReadOnly BaseAddress As String

    Public Sub New(ByVal port As Integer, ByVal user As String, ByVal pass As String, ByVal postsFile As String)
        sUser = user
        sPass = pass
        sFile = IO.Path.GetFullPath(postsFile)
        BaseAddress = "http://127.0.0.1:" & port
        lsn.Prefixes.Add(BaseAddress & "/")
    End Sub

    Public Sub Start()
        lsn.Start()
        Dim th As New Threading.Thread(AddressOf Serve)
        th.IsBackground = True
        th.Start()
    End Sub

    Public Sub [Stop]()
        lsn.Close()
    End Sub

    Private Sub Serve()
        Do
            Dim ctx As Net.HttpListenerContext
            Try
                ctx = lsn.GetContext()
            Catch ex As Exception
                Exit Do     'Stop
            End Try
            Try
                Dim body As String = ""
                Dim code As Integer = Handle(ctx.Request, body)
                Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath & " " & code & " " & If(code = 200, "", body))
                Dim b As Byte() = Text.Encoding.UTF8.GetBytes(body)
                ctx.Response.StatusCode = code
                ctx.Response.ContentType = "text/plain; charset=utf-8"
                ctx.Response.ContentLength64 = b.Length
                ctx.Response.OutputStream.Write(b, 0, b.Length)
                ctx.Response.Close()
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                ctx.Response.Abort()
            End Try
        Loop
    End Sub

    Private Function Handle(ByVal req As Net.HttpListenerRequest, ByRef body As String) As Integer
        Dim path As String = req.Url.AbsolutePath
        If req.HttpMethod = "GET" AndAlso path = "/posts" Then
            body = If(IO.File.Exists(sFile), IO.File.ReadAllText(sFile, Text.Encoding.UTF8), "")
            Return 200
        End If
        If req.HttpMethod <> "POST" OrElse (path <> "/oauth/access_token" AndAlso path <> "/1/statuses/update.xml") Then
            body = "not found"
            Return 404
        End If
        If req.ContentLength64 > BODY_MAX Then
            body = "too large"
            Return 413
        End If
        Dim form As Specialized.NameValueCollection
        Using sr As New IO.StreamReader(req.InputStream, Text.Encoding.UTF8)
            form = Web.HttpUtility.ParseQueryString(sr.ReadToEnd())
        End Using

        'Authorization: OAuth k="v", ...
        Dim oauth As New Dictionary(Of String, String)
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(If(req.Headers("Authorization"), ""), "(\w+)=""([^""]*)""")
            oauth(m.Groups(1).Value) = Uri.UnescapeDataString(m.Groups(2).Value)
        Next
        Dim sig As String = ""
        If Not oauth.TryGetValue("oauth_signature", sig) Then sig = ""
        Dim prm As New List(Of KeyValuePair(Of String, String))
        prm.AddRange(oauth.Where(Function(p) p.Key <> "oauth_signature" AndAlso p.Key <> "realm"))
        For Each c As Specialized.NameValueCollection In {req.QueryString, form}
            For Each k As String In c.AllKeys
                prm.Add(New KeyValuePair(Of String, String)(k, c(k)))
            Next
        Next
        Dim token As String = If(oauth.ContainsKey("oauth_token"), oauth("oauth_token"), "")
        Dim tokenSecret As String = ""
        If token.Length > 0 AndAlso Not htToken.TryGetValue(token, tokenSecret) Then
            body = "unknown token"
            Return 401
        End If
        If Not oauth.ContainsKey("oauth_consumer_key") OrElse oauth("oauth_consumer_key") <> CONSUMER_KEY OrElse
            sig <> HttpConnectionOAuth.Signature(req.HttpMethod, req.Url, prm, CONSUMER_SECRET, tokenSecret) Then
            body = "bad signature"
            Return 401
        End If

        If path = "/oauth/access_token" Then
            If form("x_auth_mode") <> "client_auth" OrElse form("x_auth_username") <> sUser OrElse form("x_auth_password") <> sPass Then
                body = "wrong user or password"
                Return 401
            End If
            Dim newToken As String = RandomHex(), newSecret As String = RandomHex()
            htToken(newToken) = newSecret
            ' user_id is always 1 and screen_name is always the single configured user, whereas
            ' the real service answers with the signed-in account's own id and name.
            body = "oauth_token=" & newToken & "&oauth_token_secret=" & newSecret & "&user_id=1&screen_name=" & HttpConnectionOAuth.Escape(sUser)
            Return 200
        End If

        '投稿
        If token.Length <= 0 Then
            body = "not signed in"
            Return 401
        End If
        Dim status As String = If(form("status"), "")
        If status.Length <= 0 OrElse status.Length > STATUS_MAX Then
            body = "status must be 1 to " & STATUS_MAX & " characters"
            Return 403
        End If
        iPostId += 1
        IO.File.AppendAllText(sFile, Format(Date.Now, "yyyy/MM/dd HH:mm:ss") & vbTab & sUser & vbTab &
                              status.Replace(vbCr, "").Replace(vbLf, "\n") & vbLf, Text.Encoding.UTF8)
        ' The answer holds only id, text and user/screen_name, while the real status-update answer
        ' carries many more fields. iPostId starts again from 1 in each run of this process rather
        ' than being a lasting id.
        body = New XElement("status", New XElement("id", iPostId), New XElement("text", status),
                            New XElement("user", New XElement("screen_name", sUser))).ToString()
        Return 200
    End Function

    Private Shared Function RandomHex() As String
        Dim b(19) As Byte
        Using rng As New Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(b)
        End Using
        Return String.Concat(b.Select(Function(x) x.ToString("x2")))
    End Function
End Class
