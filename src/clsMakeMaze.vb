''' <summary>
''' Builds a random grid of rooms joined by one-cell corridors, with water pools placed in some
''' unused corridor areas. MakeMap calls TryMakeMap repeatedly until an attempt succeeds. Each
''' attempt splits the grid into grown regions with MakeArea. It then sorts those regions into rooms
''' and corridor areas, digs random-walk corridors between rooms with ConnectRoom, checks that every
''' room can be reached, and paints bMap. All of this state lives in the instance arrays and lists,
''' which Init resets on every attempt. GetMap and GetArea only read that state, so they rely on an
''' earlier MakeMap call having allocated the arrays.
''' </summary>
Public Class clsMakeMaze
    ''' <summary>
    ''' Cell kinds written into bMap. None (0) is also what GetMap returns for coordinates off the
    ''' grid.
    ''' </summary>
    Public Enum MAP_TIP As Byte
        None = 0
        Wall = 1
        Room
        Way
        Water
    End Enum

#Region "Class variable"
    ''' <summary>
    ''' An area is demoted to a corridor area when its widest row or its widest column has fewer
    ''' than this many cells, so every kept room is at least 4 cells wide both across and down.
    ''' </summary>
    Const FLOOR_WIDTH_MIN As Integer = 4
    ''' <summary>
    ''' Used in two places: as the number of whole-map attempts in MakeMap and as the retry cap for
    ''' random walks in ConnectRoom.
    ''' </summary>
    Const TRY_MAX As Integer = 1000
    ''' <summary>
    ''' A constructor dimension above its maximum is ignored, so that dimension stays at 200.
    ''' </summary>
    Const WIDTH_MAX As Integer = 200
    ''' <summary>
    ''' HEIGHT_MAX is also the value FenceArea writes into the border. MakeArea never grows that
    ''' value, and TryMakeMap removes it from the corridor list.
    ''' </summary>
    Const HEIGHT_MAX As Integer = 200
    ''' <summary>
    ''' MakeMap raises requests below RAMIFY_MIN to 10 and leaves bRamify unchanged for requests of
    ''' RAMIFY_MAX or more.
    ''' </summary>
    Const RAMIFY_MAX As Byte = 200
    Const RAMIFY_MIN As Byte = 10

    ''' <summary>
    ''' One shared generator supplies seeds, shuffles, walk start cells and the water choices.
    ''' </summary>
    Private cRandom As System.Random
    Private iWidth As Integer = WIDTH_MAX
    Private iHeight As Integer = HEIGHT_MAX
    ''' <summary>
    ''' Number of seed areas, and the highest index looped over in alJoin and alConnect.
    ''' </summary>
    Private bRamify As Byte = RAMIFY_MAX
    ''' <summary>
    ''' Thickness of the fence ring. TryMakeMap also uses it as the first row and column inside the
    ''' fence when it picks edge corridor areas.
    ''' </summary>
    Private bThick As Byte = 1

    ''' <summary>
    ''' bMap holds the final cell kinds, bArea the area number of each cell, and bWay the corridor
    ''' cells (value 1) dug by ConnectRoom. Init sizes all three one row and one column larger than
    ''' the part that is used.
    ''' </summary>
    Private bMap(,) As Byte
    Private bArea(,) As Byte
    Private bWay(,) As Byte

    ''' <summary>
    ''' Area numbers used as corridor areas (alWay) and area numbers kept as rooms (alRoom), both
    ''' stored as boxed Bytes.
    ''' </summary>
    Private alWay As ArrayList
    Private alRoom As ArrayList
    ''' <summary>
    ''' alJoin(n) lists the areas 4-adjacent to area n. It is later pruned so that rooms list only
    ''' corridor areas and corridor areas list only non-corridor areas. Index 0 is unused.
    ''' </summary>
    Private alJoin() As ArrayList
    ''' <summary>
    ''' Holds the four directions. It is shuffled in place at every walk step.
    ''' </summary>
    Private alDir As ArrayList
    ''' <summary>
    ''' alConnect(n) lists the rooms that room n has dug a corridor to. It is made symmetric before
    ''' the reachability check.
    ''' </summary>
    Private alConnect() As ArrayList
    ''' <summary>
    ''' Rooms reached by SetOneMap, starting from the first room.
    ''' </summary>
    Private alOneMap As ArrayList

    Private Structure Location
        Dim iH As Integer
        Dim iW As Integer
    End Structure
    ''' <summary>
    ''' Direction of the last walk step. CheckNextWay uses it to skip the cell the walk came from.
    ''' </summary>
    Private Enum _DIR
        N = 1
        S
        W
        E
    End Enum
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Arguments come height first. The per-area lists are created here once, sized by bRamify as
    ''' it stands at construction (RAMIFY_MAX), so the smaller values MakeMap may set later still
    ''' index inside them.
    ''' </summary>
    Public Sub New(ByVal iH As Integer, ByVal iW As Integer)
        If iW <= WIDTH_MAX Then iWidth = iW
        If iH <= HEIGHT_MAX Then iHeight = iH

        cRandom = New System.Random

        alWay = New ArrayList
        alRoom = New ArrayList
        alDir = New ArrayList
        alOneMap = New ArrayList
        ReDim alJoin(bRamify)
        ReDim alConnect(bRamify)
        For i As Byte = 1 To bRamify
            alJoin(i) = New ArrayList
            alConnect(i) = New ArrayList
        Next
        alDir.Add(_DIR.N)
        alDir.Add(_DIR.S)
        alDir.Add(_DIR.E)
        alDir.Add(_DIR.W)
    End Sub

    ''' <summary>
    ''' Returns -1 and leaves everything untouched when either dimension is zero or negative;
    ''' otherwise it returns 0. ReDim with upper bound iHeight gives one more row and column than
    ''' ClearArea fills.
    ''' </summary>
    Private Function Init() As Integer
        Init = -1

        If iWidth > 0 AndAlso iHeight > 0 Then
            ReDim bMap(iHeight, iWidth), bArea(iHeight, iWidth), bWay(iHeight, iWidth)
            ' Passing Nothing as a Byte gives 0, so all three grids start as None, no area and no
            ' corridor.
            ClearArea(bMap, Nothing)
            ClearArea(bArea, Nothing)
            ClearArea(bWay, Nothing)
            alWay.Clear()
            alRoom.Clear()
            ' Only lists 1 to bRamify are cleared, matching the range the later loops walk.
            For i As Byte = 1 To bRamify
                alJoin(i).Clear()
                alConnect(i).Clear()
            Next
            Init = 0
        End If
    End Function
#End Region

#Region "Public method"
    Public Function GetWidth() As Integer
        Return iWidth
    End Function
    Public Function GetHeight() As Integer
        Return iHeight
    End Function
    Public Function GetMap(ByVal iH As Integer, ByVal iW As Integer) As Byte
        ' Nothing as a Byte is 0, which is MAP_TIP.None. This is the result for off-grid
        ' coordinates, and it lets CorrectWay probe the neighbours of edge cells without its own
        ' bounds checks.
        GetMap = Nothing

        If iH < 0 OrElse iH >= iHeight Then Exit Function
        If iW < 0 OrElse iW >= iWidth Then Exit Function

        GetMap = bMap(iH, iW)
    End Function
    ''' <summary>
    ''' Copies the current map row-first into b, which must be at least iHeight by iWidth.
    ''' </summary>
    Public Sub GetMap(ByRef b(,) As Byte)
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                b(y, x) = bMap(y, x)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills b with the area number on Room cells and 0 elsewhere. Fills ht with one clsArea per
    ''' room, keyed by the room number as a Byte.
    ''' </summary>
    Public Sub GetArea(ByRef b(,) As Byte, ByRef ht As Hashtable)
        Dim iL, iT, iR, iB As Integer
        Dim bRoomNo As Byte
        Dim area As clsArea
        Dim bFirst As Boolean

        ClearArea(b, Nothing)
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                If bMap(y, x) = MAP_TIP.Room Then b(y, x) = bArea(y, x)
            Next
        Next

        ht.Clear()
        ' Each room scans the whole grid once. The bounding box covers every cell of the area, and
        ' a goal is a Room cell with a Way 4-neighbour, which is where a corridor meets the room.
        For Each bRoomNo In alRoom
            bFirst = True
            area = New clsArea
            For y As Integer = 0 To iHeight - 1
                For x As Integer = 0 To iWidth - 1
                    If bArea(y, x) = bRoomNo Then
                        If bFirst Then
                            iL = x : iR = x
                            iT = y : iB = y
                            bFirst = False
                        Else
                            If iL > x Then iL = x
                            If iR < x Then iR = x
                            If iT > y Then iT = y
                            If iB < y Then iB = y
                        End If
                        If bMap(y, x) = MAP_TIP.Room Then
                            If Check4Dir(bMap, y, x, MAP_TIP.Way) Then
                                area.AddGoal(y, x)
                            End If
                        End If
                    End If
                Next
            Next
            ' Widens the box by one cell on each side where the grid allows. For example, a room
            ' spanning columns 0 to 7 on a 40-wide map gets left 0 and right 8.
            If iL - 1 >= 0 Then iL = iL - 1
            If iR + 1 < iWidth Then iR = iR + 1
            If iT - 1 >= 0 Then iT = iT - 1
            If iB + 1 < iHeight Then iB = iB + 1
            area.SetAreaScope(iT, iL, iB, iR)
            ' Hashtable.Add rejects duplicate keys, but alRoom holds each number once because of
            ' the Contains check when rooms are collected.
            ht.Add(bRoomNo, area)
            area = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Returns the room count of the accepted layout, or -1 when TRY_MAX attempts give none.
    ''' </summary>
    Public Function MakeMap(ByVal bR As Byte, ByVal bT As Byte) As Integer
        Dim iRoomCount As Integer

        MakeMap = -1

        ' For example, bR 5 becomes 10, bR 50 stays 50, and bR 250 leaves the previous bRamify in
        ' place.
        If bR < RAMIFY_MIN Then
            bRamify = RAMIFY_MIN
        ElseIf bR < RAMIFY_MAX Then
            bRamify = bR
        End If
        If bT > 0 Then bThick = bT

        ' Retries with fresh random layouts until one yields at least one room with all rooms
        ' reachable, up to TRY_MAX attempts.
        For iTry As Integer = 1 To TRY_MAX
            ' TryMakeMap returns -1 for a failed attempt and 0 when no room survived. Both cases
            ' lead to another attempt.
            iRoomCount = TryMakeMap()
            If iRoomCount > 0 Then
                MakeMap = iRoomCount

                Exit Function
            End If
        Next
    End Function
#End Region

#Region "Private method"
    '***基本方針***
    '・通路に面した部屋同士を繋ぐ
    '・同じように他方向からも部屋同士を繋ぐ
    '・その他の部屋は同じように通路を造る繋ぐ部屋の候補とする
    '<<<処理の流れ>>>
    ' ①不規則に切り分けた領域を作る
    ' ②領域同士の隣接領域を情報として取得
    ' ③通路用の領域を決める
    ' ④通路用領域以外の領域を選択
    '    隣接領域が同じ領域がある場合は処理見送り
    ' ⑤すでに繋がっている場合は処理見送り
    ' ④通路両端に直交する方向に(ランダムで)伸ばす
    ' ⑤伸ばした先が領域の場合は通路を確定する
    ' ⑥部屋に隣接している通路を部屋に取り除く
    Private Function TryMakeMap() As Integer
        Dim alWayWork As ArrayList
        Dim abJoin(), abNextRoom() As Object
        Dim bNo As Byte
        Dim bNext As Byte
        Dim iRowCount, iColCount, iMaxCount As Integer
        Dim bFirst, bBreak As Boolean
        Dim iDoor As Integer

        ' Returns the number of rooms painted into bMap, or -1 when Init fails or the rooms are
        ' not all reachable.
        TryMakeMap = -1

        If Init() <> 0 Then Exit Function

        'エリアを作成
        If MakeArea(bArea, bRamify) = False Then Exit Function

        '領域間の隣接数を調整
        For y As Integer = 0 To iHeight - 1
            ' Records each distinct 4-neighbour area of every cell's area, including the fence
            ' value. Both sides of every boundary are scanned, so adjacency comes out symmetric.
            For x As Integer = 0 To iWidth - 1
                If y - 1 >= 0 AndAlso _
                     bArea(y, x) <> bArea(y - 1, x) AndAlso _
                             alJoin(bArea(y, x)).Contains(bArea(y - 1, x)) = False Then
                    alJoin(bArea(y, x)).Add(bArea(y - 1, x))
                End If
                If y + 1 < iHeight AndAlso _
                     bArea(y, x) <> bArea(y + 1, x) AndAlso _
                             alJoin(bArea(y, x)).Contains(bArea(y + 1, x)) = False Then
                    alJoin(bArea(y, x)).Add(bArea(y + 1, x))
                End If
                If x - 1 >= 0 AndAlso _
                     bArea(y, x) <> bArea(y, x - 1) AndAlso _
                             alJoin(bArea(y, x)).Contains(bArea(y, x - 1)) = False Then
                    alJoin(bArea(y, x)).Add(bArea(y, x - 1))
                End If
                If x + 1 < iWidth AndAlso _
                     bArea(y, x) <> bArea(y, x + 1) AndAlso _
                             alJoin(bArea(y, x)).Contains(bArea(y, x + 1)) = False Then
                    alJoin(bArea(y, x)).Add(bArea(y, x + 1))
                End If
            Next
        Next

        '通路領域を調整
        For x As Integer = 0 To iWidth - 1
            ' Any area with a cell in the first row or column just inside the fence becomes a
            ' corridor area.
            If bArea(bThick, x) > 0 Then
                bNo = bArea(bThick, x)
                If alWay.Contains(bNo) = False Then alWay.Add(bNo)
            End If
            If bArea(iHeight - bThick - 1, x) > 0 Then
                bNo = bArea(iHeight - bThick - 1, x)
                If alWay.Contains(bNo) = False Then alWay.Add(bNo)
            End If
        Next
        For y As Integer = 0 To iHeight - 1
            If bArea(y, bThick) > 0 Then
                bNo = bArea(y, bThick)
                If alWay.Contains(bNo) = False Then alWay.Add(bNo)
            End If
            If bArea(y, iWidth - bThick - 1) > 0 Then
                bNo = bArea(y, iWidth - bThick - 1)
                If alWay.Contains(bNo) = False Then alWay.Add(bNo)
            End If
        Next
        ' Shape test for the remaining areas, done on rows first and on columns only if the rows
        ' pass. An area fails when its widest line is under FLOOR_WIDTH_MIN or when two
        ' consecutive lines each hold exactly one cell, which marks a one-cell spur. For example,
        ' rows holding 0, 3, 5, 1, 1 cells fail on the spur even though the widest row is 5. An
        ' area number left with no cells gets a maximum of 0 and becomes a corridor area.
        For i As Byte = 1 To bRamify
            If alWay.Contains(i) Then Continue For
            bBreak = False
            iMaxCount = 0
            For y As Integer = 0 To iHeight - 1
                iRowCount = 0
                For x As Integer = 0 To iWidth - 1
                    If bArea(y, x) = i Then iRowCount += 1
                Next
                If iRowCount > iMaxCount Then iMaxCount = iRowCount
                If iRowCount = 1 Then
                    If bFirst Then
                        bBreak = True
                        Exit For
                    Else
                        bFirst = True
                    End If
                Else
                    bFirst = False
                End If
            Next
            If iMaxCount < FLOOR_WIDTH_MIN Or bBreak Then
                If alWay.Contains(i) = False Then alWay.Add(i)
            Else
                iMaxCount = 0
                For x As Integer = 0 To iWidth - 1
                    iColCount = 0
                    For y As Integer = 0 To iHeight - 1
                        If bArea(y, x) = i Then iColCount += 1
                    Next
                    If iColCount > iMaxCount Then iMaxCount = iColCount
                    If iColCount = 1 Then
                        If bFirst Then
                            bBreak = True
                            Exit For
                        Else
                            bFirst = True
                        End If
                    Else
                        bFirst = False
                    End If
                Next
                If iMaxCount < FLOOR_WIDTH_MIN Or bBreak Then
                    If alWay.Contains(i) = False Then alWay.Add(i)
                End If
            End If
        Next
        '部屋のみ抜き出し
        For y As Integer = 1 To iHeight - 2
            For x As Integer = 1 To iWidth - 2
                If alWay.Contains(bArea(y, x)) = False AndAlso _
                    alRoom.Contains(bArea(y, x)) = False _
                                Then
                    alRoom.Add(bArea(y, x))
                    abJoin = alJoin(bArea(y, x)).ToArray
                    For Each bNext In abJoin
                        If alWay.Contains(bNext) = False Then alWay.Add(bNext)
                    Next
                End If
            Next
        Next

        '繋がりがない通路域を部屋域に転化する
        If alWay.Contains(CByte(HEIGHT_MAX)) Then alWay.Remove(CByte(HEIGHT_MAX))
        ' Strips the other corridor areas from each corridor area's list, leaving the rooms it
        ' could link and the fence value where it bordered the fence.
        For Each bNo In alWay
            abJoin = alJoin(bNo).ToArray
            For Each bNext In abJoin
                If alWay.Contains(bNext) Then
                    alJoin(bNo).Remove(bNext)
                End If
            Next
        Next
        ' A corridor area with at most one neighbour left cannot join two areas, so it is dropped.
        ' Its cells end up as Wall, because painting only keeps rooms and dug corridors.
        abNextRoom = alWay.ToArray
        For Each bNext In abNextRoom
            If alJoin(bNext).Count <= 1 Then
                alWay.Remove(bNext)
                alJoin(bNext).Clear()
            End If
        Next
        ' Each room keeps only neighbours still in alWay. A room left with none is dropped, so
        ' every remaining room has at least one corridor area to dig through.
        abNextRoom = alRoom.ToArray
        For Each bNo In abNextRoom
            abJoin = alJoin(bNo).ToArray
            For Each bNext In abJoin
                If alWay.Contains(bNext) = False Then
                    alJoin(bNo).Remove(bNext)
                End If
            Next
            If alJoin(bNo).Count < 1 Then
                alRoom.Remove(bNo)
                alJoin(bNo).Clear()
            End If
        Next

        '各領域の隣接領域をシャッフル
        For i As Byte = 1 To bRamify
            ' Randomises which corridor area, and which far-side area beyond it, each room tries
            ' first in the linking loop below.
            Shuffle(alJoin(i))
        Next

        '領域を繋げる
        For Each bNo In alRoom
            ' Each room wants one corridor, or two when it borders more than three corridor areas.
            ' For each bordering corridor area it tries the far-side areas in order and stops at
            ' the first success, so one corridor area gives at most one link per room. Pairs
            ' already linked in either direction are skipped.
            iDoor = 1
            If alJoin(bNo).Count > 3 Then iDoor = 2
            For Each bNext In alJoin(bNo)
                For Each bNextNext As Byte In alJoin(bNext)
                    If bNextNext <> bNo Then
                        If alConnect(bNextNext).Contains(bNo) Then
                            Continue For
                        End If
                        If alConnect(bNo).Contains(bNextNext) Then
                            Continue For
                        End If
                        If ConnectRoom(bNo, bNextNext, bNext) Then
                            alConnect(bNo).Add(bNextNext)
                            iDoor -= 1
                            Exit For
                        End If
                    End If
                Next
                If iDoor <= 0 Then Exit For
            Next
        Next

        '経路がない部屋を除外する
        If alRoom.Count > 1 Then
            ' Mirrors every link so alConnect is symmetric. A room with no links of its own is
            ' kept only if some other list names it. SetOneMap then follows links from the first
            ' room, and the attempt fails unless it reaches every remaining room.
            abNextRoom = alRoom.ToArray
            For Each bNo In abNextRoom
                If alConnect(bNo).Count > 0 Then
                    For Each bNext In alConnect(bNo)
                        If alConnect(bNext).Contains(bNo) = False Then
                            alConnect(bNext).Add(bNo)
                        End If
                    Next
                Else
                    bFirst = False
                    For bNext = 1 To bRamify
                        If alConnect(bNext).Contains(bNo) Then
                            bFirst = True

                            Exit For
                        End If
                    Next

                    If bFirst = False Then alRoom.Remove(bNo)
                End If
            Next
            ' With exactly one room the reachability check is skipped. With none, the attempt
            ' falls through and returns 0, which MakeMap also rejects.
            If alRoom.Count <= 0 Then Exit Function
            alOneMap.Clear()
            SetOneMap(alRoom(0))
            If alOneMap.Count <> alRoom.Count Then Exit Function
        End If

        alWayWork = New ArrayList

        For Each bNext In alWay
            ' Roughly one corridor area in six is picked to hold water.
            If cRandom.Next(6) = 0 Then alWayWork.Add(bNext)
        Next

        ' Every cell of a room area becomes Room and a dug corridor cell becomes Way. Everything
        ' else, including the fence and unused corridor-area cells, becomes Wall.
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                If alRoom.Contains(bArea(y, x)) Then
                    bMap(y, x) = MAP_TIP.Room
                Else
                    If bWay(y, x) > 0 Then
                        bMap(y, x) = MAP_TIP.Way
                    Else
                        bMap(y, x) = MAP_TIP.Wall
                    End If
                End If
            Next
        Next
        ' This pass reads bMap while changing it. Wall cells in water-picked areas with no Room
        ' neighbour become Water. Each Way cell touching a Room goes through CorrectWay, which may
        ' turn a room cell into Wall before later cells are checked.
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                Select Case bMap(y, x)
                    Case MAP_TIP.Wall
                        If alWayWork.Contains(bArea(y, x)) Then
                            If Check4Dir(bMap, y, x, MAP_TIP.Room) = False Then
                                bMap(y, x) = MAP_TIP.Water
                            End If
                        End If
                    Case MAP_TIP.Way
                        If Check4Dir(bMap, y, x, MAP_TIP.Room) Then
                            CorrectWay(y, x)
                        End If
                End Select
            Next
        Next

        alWayWork = Nothing

        TryMakeMap = alRoom.Count
    End Function

    ''' <summary>
    ''' The array a must be at least iHeight by iWidth. Seeds land on random cells, fence cells
    ''' included. A later seed on the same cell overwrites an earlier one, leaving that number with
    ''' no cells. The function always returns True.
    ''' </summary>
    Public Function MakeArea(ByRef a(,) As Byte, ByVal ramify As Byte) As Boolean
        Dim i, x, y As Integer
        Dim work(,) As Byte

        MakeArea = False

        FenceArea(a, HEIGHT_MAX)
        For i = 1 To ramify
            y = cRandom.Next(iHeight)
            x = cRandom.Next(iWidth)
            a(y, x) = CByte(i)
        Next

        ' Each pass grows every area by one cell into its empty 4-neighbours, writing into a copy
        ' so growth reads the previous pass. When two areas claim the same empty cell, the one
        ' scanned later wins. For example, seeds 1 at (3,3) and 2 at (3,5) both claim (3,4), and
        ' it becomes 2. The counter i counts claims, and the loop stops after a pass that claims
        ' nothing. Fence cells are copied but never grow.
        Do
            i = 0
            ReDim work(iHeight, iWidth)
            ClearArea(work, Nothing)
            For y = 0 To iHeight - 1
                For x = 0 To iWidth - 1
                    If a(y, x) > 0 Then
                        work(y, x) = a(y, x)
                        If a(y, x) <> HEIGHT_MAX Then
                            If y - 1 >= 0 AndAlso a(y - 1, x) = 0 Then
                                work(y - 1, x) = a(y, x)
                                i += 1
                            End If
                            If y + 1 < iHeight AndAlso a(y + 1, x) = 0 Then
                                work(y + 1, x) = a(y, x)
                                i += 1
                            End If
                            If x - 1 >= 0 AndAlso a(y, x - 1) = 0 Then
                                work(y, x - 1) = a(y, x)
                                i += 1
                            End If
                            If x + 1 < iWidth AndAlso a(y, x + 1) = 0 Then
                                work(y, x + 1) = a(y, x)
                                i += 1
                            End If
                        End If
                    End If
                Next
            Next
            For y = 0 To iHeight - 1
                For x = 0 To iWidth - 1
                    a(y, x) = work(y, x)
                Next
            Next
        Loop Until i <= 0

        MakeArea = True
    End Function
    ''' <summary>
    ''' Shuffles the list in place with a Fisher-Yates pass. Lists of zero or one item stay as they
    ''' are.
    ''' </summary>
    Private Sub Shuffle(ByRef al As ArrayList)
        Dim i As Integer
        Dim j As Integer
        Dim work As Object

        i = al.Count
        Do While i > 1
            i -= 1
            j = cRandom.Next(i + 1)
            work = al(j)
            al(j) = al(i)
            al(i) = work
        Loop
    End Sub
    ''' <summary>
    ''' Fills only rows 0 to iHeight-1 and columns 0 to iWidth-1; the extra row and column from
    ''' ReDim keep their default 0.
    ''' </summary>
    Private Sub ClearArea(ByRef a(,) As Byte, ByVal value As Byte)
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                a(y, x) = value
            Next
        Next
    End Sub
    ''' <summary>
    ''' Paints bThick rings around the border. Ring i covers columns i-1 and iWidth-i and rows i-1
    ''' and iHeight-i, so bThick 2 on a 10-wide grid fills columns 0, 1, 8 and 9.
    ''' </summary>
    Private Sub FenceArea(ByRef a(,) As Byte, ByVal value As Byte)
        Dim iL, iT, iR, iB As Integer

        If bThick <= 0 Then Exit Sub

        For i As Byte = 1 To bThick
            iL = i - 1
            iR = iWidth - i
            For y As Integer = 0 To iHeight - 1
                a(y, iL) = value
                a(y, iR) = value
            Next
            iT = i - 1
            iB = iHeight - i
            For x As Integer = 0 To iWidth - 1
                a(iT, x) = value
                a(iB, x) = value
            Next
        Next
    End Sub
    ''' <summary>
    ''' Recursive depth-first walk over alConnect that records each reached room once. The Contains
    ''' guard stops it from following cycles.
    ''' </summary>
    Private Sub SetOneMap(ByVal bRoomNo As Byte)
        If alOneMap.Contains(bRoomNo) Then Exit Sub

        alOneMap.Add(bRoomNo)

        For Each b As Byte In alConnect(bRoomNo)
            SetOneMap(b)
        Next
    End Sub
    ''' <summary>
    ''' True when any on-grid 4-neighbour equals value. The centre cell itself is not tested, and an
    ''' off-grid centre gives False.
    ''' </summary>
    Private Function Check4Dir(ByVal a(,) As Byte, ByVal iH As Integer, _
                               ByVal iW As Integer, ByVal value As Byte) As Boolean
        Check4Dir = False

        If iH < 0 OrElse iH >= iHeight Then Exit Function
        If iW < 0 OrElse iW >= iWidth Then Exit Function

        If iH - 1 >= 0 AndAlso a(iH - 1, iW) = value Then
            Check4Dir = True
        ElseIf iH + 1 < iHeight AndAlso a(iH + 1, iW) = value Then
            Check4Dir = True
        ElseIf iW - 1 >= 0 AndAlso a(iH, iW - 1) = value Then
            Check4Dir = True
        ElseIf iW + 1 < iWidth AndAlso a(iH, iW + 1) = value Then
            Check4Dir = True
        End If
    End Function

    ''' <summary>
    ''' Counts the 4-neighbours equal to v, or all 8 neighbours when dir8 is set. An off-grid centre
    ''' gives 0, and so does any exception, through Return Nothing.
    ''' </summary>
    Private Function CountAround(ByVal a(,) As Byte, ByVal y As Integer, _
                ByVal x As Integer, ByVal v As Byte, ByVal dir8 As Boolean) As Integer
        CountAround = 0

        Try
            If y < 0 OrElse y >= iHeight Then Exit Function
            If x < 0 OrElse x >= iWidth Then Exit Function

            If y - 1 >= 0 AndAlso a(y - 1, x) = v Then CountAround += 1
            If y + 1 < iHeight AndAlso a(y + 1, x) = v Then CountAround += 1
            If x - 1 >= 0 AndAlso a(y, x - 1) = v Then CountAround += 1
            If x + 1 < iWidth AndAlso a(y, x + 1) = v Then CountAround += 1

            If dir8 = False Then Exit Function

            If y - 1 >= 0 Then
                If x - 1 >= 0 AndAlso a(y - 1, x - 1) = v Then CountAround += 1
                If x + 1 < iWidth AndAlso a(y - 1, x + 1) = v Then CountAround += 1
            End If
            If y + 1 < iHeight Then
                If x - 1 >= 0 AndAlso a(y + 1, x - 1) = v Then CountAround += 1
                If x + 1 < iWidth AndAlso a(y + 1, x + 1) = v Then CountAround += 1
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the walk may step into (iH,iW) after moving in direction dir. The cell must
    ''' lie in corridor area bWayNo. Every on-grid neighbour except the one behind the step must be
    ''' off this path and off earlier corridors, must lie in the corridor area or the target room,
    ''' and must not be on the grid's outer row or column. These rules keep a corridor one cell wide
    ''' and stop it touching itself or other corridors. For example, stepping east into (5,6) checks
    ''' (6,6), (4,6) and (5,7) and skips (5,5).
    ''' </summary>
    Private Function CheckNextWay(ByVal bWork(,) As Byte, ByVal iH As Integer, _
       ByVal iW As Integer, ByVal dir As _DIR, ByVal bWayNo As Byte, _
                    ByVal bEndNo As Byte) As Boolean
        CheckNextWay = False

        If iH < 0 Or iH >= iHeight Or iW < 0 Or iW >= iWidth Then Exit Function

        If bArea(iH, iW) = bWayNo Then
            If dir <> _DIR.N Then
                If iH + 1 < iHeight Then
                    If bWork(iH + 1, iW) > 0 OrElse bWay(iH + 1, iW) > 0 Then Exit Function
                    If bArea(iH + 1, iW) <> bWayNo And bArea(iH + 1, iW) <> bEndNo Then Exit Function
                    If iH + 1 = iHeight - 1 Then Exit Function
                End If
            End If
            If dir <> _DIR.S Then
                If iH - 1 >= 0 Then
                    If bWork(iH - 1, iW) > 0 OrElse bWay(iH - 1, iW) > 0 Then Exit Function
                    If bArea(iH - 1, iW) <> bWayNo And bArea(iH - 1, iW) <> bEndNo Then Exit Function
                    If iH - 1 = 0 Then Exit Function
                End If
            End If
            If dir <> _DIR.W Then
                If iW + 1 < iWidth Then
                    If bWork(iH, iW + 1) > 0 OrElse bWay(iH, iW + 1) > 0 Then Exit Function
                    If bArea(iH, iW + 1) <> bWayNo And bArea(iH, iW + 1) <> bEndNo Then Exit Function
                    If iW + 1 = iWidth - 1 Then Exit Function
                End If
            End If
            If dir <> _DIR.E Then
                If iW - 1 >= 0 Then
                    If bWork(iH, iW - 1) > 0 OrElse bWay(iH, iW - 1) > 0 Then Exit Function
                    If bArea(iH, iW - 1) <> bWayNo And bArea(iH, iW - 1) <> bEndNo Then Exit Function
                    If iW - 1 = 0 Then Exit Function
                End If
            End If

            CheckNextWay = True
        End If
    End Function

    ''' <summary>
    ''' The parameter shadows the field. ConnectRoom passes the field itself, so a finished path is
    ''' merged over the corridors already dug.
    ''' </summary>
    Private Sub CopyWay(ByRef bWay(,) As Byte, ByVal bWork(,) As Byte)
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                If bWork(y, x) > 0 Then bWay(y, x) = bWork(y, x)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Accepts a corridor-area cell whose four neighbours are on the grid and which sits beside a
    ''' full three-cell side of the start room. That means left and right are corridor area with the
    ''' three cells above or below all in the room, or up and down are corridor area with the three
    ''' cells left or right all in the room. The caller must pass on-grid coordinates, because
    ''' bArea(iH,iW) is read before the range tests.
    ''' </summary>
    Private Function CheckStartWay(ByVal iH As Integer, ByVal iW As Integer, _
                ByVal bStartRoom As Byte, ByVal bWayArea As Byte) As Boolean
        CheckStartWay = False
        If bArea(iH, iW) = bWayArea AndAlso _
            iH - 1 >= 0 AndAlso iH + 1 < iHeight _
                AndAlso iW - 1 >= 0 AndAlso iW + 1 < iWidth Then
            If bArea(iH, iW - 1) = bWayArea And bArea(iH, iW + 1) = bWayArea Then
                If bArea(iH - 1, iW - 1) = bStartRoom And bArea(iH - 1, iW) = _
                        bStartRoom And bArea(iH - 1, iW + 1) = bStartRoom Then
                    CheckStartWay = True
                ElseIf bArea(iH + 1, iW - 1) = bStartRoom And bArea(iH + 1, iW) = _
                        bStartRoom And bArea(iH + 1, iW + 1) = bStartRoom Then
                    CheckStartWay = True
                End If
            End If
            If bArea(iH - 1, iW) = bWayArea And bArea(iH + 1, iW) = bWayArea Then
                If bArea(iH - 1, iW - 1) = bStartRoom And bArea(iH, iW - 1) = _
                            bStartRoom And bArea(iH + 1, iW - 1) = bStartRoom Then
                    CheckStartWay = True
                ElseIf bArea(iH - 1, iW + 1) = bStartRoom And bArea(iH, iW + 1) = _
                        bStartRoom And bArea(iH + 1, iW + 1) = bStartRoom Then
                    CheckStartWay = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Digs one corridor from bStartRoom through bWayArea to bEndRoom. It returns True once the
    ''' cells are recorded in bWay.
    ''' </summary>
    Private Function ConnectRoom(ByVal bStartRoom As Byte, _
        ByVal bEndRoom As Byte, ByVal bWayArea As Byte) As Boolean
        Dim iTry As Integer

        ConnectRoom = False

        Dim alStart As New ArrayList
        Dim bDir As _DIR
        ' Start candidates are cells that are not corridor, have no corridor neighbour, and pass
        ' CheckStartWay. With no candidates the function returns False at once.
        For y As Integer = 0 To iHeight - 1
            For x As Integer = 0 To iWidth - 1
                If bWay(y, x) <= 0 Then
                    If Check4Dir(bWay, y, x, 1) Then Continue For
                    If CheckStartWay(y, x, bStartRoom, bWayArea) = False Then Continue For

                    alStart.Add(New Location With {.iH = y, .iW = x})
                End If
            Next
        Next
        If alStart.Count > 0 Then
            iTry = 0
            ' Each attempt picks a random start and walks. If the current cell touches the end
            ' room, the path is committed. Otherwise the walk takes the first valid step in a
            ' fresh random direction order. A walk with no valid step is thrown away with its
            ' bWork. Attempts stop on success or once iTry exceeds TRY_MAX, which allows up to
            ' 1002 walks.
            Do
                Dim bWork(,) As Byte
                ReDim bWork(iHeight, iWidth)
                ClearArea(bWork, Nothing)
                Dim lWK As Location = alStart(cRandom.Next(alStart.Count))
                bWork(lWK.iH, lWK.iW) = 1

                Do
                    If Check4Dir(bArea, lWK.iH, lWK.iW, bEndRoom) Then
                        CopyWay(bWay, bWork)
                        ConnectRoom = True
                        Exit Do
                    End If
                    Dim bMoved As Boolean = False

                    Shuffle(alDir)
                    For Each bDir In alDir
                        Dim lNewWK As Location = lWK
                        Select Case bDir
                            Case _DIR.N : lNewWK.iH -= 1
                            Case _DIR.S : lNewWK.iH += 1
                            Case _DIR.W : lNewWK.iW -= 1
                            Case _DIR.E : lNewWK.iW += 1
                        End Select
                        If CheckNextWay(bWork, lNewWK.iH, lNewWK.iW, _
                                        bDir, bWayArea, bEndRoom) Then
                            bWork(lNewWK.iH, lNewWK.iW) = 1
                            lWK = lNewWK
                            bMoved = True

                            Exit For
                        End If
                    Next

                    If bMoved = False Then Exit Do
                Loop
                If ConnectRoom Or iTry > TRY_MAX Then Exit Do
                iTry += 1
            Loop
        End If

        alStart = Nothing
    End Function

    ''' <summary>
    ''' For a Way cell, bSide1 records a room seen north or south and bSide2 a room seen west or
    ''' east, checked in the order N, W, S, E. When a room appears perpendicular to one already
    ''' seen, that room cell becomes Wall if this is its only Way neighbour, and the routine stops.
    ''' Rooms on opposite sides never trigger this. For example, a Way at (5,5) with rooms at (4,5)
    ''' and (5,4) walls off (5,4) when (5,5) is its only Way neighbour. Exceptions are ignored.
    ''' </summary>
    Private Sub CorrectWay(ByVal y As Integer, ByVal x As Integer)
        Dim bSide1, bSide2 As Boolean

        Try
            If GetMap(y, x) <> MAP_TIP.Way Then Exit Sub

            bSide1 = False
            bSide2 = False

            If GetMap(y - 1, x) = MAP_TIP.Room Then
                If bSide2 Then
                    If CountAround(bMap, y - 1, x, MAP_TIP.Way, False) = 1 Then
                        bMap(y - 1, x) = MAP_TIP.Wall

                        Exit Sub
                    End If
                Else
                    bSide1 = True
                End If
            End If
            If GetMap(y, x - 1) = MAP_TIP.Room Then
                If bSide1 Then
                    If CountAround(bMap, y, x - 1, MAP_TIP.Way, False) = 1 Then
                        bMap(y, x - 1) = MAP_TIP.Wall

                        Exit Sub
                    End If
                Else
                    bSide2 = True
                End If
            End If
            If GetMap(y + 1, x) = MAP_TIP.Room Then
                If bSide2 Then
                    If CountAround(bMap, y + 1, x, MAP_TIP.Way, False) = 1 Then
                        bMap(y + 1, x) = MAP_TIP.Wall

                        Exit Sub
                    End If
                Else
                    bSide1 = True
                End If
            End If
            If GetMap(y, x + 1) = MAP_TIP.Room Then
                If bSide1 Then
                    If CountAround(bMap, y, x + 1, MAP_TIP.Way, False) = 1 Then
                        bMap(y, x + 1) = MAP_TIP.Wall

                        Exit Sub
                    End If
                Else
                    bSide2 = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
