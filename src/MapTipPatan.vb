''' <summary>
''' Groups the tile-type codes for walls, rooms, passages and waterside into one value, which the
''' constructor fills in a single call.
''' </summary>
Public Structure MapTipPatan
    Public iWall As Integer             '壁になるタイル種別
    Public iRoom As Integer             '部屋になるタイル種別
    Public iWay As Integer              '通路になるタイル種別
    Public iWater As Integer            '水辺になるタイル種別

    ''' <summary>
    ''' Without this constructor, every code stays at its default of zero.
    ''' </summary>
    Public Sub New(ByVal wall As Integer, ByVal room As Integer, _
                   ByVal way As Integer, ByVal water As Integer)
        iWall = wall
        iRoom = room
        iWay = way
        iWater = water
    End Sub

End Structure
