Public Class HttpConnection
    Public Enum ProxyType
        IE
    End Enum
    Public Shared Sub InitializeConnection(a As Integer, b As ProxyType, c As String, d As Integer, e As String, f As String)
    End Sub
End Class
