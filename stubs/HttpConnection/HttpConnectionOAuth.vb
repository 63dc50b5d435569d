Public Class HttpConnectionOAuth
    Public Sub Initialize(a As String, b As String, c As String, d As String, e As String)
    End Sub
    Public AccessToken As String
    Public AccessTokenSecret As String
    Public Function Authenticate(url As String, username As String, password As String) As Boolean
    End Function
    Function GetContent(method As String, requestUri As Uri, param As Dictionary(Of String, String), ByRef content As String, headerInfo As Dictionary(Of String, String)) As System.Net.HttpStatusCode
    End Function
End Class
