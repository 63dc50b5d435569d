''' <summary>
''' Holds one dungeon floor as a set of parallel per-tile grids (terrain, special ground, items,
''' plants, characters, rooms, found tiles and fire), plus the item, plant and room objects that
''' those grids point to by Byte index. GoNextFloor changes the internal floor number and then
''' rebuilds everything through ConstructFloor. ConstructFloor clears the grids, asks clsMakeMaze
''' for terrain and rooms, paints moss and tar, then places the stair, the traps, the items and at
''' most one filled room. Callers read and change tiles through bounds-checked accessors. Characters
''' move with SetChara, so the character grid and each character's own location stay in step, and
''' the CheckGoline, SeekDirection and SeekGoal family steers NPCs. Fire has its own grid: OnFire
''' adds fuel from whatever burns on a tile, and BurnFire decays the fire and spreads it into tar.
''' </summary>
<Serializable()> _
Public Class clsFloor
    Inherits clsConst

    ''' <summary>
    ''' Upper bound of the plant slot search. Plant indices are Bytes and 0 means no plant on a
    ''' tile, so usable indices run from 1 to 250.
    ''' </summary>
    Private Const PLANT_MAX As Byte = 250
    ''' <summary>
    ''' The same limit for floor items: CreateItem scans 1 to this value and returns 0 when every
    ''' slot in htItem is taken.
    ''' </summary>
    Private Const FLOOR_ITEM_MAX As Byte = 250

    '帰り階段のインデックス
    Private stair_index As Byte

    '階層系統
    Private sFloorTrend() As FLOOR_TREND
    '探索方向定数配列
    Private sSearchDir() As DIR_LOC
    '優先方向用 可変長
    Private arSearchDir As ArrayList
    '探索方向定数配列
    Private sSearchDir8() As DIR_LOC
    '最大試行回数
    Private Const TRY_MAX As Integer = 1000
    '階層表示の基数 理論上の破綻をきたすので注意 第0階層を10000と定義
    Private Const FLOORNO_0 As Integer = 10000

    '左上、右、左下、上...
    Private DIR_SEEK_R() As Integer
    ''' <summary>
    ''' Offset tables for the detour search in SeekDirection. Each entry is added to the current
    ''' direction number and wrapped above 8. After wrapping, the right table tries one step to one
    ''' side, one step to the other, two steps each way, the reverse, then three steps each way, and
    ''' the left table mirrors it.
    ''' </summary>
    Private DIR_SEEK_L() As Integer

    ''' <summary>
    ''' One generator serves every random choice on the floor: trend selection, random drop and
    ''' spawn tiles, tar fuel and the detour side.
    ''' </summary>
    Private cRandom As Random
    ''' <summary>
    ''' Helper used here for the dice check on filled rooms, for shuffling direction candidates and
    ''' for formatting burn messages.
    ''' </summary>
    Private cCommon As clsCommon

    ''' <summary>
    ''' Terrain per tile from clsMakeMaze, indexed (y, x). Every loop and bounds check here uses
    ''' rows 0 to FLOOR_HEIGHT - 1 and columns 0 to FLOOR_WIDTH - 1, although ReDim gives each
    ''' dimension one extra slot.
    ''' </summary>
    Private flrMap(,) As Byte      '地形
    ''' <summary>
    ''' Special ground such as moss and tar. It is set during construction and reset when it burns.
    ''' </summary>
    Private flrGeol(,) As Byte     '特殊な地形
    ''' <summary>
    ''' Index into htItem of the item lying on each tile, 0 when there is none. PutItem and
    ''' RemoveItem keep this grid and the table in step.
    ''' </summary>
    Private flrItem(,) As Byte     'アイテム
    ''' <summary>
    ''' Index into htPlant of the stair, trap or other plant on each tile, 0 when there is none.
    ''' </summary>
    Private flrPlant(,) As Byte    '植物
    ''' <summary>
    ''' Index of the character on each tile, 0 when the tile is empty. Enemy indices lie from
    ''' CHARA_INDEX.ENEMY_START to ENEMY_END.
    ''' </summary>
    Private flrChara(,) As Byte    'キャラ
    ''' <summary>
    ''' Room id per tile as filled by clsMakeMaze.GetArea. A value of 0 means the tile belongs to no
    ''' room; other values are keys of htArea.
    ''' </summary>
    Private flrArea(,) As Byte     '部屋
    ''' <summary>
    ''' clsArea objects keyed by the room id stored in flrArea.
    ''' </summary>
    Private htArea As Hashtable    '部屋情報
    ''' <summary>
    ''' Holds 1 once a tile has been seen and 0 before that. UpdateFind and AllFind set it and
    ''' trigger the redraw calls.
    ''' </summary>
    Private flrFind(,) As Byte     '階を発見済かどうか
    ''' <summary>
    ''' Fuel left on each tile. Values above 0 burn, each BurnFire call takes 1 off, and OnFire adds
    ''' fuel.
    ''' </summary>
    Private flrFire(,) As Integer    '炎のエントロピー

    '階層番号
    Private iFloorNo As Integer
    '下る？
    Private bDownFloor As Byte
    '未到達時に立ちより可能な最大階層
    Private iArrival As Integer

    '植物
    Private htPlant As Hashtable
    ''' <summary>
    ''' Floor items keyed by Byte index. ReleaseData empties the table before each rebuild.
    ''' </summary>
    Private htItem As Hashtable
    '一度に配置する数
    Private iFloorItems As Integer = 1
    '落とした時の座標の優先順位（Top左）
    Private sDropSearch() As LOC_INFO

    ''' <summary>
    ''' Builds the fixed lookup tables once: the floor trend rows, the four- and eight-direction
    ''' step tables, the detour offsets and the 25-entry drop pattern. It then allocates every tile
    ''' grid and collection. No floor exists until InitDungeon and GoNextFloor have run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Fifteen trend rows. GetFloorTrendNo reads each row's floor range and weight, and
        ' ConstructFloor reads its branching, thickness and trap count.
        ReDim sFloorTrend(14)
        sFloorTrend(0) = New FLOOR_TREND(9999, 9999, 10, 6, 40, 1)
        sFloorTrend(1) = New FLOOR_TREND(9998, 9997, 10, 6, 40, 3)
        sFloorTrend(2) = New FLOOR_TREND(9998, 9997, 10, 6, 50, 3)
        sFloorTrend(3) = New FLOOR_TREND(9996, 9992, 10, 6, 40, 7)
        sFloorTrend(4) = New FLOOR_TREND(9996, 9992, 10, 6, 50, 7)
        sFloorTrend(5) = New FLOOR_TREND(9996, 9992, 10, 6, 60, 7)
        sFloorTrend(6) = New FLOOR_TREND(9991, 9987, 10, 10, 40, 10) 'Start
        sFloorTrend(7) = New FLOOR_TREND(9991, 9987, 10, 6, 40, 10)
        sFloorTrend(8) = New FLOOR_TREND(9991, 9987, 10, 6, 50, 10)
        sFloorTrend(9) = New FLOOR_TREND(9991, 9987, 10, 1, 60, 10)
        sFloorTrend(10) = New FLOOR_TREND(9986, 0, 30, 10, 40, 15)
        sFloorTrend(11) = New FLOOR_TREND(9986, 0, 5, 6, 40, 15)
        sFloorTrend(12) = New FLOOR_TREND(9986, 0, 5, 6, 50, 15)
        sFloorTrend(13) = New FLOOR_TREND(9986, 0, 5, 6, 60, 15)
        sFloorTrend(14) = New FLOOR_TREND(9986, 0, 10, 1, 70, 15)

        ' Orthogonal steps stored as (direction, dy, dx). North has dy -1 because y grows
        ' downward. SeekAnotherWay and BurnFire use this table.
        ReDim sSearchDir(3) ''直線方向
        sSearchDir(0) = New DIR_LOC(DIRECTION.N, -1, 0)
        sSearchDir(1) = New DIR_LOC(DIRECTION.E, 0, 1)
        sSearchDir(2) = New DIR_LOC(DIRECTION.S, 1, 0)
        sSearchDir(3) = New DIR_LOC(DIRECTION.W, 0, -1)

        ' Eight steps in clockwise order from north. SeekDirection reads entry iDir - 1 for
        ' heading iDir, so this order has to match the numbering of DIRECTION.
        ReDim sSearchDir8(7)    ''X方向
        sSearchDir8(0) = New DIR_LOC(DIRECTION.N, -1, 0)
        sSearchDir8(1) = New DIR_LOC(DIRECTION.NE, -1, 1)
        sSearchDir8(2) = New DIR_LOC(DIRECTION.E, 0, 1)
        sSearchDir8(3) = New DIR_LOC(DIRECTION.SE, 1, 1)
        sSearchDir8(4) = New DIR_LOC(DIRECTION.S, 1, 0)
        sSearchDir8(5) = New DIR_LOC(DIRECTION.SW, 1, -1)
        sSearchDir8(6) = New DIR_LOC(DIRECTION.W, 0, -1)
        sSearchDir8(7) = New DIR_LOC(DIRECTION.NW, -1, -1)

        ''-------------------------直線右、斜め右、左の直線、右斜め２、右直線、左右斜め、左直線、裏、左斜め二、戻る、その右、左
        DIR_SEEK_R = New Integer() {1, 7, 2, 6, 4, 3, 5}
        DIR_SEEK_L = New Integer() {7, 1, 6, 2, 4, 5, 3}

        ReDim flrMap(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrGeol(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrItem(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrPlant(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrChara(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrArea(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrFind(FLOOR_HEIGHT, FLOOR_WIDTH)
        ReDim flrFire(FLOOR_HEIGHT, FLOOR_WIDTH)

        ' Drop pattern: the tile itself, then its four orthogonal neighbours (N, E, S, W), then
        ' the four diagonals, then the 16 tiles two steps out, walked clockwise from due north.
        ' DropSearch walks all 25 entries; GetNearlyPosition skips the first.
        ReDim sDropSearch(24)
        sDropSearch(0) = New LOC_INFO(0, 0)
        sDropSearch(1) = New LOC_INFO(-1, 0)
        sDropSearch(2) = New LOC_INFO(0, 1)
        sDropSearch(3) = New LOC_INFO(1, 0)
        sDropSearch(4) = New LOC_INFO(0, -1)
        sDropSearch(5) = New LOC_INFO(-1, 1)
        sDropSearch(6) = New LOC_INFO(1, 1)
        sDropSearch(7) = New LOC_INFO(1, -1)
        sDropSearch(8) = New LOC_INFO(-1, -1)
        sDropSearch(9) = New LOC_INFO(-2, 0)
        sDropSearch(10) = New LOC_INFO(-2, 1)
        sDropSearch(11) = New LOC_INFO(-2, 2)
        sDropSearch(12) = New LOC_INFO(-1, 2)
        sDropSearch(13) = New LOC_INFO(0, 2)
        sDropSearch(14) = New LOC_INFO(1, 2)
        sDropSearch(15) = New LOC_INFO(2, 2)
        sDropSearch(16) = New LOC_INFO(2, 1)
        sDropSearch(17) = New LOC_INFO(2, 0)
        sDropSearch(18) = New LOC_INFO(2, -1)
        sDropSearch(19) = New LOC_INFO(2, -2)
        sDropSearch(20) = New LOC_INFO(1, -2)
        sDropSearch(21) = New LOC_INFO(0, -2)
        sDropSearch(22) = New LOC_INFO(-1, -2)
        sDropSearch(23) = New LOC_INFO(-2, -2)
        sDropSearch(24) = New LOC_INFO(-2, -1)

        cRandom = New Random
        cCommon = New clsCommon

        htArea = New Hashtable
        htItem = New Hashtable
        htPlant = New Hashtable
        arSearchDir = New ArrayList
    End Sub

#Region "プロパティ群"
    '階層表示名
    Public ReadOnly Property FloorNo() As Integer
        Get
            ' Internal floor numbers are offset by FLOORNO_0, so internal 9997 reads as -3 and
            ' 10002 reads as 2.
            Return iFloorNo - FLOORNO_0
        End Get
    End Property

    '階層表示名
    Public ReadOnly Property FloorNoName() As String
        Get
            ' Below the base, the name uses FLOOR_(1) with a positive depth: internal 9997 gives
            ' FLOOR_(1) + "3" + FLOOR_(2). The base and the floors above it use FLOOR_(0) with the
            ' height.
            If iFloorNo < FLOORNO_0 Then
                Return FLOOR_(1) + CStr(FLOORNO_0 - iFloorNo) + FLOOR_(2)
            Else
                Return FLOOR_(0) + CStr(iFloorNo - FLOORNO_0) + FLOOR_(2)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored as a Byte flag, and any non-zero value reads as True. It sets the default step of
    ''' GoNextFloor and decides whether the stair that gets built is the down or the up model.
    ''' </summary>
    Public Property DownFloor() As Boolean
        Get
            If bDownFloor > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                bDownFloor = 1
            Else
                bDownFloor = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' The lowest internal floor reached so far, shifted like FloorNo. GoNextFloor lowers it
    ''' whenever the current floor drops below it.
    ''' </summary>
    Public ReadOnly Property Arrival() As Integer
        Get
            Return iArrival - FLOORNO_0
        End Get
    End Property

    ''' <summary>
    ''' How many random items ConstructFloor tries to scatter on each floor. It starts at 1.
    ''' </summary>
    Public WriteOnly Property FloorItems() As Integer
        Set(ByVal value As Integer)
            iFloorItems = value
        End Set
    End Property
#End Region


#Region "グローバル処理"
    '初期設定
    Public Sub InitDungeon()
        ' Both counters start at the base, so the first downward GoNextFloor lands on 9999, which
        ' FloorNo shows as -1.
        iFloorNo = FLOORNO_0
        iArrival = FLOORNO_0
        DownFloor = True
    End Sub

    '階移動
    Public Sub GoNextFloor(ByVal ud As FLOOR_UD)
        ' An explicit DOWNER or UPPER wins; any other value follows the DownFloor flag.
        Select Case ud
            Case FLOOR_UD.DOWNER
                iFloorNo -= 1
            Case FLOOR_UD.UPPER
                iFloorNo += 1
            Case Else
                If DownFloor Then
                    iFloorNo -= 1
                Else
                    iFloorNo += 1
                End If
        End Select

        ' The base number itself is never used as a floor. While DownFloor is set, landing on it
        ' turns into 9999, and while it is clear, into 10001. Going down also stops at internal 0.
        If DownFloor Then
            If iFloorNo = FLOORNO_0 Then
                iFloorNo = 9999
            End If
            If iFloorNo < 0 Then
                iFloorNo = 0
            End If
        Else
            If iFloorNo = FLOORNO_0 Then
                iFloorNo = 10001
            End If
        End If
        '道中到達済処理
        If iFloorNo < iArrival Then
            ' Keeps the deepest floor reached. Going back up leaves iArrival as it is.
            iArrival = iFloorNo
        End If
        '新規フロア構築
        Try
            ' The rebuild happens only after the floor number and iArrival are final, because the
            ' trend row, difficulty, tar rule and stair model all read them.
            ConstructFloor()
        Catch e As Exception
            Throw e
        End Try

    End Sub


    '階データ破棄
    Public Sub ReleaseData()
        ' Empties only the plant and item tables. ConstructFloor clears the grids that point into
        ' them just before calling this.
        htPlant.Clear()
        htItem.Clear()
    End Sub
#End Region

#Region "共通描画系"

    '汎用 クリア
    Private Sub ClearArea(ByRef a(,) As Byte, ByVal value As Byte)
        ' Fills only the used range of rows 0 to FLOOR_HEIGHT - 1 and columns 0 to FLOOR_WIDTH -
        ' 1. The extra row and column from ReDim keep their old contents.
        Dim i As Integer
        Dim j As Integer
        For j = 0 To FLOOR_HEIGHT - 1
            For i = 0 To FLOOR_WIDTH - 1
                a(j, i) = value
            Next
        Next
    End Sub

    ''' <summary>
    ''' Integer overload for the fire grid, over the same range.
    ''' </summary>
    Private Sub ClearArea(ByRef a(,) As Integer, ByVal value As Integer)
        Dim i As Integer
        Dim j As Integer
        For j = 0 To FLOOR_HEIGHT - 1
            For i = 0 To FLOOR_WIDTH - 1
                a(j, i) = value
            Next
        Next
    End Sub


    '発見地帯クリア
    Public Sub ClearFind()
        '0クリア
        ClearArea(flrFind, 0)
    End Sub
#End Region

#Region "階構築"
    'ランダムに構築して各種物品を配置 つまりプラント
    Private Sub ConstructFloor()
        ' Order matters here. The grids and tables are emptied before the maze is made. Terrain
        ' and rooms must exist before moss and tar are painted. The stair is created first, so
        ' stair_index is set before any item placement runs CanPutItem.
        Dim cMaze As clsMakeMaze
        Dim flr_trend As Integer
        Dim dif As Integer
        Dim bAreaMake(,) As Byte
        Dim dif_area As Integer
        Dim y, x As Integer
        Dim y0, x0, y1, x1 As Integer
        Dim j, i As Integer
        Dim i_index As Byte
        Dim area As clsArea
        Dim i_max, i_cnt As Integer
        Dim pos_x, pos_y As Integer

        '外側地図作成 
        cMaze = New clsMakeMaze(FLOOR_HEIGHT, FLOOR_WIDTH)

        Try
            'At First
            ClearArea(flrFind, 0)

            ClearArea(flrPlant, 0)
            ClearArea(flrChara, 0)
            ClearArea(flrItem, 0)

            ClearArea(flrFire, 0)
            ClearArea(flrGeol, 0)

            '破棄
            ReleaseData()

            'Original Map
            flr_trend = GetFloorTrendNo(iFloorNo) ''どの階層

            ' The chosen trend row gives the branching and thickness passed to the maze builder.
            ' GetMap then copies the terrain into flrMap, and GetArea fills flrArea and htArea.
            Call cMaze.MakeMap( _
                           Me.sFloorTrend(flr_trend).iRamify, _
                           Me.sFloorTrend(flr_trend).iThick)
            '作成されたフロア
            cMaze.GetMap(flrMap)
            '作成された部屋配置
            cMaze.GetArea(flrArea, htArea)

            ' Difficulty rises with FloorNo and has a floor of 6. FloorNo -10 gives 15, and
            ' FloorNo -25 gives 0, which becomes 6. Only the tar rule below uses it.
            dif = 25 + FloorNo '難易度

            '!!特殊地帯の作成
            If dif < 6 Then dif = 6
            dif_area = 120

            ReDim bAreaMake(FLOOR_HEIGHT, FLOOR_WIDTH)
            ClearArea(bAreaMake, 0)
            '地域作成
            cMaze.MakeArea(bAreaMake, dif_area)

            '苔:ダンジョン独特 
            For y = 0 To FLOOR_HEIGHT - 1
                For x = 0 To FLOOR_WIDTH - 1
                    ' Only Room tiles get special ground. A region value divisible by 6 gives
                    ' moss. Otherwise, from FloorNo -5 downward, a value that leaves 1 when
                    ' divided by dif gives tar. With dif 12, a value of 13 is not moss (13 mod 6 =
                    ' 1) but is tar (13 mod 12 = 1).
                    If flrMap(y, x) = clsMakeMaze.MAP_TIP.Room Then
                        If bAreaMake(y, x) Mod 6 = 0 Then
                            Me.flrGeol(y, x) = GEOL_TYPE.MOSS
                        Else
                            If FloorNo <= -5 Then
                                If bAreaMake(y, x) Mod dif = 1 Then
                                    Me.flrGeol(y, x) = GEOL_TYPE.TAR
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' With m = 0 and y = x = 0, CreatePlant takes the stair model from DownFloor and its
            ' tile from GetSafePosition.
            Call CreatePlant(clsConst.PLANT_TYPE.STAIR, 0, 0, 0) '階段作成

            ' The trap count comes from the chosen trend row; each trap is placed the same way as
            ' the stair.
            For i = 1 To sFloorTrend(flr_trend).iTraps
                CreatePlant(clsConst.PLANT_TYPE.TRAP, 0, 0, 0) '罠
            Next

            ' Stops at the first failed CreateItem, that is when no slot is free or the property
            ' lookup fails. Passing y = x = 0 makes DropSearch start from a random Room tile.
            For j = 1 To iFloorItems
                i_index = CreateItem(0) 'ランダムなアイテムを作成
                If i_index <= 0 Then
                    Exit For
                End If
                x = 0 : y = 0
                If DropSearch(y, x) Then
                    flrItem(y, x) = i_index
                End If
            Next

            '!!地域へのアクセス
            For Each area In htArea.Values
                ' At most one room per floor gets filled: Exit For leaves the loop after the first
                ' room where both the dice check and MakeMonhou succeed. The Hashtable's
                ' enumeration order decides which rooms are tried first.
                If cCommon.DiceEqual(MONHOU_RATE, 2, 2) Then
                    If MakeMonhou(area) Then
                        area.GetAreaScope(y0, x0, y1, x1)

                        'Place
                        i_max = (y1 - y0) * (x1 - x0) \ 10
                        ' One trap per ten tiles of the scope rectangle: a scope from (2, 3) to
                        ' (12, 23) gives 10 * 20 \ 10 = 20 traps. Placement stops at the first
                        ' draw that finds no free Room tile.
                        For i_cnt = 1 To i_max
                            If GetPlantPosition(pos_y, pos_x, y0, x0, y1, x1) Then
                                CreatePlant(clsConst.PLANT_TYPE.TRAP, 0, pos_y, pos_x)
                            Else
                                Exit For
                            End If
                        Next

                        ' Items reuse the same count, capped at MONHOU_ITEM_MAX, and they must
                        ' also avoid tiles that touch a corridor.
                        If i_max > MONHOU_ITEM_MAX Then i_max = MONHOU_ITEM_MAX
                        For i_cnt = 1 To i_max
                            If GetItemPosition(pos_y, pos_x, y0, x0, y1, x1) Then
                                i_index = CreateItem(0)
                                If i_index <= 0 Then
                                    Exit For
                                Else
                                    flrItem(pos_y, pos_x) = i_index
                                End If
                            Else
                                Exit For
                            End If
                        Next

                        ' Marks the room. GetSafePosition later skips any room whose Monhou value
                        ' is non-zero.
                        area.Monhou = MONHOU_STATUS.HONHOU

                        Exit For
                    End If
                End If
            Next

            cMaze = Nothing

        Catch e As Exception

            Throw e
        End Try

    End Sub

    '地形ソース選択
    Private Function GetFloorTrendNo(ByVal fNo As Integer) As Integer
        ' Weighted random pick. Each trend row whose range holds fNo is added iPower times to the
        ' list, then one list entry is drawn. With two matching rows of weight 10 and 15, the
        ' first is chosen 10 times in 25. When no row matches, row 0 is used.
        Dim alist As ArrayList
        Dim i, j As Integer
        '該当サーチ
        alist = New ArrayList
        Dim trend_no As Integer
        trend_no = 0

        Try
            For i = 0 To UBound(sFloorTrend)
                If fNo >= sFloorTrend(i).iFloorMin And fNo <= sFloorTrend(i).iFloorMax Then
                    For j = 1 To sFloorTrend(i).iPower
                        alist.Add(i)
                    Next
                End If
            Next

            If alist.Count > 0 Then
                trend_no = CInt(alist(cRandom.Next(alist.Count)))
            End If

            Return trend_no
        Catch e As Exception

            Throw e
        Finally
            alist = Nothing
        End Try
    End Function
#End Region

#Region "各種属性値操作"
    '発見地判定
    Public Function GetFind(ByVal y As Integer, ByVal x As Integer) As Byte
        ' Tiles outside the grid read as not found.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return 0
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return 0
            Else
                Return flrFind(y, x)
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '地形取得
    Public Function GetMap(ByVal y As Integer, ByVal x As Integer) As clsMakeMaze.MAP_TIP
        ' Tiles outside the grid read as MAP_TIP.None, so the diagonal checks in CheckGoline can
        ' read past the edge without raising an error.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return clsMakeMaze.MAP_TIP.None
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return clsMakeMaze.MAP_TIP.None
            Else
                Return flrMap(y, x)
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '特殊地形取得
    Public Function GetGeol(ByVal y As Integer, ByVal x As Integer) As GEOL_TYPE
        ' Same pattern, returning GEOL_TYPE.NONE outside the grid.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return GEOL_TYPE.NONE
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return GEOL_TYPE.NONE
            Else
                Return flrGeol(y, x)
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '特殊地形セット
    Public Sub SetGeol(ByVal y As Integer, ByVal x As Integer, ByVal value As GEOL_TYPE)
        ' Writes outside the grid are silently ignored.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Exit Sub
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Exit Sub
            Else
                flrGeol(y, x) = value
            End If
        Catch e As Exception

            Throw e
        End Try
    End Sub

    '地域情報取得
    Public Function GetArea(ByVal y As Integer, ByVal x As Integer) As clsArea
        ' Returns the clsArea of the tile's room. It returns Nothing for room id 0 and for tiles
        ' outside the grid, and a room id with no table entry also gives Nothing through the
        ' Hashtable indexer.
        Dim area_id As Byte
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return Nothing
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return Nothing
            Else
                area_id = flrArea(y, x)
                If area_id > 0 Then
                    Return htArea(area_id)
                Else
                    Return Nothing
                End If
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function


    '歩行可能か
    Public Function CanBeing(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Walkable means Room or Way terrain with no NOT_ENTRY plant on it. Items, characters and
        ' fire are not checked here.
        Dim cPlant As clsPlant
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            ElseIf flrMap(y, x) <> clsMakeMaze.MAP_TIP.Room And flrMap(y, x) <> clsMakeMaze.MAP_TIP.Way Then
                Return False
            End If

            '!! flrPlantがあるか？

            If flrPlant(y, x) > 0 Then
                ' GetPlant returns Nothing for unknown indices, so this relies on every non-zero
                ' flrPlant value having a matching htPlant entry.
                cPlant = GetPlant(flrPlant(y, x))
                If cPlant.Type = clsConst.PLANT_TYPE.NOT_ENTRY Then
                    Return False
                End If
            End If

            Return True
        Catch e As Exception

            Throw e
        End Try
    End Function

    '飛び道具が通過できるか？
    Public Function CanThrow(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Projectiles pass any terrain other than None and Wall. Unlike CanBeing, a Water tile
        ' therefore passes, but a NOT_ENTRY plant still stops them.
        Dim cPlant As clsPlant
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            ElseIf flrMap(y, x) = clsMakeMaze.MAP_TIP.None Or flrMap(y, x) = clsMakeMaze.MAP_TIP.Wall Then
                Return False
            End If

            If flrPlant(y, x) > 0 Then
                cPlant = GetPlant(flrPlant(y, x))
                If cPlant.Type = clsConst.PLANT_TYPE.NOT_ENTRY Then
                    Return False
                End If
            End If

            Return True
        Catch e As Exception

            Throw e
        End Try
    End Function

#End Region

#Region "アイテム操作"
    '床上にアイテム作成
    Private Function CreateItem(ByVal model As Integer) As Byte
        ' Takes the lowest free index from 1 to FLOOR_ITEM_MAX and registers a new clsItem filled
        ' by GetItemProp. It returns that index, or 0 when no slot is free or the properties
        ' cannot be loaded. A model of 0 or less is replaced by one drawn for the current FloorNo.
        ' Only htItem is touched; the caller writes the index into flrItem.
        Dim item_index As Byte
        Dim index As Byte
        Dim cItem As clsItem
        item_index = 0

        If model <= 0 Then
            model = GetItemModelNo(FloorNo) ''階に応じてアイテムテーブルから
        End If

        For index = 1 To FLOOR_ITEM_MAX
            ' The probe key is a Byte, the same type the table is filled with, because a boxed
            ' Integer key would not match a Byte key in the Hashtable.
            If Not htItem.Contains(index) Then
                item_index = index
                Exit For
            End If
        Next

        If item_index > 0 Then
            cItem = New clsItem(model)
            If Not GetItemProp(cItem) Then ''作成
                cItem = Nothing
                Return 0
            End If
            cItem.Index = item_index
            htItem.Add(item_index, cItem)
            Return item_index
        End If

        Return 0
    End Function

    'アイテムインデックス取得（takeで呼ばれる）
    Public Function GetItemIndex(ByVal y As Integer, ByVal x As Integer, ByRef i_index As Byte) As Boolean
        ' i_index is written only on success; when the result is False, the caller's value is left
        ' as it was.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            '!!アイテムインデックス
            If flrItem(y, x) > 0 Then
                i_index = flrItem(y, x)
                Return True
            Else
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    'アイテム取得 Index => Item
    Public Function GetItem(ByVal i_index As Byte) As clsItem
        ' Returns Nothing for indices not in the table.
        If htItem.Contains(i_index) Then
            Return htItem(i_index)
        Else ''念のため
            Return Nothing
        End If
    End Function

    'アイテムチップ取得
    Public Function GetItemCT(ByVal y As Integer, ByVal x As Integer, ByRef ct As Integer) As Boolean
        Dim item_index As Byte
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            ' True needs both the grid entry and the table entry. Table values come back as
            ' Object, so TipNo is resolved at run time.
            item_index = flrItem(y, x)
            If item_index > 0 Then
                If htItem.Contains(item_index) Then
                    ct = htItem(item_index).TipNo
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    'アイテムオブジェクト削除
    Public Sub RemoveItem(ByVal y As Integer, ByVal x As Integer)
        Dim i_index As Byte
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Exit Sub
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Exit Sub
            End If

            ' Clears the grid cell and then drops the object, so no tile keeps pointing at the
            ' removed index.
            i_index = flrItem(y, x)
            If i_index > 0 Then
                flrItem(y, x) = 0
                htItem.Remove(i_index)
            End If
        Catch e As Exception

            Throw e
        End Try
    End Sub

#End Region

#Region "！！物品を置ける場所？！！"
    '落ちているアイテムでなし（ここら辺の処理はFromPlayerであっても適用ｂできる）
    '物と被っていないか
    '自分と敵以外
    '階段には置けないとか（罠でＯＫなら真偽を返す）
    Public Function CanPutItem(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' A tile accepts an item when it is inside the grid, walkable, not the stair and free of
        ' items; traps and other plants are allowed. The stair test compares against stair_index,
        ' which ConstructFloor sets when it creates the stair.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            ElseIf Not CanBeing(y, x) Then
                Return False
            ElseIf flrPlant(y, x) = stair_index Then
                Return False
            ElseIf flrItem(y, x) > 0 Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '置ける場所探し
    Public Function DropSearch(ByRef y As Integer, ByRef x As Integer) As Boolean
        Dim ny, nx As Integer
        Dim l_cnt As Integer
        Dim found_flg As Boolean
        Dim i As Integer
        Dim l_y, l_x As Integer

        Try

            found_flg = False

            ' Coordinates (0, 0) mean anywhere. Up to TRY_MAX random tiles with y and x in 1 to 78
            ' are drawn until one is a Room tile; if none is found, the pattern search below runs
            ' around (0, 0).
            If y = 0 And x = 0 Then
                l_cnt = TRY_MAX
                Do While l_cnt > 0
                    l_cnt -= 1
                    ny = cRandom.Next(78) + 1
                    nx = cRandom.Next(78) + 1
                    If flrMap(ny, nx) = clsMakeMaze.MAP_TIP.Room Then
                        y = ny
                        x = nx
                        Exit Do
                    End If
                Loop
            End If

            ' Takes the first tile, in sDropSearch order, that passes CanPutItem. Dropping at (10,
            ' 10) when that tile already holds an item and (9, 10) is free gives (9, 10). Only the
            ' 5 by 5 block around the start is tried; when every tile there fails, the result is
            ' False and y and x stay at the start tile.
            For i = 0 To UBound(sDropSearch)

                l_y = y + sDropSearch(i).iY
                l_x = x + sDropSearch(i).iX
                If CanPutItem(l_y, l_x) Then
                    y = l_y
                    x = l_x
                    found_flg = True
                    Exit For
                End If
            Next

            Return found_flg
        Catch e As Exception

            Throw e
        End Try
    End Function

    'アイテムを置く
    Public Function PutItem(ByVal item As clsItem, _
                                ByVal y As Integer, ByVal x As Integer, ByVal force As Boolean) As Boolean
        Dim new_index As Byte
        Dim new_item As clsItem
        Dim o_y, o_x As Integer
        PutItem = False

        ' Water refuses the item outright, even with force set. flrMap is read before any bounds
        ' check, so y and x must lie inside the grid.
        Try
            'AtFirst 水辺にはアイテムを置けない

            If flrMap(y, x) = clsMakeMaze.MAP_TIP.Water Then
                Exit Function
            End If


            o_y = y : o_x = x

            ' Without force, a blocked tile ends the call. With force, the first free tile of the
            ' drop pattern around (y, x) is used instead.
            If Not CanPutItem(y, x) Then
                If force Then
                    If DropSearch(o_y, o_x) Then
                    Else
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            End If

            ' The floor gets its own new clsItem: it is created with the same model and then
            ' filled from the given item by CopyTo. Its Index is set afterwards so that the floor
            ' index replaces whatever CopyTo wrote. The source item's EquipPart is reset to NONE.
            new_index = CreateItem(item.Model)
            If new_index <= 0 Then
                Return False
            End If
            new_item = htItem(new_index)
            item.CopyTo(new_item)
            item.EquipPart = EQUIP_PART.NONE
            new_item.Index = new_index

            flrItem(o_y, o_x) = new_index

            ''！！！！！！！！！！！！！！！！OnFire　:置き引火

            If flrFire(o_y, o_x) > 0 Then
                ' An item dropped onto burning ground goes through OnFire at once. If its Entropy
                ' is above 0, it is removed and its fuel is added to the tile.
                OnFire(o_y, o_x, 0)
            End If

            Return True

        Catch e As Exception

            Throw e
        End Try
    End Function

    '未識別解除
    Public Sub DefineUnknown(ByVal model As Integer)
        ' Applies to every item of that model currently lying on this floor.
        For Each item As clsItem In htItem.Values
            If item.Model = model Then
                item.Unknown = False
            End If
        Next
    End Sub

    '未識別名を付ける
    Public Sub NamedUnknown(ByVal model As Integer, ByVal str As String)
        ' Gives every floor item of that model the given name.
        For Each item As clsItem In htItem.Values
            If item.Model = model Then
                item.NamedName = str
            End If
        Next
    End Sub

#End Region


#Region "プラント操作"

    'プラントランダム作成
    Private Function CreatePlant(ByVal t As PLANT_TYPE, ByVal m As Integer, _
                                    ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Creates a plant in the lowest free slot from 1 to PLANT_MAX. With m = 0 the model
        ' follows the type: a stair takes the down or up model from DownFloor, a trap is drawn by
        ' GetPlantModelNo, and any other type returns False. A y or x of 0 sends the plant to
        ' GetSafePosition. Returns True once both the grid and the table hold it.
        Dim plant As clsPlant
        Dim p_index As Byte
        Dim index As Byte
        Dim model As Integer
        Dim x0, y0 As Integer

        CreatePlant = False

        Try
            p_index = 0
            For index = 1 To PLANT_MAX
                If Not htPlant.Contains(index) Then
                    p_index = index
                    Exit For
                End If
            Next
            If p_index = 0 Then
                Exit Function
            End If
            'Set StairIndex 帰り階段であれば
            If t = PLANT_TYPE.STAIR Then
                ' stair_index is taken as soon as a slot is found for a stair. After ReleaseData,
                ' that slot is 1.
                Me.stair_index = p_index
            End If

            model = m
            If model = 0 Then
                Select Case t
                    Case PLANT_TYPE.STAIR
                        If Me.DownFloor Then
                            model = PLANT_MODEL.DOWNER_STAIR
                        Else
                            model = PLANT_MODEL.UPPER_STAIR
                        End If
                    Case PLANT_TYPE.TRAP
                        model = GetPlantModelNo() ''テーブルからの引き当て
                    Case Else
                        Exit Function
                End Select
            End If

            plant = New clsPlant(model)
            If Not GetPlantProp(plant) Then ''テーブルからの作成
                Exit Function
            End If

            y0 = y
            x0 = x

            ' Either coordinate being 0 counts as no position given, so this call cannot place a
            ' plant on row 0 or column 0.
            If y0 = 0 Or x0 = 0 Then
                ''場所取得
                GetSafePosition(y0, x0)
            End If
            ' The plant records its own index and location before it goes into the grid and the
            ' table. RemovePlant later relies on that stored location.
            plant.Index = p_index
            Call plant.SetLocation(y0, x0)
            flrPlant(y0, x0) = p_index
            htPlant.Add(p_index, plant)

            CreatePlant = True

        Catch e As Exception

            Throw e
        End Try
    End Function

    '植物オブジェクト
    Public Function SetPlant(ByVal plant As clsPlant, _
                                ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Places a copy of an existing plant in the lowest free slot; a y or x of 0 again lets
        ' GetSafePosition pick the tile. Returns False only when every slot is taken. Unlike
        ' CreatePlant, it never changes stair_index.
        Dim p_index As Byte
        Dim index As Byte
        Dim x0, y0 As Integer
        Dim new_plant As clsPlant
        SetPlant = False

        Try
            p_index = 0
            For index = 1 To PLANT_MAX
                If Not htPlant.Contains(index) Then
                    p_index = index
                    Exit For
                End If
            Next
            If p_index = 0 Then
                Exit Function
            End If

            y0 = y
            x0 = x

            If y0 = 0 Or x0 = 0 Then
                ''場所取得
                GetSafePosition(y0, x0)
            End If

            new_plant = New clsPlant(plant.Model)

            plant.CopyTo(new_plant)

            new_plant.Index = p_index
            new_plant.SetLocation(y0, x0)

            flrPlant(y0, x0) = p_index
            htPlant.Add(p_index, new_plant)

            SetPlant = True

        Catch e As Exception

            Throw e
        End Try
    End Function

    'インデックスから取得
    Public Function GetPlant(ByVal p_index As Byte) As clsPlant
        Try
            If htPlant.Contains(p_index) Then
                Return htPlant(p_index)
            Else
                Return Nothing
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '位置から取得
    Public Function GetPlantIndex(ByVal y As Integer, ByVal x As Integer, ByRef p_index As Byte) As Boolean
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            If flrPlant(y, x) > 0 Then
                p_index = flrPlant(y, x)
                Return True
            Else
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '位置からプラントタイプを返す
    '訪れたことなき場所の情報を渡すべきか否か
    Public Function GetPlantType(ByVal y As Integer, ByVal x As Integer, ByVal force As Boolean) As PLANT_TYPE
        ' With force False, a plant that is not Visible reads as NONE, so hidden plants are
        ' reported only when force is True.
        Dim tmp_plant As clsPlant
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return PLANT_TYPE.NONE
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return PLANT_TYPE.NONE
            End If

            If flrPlant(y, x) > 0 Then
                tmp_plant = GetPlant(flrPlant(y, x))
                If force Then
                    Return tmp_plant.Type
                Else
                    If tmp_plant.Visible Then
                        Return tmp_plant.Type
                    Else
                        Return PLANT_TYPE.NONE ''見つかっていなければ
                    End If
                End If
            Else
                Return PLANT_TYPE.NONE
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    'プラントオブジェクト削除
    Public Sub RemovePlant(ByVal p_index As Byte)
        Dim y, x As Integer
        Try
            ' The tile to clear comes from the plant's own stored location, which must match the
            ' flrPlant cell holding p_index. p_index must exist in htPlant.
            Dim plant As clsPlant = GetPlant(p_index)
            plant.GetLocation(y, x)
            flrPlant(y, x) = 0
            htPlant.Remove(p_index)
        Catch e As Exception

            Throw e
        End Try
    End Sub

#End Region

#Region "キャラクター操作"

    'キャラインデックス取得
    Public Function GetCharaIndex(ByVal y As Integer, ByVal x As Integer, ByRef c_index As Byte) As Boolean
        Try
            ' c_index is reset to 0 first, so it is 0 whenever the result is False.
            c_index = 0
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            If flrChara(y, x) > 0 Then
                c_index = flrChara(y, x)
                Return True
            Else
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    'キャラ情報削除
    Public Function RemoveChara(ByVal chara As clsChara) As Boolean
        Dim y As Integer
        Dim x As Integer

        ' Clears the tile at the character's stored location, whatever index that tile holds, and
        ' returns whether it held one. The character's own location is not changed.
        chara.GetLocation(y, x)
        If flrChara(y, x) > 0 Then
            flrChara(y, x) = 0
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "プレーヤーと方向関連"
    '８方向以内に何か探して真偽(NPCはプレーヤー情報で特殊な行動を取る）

    '!!　方向を調整するだけであればNPCやプレイヤーも同じ関数でいいはず

    Public Function Check8Way(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Returns True when something notable is on one of the eight neighbours of (y, x): an
        ' enemy, a visible plant or any item. A point outside the grid also returns True.
        ' Neighbours outside the grid and the centre tile are skipped.
        Dim yy, xx As Integer
        Check8Way = False

        Dim cPlant As clsPlant

        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return True
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return True
            End If
            For yy = y - 1 To y + 1
                If yy < 0 Or yy >= FLOOR_HEIGHT Then
                    Continue For
                End If
                For xx = x - 1 To x + 1
                    If xx < 0 Or xx >= FLOOR_WIDTH Then
                        Continue For
                    End If
                    If yy = y And xx = x Then
                        Continue For
                    End If

                    ''！！キャラチェック
                    If flrChara(yy, xx) >= CHARA_INDEX.ENEMY_START And flrChara(yy, xx) <= CHARA_INDEX.ENEMY_END Then
                        ' Exit For leaves only the inner loop; the test after the inner loop ends
                        ' the row scan.
                        Check8Way = True
                        Exit For
                    End If

                    If flrPlant(yy, xx) > 0 Then
                        cPlant = GetPlant(flrPlant(yy, xx))
                        If cPlant.Visible Then
                            Check8Way = True
                            Exit For
                        End If
                    End If

                    ''！！アイテムチェック
                    If flrItem(yy, xx) > 0 Then
                        Check8Way = True
                        Exit For
                    End If
                Next
                If Check8Way Then
                    Exit For
                End If
            Next

            Return Check8Way

        Catch e As Exception

            Throw e
        End Try
    End Function

    '行き先に何があればTrue:オブジェクトタイプを返す。なければNone.
    '自然落下していいはずだ
    Public Function CheckGoline(ByVal iY As Integer, ByVal iX As Integer, ByVal iDir As DIRECTION, _
                            ByRef type As OBJECT_TYPE, ByRef index As Byte) As Boolean
        ' Tests one walking step from (iY, iX) in direction iDir. Returns True with the blocking
        ' object type and an index, or False with NONE when the step is free. A direction that is
        ' not listed, such as C, leaves the target on the start tile.
        Dim t1 As clsMakeMaze.MAP_TIP
        Dim t2 As clsMakeMaze.MAP_TIP
        type = OBJECT_TYPE.ETC

        Try
            t1 = GetMap(iY, iX)

            Select Case iDir
                Case DIRECTION.N
                    iY -= 1
                Case DIRECTION.NE
                    t2 = GetMap(iY - 1, iX + 1)
                    ' Diagonal rule. When both the start and the diagonal target are Room tiles,
                    ' the step is blocked only if both orthogonal tiles it cuts past stop
                    ' projectiles; otherwise one such tile is enough. A Room-to-Room move past a
                    ' single wall corner is allowed, but the same move starting from a Way tile is
                    ' refused. A blocked corner reports MAP with index 1.
                    If t1 = clsMakeMaze.MAP_TIP.Room And t2 = clsMakeMaze.MAP_TIP.Room Then
                        If CanThrow(iY - 1, iX) = False And _
                           CanThrow(iY, iX + 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    Else
                        If CanThrow(iY - 1, iX) = False Or _
                           CanThrow(iY, iX + 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    End If
                    iY -= 1
                    iX += 1
                Case DIRECTION.E
                    iX += 1
                Case DIRECTION.SE
                    t2 = GetMap(iY + 1, iX + 1)
                    If t1 = clsMakeMaze.MAP_TIP.Room And t2 = clsMakeMaze.MAP_TIP.Room Then
                        If CanThrow(iY + 1, iX) = False And _
                           CanThrow(iY, iX + 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    Else
                        If CanThrow(iY + 1, iX) = False Or _
                           CanThrow(iY, iX + 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    End If
                    iY += 1
                    iX += 1
                Case DIRECTION.S
                    iY += 1
                Case DIRECTION.SW
                    t2 = GetMap(iY + 1, iX - 1)
                    If t1 = clsMakeMaze.MAP_TIP.Room And t2 = clsMakeMaze.MAP_TIP.Room Then
                        If CanThrow(iY + 1, iX) = False And _
                           CanThrow(iY, iX - 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    Else
                        If CanThrow(iY + 1, iX) = False Or _
                           CanThrow(iY, iX - 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    End If
                    iY += 1
                    iX -= 1
                Case DIRECTION.W
                    iX -= 1
                Case DIRECTION.NW
                    t2 = GetMap(iY - 1, iX - 1)
                    If t1 = clsMakeMaze.MAP_TIP.Room And t2 = clsMakeMaze.MAP_TIP.Room Then
                        If CanThrow(iY - 1, iX) = False And _
                           CanThrow(iY, iX - 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    Else
                        If CanThrow(iY - 1, iX) = False Or _
                           CanThrow(iY, iX - 1) = False Then ''！！ True or False
                            type = OBJECT_TYPE.MAP
                            index = 1
                            Return True
                        End If
                    End If
                    iY -= 1
                    iX -= 1


            End Select

            ' Checks run in the order terrain, character, fire, so a tile that is not walkable
            ' reports MAP even if a character index is stored there. For MAP, FIRE and NONE, index
            ' carries the terrain value of the target tile.
            If CanBeing(iY, iX) = False Then
                type = OBJECT_TYPE.MAP
                index = flrMap(iY, iX)
                Return True
            End If

            ' flrChara is used as a Boolean here, so any non-zero index counts as a character. The
            ' mover's own tile only comes up when the target did not move.
            If flrChara(iY, iX) Then
                type = OBJECT_TYPE.CHARA
                index = flrChara(iY, iX)
                Return True
            End If

            If flrFire(iY, iX) > 0 Then
                type = OBJECT_TYPE.FIRE
                index = flrMap(iY, iX)
                Return True
            Else
                type = OBJECT_TYPE.NONE
                index = flrMap(iY, iX)
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function
    'キャラからチェック
    Public Function CheckGoline(ByVal chara As clsChara, _
                            ByRef type As OBJECT_TYPE, ByRef index As Byte) As Boolean
        ' Runs the tile version from the character's location and facing. It then lets fire
        ' through for characters with a FireResist of 6 or more, reporting NONE and False in that
        ' case.
        Dim bBlocked As Boolean

        bBlocked = True
        type = OBJECT_TYPE.ETC

        Try
            Dim iDir As DIRECTION
            Dim iY, iX As Integer
            chara.GetLocation(iY, iX)
            iDir = chara.Dir

            bBlocked = CheckGoline(iY, iX, iDir, type, index)

            ' Only fire is relaxed; a wall or another character still blocks a fire-resistant
            ' character.
            If type = OBJECT_TYPE.FIRE And chara.FireResist >= 6 Then
                type = OBJECT_TYPE.NONE
                bBlocked = False
            End If

            Return bBlocked
        Catch e As Exception

            Throw e
        End Try
    End Function

    '行き先に何があればTrue:オブジェクトタイプを返す。なければNone.セットその場所に進むと行うダメージ
    Public Function CheckThrowline(ByVal iY As Integer, ByVal iX As Integer, ByVal iDir As DIRECTION, _
                                   ByRef type As OBJECT_TYPE, ByRef index As Byte) As Boolean
        ' Same as CheckGoline but for projectiles. The target only needs to pass CanThrow, and a
        ' diagonal is blocked only when both orthogonal tiles beside it fail CanThrow, whatever
        ' the start terrain is.
        Dim t1 As clsMakeMaze.MAP_TIP
        Dim t2 As clsMakeMaze.MAP_TIP
        type = OBJECT_TYPE.ETC

        Try
            t1 = GetMap(iY, iX)

            Select Case iDir
                Case DIRECTION.N
                    iY -= 1
                Case DIRECTION.NE
                    t2 = GetMap(iY - 1, iX + 1)
                    If CanThrow(iY - 1, iX) = False And _
                       CanThrow(iY, iX + 1) = False Then
                        type = OBJECT_TYPE.MAP
                        index = 1
                        Return True '' or False どっちでもいい
                    End If
                    iY -= 1
                    iX += 1
                Case DIRECTION.E
                    iX += 1
                Case DIRECTION.SE
                    t2 = GetMap(iY + 1, iX + 1)
                    If CanThrow(iY + 1, iX) = False And _
                           CanThrow(iY, iX + 1) = False Then ''！！ True or False
                        type = OBJECT_TYPE.MAP
                        index = 1
                        Return True
                    End If
                    iY += 1
                    iX += 1
                Case DIRECTION.S
                    iY += 1
                Case DIRECTION.SW
                    t2 = GetMap(iY + 1, iX - 1)
                    If CanThrow(iY + 1, iX) = False And _
                           CanThrow(iY, iX - 1) = False Then ''！！ True or False
                        type = OBJECT_TYPE.MAP
                        index = 1
                        Return True
                    End If
                    iY += 1
                    iX -= 1
                Case DIRECTION.W
                    iX -= 1
                Case DIRECTION.NW
                    t2 = GetMap(iY - 1, iX - 1)
                    If CanThrow(iY - 1, iX) = False And _
                          CanThrow(iY, iX - 1) = False Then ''！！ True or False
                        type = OBJECT_TYPE.MAP
                        index = 1
                        Return True
                    End If
                    iY -= 1
                    iX -= 1
            End Select

            If CanThrow(iY, iX) = False Then
                type = OBJECT_TYPE.MAP
                index = flrMap(iY, iX)
                Return True
            End If

            If flrChara(iY, iX) Then
                type = OBJECT_TYPE.CHARA
                index = flrChara(iY, iX)
                Return True
            End If

            If flrFire(iY, iX) > 0 Then
                type = OBJECT_TYPE.FIRE
                index = flrMap(iY, iX)
                Return True
            Else
                type = OBJECT_TYPE.NONE
                index = flrMap(iY, iX)
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

#End Region

#Region "方向決定"

    '進行方向に何かある場合ランダムに変更
    '可変長配列arSearchDirを使う
    Public Function SeekAnotherWay(ByRef chara As clsChara, ByVal can_return As Boolean) As Boolean
        ' Turns a character onto an orthogonal direction that is walkable and not burning. For a
        ' straight heading the candidates are the two perpendicular directions; for a diagonal
        ' heading they are its two components. The candidates are shuffled, and only then, when
        ' can_return is True, are the reverse directions appended, so reversing is tried last.
        ' Sets chara.Dir to the first candidate that fits and returns True; otherwise it returns
        ' False and leaves the direction unchanged.
        Dim y As Integer
        Dim x As Integer
        Dim dir As DIRECTION
        Try
            chara.GetLocation(y, x)
            dir = chara.Dir
            ' arSearchDir is a field shared by all calls, so it is cleared before it is filled for
            ' this call.
            arSearchDir.Clear() ''Clearしてから 

            Select Case dir

                Case DIRECTION.N
                    arSearchDir.Add(sSearchDir(1)) ''E
                    arSearchDir.Add(sSearchDir(3)) ''W
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(2)) '''S

                    End If
                Case DIRECTION.NE
                    arSearchDir.Add(sSearchDir(0)) ''N
                    arSearchDir.Add(sSearchDir(1)) ''E
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(2)) '''S
                        arSearchDir.Add(sSearchDir(3)) '''W
                    End If
                Case DIRECTION.E
                    arSearchDir.Add(sSearchDir(0)) ''N
                    arSearchDir.Add(sSearchDir(2)) ''S
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(3)) '''W
                    End If
                Case DIRECTION.SE
                    arSearchDir.Add(sSearchDir(2)) ''S
                    arSearchDir.Add(sSearchDir(1)) ''E
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(0)) '''N
                        arSearchDir.Add(sSearchDir(3)) '''W
                    End If
                Case DIRECTION.S
                    arSearchDir.Add(sSearchDir(1)) ''E
                    arSearchDir.Add(sSearchDir(3)) ''W
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(0)) '''N
                    End If
                Case DIRECTION.SW
                    arSearchDir.Add(sSearchDir(2)) ''S
                    arSearchDir.Add(sSearchDir(3)) ''W
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(0)) '''N
                        arSearchDir.Add(sSearchDir(1)) '''E
                    End If
                Case DIRECTION.W
                    arSearchDir.Add(sSearchDir(0)) ''N
                    arSearchDir.Add(sSearchDir(2)) ''S
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(1)) '''E
                    End If
                Case DIRECTION.NW
                    arSearchDir.Add(sSearchDir(0)) ''N
                    arSearchDir.Add(sSearchDir(3)) ''W
                    cCommon.ShuffleArr(arSearchDir)
                    If can_return Then
                        arSearchDir.Add(sSearchDir(1)) '''E
                        arSearchDir.Add(sSearchDir(2)) '''S
                    End If
            End Select

            For Each new_dir As DIR_LOC In arSearchDir
                ' AndAlso keeps the fire grid from being read when CanBeing fails, which includes
                ' tiles outside the grid.
                If CanBeing(y + new_dir.iY, x + new_dir.iX) AndAlso _
                             Me.flrFire(y + new_dir.iY, x + new_dir.iX) <= 0 Then

                    chara.Dir = new_dir.eDir

                    Return True
                End If
            Next

            Return False

        Catch e As Exception

            Throw e
        End Try
    End Function

    'AtFirstで入っているキャラのデータ向きを知ることは容易である
    'この関数終了時点でdirに進行方向がセットされている
    'オブジェクトタイプに応じて制限をかける
    Public Function SeekDirection(ByVal chara As clsChara, ByVal iGy As Integer, ByVal iGx As Integer, _
                                    ByRef iDir As DIRECTION, ByVal target_type As OBJECT_TYPE) As Boolean
        ' Sets iDir to a step toward the goal (iGy, iGx) and returns True when a usable step
        ' exists. The first choice points straight at the goal by comparing row and column: from
        ' (5, 5) to (3, 8) it gives NE. If that step is blocked, a random side is chosen and seven
        ' detour offsets are tried in turn. Returns False when all of them are blocked, with iDir
        ' left at the straight heading.
        Dim idx As Integer
        Dim iY, iX As Integer
        Dim type As OBJECT_TYPE
        SeekDirection = False

        Dim index As Byte

        Dim cArea As clsArea
        Dim area_id As Byte

        Dim ni_dir As Integer
        Dim ny, nx As Integer

        Dim t_plant As clsPlant

        Try

            chara.GetLocation(iY, iX)

            If iY > iGy Then

                If iX > iGx Then
                    iDir = DIRECTION.NW
                ElseIf iX < iGx Then
                    iDir = DIRECTION.NE
                Else
                    iDir = DIRECTION.N
                End If

            ElseIf iY < iGy Then
                If iX > iGx Then
                    iDir = DIRECTION.SW
                ElseIf iX < iGx Then
                    iDir = DIRECTION.SE
                Else
                    iDir = DIRECTION.S
                End If

            Else

                If iX > iGx Then
                    iDir = DIRECTION.W
                ElseIf iX < iGx Then
                    iDir = DIRECTION.E
                Else
                    ' At the goal itself the heading is C, and CheckGoline then checks the start
                    ' tile rather than a neighbour.
                    iDir = DIRECTION.C
                End If


            End If

            '地域情報
            area_id = flrArea(iY, iX)
            cArea = htArea(area_id)

            ' Only the reported type is used; the Boolean result is ignored.
            CheckGoline(iY, iX, iDir, type, index)
            If type = OBJECT_TYPE.NONE Then
                ' A dog looks at the plant on the next tile. No plant, a plant that is not a trap,
                ' or a trap not aimed at the player lets it go straight. A trap aimed at the
                ' player makes it detour, and if that trap is hidden and the dog's FriendLevel is
                ' at least 7, the dog sound also plays.
                If chara.Model = CHARA_MODEL.DOG Then

                    ny = iY + sSearchDir8(iDir - 1).iY
                    nx = iX + sSearchDir8(iDir - 1).iX

                    If GetPlantIndex(ny, nx, index) Then
                        t_plant = GetPlant(flrPlant(ny, nx))

                        If t_plant.Type <> clsConst.PLANT_TYPE.TRAP Then
                            Return True
                        ElseIf t_plant.AttachTarget <> ATTACH_TYPE.PLAYER Then
                            Return True
                        Else
                            If Not t_plant.Visible And chara.FriendLevel >= 7 Then
                                Call PlaySE(SE_TYPE.DOG)
                            End If
                        End If
                    Else
                        Return True
                    End If

                Else
                    Return True
                End If


            ElseIf type = OBJECT_TYPE.CHARA Then
                'プレイヤーが隣接しており、対象が自分ならばOKでないかな
                If Math.Abs(iY - iGy) <= 1 And _
                                    Math.Abs(iX - iGx) <= 1 And _
                                            target_type = OBJECT_TYPE.CHARA Then
                    ' A character in the way still counts as success when the goal is at most one
                    ' tile away on both axes and the target type is CHARA, so the caller can act
                    ' on that neighbour instead of walking around it.
                    Return True
                End If
            End If

            ' Picks the left or right detour table with equal chance. Both tables try the nearest
            ' turns first and the reverse fifth.
            If cRandom.Next(2) = 0 Then

                For idx = 0 To 6
                    'ジグザグ
                    ni_dir = iDir + DIR_SEEK_L(idx)
                    ' Direction numbers run from 1 to 8, so sums above 8 wrap: heading 3 with
                    ' offset 7 gives 10, which becomes 2.
                    If ni_dir > 8 Then ni_dir -= 8

                    CheckGoline(iY, iX, ni_dir, type, index)
                    If type = OBJECT_TYPE.NONE Then
                        iDir = ni_dir
                        Return True
                    End If

                Next

            Else
                For idx = 0 To 6

                    ni_dir = iDir + DIR_SEEK_R(idx)
                    If ni_dir > 8 Then ni_dir -= 8

                    CheckGoline(iY, iX, ni_dir, type, index)
                    If type = OBJECT_TYPE.NONE Then
                        iDir = ni_dir
                        Return True
                    End If

                Next
            End If

        Catch e As Exception

            Throw e
        End Try
    End Function

    '目標地点 現在地域の終端に設定 ここがコスト面では最高
    Public Sub SeekGoal(ByRef cChara As clsChara)
        ' Keeps a character's goal when it already lies inside the scope of the room the character
        ' stands in. Otherwise it asks that room's GetGoal for one based on the current position.
        ' Characters outside any room keep their goal.
        Dim area_id As Byte
        Dim cArea As clsArea
        Dim iY, iX, iGy, iGx As Integer
        Dim minY, minX, maxY, maxX As Integer
        Dim goal As LOC_INFO
        Try

            cChara.GetLocation(iY, iX)

            ''地域情報
            area_id = flrArea(iY, iX)
            If area_id <= 0 Then
                Exit Sub
            End If
            cArea = htArea(area_id)
            ' A character with no goal set always gets a new one from the room.
            If cChara.GetGoal(iGy, iGx) Then
                cArea.GetAreaScope(minY, minX, maxY, maxX)
                If iGy >= minY And iGy <= maxY And _
                                iGx >= minX And iGx <= maxX Then
                    Exit Sub
                End If
            End If
            goal = cArea.GetGoal(iY, iX)
            cChara.SetGoal(goal.iY, goal.iX)
        Catch e As Exception

            Throw e
        End Try
    End Sub
#End Region

#Region "キャラの位置！大切です！"

    '割り当て
    Public Function SetChara(ByVal c_index As Byte, ByVal iY As Integer, ByVal iX As Integer, _
                                ByRef cChara As clsChara) As SETCHARA_RESULT
        ' Moves cChara to (iY, iX) under index c_index. Refuses with CHARA when the tile is
        ' occupied, and with MAP when the terrain is not Room or Way or a NOT_ENTRY plant stands
        ' there. On success, the old cell is cleared before the new one is written, the
        ' character's location is updated and SetLook recomputes its view.
        Dim cPlant As clsPlant
        Dim y, x As Integer
        SetChara = SETCHARA_RESULT.MAP

        Try

            ' This test comes first, so moving a character onto its own tile returns CHARA. There
            ' is no bounds check, so iY and iX must lie inside the grid.
            If flrChara(iY, iX) Then
                Return SETCHARA_RESULT.CHARA
            End If

            If Not flrMap(iY, iX) = clsMakeMaze.MAP_TIP.Room And Not flrMap(iY, iX) = clsMakeMaze.MAP_TIP.Way Then
                Return SETCHARA_RESULT.MAP
            End If

            If flrPlant(iY, iX) > 0 Then
                cPlant = GetPlant(flrPlant(iY, iX))
                If cPlant.Type = clsConst.PLANT_TYPE.NOT_ENTRY Then
                    Return SETCHARA_RESULT.MAP
                End If
            End If

            ' The old cell comes from the character's stored location, which must already match
            ' flrChara for the grid to stay consistent.
            y = 0 : x = 0
            Call cChara.GetLocation(y, x)
            flrChara(y, x) = 0
            flrChara(iY, iX) = c_index
            Call cChara.SetLocation(iY, iX)
            Call SetLook(cChara)
            Return SETCHARA_RESULT.OK

        Catch e As Exception

            Throw e
        End Try
    End Function


    'キャラの位置を交換
    Public Function ChengeChara(ByRef cA As clsChara, ByRef cB As clsChara) As Boolean
        ' Swaps two characters: each cell gets the other character's index, both locations are
        ' updated, and then both views are recomputed. Returns False if SetLook fails for either
        ' one; by then the grid has already been changed.
        Dim index_a, index_b As Integer
        Dim ay_a, ax_a As Integer
        Dim ay_b, ax_b As Integer
        Try
            index_a = cA.Index
            cA.GetLocation(ay_a, ax_a)

            index_b = cB.Index
            cB.GetLocation(ay_b, ax_b)

            flrChara(ay_b, ax_b) = index_a
            cA.SetLocation(ay_b, ax_b)

            flrChara(ay_a, ax_a) = index_b
            cB.SetLocation(ay_a, ax_a)

            If SetLook(cA) Then
            Else
                Return False
            End If

            If SetLook(cB) Then
            Else
                Return False
            End If

            Return True

        Catch e As Exception

            Throw e
        End Try
    End Function


    '移動後の見ている場所を設定
    Private Function SetLook(ByRef cChara As clsChara) As Boolean
        ' Rebuilds a character's view from scratch. In a room, it marks every tile inside the
        ' room's scope rectangle that carries the same room id, so other rooms overlapping the
        ' rectangle stay unseen. In a corridor, it marks only the character's own tile, or a wider
        ' area through SetLookWide for a dog. On any other terrain the view stays empty.
        Dim iY, iX As Integer
        Dim area_id As Byte
        Dim cArea As clsArea
        Dim i, j As Integer
        Dim minX, minY, maxX, maxY As Integer
        Try
            cChara.GetLocation(iY, iX)

            cChara.ClearLook()

            Select Case flrMap(iY, iX)

                Case clsMakeMaze.MAP_TIP.Room
                    area_id = flrArea(iY, iX)
                    cArea = htArea(area_id)

                    cArea.GetAreaScope(minY, minX, maxY, maxX)

                    For i = minY To maxY
                        For j = minX To maxX
                            If flrArea(i, j) = area_id Then
                                cChara.SetLook(i, j)
                            End If
                        Next
                    Next
                Case clsMakeMaze.MAP_TIP.Way


                    If cChara.Model = CHARA_MODEL.DOG Then ''犬
                        cChara.SetLookWide(iY, iX)
                    Else
                        cChara.SetLook(iY, iX)
                    End If

            End Select

            Return True

        Catch e As Exception

            Throw e
        End Try
    End Function

    '視野更新 発見した数
    Public Function UpdateFind(ByVal cChara As clsChara) As Integer
        ' Marks newly seen tiles as found, redraws each through UpdateFloorBase and UpdateMapBase,
        ' and returns how many there were. In a room it takes tiles from the character's look grid
        ' inside the room scope, so SetLook must have run since the last move. In a corridor it
        ' uses the 3 by 3 block around the character directly. Tiles already found are not counted
        ' again.
        Dim cnt As Integer
        Dim iY, iX As Integer
        Dim i, j As Integer
        Dim area_id As Byte
        Dim cArea As clsArea
        Dim minX, minY, maxX, maxY As Integer

        cnt = 0
        Try
            cChara.GetLocation(iY, iX)

            Select Case flrMap(iY, iX)

                Case clsMakeMaze.MAP_TIP.Room
                    area_id = flrArea(iY, iX)
                    cArea = htArea(area_id)

                    cArea.GetAreaScope(minY, minX, maxY, maxX)

                    For i = minY To maxY
                        For j = minX To maxX
                            If cChara.GetLook(i, j) > 0 And _
                                Me.flrFind(i, j) = 0 Then

                                Me.flrFind(i, j) = 1
                                UpdateFloorBase(i, j)
                                UpdateMapBase(i, j)
                                cnt += 1
                            End If
                        Next
                    Next
                Case clsMakeMaze.MAP_TIP.Way
                    For i = iY - 1 To iY + 1
                        If i < 0 Or i >= FLOOR_HEIGHT Then
                            Continue For
                        End If
                        For j = iX - 1 To iX + 1
                            If j < 0 Or j >= FLOOR_WIDTH Then
                                Continue For
                            End If
                            If Me.flrFind(i, j) = 0 Then
                                Me.flrFind(i, j) = 1

                                UpdateFloorBase(i, j)
                                UpdateMapBase(i, j)
                                cnt += 1
                            End If
                        Next
                    Next

            End Select

            Return cnt
        Catch e As Exception

            Throw e
        End Try
    End Function

    'すべて見つかっていることにする
    Public Sub AllFind()
        ' Reveals and redraws every Room and Way tile. Walls and other terrain keep their found
        ' flag.
        Dim y, x As Integer
        Try
            For y = 0 To FLOOR_HEIGHT - 1
                For x = 0 To FLOOR_WIDTH - 1
                    If flrMap(y, x) = clsMakeMaze.MAP_TIP.Room Or flrMap(y, x) = clsMakeMaze.MAP_TIP.Way Then
                        Me.flrFind(y, x) = 1
                        UpdateFloorBase(y, x)
                        UpdateMapBase(y, x)
                    End If
                Next
            Next
        Catch e As Exception

            Throw e
        End Try
    End Sub

    '誰も躓かせないであろう場所を求める
    Public Sub GetSafePosition(ByRef y As Integer, ByRef x As Integer)
        ' Draws random tiles with y and x in 1 to 78 until one fits. It must be a Room tile whose
        ' four orthogonal neighbours are also Room, with no plant on it or on those neighbours and
        ' no character on it, outside any room whose Monhou value is set. After TRY_MAX draws it
        ' stops, leaving y and x at the last tile drawn, which may not meet these checks.
        Dim c_index As Byte
        Dim cnt As Integer

        Dim iY1 As Integer
        Dim iX1 As Integer

        Dim p_index As Byte

        Try
            cnt = 0
            Do
                cnt += 1
                ' Every draw counts toward TRY_MAX, including draws rejected by Continue Do.
                If cnt > TRY_MAX Then Exit Do
                '一人で何とかできるチェック
                iY1 = cRandom.Next(78) + 1
                iX1 = cRandom.Next(78) + 1
                If flrMap(iY1, iX1) = clsMakeMaze.MAP_TIP.Room Then
                    Dim Stopper As Integer = 0
                    If flrMap(iY1 - 1, iX1) <> clsMakeMaze.MAP_TIP.Room Then
                        Stopper = 1
                    End If
                    If flrMap(iY1 + 1, iX1) <> clsMakeMaze.MAP_TIP.Room Then
                        Stopper = 1
                    End If
                    If flrMap(iY1, iX1 - 1) <> clsMakeMaze.MAP_TIP.Room Then
                        Stopper = 1
                    End If
                    If flrMap(iY1, iX1 + 1) <> clsMakeMaze.MAP_TIP.Room Then
                        Stopper = 1
                    End If
                    If Stopper = 0 Then
                        If GetPlantIndex(iY1, iX1, p_index) Then
                            Continue Do
                        ElseIf GetPlantIndex(iY1 - 1, iX1, p_index) Then
                            Continue Do
                        ElseIf GetPlantIndex(iY1 + 1, iX1, p_index) Then
                            Continue Do
                        ElseIf GetPlantIndex(iY1, iX1 - 1, p_index) Then
                            Continue Do
                        ElseIf GetPlantIndex(iY1, iX1 + 1, p_index) Then
                            Continue Do
                        ElseIf GetCharaIndex(iY1, iX1, c_index) Then
                            Continue Do
                        End If
                        ' Tiles of a filled room are refused, so stairs and random traps placed
                        ' afterwards land elsewhere.
                        If flrArea(iY1, iX1) > 0 Then
                            Dim cArea As clsArea = htArea(flrArea(iY1, iX1))
                            If cArea.Monhou Then
                                Continue Do
                            End If
                        End If
                        Exit Do
                    End If
                End If
            Loop


            y = iY1
            x = iX1

        Catch e As Exception

            Throw e
        End Try
    End Sub
    '----------------------------------------------------------------------->>
    'アイテム置く場所 必ず置ける場所のチェックが入る
    'そこに置くと通れなくなる場所もある。
    '置き場所探してこれらは大事な処理
    '床上アイテムが置かれている所を除く
    Public Function GetItemPosition(ByRef y As Integer, ByRef x As Integer, _
                                    ByVal y0 As Integer, ByVal x0 As Integer, _
                                    ByVal y1 As Integer, ByVal x1 As Integer) As Boolean
        ' An item spot must be a Room tile inside the range that touches no Way tile orthogonally
        ' and holds no item.
        Try
            '緩和 アイテムを置くと通れなくなる場所は除外
            Return GetFreePositionNoWay(y, x, y0, x0, y1, x1, flrItem)
        Catch e As Exception

            Throw e
        End Try
    End Function
    'キャラからのチェックは厳しい・・・
    Public Function GetNPCPosition(ByRef y As Integer, ByRef x As Integer, _
                                    ByVal y0 As Integer, ByVal x0 As Integer, _
                                    ByVal y1 As Integer, ByVal x1 As Integer) As Boolean
        Try
            ' Same rule as for items, but checked against the character grid.
            Return GetFreePositionNoWay(y, x, y0, x0, y1, x1, flrChara)
        Catch e As Exception

            Throw e
        End Try
    End Function
    Public Function GetPlantPosition(ByRef y As Integer, ByRef x As Integer, _
                                    ByVal y0 As Integer, ByVal x0 As Integer, _
                                    ByVal y1 As Integer, ByVal x1 As Integer) As Boolean
        Try
            ' A plant spot only needs to be an empty Room tile, so traps may sit next to a
            ' corridor.
            Return GetFreePosition(y, x, y0, x0, y1, x1, flrPlant)
        Catch e As Exception
            Throw e
        End Try
    End Function
    'アイテム・プラント作成時専用
    Private Function GetFreePosition(ByRef y As Integer, ByRef x As Integer, _
                                    ByVal y0 As Integer, ByVal x0 As Integer, _
                                    ByVal y1 As Integer, ByVal x1 As Integer, _
                                    ByVal b(,) As Byte) As Boolean
        ' Draws random Room tiles whose cell in b is empty. cRandom.Next(y0, y1) excludes the
        ' upper bound, so row y1 and column x1 never come up; with y0 = 2 and y1 = 12, rows 2 to
        ' 11 can. Returns False after TRY_MAX draws, leaving y and x unchanged. y0 must not exceed
        ' y1, nor x0 exceed x1, or Random.Next throws.
        Dim l_cnt As Integer
        Dim iY, iX As Integer
        GetFreePosition = False
        Try
            l_cnt = 0
            Do
                l_cnt += 1
                If l_cnt > TRY_MAX Then Exit Function
                ' Each draw counts toward TRY_MAX before the tile is tested.
                iY = cRandom.Next(y0, y1)
                iX = cRandom.Next(x0, x1)
            Loop While Me.flrMap(iY, iX) <> clsMakeMaze.MAP_TIP.Room OrElse b(iY, iX) > 0
            y = iY
            x = iX
            Return True
        Catch e As Exception

            Throw e
        End Try
    End Function

    Private Function GetFreePositionNoWay(ByRef y As Integer, ByRef x As Integer, _
                                    ByVal y0 As Integer, ByVal x0 As Integer, _
                                    ByVal y1 As Integer, ByVal x1 As Integer, _
                                    ByVal b(,) As Byte) As Boolean
        ' Like GetFreePosition, but it also rejects tiles where CheckNearyMap finds a Way tile
        ' next door, so nothing placed here sits right at a corridor mouth.
        Dim l_cnt As Integer
        Dim iY, iX As Integer
        GetFreePositionNoWay = False
        Try
            l_cnt = 0
            Do
                l_cnt += 1
                If l_cnt > TRY_MAX Then Exit Function
                iY = cRandom.Next(y0, y1)
                iX = cRandom.Next(x0, x1)
            Loop While Me.flrMap(iY, iX) <> clsMakeMaze.MAP_TIP.Room OrElse _
                        Me.CheckNearyMap(iY, iX, clsMakeMaze.MAP_TIP.Way) <> DIRECTION.C OrElse _
                                    b(iY, iX) > 0
            y = iY
            x = iX
            Return True

        Catch e As Exception

            Throw e
        End Try
    End Function


    'DropSearchに対しGetItem用
    'インデックスを持つアイテムを置けない場所
    Public Function GetNearlyPosition(ByRef y As Integer, ByRef x As Integer) As Boolean
        ' Finds the nearest Room or Way tile around (y, x) with no character on it, walking
        ' sDropSearch from entry 1 so the start tile itself is skipped. Items are not checked.
        ' Returns False and leaves y and x unchanged when all 24 tiles are taken. The offsets
        ' reach two tiles out and are not bounds checked.
        Dim c_index As Byte
        Dim nx, ny As Integer

        Dim i As Integer

        Try
            For i = 1 To UBound(Me.sDropSearch)
                ny = y + Me.sDropSearch(i).iY
                nx = x + Me.sDropSearch(i).iX
                If Me.flrMap(ny, nx) <> clsMakeMaze.MAP_TIP.Room And _
                    Me.flrMap(ny, nx) <> clsMakeMaze.MAP_TIP.Way Then
                    Continue For
                End If

                If GetCharaIndex(ny, nx, c_index) = True Then Continue For
                y = ny
                x = nx
                Return True
            Next

            Return False
        Catch e As Exception

            Throw e
        End Try
    End Function

    'ある工程に通らなければならない場合の場所を除くポイント探し
    Public Function GetAnotherPosition(ByRef y As Integer, ByRef x As Integer) As Boolean
        ' Looks for a random Room tile with no character that lies in a different room from (y,
        ' x); when the floor has at most one room, any such tile will do. Makes up to TRY_MAX
        ' draws, and y and x change only on success.
        Dim c_index As Byte
        Dim ax, ay As Integer
        Dim area_id As Byte
        Dim l_cnt As Integer
        Dim found_flg As Boolean
        found_flg = False
        Try
            area_id = flrArea(y, x)
            l_cnt = 1
            Do ', 1000個の物品を配る処理はまずい。
                ay = cRandom.Next(78) + 1
                ax = cRandom.Next(78) + 1

                If flrMap(ay, ax) = clsMakeMaze.MAP_TIP.Room Then

                    If GetCharaIndex(ay, ax, c_index) Then
                        ' An occupied tile jumps straight to the counter, so it still uses up one
                        ' try.
                        GoTo NEXT_LOOP
                    End If
                    ''別の場所へ行くなら場所を変える
                    '''変えられる場所に変換
                    If htArea.Count <= 1 OrElse _
                       flrArea(ay, ax) <> area_id Then
                        ''変えることができる部屋がないなら変えなくていい
                        found_flg = True
                        Exit Do
                    End If
                End If

NEXT_LOOP:

                l_cnt += 1
            Loop While l_cnt <= TRY_MAX

            If found_flg Then
                y = ay
                x = ax
            End If

            Return found_flg
        Catch e As Exception

            Throw e
        End Try
    End Function

    'キャラのGoalを更新
    Public Sub UpdateNPCGoal(ByVal c_index As Byte, ByRef cGD As clsGameData)
        ' When character c_index stands on its room's goal tile according to CheckGoal, every
        ' character inside that room's scope rectangle gets this tile as its goal. Cells are not
        ' filtered by room id, so characters on tiles of overlapping rooms are included. A
        ' character outside any room changes nothing. htChara is read late bound from cGD.
        Dim y, x As Integer
        Dim area_id As Byte
        Dim cArea As clsArea
        Dim i, j As Integer
        Dim minX, minY, maxX, maxY As Integer
        Dim cChara As clsChara

        Try
            '抜け殻じゃないか！
            cGD.htChara(c_index).GetLocation(y, x)
            area_id = flrArea(y, x)

            If area_id <= 0 Then
                Exit Sub
            End If

            cArea = htArea(area_id)
            If cArea.CheckGoal(y, x) Then
                cArea.GetAreaScope(minY, minX, maxY, maxX)

                For i = minY To maxY
                    For j = minX To maxX
                        ' Characters are looked up by the index in the grid, so every non-zero
                        ' cell must have an entry in cGD.htChara.
                        If flrChara(i, j) > 0 Then
                            cChara = cGD.htChara(flrChara(i, j))
                            cChara.SetGoal(y, x)
                        End If
                    Next
                Next
            End If

        Catch e As Exception

            Throw e
        End Try
    End Sub
#End Region

#Region "方向決定は終了"
    'ある相手がいる場所を得る（基本#4＾５＾）４方向チェック
    Public Function CheckNearyMap(ByVal y As Integer, ByVal x As Integer, ByVal tip As clsMakeMaze.MAP_TIP) As DIRECTION
        ' Returns the first of N, E, S, W whose neighbour has terrain tip, or C when none does.
        ' The north and west checks run only for y > 1 and x > 1; the east and south checks run up
        ' to the last used column and row.
        Dim ny, nx As Integer
        CheckNearyMap = DIRECTION.C
        Try
            If y > 1 Then
                ny = y - 1
                nx = x
                If flrMap(ny, nx) = tip Then
                    CheckNearyMap = DIRECTION.N
                    Exit Function
                End If
            End If
            If x < FLOOR_WIDTH - 1 Then
                ny = y
                nx = x + 1
                If flrMap(ny, nx) = tip Then
                    CheckNearyMap = DIRECTION.E
                    Exit Function
                End If
            End If

            If y < FLOOR_HEIGHT - 1 Then
                ny = y + 1
                nx = x
                If flrMap(ny, nx) = tip Then
                    CheckNearyMap = DIRECTION.S
                    Exit Function
                End If
            End If

            If x > 1 Then
                ny = y
                nx = x - 1
                If flrMap(ny, nx) = tip Then
                    CheckNearyMap = DIRECTION.W
                    Exit Function
                End If
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '味方と敵がいるかチェック 味方に戻る必要がある
    Public Function SeekNearyChara(ByVal y As Integer, ByVal x As Integer, _
                        ByRef c_index As Byte, ByRef dir As DIRECTION) As Boolean
        ' c_index is both input and output: on entry it is the caller's own index, and on True it
        ' is the chosen neighbour's. Scans the eight neighbours clockwise from north, remembering
        ' the first enemy (ENEMY_START or above) and the first non-enemy. A caller with an index
        ' up to SUP_END prefers the enemy, and any other caller prefers the non-enemy. dir gets
        ' the pick's direction. Neighbours are not bounds checked, so (y, x) must not be on row 0
        ' or column 0.
        Dim s_index As Byte
        Dim s_dir As DIRECTION
        Dim f_index As Byte
        Dim f_dir As DIRECTION
        Dim ny, nx As Integer
        Dim own_index As Integer
        Dim l As DIR_LOC
        SeekNearyChara = False

        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            ''逃げるなら自分に一番近い敵方向

            own_index = c_index
            s_index = 0
            s_dir = DIRECTION.C
            f_index = 0
            f_dir = DIRECTION.C

            For Each l In Me.sSearchDir8

                ny = y + l.iY
                nx = x + l.iX

                ' Only the first enemy and the first non-enemy in scan order are kept, so north
                ' wins ties over the later directions.
                If flrChara(ny, nx) > 0 Then
                    If flrChara(ny, nx) >= CHARA_INDEX.ENEMY_START Then
                        If f_index = 0 Then
                            f_index = flrChara(ny, nx)
                            f_dir = l.eDir
                        End If
                    Else
                        If s_index = 0 Then
                            s_index = flrChara(ny, nx)
                            s_dir = l.eDir
                        End If
                    End If
                End If
            Next
            If own_index <= CHARA_INDEX.SUP_END Then
                If f_index > 0 Then ''モンスター
                    dir = f_dir
                    c_index = f_index
                    Return True
                ElseIf s_index > 0 Then
                    dir = s_dir
                    c_index = s_index
                    Return True
                End If
            Else
                If s_index > 0 Then
                    dir = s_dir
                    c_index = s_index
                    Return True
                ElseIf f_index > 0 Then   ''キャラには
                    dir = f_dir
                    c_index = f_index
                    Return True
                End If
            End If

            Return False

        Catch e As Exception

            Throw e
        End Try
    End Function

    '脱出派かどうか
    Public Function SeekExitDir(ByVal y As Integer, ByVal x As Integer, ByRef dir As DIRECTION) As Boolean
        ' Points dir at the first STAIR plant found in htPlant, using the same eight-way rule as
        ' SeekDirection. Returns False when there is no stair, when the stair sits on row 0 or
        ' column 0 (which reads as not found), or when (y, x) is already the stair tile. On the
        ' same row the result is W or E.
        Dim cPlant As clsPlant
        Dim e_x, e_y As Integer
        SeekExitDir = False

        Try
            e_y = 0
            e_x = 0
            For Each cPlant In htPlant.Values
                If cPlant.Type = clsConst.PLANT_TYPE.STAIR Then
                    cPlant.GetLocation(e_y, e_x)
                    Exit For
                End If
            Next

            If e_y = 0 Or e_x = 0 Then
                Exit Function
            End If

            If e_y = y And e_x = x Then
                Exit Function
            End If
            If e_y < y Then
                If e_x < x Then
                    dir = DIRECTION.NW
                ElseIf e_x > x Then
                    dir = DIRECTION.NE
                Else
                    dir = DIRECTION.N
                End If
            ElseIf e_y > y Then
                If e_x < x Then
                    dir = DIRECTION.SW
                ElseIf e_x > x Then
                    dir = DIRECTION.SE
                Else
                    dir = DIRECTION.S
                End If
            Else
                If e_x < x Then
                    dir = DIRECTION.W
                Else
                    dir = DIRECTION.E
                End If
            End If

            Return True
        Catch e As Exception

            Throw e
        End Try
    End Function
#End Region

#Region "炎"
    '炎の値取得
    Public Function FireValue(ByVal y As Integer, ByVal x As Integer) As Integer
        ' Tiles outside the grid read as 0, meaning not burning.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return 0
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return 0
            End If

            Return flrFire(y, x)
        Catch e As Exception

            Throw e
        End Try
    End Function

    '炎をエントロピーの値だけつける 炎がつくと
    Public Function OnFire(ByVal y As Integer, ByVal x As Integer, _
                                ByVal ent As Integer) As Boolean
        ' Adds ent plus the fuel found on the tile to the fire grid. An item with Entropy above 0
        ' adds Entropy times its Number and is removed: Entropy 5 with Number 3 adds 15. A plant
        ' with Entropy above 0 adds its Entropy and is removed. Moss adds 8 and tar adds a random
        ' 0 to 119, and both turn into NONE. Returns True and plays the ignite sound only when the
        ' total is above 0, so OnFire(y, x, 0) on a bare tile does nothing.
        Dim item_index As Byte
        Dim plant_index As Byte
        Dim lit_flg, redraw_flg As Boolean
        Dim fire_ent As Integer
        Dim i As Integer
        Dim cItem As clsItem
        Dim cPlant As clsPlant
        Try
            lit_flg = False
            redraw_flg = False
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            fire_ent = ent


            ''！！ここにエントロピーによるアイテム
            If GetItemIndex(y, x, item_index) Then
                cItem = htItem(item_index)
                If cItem.Entropy > 0 Then

                    ' Adds the Entropy once per piece in the stack.
                    For i = 1 To cItem.Number
                        fire_ent += cItem.Entropy
                    Next

                    RegisterMsg(cCommon.FormatString(ETC_(ETC_MSG.BURNUP), cItem.DisplayName))
                    ' The burn message is built before removal, while the item object is still in
                    ' the table.
                    Call RemoveItem(y, x)
                End If
            End If

            If GetPlantIndex(y, x, plant_index) Then
                cPlant = GetPlant(plant_index)
                If cPlant.Entropy > 0 Then
                    fire_ent += cPlant.Entropy
                    RegisterMsg(cCommon.FormatString(ETC_(ETC_MSG.BURNUP), cPlant.Name))
                    Call RemovePlant(plant_index)
                    redraw_flg = True
                End If
            End If

            '地形エントロピー
            Select Case GetGeol(y, x)
                Case GEOL_TYPE.MOSS
                    fire_ent += 8
                    SetGeol(y, x, GEOL_TYPE.NONE)
                    redraw_flg = True
                Case GEOL_TYPE.TAR
                    fire_ent += cRandom.Next(120)
                    SetGeol(y, x, GEOL_TYPE.NONE)
                    redraw_flg = True
            End Select

            ' Redraws only when the ground or a plant changed; a burned item alone does not set
            ' the flag.
            If redraw_flg Then
                UpdateFloorBase(y, x)
                UpdateMapBase(y, x)
            End If

            If fire_ent > 0 Then
                ' Fuel adds to any fire already on the tile.
                flrFire(y, x) += fire_ent

                PlaySE(SE_TYPE.IGNITE)
                lit_flg = True

            End If
            Return lit_flg
        Catch e As Exception

            Throw e
        End Try
    End Function

    'Chara以外が対象
    Public Function OffFire(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' Puts the tile out at once, whatever its value, and plays the extinction sound. Returns
        ' False when the tile was not burning.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            If flrFire(y, x) > 0 Then
                flrFire(y, x) = 0
                PlaySE(SE_TYPE.EXTINCTION)
                Return True
            Else
                Return False
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '道々燃える
    Public Sub BurnFire()
        ' One fire step. Each burning tile loses 1 and marks its orthogonal neighbours that hold
        ' tar; after the scan, each marked tile goes through OnFire with no extra fuel. Marks go
        ' into a separate grid, so tiles lit in this call do not spread until the next call. A tar
        ' tile whose random fuel comes out as 0 loses its tar without catching fire.
        Dim n_fire(,) As Byte
        Dim nx, ny As Integer
        Dim iY, iX As Integer
        Dim i As Integer
        Dim j As Integer
        Dim loc_info As DIR_LOC
        Try
            ReDim n_fire(FLOOR_HEIGHT, FLOOR_WIDTH)
            ClearArea(n_fire, 0)
            For iY = 0 To FLOOR_HEIGHT - 1
                For iX = 0 To FLOOR_WIDTH - 1
                    ' Decay comes first, but a tile still marks its neighbours on the call that
                    ' brings it down to 0.
                    If flrFire(iY, iX) > 0 Then
                        flrFire(iY, iX) -= 1
                        For Each loc_info In sSearchDir
                            ny = iY + loc_info.iY
                            nx = iX + loc_info.iX
                            ' Neighbours outside the grid are rejected inside CheckSpreadFire.
                            If CheckSpreadFire(ny, nx) Then
                                n_fire(ny, nx) = 1
                            End If
                        Next
                    End If
                Next
            Next

            ''燃え広がる
            For i = 0 To FLOOR_HEIGHT - 1
                For j = 0 To FLOOR_WIDTH - 1
                    If n_fire(i, j) > 0 Then
                        OnFire(i, j, 0)
                    End If
                Next
            Next
        Catch e As Exception

            Throw e
        End Try
    End Sub

    '燃え広がる場所
    Public Function CheckSpreadFire(ByVal y As Integer, ByVal x As Integer) As Boolean
        ' True only for tar inside the grid; for any other tile the function keeps its default
        ' result of False.
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return False
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return False
            End If

            If GetGeol(y, x) = GEOL_TYPE.TAR Then
                Return True
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function

    '近くに炎があるか
    Public Function CheckNearyFire(ByVal y As Integer, ByVal x As Integer) As DIRECTION
        ' Same neighbour order and edge guards as CheckNearyMap, reading the fire grid instead. A
        ' tile outside the grid returns C.
        CheckNearyFire = DIRECTION.C
        Try
            If y < 0 Or y >= FLOOR_HEIGHT Then
                Return (DIRECTION.C)
            ElseIf x < 0 Or x >= FLOOR_WIDTH Then
                Return (DIRECTION.C)
            End If
            Dim ny, nx As Integer
            If y > 1 Then
                ny = y - 1
                nx = x
                If flrFire(ny, nx) > 0 Then
                    CheckNearyFire = (DIRECTION.N)
                    Exit Function
                End If
            End If

            If x < FLOOR_WIDTH - 1 Then
                ny = y
                nx = x + 1
                If flrFire(ny, nx) > 0 Then
                    CheckNearyFire = (DIRECTION.E)
                    Exit Function
                End If
            End If

            If y < FLOOR_HEIGHT - 1 Then
                ny = y + 1
                nx = x
                If flrFire(ny, nx) > 0 Then
                    CheckNearyFire = (DIRECTION.S)
                    Exit Function
                End If
            End If

            If x > 1 Then
                ny = y
                nx = x - 1
                If flrFire(ny, nx) > 0 Then
                    CheckNearyFire = (DIRECTION.W)
                End If
            End If
        Catch e As Exception

            Throw e
        End Try
    End Function


#End Region

End Class
