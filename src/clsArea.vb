' Stores one rectangular area as start and end coordinates, plus a list of distinct goal
' locations, and picks goals from that list. SetAreaScope and GetAreaScope write and read the
' coordinates. AddGoal adds goals, and Clear resets both the coordinates and the goals. GetGoal
' randomly picks a goal other than the one at the caller's location.
Option Explicit On

<Serializable()> Public Class clsArea
    'エリア情報
    Dim iY0 As Integer = 0    'エリア１開始位置Ｙ
    Dim iX0 As Integer = 0    'エリア１開始位置Ｘ
    Dim iY1 As Integer = 0    'エリア１終了位置Ｙ
    Dim iX1 As Integer = 0    'エリア１終了位置Ｘ
    Dim arGoal As ArrayList = New ArrayList()
    Dim cRandom As Random = New Random()

    ''' <summary>
    ''' Monhou is stored apart from the area data, and Clear does not reset it.
    ''' </summary>
    Dim bMonhou As Byte = 0

    Public Property Monhou() As Byte
        Get
            Return bMonhou
        End Get
        Set(ByVal Value As Byte)
            bMonhou = Value
        End Set
    End Property

    Public Sub SetAreaScope(ByVal y0 As Integer, ByVal x0 As Integer, ByVal y1 As Integer, ByVal x1 As Integer)
        iY0 = y0
        iX0 = x0
        iY1 = y1
        iX1 = x1
    End Sub


    Public Sub GetAreaScope(ByRef y0 As Integer, ByRef x0 As Integer, ByRef y1 As Integer, ByRef x1 As Integer)
        y0 = iY0
        x0 = iX0
        y1 = iY1
        x1 = iX1
    End Sub


    Public Sub Clear()
        iY0 = 0
        iX0 = 0
        iY1 = 0
        iX1 = 0
        arGoal.Clear()
    End Sub

    Public Sub AddGoal(ByVal y As Integer, ByVal x As Integer)
        Dim locInfo As LOC_INFO = New LOC_INFO(y, x)
        ' Contains compares by Equals, so the same coordinates are stored only once.
        If Not arGoal.Contains(locInfo) Then
            arGoal.Add(locInfo)
        End If
    End Sub

    Public Function GetGoal(ByVal y As Integer, ByVal x As Integer) As LOC_INFO
        Dim idx As Integer
        Dim tmpLocInfo As LOC_INFO
        Dim r As Integer
        If arGoal.Count > 1 Then
            tmpLocInfo.iY = y
            tmpLocInfo.iX = x
            idx = arGoal.IndexOf(tmpLocInfo)
            ' Draws again until the index differs from the caller's position in the list. If (y,
            ' x) is not a goal, IndexOf returns -1 and the first draw is kept. With goals at
            ' indexes 0 and 1, a caller standing on index 1 always gets goal 0.
            Do
                r = cRandom.Next(arGoal.Count)
            Loop While r = idx
            If r > 0 And r < arGoal.Count Then
                Return arGoal(r)
            Else
                Return arGoal(0)
            End If
        ElseIf arGoal.Count = 1 Then
            Return arGoal(0)
        Else
            ' With no goals the result is (0, 0), which looks the same as a real goal at that
            ' location.
            tmpLocInfo.iY = 0
            tmpLocInfo.iX = 0
            Return tmpLocInfo
        End If
    End Function

    Public Function CheckGoal(ByVal y As Integer, ByVal x As Integer) As Boolean
        Try
            Dim locInfo As LOC_INFO = New LOC_INFO(y, x)
            If arGoal.Contains(locInfo) Then
                Return True
            Else
                Return False
            End If

        Catch e As Exception
            Throw e
        End Try
    End Function

End Class
