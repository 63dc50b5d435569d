''' <summary>
''' Abstracts HTTP access: GetContent returns the status code and passes the response body back
''' through its ByRef content argument, while Authenticate reports success as a Boolean.
''' </summary>
Public Interface IHttpConnection
    Function GetContent(method As String, requestUri As Uri, param As Dictionary(Of String, String), ByRef content As String, headerInfo As Dictionary(Of String, String)) As System.Net.HttpStatusCode

    Function Authenticate(url As String, username As String, password As String) As Boolean

    ReadOnly Property AuthUsername() As String
End Interface
