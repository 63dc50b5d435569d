'*******************************************************************************
'* Stand-in for the outside OAuth connection class (HttpConnectionOAuth) that clsTwitterLib uses
'* and that no registry serves. Written from the callers: OAuth 1.0a (HMAC-SHA1) signed requests,
'* xAuth sign-in at the access-token URL, and GetContent. The stand-in service
'* (stubs/PostService) checks signatures with the same Signature function.
'*******************************************************************************
Public Class HttpConnectionOAuth
    Inherits HttpConnection
    Implements IHttpConnection

    Private sConsumerKey As String = ""
    Private sConsumerSecret As String = ""
    Private sToken As String = ""
    Private sTokenSecret As String = ""
    Private sUserIdentKey As String = ""
    Private sAuthUser As String = ""

    Public Sub Initialize(ByVal consumerKey As String, ByVal consumerSecret As String, ByVal accessToken As String, ByVal accessTokenSecret As String, ByVal userIdentKey As String)
        sConsumerKey = consumerKey
        sConsumerSecret = consumerSecret
        sToken = If(accessToken, "")
        sTokenSecret = If(accessTokenSecret, "")
        sUserIdentKey = userIdentKey
        sAuthUser = ""
    End Sub

    Public ReadOnly Property AccessToken() As String
        Get
            Return sToken
        End Get
    End Property

    Public ReadOnly Property AccessTokenSecret() As String
        Get
            Return sTokenSecret
        End Get
    End Property

    'xAuth の応答にある userIdentKey (screen_name など) の値
    Public ReadOnly Property AuthUsername() As String Implements IHttpConnection.AuthUsername
        Get
            Return sAuthUser
        End Get
    End Property

    ''' <summary>
    ''' xAuth: exchanges the user name and password for a token and secret at url. True when the
    ''' answer is 200 with both; they are then kept for later requests.
    ''' </summary>
    Public Function Authenticate(ByVal url As String, ByVal username As String, ByVal password As String) As Boolean Implements IHttpConnection.Authenticate
        Dim prm As New Dictionary(Of String, String)
        prm.Add("x_auth_username", username)
        prm.Add("x_auth_password", password)
        prm.Add("x_auth_mode", "client_auth")
        Dim content As String = ""
        sToken = ""
        sTokenSecret = ""
        If GetContent("POST", New Uri(url), prm, content, Nothing) <> Net.HttpStatusCode.OK Then Return False
        Dim ans As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(content)
        If String.IsNullOrEmpty(ans("oauth_token")) OrElse String.IsNullOrEmpty(ans("oauth_token_secret")) Then Return False
        sToken = ans("oauth_token")
        sTokenSecret = ans("oauth_token_secret")
        sAuthUser = If(ans(sUserIdentKey), "")
        Return True
    End Function

    ''' <summary>
    ''' Sends the request signed with OAuth 1.0a; param goes in the body for POST and in the query
    ''' otherwise. headerInfo is not used (the callers pass Nothing).
    ''' </summary>
    Public Function GetContent(ByVal method As String, ByVal requestUri As Uri, ByVal param As Dictionary(Of String, String), ByRef content As String, ByVal headerInfo As Dictionary(Of String, String)) As Net.HttpStatusCode Implements IHttpConnection.GetContent
        Dim uri As Uri = TargetUri(requestUri)
        If param Is Nothing Then param = New Dictionary(Of String, String)
        Dim oauth As New Dictionary(Of String, String)
        oauth.Add("oauth_consumer_key", sConsumerKey)
        oauth.Add("oauth_nonce", Guid.NewGuid().ToString("N"))
        oauth.Add("oauth_signature_method", "HMAC-SHA1")
        oauth.Add("oauth_timestamp", CStr(CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)))
        If sToken.Length > 0 Then oauth.Add("oauth_token", sToken)
        oauth.Add("oauth_version", "1.0")
        Dim all As New List(Of KeyValuePair(Of String, String))(oauth)
        all.AddRange(param)
        Dim query As String = JoinParams(param, "&", "")
        Dim sendUri As Uri = uri
        If method <> "POST" AndAlso query.Length > 0 Then
            sendUri = New Uri(uri.GetLeftPart(UriPartial.Path) & "?" & query)
        End If
        oauth.Add("oauth_signature", Signature(method, uri, all, sConsumerSecret, sTokenSecret))
        Return Send(method, sendUri, If(method = "POST", query, Nothing), "OAuth " & JoinParams(oauth, ", ", """"), content)
    End Function

    ''' <summary>
    ''' OAuth 1.0a HMAC-SHA1 signature of method, the URL (without query) and all parameters.
    ''' </summary>
    Friend Shared Function Signature(ByVal method As String, ByVal uri As Uri, ByVal prm As IEnumerable(Of KeyValuePair(Of String, String)), ByVal consumerSecret As String, ByVal tokenSecret As String) As String
        Dim sorted = prm.Select(Function(p) New KeyValuePair(Of String, String)(Escape(p.Key), Escape(p.Value))).
            OrderBy(Function(p) p.Key, StringComparer.Ordinal).ThenBy(Function(p) p.Value, StringComparer.Ordinal)
        Dim baseStr As String = method.ToUpperInvariant() & "&" & Escape(uri.GetLeftPart(UriPartial.Path)) & "&" &
            Escape(String.Join("&", sorted.Select(Function(p) p.Key & "=" & p.Value)))
        Using h As New Security.Cryptography.HMACSHA1(Text.Encoding.ASCII.GetBytes(Escape(consumerSecret) & "&" & Escape(tokenSecret)))
            Return Convert.ToBase64String(h.ComputeHash(Text.Encoding.ASCII.GetBytes(baseStr)))
        End Using
    End Function

    'RFC 3986 の百分率符号化 (英数字と - . _ ~ 以外を UTF-8 の %XX に)
    Friend Shared Function Escape(ByVal s As String) As String
        Dim sb As New Text.StringBuilder
        For Each b As Byte In Text.Encoding.UTF8.GetBytes(If(s, ""))
            Dim c As Char = ChrW(b)
            If (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse "-._~".IndexOf(c) >= 0 Then
                sb.Append(c)
            Else
                sb.Append("%" & b.ToString("X2"))
            End If
        Next
        Return sb.ToString()
    End Function

    Private Shared Function JoinParams(ByVal prm As Dictionary(Of String, String), ByVal sep As String, ByVal quote As String) As String
        Return String.Join(sep, prm.Select(Function(p) Escape(p.Key) & "=" & quote & Escape(p.Value) & quote))
    End Function
End Class
