'*******************************************************************************
'* Stand-in for the outside HTTP connection class (HttpConnection) that clsTwitterLib uses and that
'* no registry serves. Written from the callers: only InitializeConnection and ProxyType.IE.
'*
'* 送信先の差し替え: 環境変数 DUNGEON_POST_BASE (例 http://127.0.0.1:8080) があれば、要求 URL の
'* scheme://host:port をその値に置き換えて送る (パスとクエリはそのまま)。無ければ URL のとおり。
'*******************************************************************************
Public Class HttpConnection
    Public Const BASE_ENV As String = "DUNGEON_POST_BASE"

    Public Enum ProxyType
        IE          'システム (IE) のプロキシ設定を使う
    End Enum

    Private Shared iTimeout As Integer = 20000
    Private Shared sBase As String = ""

    ' ProxyType.IE ではアドレス・ポート・ユーザ・パスワードはシステム設定に任せるので使わない
    Public Shared Sub InitializeConnection(ByVal timeout As Integer, ByVal proxy As ProxyType, ByVal proxyAddress As String, ByVal proxyPort As Integer, ByVal proxyUser As String, ByVal proxyPassword As String)
        iTimeout = timeout * 1000
        sBase = If(Environment.GetEnvironmentVariable(BASE_ENV), "").TrimEnd("/"c)
    End Sub

    '差し替え後の URL
    Protected Shared Function TargetUri(ByVal requestUri As Uri) As Uri
        If sBase.Length <= 0 Then Return requestUri
        Return New Uri(sBase & requestUri.PathAndQuery)
    End Function

    ''' <summary>
    ''' Sends the request (body as form data when given) and returns the status; content gets the
    ''' response body, also for error statuses. Failures without an answer throw.
    ''' </summary>
    Protected Shared Function Send(ByVal method As String, ByVal uri As Uri, ByVal body As String, ByVal authHeader As String, ByRef content As String) As Net.HttpStatusCode
        Dim req As Net.HttpWebRequest = CType(Net.WebRequest.Create(uri), Net.HttpWebRequest)
        req.Method = method
        req.Timeout = iTimeout
        req.Proxy = Net.WebRequest.GetSystemWebProxy()
        req.Headers.Add("Authorization", authHeader)
        If body IsNot Nothing Then
            Dim b As Byte() = Text.Encoding.UTF8.GetBytes(body)
            req.ContentType = "application/x-www-form-urlencoded"
            req.ContentLength = b.Length
            Using s As IO.Stream = req.GetRequestStream()
                s.Write(b, 0, b.Length)
            End Using
        End If
        Dim res As Net.HttpWebResponse
        Try
            res = CType(req.GetResponse(), Net.HttpWebResponse)
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            res = CType(ex.Response, Net.HttpWebResponse)
        End Try
        Using res
            Using sr As New IO.StreamReader(res.GetResponseStream(), Text.Encoding.UTF8)
                content = sr.ReadToEnd()
            End Using
            Return res.StatusCode
        End Using
    End Function
End Class
