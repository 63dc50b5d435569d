' Draws the dungeon view and the overview map with GDI+. Init cuts the tile sheets into 32-pixel
' tip bitmaps, builds eight-direction projectile images and allocates the persistent bitmaps: a
' whole-floor base image, a viewport buffer, the picture box image, and a map base and map buffer.
' UpdateFloorBase and UpdateMapBase paint single discovered cells into the base images.
' DisplayFloor scales the part of the base around the player into the buffer, adds items, fire,
' characters, darkness and the map, then copies the buffer to the screen. The attack, damage and
' throw animations reuse the viewport rectangles and iDarkFilter stored by the last DisplayFloor
' call, so DisplayFloor must run before them.
Option Explicit On
Imports System.Drawing.Imaging
Module mdlDraw
    ''' <summary>
    ''' Pixel size of one tip in both sheets and of one cell in imgFloorBase; recTip is a square of
    ''' this size.
    ''' </summary>
    Public Const FLOORTIP_WIDTH As Integer = 32
    ''' <summary>
    ''' Pixel size of one cell in the map images; cell (y, x) starts at (x * 6, y * 6).
    ''' </summary>
    Public Const MAPTIP_WIDTH As Integer = 6
    ''' <summary>
    ''' On-screen pixel size of one view cell; base cells are scaled from 32 to 60 pixels when
    ''' copied into the buffer.
    ''' </summary>
    Public Const FLOORTIP_V_WIDTH As Integer = 60
    ''' <summary>
    ''' Number of entries in sMapTipPatan; the MapTipPatanNo setter keeps the selected pattern
    ''' inside 0 to this value minus one.
    ''' </summary>
    Public Const MAP_TIP_PATAN_MAX As Integer = 6
    ''' <summary>
    ''' The view is 11 cells wide and 11 high, so it is 11 * 60 = 660 buffer pixels on each side.
    ''' </summary>
    Public Const FLOOR_V_WIDTH As Integer = 11
    Public Const FLOOR_V_HEIGHT As Integer = 11
    ''' <summary>
    ''' The player sits 5 cells from the view's top and left edges, so floor cell (myY - 5 + j, myX
    ''' - 5 + i) is drawn at view cell (j, i) and the player at view cell (5, 5), the centre.
    ''' </summary>
    Private Const FLOOR_OFFSET_W As Integer = 5
    Private Const FLOOR_OFFSET_H As Integer = 5
    ''' <summary>
    ''' Maps an item's CT number, as returned by GetItemCT, to a charatip index; AnimationThrow also
    ''' compares entries with CT_INDEX.DART, ARROW and FIRE_ARROW to pick a directional image.
    ''' </summary>
    Private ctItem() As Integer = {32, 33, 34, 35, 36, 37, 38, 39, 40, _
                            41, 42, 43, 44, 45, 46, 47, 48, 80, _
                            82, 83, 49, 50, 10, 66}
    ''' <summary>
    ''' Each of these pairs holds the straight and the diagonal source tip that Make8DirImage
    ''' rotates into eight directions.
    ''' </summary>
    Private ctArrow() As Integer = {64, 65}
    Private ctFireArrow() As Integer = {66, 67}
    Private ctDart() As Integer = {68, 69}
    ''' <summary>
    ''' Body tip by sex, so DrawSettingPlayer accepts only sex 0 or 1.
    ''' </summary>
    Private ctBody() As Integer = {96, 97}
    ''' <summary>
    ''' Maps an item's FormType to the charatip overlay for that equipment; entry 0 is 0, and
    ''' DrawSettingPlayer skips any overlay value that is not above 0.
    ''' </summary>
    Private ctWepForm() As Integer = {0, 103, 104, 98, 100, 101, 102, _
                                      99, 105, 106}
    ''' <summary>
    ''' Pet tips indexed by the pet number handed to DrawSettingPet; the hair and costume tables
    ''' below are indexed 0 to 7 by the player's chosen hair and costume.
    ''' </summary>
    Public ctPet() As Integer = {241, 242, 243, 244, 245, 246, 247, 240}
    Public ctMHair() As Integer = {112, 113, 114, 115, 116, 117, 118, 119}
    Public ctFHair() As Integer = {120, 121, 122, 123, 124, 125, 126, 127}
    Public ctMCostume() As Integer = {128, 129, 130, 131, 132, 133, 134, 135}
    Public ctFCostume() As Integer = {136, 137, 138, 139, 140, 141, 142, 143}
    ''' <summary>
    ''' How DisplayFloor draws the map: NONE skips it, HALF keys out the black background and blends
    ''' it at 60 percent opacity, OPAQUE draws it as is over the view.
    ''' </summary>
    Public Enum MAP_MODE As Byte
        NONE = 0
        HALF = 1
        OPAQUE = 2
    End Enum
    ' キャラメッシュ変換テーブル
    Public Enum CT_INDEX As Integer
        DOWNER = 1
        UPPER = 2
        FIRE = 5
        FLAME = 6
        MOSS = 7
        TAR = 8
        SAFTY_PICK = 13
        DART = 42
        ARROW = 43
        FIRE_ARROW = 66
        FIRE_BALL = 80
        EFF_SLEEP = 81
        WATER_BALL = 82
        SPRAY = 83
        EFF_DMG_W = 84
        EFF_DMG_Y = 85
        EFF_DMG_R = 86
        EFF_SMOKE = 87
        THERMO = 110
        PLAYER = 144
        PET = 145
    End Enum
    ''' <summary>
    ''' Maps the number returned by GetCharaCT to a charatip index; entries 0 and 1 are the PLAYER
    ''' and PET slots, so those two characters show the images composed by UpdatePlayerFigure.
    ''' </summary>
    Public ctNPC() As Integer = {144, 145, 146, 147, 148, _
                                 149, 150, 151, 152, 153, _
                                 154, 155, 156, 157, 158, _
                                 159, 160, 161, 162, 163, _
                                 164, 165, 166, 167, 168, _
                                 169, 170, 171, 172, 173, _
                                 174, 175, 176, 177, 178, _
                                 179, 180, 181, 182, 183, _
                                 184, 185, 186, 187, 188, _
                                 189, 190, 191, 192, 193, _
                                 194, 195}
    ''' <summary>
    ''' Pixel offsets for the attacker's tip, indexed by direction and frame 0 to 3; row 0 is all
    ''' zero, each other row moves 16 pixels along its direction on frame 1 and back to 0 on frame
    ''' 3, and only frames 1 and 3 are drawn by AnimationAttack.
    ''' </summary>
    Private locAniAttack(,) As LOC_INFO = {{New LOC_INFO(0, 0), New LOC_INFO(0, 0), New LOC_INFO(0, 0), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(-8, 0), New LOC_INFO(-16, 0), New LOC_INFO(-8, 0), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(-8, 8), New LOC_INFO(-16, 16), New LOC_INFO(-8, 8), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(0, 8), New LOC_INFO(0, 16), New LOC_INFO(0, 8), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(8, 8), New LOC_INFO(16, 16), New LOC_INFO(8, 8), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(8, 0), New LOC_INFO(16, 0), New LOC_INFO(8, 0), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(8, -8), New LOC_INFO(16, -16), New LOC_INFO(8, -8), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(0, -8), New LOC_INFO(0, -16), New LOC_INFO(0, -8), New LOC_INFO(0, 0)}, _
                                            {New LOC_INFO(-8, -8), New LOC_INFO(-16, -16), New LOC_INFO(-8, -8), New LOC_INFO(0, 0)}}
    ''' <summary>
    ''' Destination rectangle in imgFloorBuf for the scaled copy of the base image; set by
    ''' DisplayFloor and reused by the animations.
    ''' </summary>
    Private bufY0 As Integer, bufX0 As Integer, bufH As Integer, bufW As Integer
    ''' <summary>
    ''' Source rectangle in imgFloorBase, in 32-pixel units, matching the bufX0 to bufW rectangle
    ''' cell for cell.
    ''' </summary>
    Private baseY0 As Integer, baseX0 As Integer, baseH As Integer, baseW As Integer
    ''' <summary>
    ''' Floor cell shown at the view's top-left, clamped at 0; AnimationAttack and AnimationDamage
    ''' test against it to skip characters outside the view.
    ''' </summary>
    Private displayY0 As Integer, displayX0 As Integer
    Private gFloor As Graphics
    Private recTip As Rectangle
    ''' <summary>
    ''' One flag per view cell: 1 draws the half-transparent black tile over that cell, 0 leaves it
    ''' lit; DisplayFloor fills it and the animations replay it.
    ''' </summary>
    Private iDarkFilter(FLOOR_V_HEIGHT, FLOOR_V_WIDTH) As Byte
    '視界取得用
    Private P_SCOPE_ROOM_Y() As Integer = { _
        2, 2, 2, 2, 2, _
        3, 3, 3, 3, 3, 3, 3, _
        4, 4, 4, 4, 4, 4, 4, _
        5, 5, 5, 5, 5, 5, 5, _
        6, 6, 6, 6, 6, 6, 6, _
        7, 7, 7, 7, 7, 7, 7, _
        8, 8, 8, 8, 8 _
        }
    Private P_SCOPE_ROOM_X() As Integer = { _
            3, 4, 5, 6, 7, _
            2, 3, 4, 5, 6, 7, 8, _
            2, 3, 4, 5, 6, 7, 8, _
            2, 3, 4, 5, 6, 7, 8, _
            2, 3, 4, 5, 6, 7, 8, _
            2, 3, 4, 5, 6, 7, 8, _
            3, 4, 5, 6, 7 _
            }
    ''' <summary>
    ''' With P_SCOPE_WAY_X, the 3 by 3 block of view cells around the player at (5, 5), lit when the
    ''' player is not in a room.
    ''' </summary>
    Private P_SCOPE_WAY_Y() As Integer = {4, 4, 4, 5, 5, 5, 6, 6, 6}
    Private P_SCOPE_WAY_X() As Integer = {4, 5, 6, 4, 5, 6, 4, 5, 6}
    ''' <summary>
    ''' With FIRE_SCOPE_X, 21 offsets forming a 5 by 5 square without its corners, lit around
    ''' burning cells and around characters that carry light.
    ''' </summary>
    Private FIRE_SCOPE_Y() As Integer = {-2, -2, -2, _
                                         -1, -1, -1, -1, -1, _
                                          0,  0,  0,  0,  0, _
                                          1,  1,  1,  1,  1, _
                                          2,  2,  2}
    Private FIRE_SCOPE_X() As Integer = {-1,  0,  1, _
                                         -2, -1,  0,  1,  2, _
                                         -2, -1,  0,  1,  2, _
                                         -2, -1,  0,  1,  2, _
                                         -1,  0,  1}

    ''' <summary>
    ''' imgFloorBase holds every discovered cell of the floor at 32 pixels per cell; imgFloorBuf is
    ''' the composed viewport frame at 60 pixels per cell.
    ''' </summary>
    Private imgFloorBase As Bitmap, gFloorBase As Graphics
    Private imgFloorBuf As Bitmap, gFloorBuf As Graphics
    Public eMapMode As MAP_MODE = MAP_MODE.HALF
    ''' <summary>
    ''' The map images are 480 by 480 pixels and are centred in the floor picture box through
    ''' PBMAP_LEFT and PBMAP_TOP.
    ''' </summary>
    Private PBMAP_WIDTH As Integer = 480, PBMAP_HEIGHT As Integer = 480
    ''' <summary>
    ''' A 660-pixel wide picture box would give (660 - 480) / 2 = 90; the division yields a Double
    ''' that is converted to Integer on assignment.
    ''' </summary>
    Private PBMAP_LEFT As Integer = _
                (frmMain.PBFLOOR_WIDTH - PBMAP_WIDTH) / 2
    Private PBMAP_TOP As Integer = _
                (frmMain.PBFLOOR_HEIGHT - PBMAP_HEIGHT) / 2
    Private imgMapBase As Bitmap, gMapBase As Graphics
    Private imgMapBuf As Bitmap, gMapBuf As Graphics
    ''' <summary>
    ''' cmMap and iaMap scale alpha so the HALF map is drawn partly transparent.
    ''' </summary>
    Private cmMap As ColorMatrix, iaMap As ImageAttributes
    ' マップの描画色定数()
    Private colMapBack As Color = Color.Black
    Private brsMapFloor As Brush = Brushes.LightBlue
    Private brsMapWall As Brush = Brushes.RoyalBlue
    Private brsMapStair As Brush = Brushes.DarkGreen, _
            brsMapWater As Brush = Brushes.LightSeaGreen, _
            brsMapTrap As Brush = Brushes.DarkOrange, _
            brsMapItem As Brush = Brushes.ForestGreen
    Private penCharaPlayer As Pen, penCharaEnemy As Pen, penCharaSup As Pen
    'マップチップ画像
    Private imgMapTip() As Bitmap, iMapTips As Integer = 48
    'マップチップ画像指定配列
    Private sMapTipPatan() As MapTipPatan = {New MapTipPatan(1, 2, 3, 4), _
                                             New MapTipPatan(9, 10, 11, 12), _
                                             New MapTipPatan(17, 18, 19, 20), _
                                             New MapTipPatan(25, 26, 27, 28), _
                                             New MapTipPatan(33, 34, 35, 36), _
                                             New MapTipPatan(41, 42, 43, 44)}
    Private iMapTipPatanNo As Integer = 0
    ''' <summary>
    ''' Out-of-range values fall back to pattern 0, so the index into sMapTipPatan is always 0 to 5;
    ''' only cells painted afterwards use the new pattern, so RedrawFloorBase repaints existing
    ''' ones.
    ''' </summary>
    Public WriteOnly Property MapTipPatanNo() As Integer
        Set(ByVal Value As Integer)
            If Value < 0 Or Value >= MAP_TIP_PATAN_MAX Then
                iMapTipPatanNo = 0
            Else
                iMapTipPatanNo = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' imgDark is a black 60-pixel square drawn through iaDark at half opacity to dim view cells.
    ''' </summary>
    Private cmDark As ColorMatrix, iaDark As ImageAttributes
    Private imgDark As Bitmap
    'キャラチップ画像
    Private iCharaTips As Integer = 256
    Private imgCharaTip() As Bitmap
    Private imgPlayer As Bitmap, imgPet As Bitmap
    ''' <summary>
    ''' Only indexes 1 to 8 are filled by Make8DirImage, and AnimationThrow indexes them by
    ''' direction value.
    ''' </summary>
    Private imgArrow(8), imgFireArrow(8), imgDart(8) As Bitmap

    ''' <summary>
    ''' Odd slots come from srcN and even slots from srcNE, each rotated a further 90 degrees
    ''' clockwise every two slots, so slots 1, 3, 5 and 7 are srcN at 0, 90, 180 and 270 degrees.
    ''' Each slot gets its own clone so rotating it leaves the sources untouched. An exception stops
    ''' filling and leaves the remaining slots as they were.
    ''' </summary>
    Private Sub Make8DirImage(ByVal srcN As Bitmap, ByVal srcNE As Bitmap, ByRef dst() As Bitmap)
        Dim cnt As Integer
        Try
            dst(1) = srcN.Clone
            dst(2) = srcNE.Clone
            dst(3) = srcN.Clone
            dst(3).RotateFlip(RotateFlipType.Rotate90FlipNone)
            dst(4) = srcNE.Clone
            dst(4).RotateFlip(RotateFlipType.Rotate90FlipNone)
            dst(5) = srcN.Clone
            dst(5).RotateFlip(RotateFlipType.Rotate180FlipNone)
            dst(6) = srcNE.Clone
            dst(6).RotateFlip(RotateFlipType.Rotate180FlipNone)
            dst(7) = srcN.Clone
            dst(7).RotateFlip(RotateFlipType.Rotate270FlipNone)
            dst(8) = srcNE.Clone
            dst(8).RotateFlip(RotateFlipType.Rotate270FlipNone)
        Catch ex As Exception

        End Try
    End Sub

    'シートから n 枚のチップを切り出す
    Private Function CutTips(ByVal strDir As String, ByVal name As String, ByVal n As Integer) As Bitmap()
        ' Tip i is read from column i Mod cols and row i \ cols of the sheet; with a 256-pixel
        ' wide sheet cols is 8, so tip 10 comes from pixel (64, 32). recTip is the destination
        ' rectangle, so it must be set before this runs. The sheet is disposed on return, while
        ' the returned tips are new bitmaps that outlive it.
        Dim tips(n - 1) As Bitmap, i As Integer, cols As Integer
        Using sheet As New Bitmap(IO.Path.Combine(strDir, "img", name))
            cols = sheet.Width \ FLOORTIP_WIDTH
            For i = 0 To n - 1
                tips(i) = New Bitmap(FLOORTIP_WIDTH, FLOORTIP_WIDTH)
                Using g As Graphics = Graphics.FromImage(tips(i))
                    g.DrawImage(sheet, recTip, New Rectangle((i Mod cols) * FLOORTIP_WIDTH, _
                                (i \ cols) * FLOORTIP_WIDTH, FLOORTIP_WIDTH, FLOORTIP_WIDTH), GraphicsUnit.Pixel)
                End Using
            Next i
        End Using
        Return tips
    End Function

    Public Sub Init()
        ' チップ画像は実行ファイル(prjDungeon.exe)横の img\maptip.png と img\charatip.png から切り出す。
        ' どちらも FLOORTIP_WIDTH 角のチップを左上から横へ順に並べたシート（列数はシートの幅で決まる）。
        ' StartupPath でなく BaseDirectory を使う（テストでは起動したプログラムが別の場所にあるため）。
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Must come before CutTips, which draws each tip into recTip.
        recTip = New Rectangle(0, 0, FLOORTIP_WIDTH, FLOORTIP_WIDTH)
        imgMapTip = CutTips(strDir, "maptip.png", iMapTips)
        imgCharaTip = CutTips(strDir, "charatip.png", iCharaTips)
        ' The directional images are cut from imgCharaTip, so they must follow the CutTips calls
        ' above.
        Call Make8DirImage(imgCharaTip(ctArrow(0)), imgCharaTip(ctArrow(1)), imgArrow)
        Call Make8DirImage(imgCharaTip(ctFireArrow(0)), imgCharaTip(ctFireArrow(1)), imgFireArrow)
        Call Make8DirImage(imgCharaTip(ctDart(0)), imgCharaTip(ctDart(1)), imgDart)

        '暗がりフィルタ（黒を半透明で重ねる）
        imgDark = New Bitmap(FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH)
        Using g As Graphics = Graphics.FromImage(imgDark)
            g.Clear(Color.Black)
        End Using
        cmDark = New ColorMatrix()
        ' Matrix33 scales the alpha channel; 0.5 draws the black tile at half opacity, darkening
        ' without hiding the cell.
        cmDark.Matrix33 = 0.5F
        iaDark = New ImageAttributes()
        iaDark.SetColorMatrix(cmDark)

        'フロア全体(80x80)と表示用バッファ
        imgFloorBase = New Bitmap(clsConst.FLOOR_WIDTH * FLOORTIP_WIDTH, clsConst.FLOOR_HEIGHT * FLOORTIP_WIDTH)
        gFloorBase = Graphics.FromImage(imgFloorBase)
        imgFloorBuf = New Bitmap(frmMain.PBFLOOR_WIDTH, frmMain.PBFLOOR_HEIGHT)
        gFloorBuf = Graphics.FromImage(imgFloorBuf)
        ' The picture box owns this bitmap and gFloor draws into it; DisplayFloor, RedrawFloor and
        ' the animations all end up here.
        frmMain.pbFloor.Image = New Bitmap(frmMain.PBFLOOR_WIDTH, frmMain.PBFLOOR_HEIGHT)
        gFloor = Graphics.FromImage(frmMain.pbFloor.Image)

        'マップ（ハーフ表示は iaMap で半透明）
        imgMapBase = New Bitmap(PBMAP_WIDTH, PBMAP_HEIGHT)
        gMapBase = Graphics.FromImage(imgMapBase)
        imgMapBuf = New Bitmap(PBMAP_WIDTH, PBMAP_HEIGHT)
        gMapBuf = Graphics.FromImage(imgMapBuf)
        cmMap = New ColorMatrix()
        ' The HALF map is blended at 60 percent opacity.
        cmMap.Matrix33 = 0.6F
        iaMap = New ImageAttributes()
        iaMap.SetColorMatrix(cmMap)
        penCharaPlayer = New Pen(Color.Yellow)
        penCharaSup = New Pen(Color.LimeGreen)
        penCharaEnemy = New Pen(Color.Red)
    End Sub

    ''' <summary>
    ''' Expects Init to have run, since the three pens and imgMapTip are used without a Nothing
    ''' check.
    ''' </summary>
    Public Sub Finit()
        Dim i As Integer
        If gMapBase IsNot Nothing Then gMapBase.Dispose()
        If imgMapBase IsNot Nothing Then imgMapBase.Dispose()
        If gMapBuf IsNot Nothing Then gMapBuf.Dispose()
        If imgMapBuf IsNot Nothing Then imgMapBuf.Dispose()
        If iaMap IsNot Nothing Then iaMap.Dispose()
        recTip = Nothing
        cmMap = Nothing

        penCharaPlayer.Dispose()
        penCharaSup.Dispose()
        penCharaEnemy.Dispose()
        If gFloor IsNot Nothing Then gFloor.Dispose()

        If frmMain.pbFloor.Image IsNot Nothing Then
            frmMain.pbFloor.Image.Dispose()
        End If
        If imgFloorBase IsNot Nothing Then imgFloorBase.Dispose()
        If gFloorBase IsNot Nothing Then gFloorBase.Dispose()
        If imgFloorBuf IsNot Nothing Then imgFloorBuf.Dispose()
        If gFloorBuf IsNot Nothing Then gFloorBuf.Dispose()
    
        If iaDark IsNot Nothing Then iaDark.Dispose()
        cmDark = Nothing
        For i = 0 To UBound(imgMapTip)
            If imgMapTip(i) IsNot Nothing Then imgMapTip(i).Dispose()
        Next i
        ' Starts at 1 because Make8DirImage never fills slot 0.
        For i = 1 To UBound(imgArrow)
            If imgArrow(i) IsNot Nothing Then imgArrow(i).Dispose()
            If imgFireArrow(i) IsNot Nothing Then imgFireArrow(i).Dispose()
            If imgDart(i) IsNot Nothing Then imgDart(i).Dispose()
        Next i
    End Sub

    ''' <summary>
    ''' Clears the whole floor image to black, so undiscovered cells stay black.
    ''' </summary>
    Public Sub InitFloorBase()
        gFloorBase.Clear(Color.Black)
    End Sub

    ''' <summary>
    ''' Rebuilds imgFloorBase from scratch: clears it, then repaints each cell whose GetFind value
    ''' is above 0, for example after the map tip pattern changes.
    ''' </summary>
    Public Sub RedrawFloorBase()
        Dim y As Integer, x As Integer

        Call InitFloorBase()
        For y = 0 To clsConst.FLOOR_HEIGHT - 1
            For x = 0 To clsConst.FLOOR_WIDTH - 1
                If cGD.cFloor.GetFind(y, x) > 0 Then
                    Call UpdateFloorBase(y, x)
                End If
            Next x
        Next y
    End Sub

    ''' <summary>
    ''' Paints one cell of imgFloorBase in layers: terrain tip, then a moss or tar overlay, then a
    ''' visible plant with a SAFTY_PICK mark on traps not attached to the player. Tips are drawn at
    ''' their own 32-pixel size. Cells outside the floor are ignored and any exception is swallowed.
    ''' </summary>
    Public Sub UpdateFloorBase(ByVal y As Integer, ByVal x As Integer)
        Dim t As Integer, pIndex As Byte
        Try
            If y < 0 Or y >= clsConst.FLOOR_HEIGHT Then
                Exit Sub
            ElseIf x < 0 Or x >= clsConst.FLOOR_WIDTH Then
                Exit Sub
            End If

            t = 0
            Dim dstR As New Rectangle(x * mdlDraw.FLOORTIP_WIDTH, y * mdlDraw.FLOORTIP_WIDTH, _
                      mdlDraw.FLOORTIP_WIDTH, mdlDraw.FLOORTIP_WIDTH)
            Select Case cGD.cFloor.GetMap(y, x)
                Case clsMakeMaze.MAP_TIP.Wall
                    t = sMapTipPatan(mdlDraw.iMapTipPatanNo).iWall
                Case clsMakeMaze.MAP_TIP.Room
                    t = sMapTipPatan(mdlDraw.iMapTipPatanNo).iRoom
                Case clsMakeMaze.MAP_TIP.Way
                    t = sMapTipPatan(mdlDraw.iMapTipPatanNo).iWay
                Case clsMakeMaze.MAP_TIP.Water
                    t = sMapTipPatan(mdlDraw.iMapTipPatanNo).iWater
            End Select
            ' A terrain type not listed above leaves t at 0 and returns before any overlay, so the
            ' cell keeps whatever was painted there before.
            If t > 0 Then
                gFloorBase.DrawImage(imgMapTip(t), dstR, recTip, GraphicsUnit.Pixel)
            Else
                Exit Sub
            End If

            '大地光景の描画
            t = 0
            Select Case cGD.cFloor.GetGeol(y, x)
                Case clsConst.GEOL_TYPE.MOSS
                    t = CT_INDEX.MOSS
                Case clsConst.GEOL_TYPE.TAR
                    t = CT_INDEX.TAR
            End Select
            If t > 0 Then
                gFloorBase.DrawImage(imgCharaTip(t), dstR, recTip, GraphicsUnit.Pixel)
            End If

            'プラントの描画
            t = 0
            ' When GetPlantIndex returns True, pIndex selects the plant to draw.
            If cGD.cFloor.GetPlantIndex(y, x, pIndex) = True Then
                Dim wPlant As clsPlant = cGD.cFloor.GetPlant(pIndex)
                If wPlant.Visible = True Then
                    gFloorBase.DrawImage(imgCharaTip(wPlant.TipNo), dstR, recTip, GraphicsUnit.Pixel)
                    ' Traps whose AttachTarget is not the player get the SAFTY_PICK tip drawn over
                    ' the trap tip.
                    If wPlant.Type = clsConst.PLANT_TYPE.TRAP And _
                            Not wPlant.AttachTarget = clsConst.ATTACH_TYPE.PLAYER Then
                        gFloorBase.DrawImage(imgCharaTip(CT_INDEX.SAFTY_PICK), dstR, recTip, GraphicsUnit.Pixel)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the map to colMapBack, which DisplayFloor later keys out in HALF mode.
    ''' </summary>
    Public Sub InitMapBase()
        gMapBase.Clear(colMapBack)
    End Sub

    ''' <summary>
    ''' Rebuilds imgMapBase from scratch, painting only cells whose GetFind value is above 0.
    ''' </summary>
    Public Sub RedrawMapBase()
        Dim y As Integer, x As Integer

        Call InitMapBase()
        For y = 0 To clsConst.FLOOR_HEIGHT - 1
            For x = 0 To clsConst.FLOOR_WIDTH - 1
                If cGD.cFloor.GetFind(y, x) > 0 Then
                    Call UpdateMapBase(y, x)
                End If
            Next x
        Next y
    End Sub

    ''' <summary>
    ''' Fills one 6-pixel map cell with the terrain colour (room and way share one colour), then
    ''' marks a stair, trap or no-entry plant with a 5 by 5 square in the cell's top-left, leaving a
    ''' one-pixel terrain border on the right and bottom. Out-of-range cells are ignored.
    ''' </summary>
    Public Sub UpdateMapBase(ByVal y As Integer, ByVal x As Integer)
        Dim pType As clsConst.PLANT_TYPE, n As Integer

        Try
            If y < 0 Or y >= clsConst.FLOOR_HEIGHT Then
                Exit Sub
            ElseIf x < 0 Or x >= clsConst.FLOOR_WIDTH Then
                Exit Sub
            End If

            n = 0
            Select Case cGD.cFloor.GetMap(y, x)
                Case clsMakeMaze.MAP_TIP.Room, clsMakeMaze.MAP_TIP.Way
                    gMapBase.FillRectangle(brsMapFloor, x * mdlDraw.MAPTIP_WIDTH, _
                                            y * mdlDraw.MAPTIP_WIDTH, _
                                            mdlDraw.MAPTIP_WIDTH, mdlDraw.MAPTIP_WIDTH)
                Case clsMakeMaze.MAP_TIP.Wall
                    gMapBase.FillRectangle(brsMapWall, x * mdlDraw.MAPTIP_WIDTH, _
                                            y * mdlDraw.MAPTIP_WIDTH, _
                                            mdlDraw.MAPTIP_WIDTH, mdlDraw.MAPTIP_WIDTH)
                Case clsMakeMaze.MAP_TIP.Water
                    gMapBase.FillRectangle(brsMapWater, x * mdlDraw.MAPTIP_WIDTH, _
                                            y * mdlDraw.MAPTIP_WIDTH, _
                                            mdlDraw.MAPTIP_WIDTH, mdlDraw.MAPTIP_WIDTH)
            End Select

            pType = cGD.cFloor.GetPlantType(y, x, False)
            If pType = clsConst.PLANT_TYPE.STAIR Then
                gMapBase.FillRectangle(brsMapStair, x * mdlDraw.MAPTIP_WIDTH, _
                        y * mdlDraw.MAPTIP_WIDTH, 5, 5)
            ElseIf pType = clsConst.PLANT_TYPE.TRAP Then
                gMapBase.FillRectangle(brsMapTrap, x * mdlDraw.MAPTIP_WIDTH, _
                        y * mdlDraw.MAPTIP_WIDTH, 5, 5)
            ElseIf pType = clsConst.PLANT_TYPE.NOT_ENTRY Then
                gMapBase.FillRectangle(brsMapWall, x * mdlDraw.MAPTIP_WIDTH, _
                        y * mdlDraw.MAPTIP_WIDTH, 5, 5)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shakes the floor picture box by moving it 10 pixels down on odd steps and back on even ones,
    ''' 10 steps in all, repainting the form each step; the position saved first is restored at the
    ''' end.
    ''' </summary>
    Public Sub AnimationQuake()
        Dim i As Integer, n As Integer, x As Integer, y As Integer

        y = frmMain.pbFloor.Top
        x = frmMain.pbFloor.Left
        For i = 1 To 10
            If i Mod 2 = 1 Then
                frmMain.pbFloor.Top = y + 10
            Else
                frmMain.pbFloor.Top = y
            End If
            frmMain.Refresh()
        Next i
        frmMain.pbFloor.Top = y
        frmMain.pbFloor.Left = x
    End Sub

    ''' <summary>
    ''' Redraws the view without the attacker, records its pixel position, plays an attack sound and
    ''' then draws the attacker at the locAniAttack offsets on frames 1 and 3, followed by darkness
    ''' and the HALF map. Nothing is drawn when the attacker is outside the last view or not in the
    ''' player's sight.
    ''' </summary>
    Public Sub AnimationAttack(ByVal t_index As Byte, ByVal dir As clsConst.DIRECTION)
        Dim t As Byte, i As Integer, j As Integer
        Dim n As Byte, x As Integer, y As Integer
        Dim myY As Integer, myX As Integer
        Dim py As Integer, px As Integer
        Dim atkY As Integer, atkX As Integer
        Dim dstArea As Rectangle
        Dim aCharaCT As Integer

        Call cPlayer.GetLocation(myY, myX)

        Dim tChara As clsChara = cGD.htChara(t_index)
        Call tChara.GetLocation(py, px)
        ' displayY0 and displayX0 come from the last DisplayFloor call, so this test uses that
        ' call's view.
        If py < displayY0 Or py >= displayY0 + FLOOR_V_HEIGHT Then
            Exit Sub
        ElseIf px < displayX0 Or px >= displayX0 + FLOOR_V_WIDTH Then
            Exit Sub
        End If
        If cPlayer.GetLook(py, px) <= 0 Then Exit Sub
        ' A pending bUpdateScreen request is handled by DisplayScreen first, and the flag is
        ' cleared so it is handled once.
        If bUpdateScreen = True Then
            'フロア拡張による更新
            Call DisplayScreen()
            bUpdateScreen = False
        End If

        ' Copies the scaled base with the rectangles stored by DisplayFloor, so the animation
        ' frames share the last full frame's framing.
        gFloorBuf.Clear(Color.Black)
        gFloorBuf.DrawImage(imgFloorBase, _
                    New Rectangle(bufX0, bufY0, bufW, bufH), _
                    New Rectangle(baseX0, baseY0, baseW, baseH), _
                    GraphicsUnit.Pixel)
        'フロアタイル画像の描画
        For j = 0 To FLOOR_V_HEIGHT
            y = myY - FLOOR_OFFSET_H + j
            If y < 0 Or y >= clsConst.FLOOR_HEIGHT Then
                'フロア拡張のための座標調整
                '何もしない
            Else
                For i = 0 To FLOOR_V_WIDTH
                    x = myX - FLOOR_OFFSET_W + i
                    If x < 0 Or x >= clsConst.FLOOR_WIDTH Then
                        'フロア拡張のための座標調整
                        '何もしない
                    Else
                        dstArea = New Rectangle(i * mdlDraw.FLOORTIP_V_WIDTH, _
                                                j * mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH)

                        ' t receives the index of the character standing on the cell; t > 0 below
                        ' means one is there.
                        cGD.cFloor.GetCharaIndex(y, x, t)

                        If cGD.cFloor.GetFind(y, x) > 0 Then
                            '訪問済
                            '明かりの有無は判定に含まれていない、マップ管理表示と同じなので
                            If cGD.cFloor.GetItemCT(y, x, n) = True Then
                                gFloorBuf.DrawImage(imgCharaTip(ctItem(n)), dstArea)
                            End If
                            ' Fire values above 7 show the FLAME tip and values 1 to 7 the FIRE
                            ' tip.
                            If cGD.cFloor.FireValue(y, x) > 7 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FLAME), dstArea)
                            ElseIf cGD.cFloor.FireValue(y, x) > 0 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FIRE), dstArea)
                            End If

                            If t > 0 Then
                                'キャラの描画
                                '捜索中・暗視中・自キャラと同じフロア内ならば描画
                                If t <> t_index Then
                                    If cGD.SearchMode = True Or cGD.LightMode = True Or cPlayer.GetLook(y, x) > 0 Then
                                        Call DrawChara(gFloorBuf, j, i, t)
                                    End If
                                Else
                                    atkY = j * FLOORTIP_V_WIDTH
                                    atkX = i * FLOORTIP_V_WIDTH
                                End If
                            End If
                        End If
                        'フロアタイル画像の描画
                        dstArea = Nothing
                    End If
                Next i
            End If
        Next j
        ' aCharaCT is the attacker's charatip index, the same lookup DrawChara uses, without the
        ' extra overlay tip.
        aCharaCT = ctNPC(GetCharaCT(t_index))

        ' The player uses the weapon sound when iWepon is above 0 and the support sound otherwise;
        ' support and enemy characters are chosen by index range.
        Select Case tChara.Index
            Case clsConst.CHARA_INDEX.PLAYER
                If cPlayer.sEquipEffect.iWepon > 0 Then
                    Call PlaySE(SE_TYPE.ATK_WEAPON)
                Else
                    Call PlaySE(SE_TYPE.ATK_SUP)
                End If
            Case clsConst.CHARA_INDEX.SUP_START To clsConst.CHARA_INDEX.SUP_END
                Call PlaySE(SE_TYPE.ATK_SUP)
            Case clsConst.CHARA_INDEX.ENEMY_START To clsConst.CHARA_INDEX.ENEMY_END
                Call PlaySE(SE_TYPE.ATK_ENEMY)
        End Select

        ' Frames 0 and 2 draw nothing, and each drawn frame starts by copying the buffer, so frame
        ' 1 shows the 16-pixel lunge and frame 3 the return to the cell.
        For i = 0 To 3
            If i = 0 Or i = 2 Then
                '通常のフロア描画サイクル
            Else
                gFloor.DrawImage(imgFloorBuf, 0, 0)
                gFloor.DrawImage(imgCharaTip(aCharaCT), _
                    New Rectangle(atkX + locAniAttack(dir, i).iX, atkY + locAniAttack(dir, i).iY, _
                        FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH))

                ' Darkness is drawn after the attacker, so an attacker in a dim cell is dimmed
                ' too; iDarkFilter is the one left by the last DisplayFloor.
                For y = 0 To FLOOR_V_HEIGHT - 1
                    For x = 0 To FLOOR_V_WIDTH - 1
                        If iDarkFilter(y, x) > 0 Then
                            'キャラとマップの薄暗い部分の描画
                            'ー＞キャラの描画に使った方が良い？
                            gFloor.DrawImage(imgDark, _
                                New Rectangle(x * FLOORTIP_V_WIDTH, y * FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH), _
                                0, 0, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, GraphicsUnit.Pixel, iaDark)
                        End If
                    Next x
                Next y

                ' Only HALF mode is repeated here; imgMapBuf still holds the map made transparent
                ' by the last DisplayFloor.
                If eMapMode = MAP_MODE.HALF Then
                    'ハーフマップの描画
                    gFloor.DrawImage(imgMapBuf, _
                         New Rectangle(PBMAP_LEFT, PBMAP_TOP, imgMapBuf.Width, imgMapBuf.Height), _
                         0, 0, imgMapBuf.Width, imgMapBuf.Height, GraphicsUnit.Pixel, iaMap)
                End If

                frmMain.pScreen.Refresh()
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Shows four frames on the target's cell: even frames draw the effect tip and odd frames the
    ''' character, so the two alternate. A negative effect leaves even frames showing the cell
    ''' without the target. The sound is the given one unless it is SE_TYPE.NONE, in which case it
    ''' is chosen from the effect and the target's race.
    ''' </summary>
    Public Sub AnimationDamage(ByVal t_index As Byte, ByVal effect As Integer, ByVal sound As SE_TYPE)
        Dim t As Byte, i As Integer, j As Integer
        Dim dmgY As Integer, dmgX As Integer
        Dim lY As Integer, lX As Integer, x As Integer, y As Integer, itemCT As Byte
        Dim dstArea As Rectangle
        Dim aCharaCT As Integer

        Call cPlayer.GetLocation(lY, lX)

        Dim tChara As clsChara = cGD.htChara(t_index)
        Call tChara.GetLocation(y, x)
        If y < displayY0 Or y >= displayY0 + FLOOR_V_HEIGHT Then
            Exit Sub
        ElseIf x < displayX0 Or x >= displayX0 + FLOOR_V_WIDTH Then
            Exit Sub
        End If
        If cPlayer.GetLook(y, x) <= 0 Then Exit Sub
        If bUpdateScreen = True Then
            'フロア拡張による更新
            Call DisplayScreen()
            bUpdateScreen = False
        End If

        gFloorBuf.Clear(Color.Black)
        gFloorBuf.DrawImage(imgFloorBase, _
                    New Rectangle(bufX0, bufY0, bufW, bufH), _
                    New Rectangle(baseX0, baseY0, baseW, baseH), _
                    GraphicsUnit.Pixel)
        'フロアタイル画像の描画
        For j = 0 To FLOOR_V_HEIGHT
            y = lY - FLOOR_OFFSET_H + j
            If y < 0 Or y >= clsConst.FLOOR_HEIGHT Then
                'フロア拡張のための座標調整
                '何もしない
            Else
                For i = 0 To FLOOR_V_WIDTH
                    x = lX - FLOOR_OFFSET_W + i
                    If x < 0 Or x >= clsConst.FLOOR_WIDTH Then
                        'フロア拡張のための座標調整
                        '何もしない
                    Else
                        dstArea = New Rectangle(i * mdlDraw.FLOORTIP_V_WIDTH, _
                                                j * mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH)

                        cGD.cFloor.GetCharaIndex(y, x, t)

                        If cGD.cFloor.GetFind(y, x) > 0 Then
                            '訪問済
                            '明かりの有無は判定に含まれていない、マップ管理表示と同じなので
                            If cGD.cFloor.GetItemCT(y, x, itemCT) = True Then
                                gFloorBuf.DrawImage(imgCharaTip(ctItem(itemCT)), dstArea)
                            End If
                            If cGD.cFloor.FireValue(y, x) > 7 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FLAME), dstArea)
                            ElseIf cGD.cFloor.FireValue(y, x) > 0 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FIRE), dstArea)
                            End If

                            'キャラ画像の描画
                            If cGD.SearchMode = True Or cGD.LightMode = True Or cPlayer.GetLook(y, x) > 0 Then
                                If t > 0 Then
                                    'キャラの描画
                                    '捜索中・暗視中・自キャラと同じフロア内ならば描画
                                    If t <> t_index Then
                                        Call DrawChara(gFloorBuf, j, i, t)
                                    Else
                                        dmgY = j * FLOORTIP_V_WIDTH
                                        dmgX = i * FLOORTIP_V_WIDTH
                                    End If
                                End If
                            End If
                        End If
                        'フロアタイル画像の描画
                        dstArea = Nothing
                    End If
                Next i
            End If
        Next j
        aCharaCT = ctNPC(GetCharaCT(t_index))
        ' dR is the target's cell in buffer pixels; both the effect and the character are drawn
        ' into it.
        Dim dR As New Rectangle(dmgX, dmgY, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH)
        If sound = SE_TYPE.NONE Then
            Select Case effect
                Case CT_INDEX.EFF_DMG_R
                    Call PlaySE(SE_TYPE.FIRE)
                Case CT_INDEX.EFF_DMG_Y
                    Call PlaySE(SE_TYPE.THUNDER)
                ' The smoke effect plays no sound.
                Case CT_INDEX.EFF_SMOKE
                Case Else
                    If tChara.RaceType = clsConst.RACE_TYPE.MACHINE Then
                        Call PlaySE(SE_TYPE.METAL)
                    Else
                        Call PlaySE(SE_TYPE.DAMAGE)
                    End If
            End Select
        Else
            Call PlaySE(sound)
        End If

        ' Each frame starts from the buffer, so the previous frame's effect or character does not
        ' remain.
        For i = 0 To 3
            gFloor.DrawImage(imgFloorBuf, 0, 0)
            If i Mod 2 = 0 Then
                If effect >= 0 Then gFloor.DrawImage(imgCharaTip(effect), dR)
            Else
                gFloor.DrawImage(imgCharaTip(aCharaCT), dR)
            End If

            For y = 0 To FLOOR_V_HEIGHT - 1
                For x = 0 To FLOOR_V_WIDTH - 1
                    If iDarkFilter(y, x) > 0 Then
                        'キャラとマップの薄暗い部分の描画
                        'ー＞キャラの描画に使った方が良い？
                        gFloor.DrawImage(imgDark, _
                        New Rectangle(x * FLOORTIP_V_WIDTH, y * FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH), _
                        0, 0, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, GraphicsUnit.Pixel, iaDark)
                    End If
                Next x
            Next y

            If eMapMode = MAP_MODE.HALF Then
                'ハーフマップの描画
                gFloor.DrawImage(imgMapBuf, _
                     New Rectangle(PBMAP_LEFT, PBMAP_TOP, imgMapBuf.Width, imgMapBuf.Height), _
                     0, 0, imgMapBuf.Width, imgMapBuf.Height, GraphicsUnit.Pixel, iaMap)
            End If

            frmMain.pScreen.Refresh()
        Next i
    End Sub

    ''' <summary>
    ''' Paints a 2 by 2 splash directly into imgFloorBase at a point offset within the character's
    ''' 32-pixel cell by cCommon.ShakeDice(31), so it stays until RedrawFloorBase clears the base.
    ''' Nothing is drawn when SplashFlg is off or for machine and ghost races; slime and aquatic get
    ''' dark blue, insect and lizard dark green, all others dark red. It shows after the next
    ''' DisplayFloor copies the base.
    ''' </summary>
    Public Sub DrawBlood(ByVal chara As clsChara)
        Dim br As Brush
        Dim X As Integer, Y As Integer

        If My.Settings.SplashFlg = False Then Exit Sub
        Select Case chara.RaceType
            Case clsConst.RACE_TYPE.MACHINE, clsConst.RACE_TYPE.GHOST
                Exit Sub
            Case clsConst.RACE_TYPE.SLIME, clsConst.RACE_TYPE.AQUATIC
                br = Brushes.DarkBlue
            Case clsConst.RACE_TYPE.INSECT, clsConst.RACE_TYPE.LIZARD
                br = Brushes.DarkGreen
            Case Else
                br = Brushes.DarkRed
        End Select

        Call chara.GetLocation(Y, X)
        gFloorBase.FillRectangle(br, _
            (X * FLOORTIP_WIDTH + cCommon.ShakeDice(31)), (Y * FLOORTIP_WIDTH + cCommon.ShakeDice(31)), _
            2, 2)
    End Sub

    ' データ番号、開始点、方向、レンジ
    Public Sub AnimationThrow(ByVal ct As Integer, ByVal y As Integer, ByVal x As Integer, _
                                    ByVal dir As clsConst.DIRECTION, ByVal len As Integer)
        Dim i As Integer, j As Integer, n As Integer, itemCT As Byte
        Dim myY As Integer, myX As Integer, ay As Integer, ax As Integer, ch_index As Byte
        Dim dstArea As Rectangle
        Dim aImg As Bitmap

        Call cPlayer.GetLocation(myY, myX)

        ' A pending bUpdateScreen request is handled before the buffer is rebuilt, as in the other
        ' animations.
        If bUpdateScreen = True Then
            'フロア拡張による更新
            Call DisplayScreen()
            bUpdateScreen = False
        End If

        gFloorBuf.Clear(Color.Black)
        gFloorBuf.DrawImage(imgFloorBase, _
                    New Rectangle(bufX0, bufY0, bufW, bufH), _
                    New Rectangle(baseX0, baseY0, baseW, baseH), _
                    GraphicsUnit.Pixel)
        'フロアタイル画像の描画
        For j = 0 To FLOOR_V_HEIGHT
            ay = myY - FLOOR_OFFSET_H + j
            If ay < 0 Or ay >= clsConst.FLOOR_HEIGHT Then
                'フロア拡張のための座標調整
                '何もしない
            Else
                For i = 0 To FLOOR_V_WIDTH
                    ax = myX - FLOOR_OFFSET_W + i
                    If ax < 0 Or ax >= clsConst.FLOOR_WIDTH Then
                        'フロア拡張のための座標調整
                        '何もしない
                    Else
                        dstArea = New Rectangle(i * mdlDraw.FLOORTIP_V_WIDTH, _
                                                j * mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH, _
                                                mdlDraw.FLOORTIP_V_WIDTH)
                        cGD.cFloor.GetCharaIndex(ay, ax, ch_index)

                        If cGD.cFloor.GetFind(ay, ax) > 0 Then
                            '訪問済
                            '明かりの有無は判定に含まれていない、マップ管理表示と同じなので
                            If cGD.cFloor.GetItemCT(ay, ax, itemCT) = True Then
                                gFloorBuf.DrawImage(imgCharaTip(ctItem(itemCT)), dstArea)
                            End If
                            If cGD.cFloor.FireValue(ay, ax) > 7 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FLAME), dstArea)
                            ElseIf cGD.cFloor.FireValue(ay, ax) > 0 Then
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FIRE), dstArea)
                            End If

                            If cGD.SearchMode = True Or cGD.LightMode = True Or cPlayer.GetLook(ay, ax) > 0 Then
                                'キャラの描画
                                '捜索中・暗視中・自キャラと同じフロア内ならば描画
                                If ch_index > 0 Then
                                    Call DrawChara(gFloorBuf, j, i, ch_index)
                                End If
                            End If
                        End If
                        'フロアタイル画像の描画
                        dstArea = Nothing
                    End If
                Next i
            End If
        Next j

        ' Darts, arrows and fire arrows use the image rotated for dir; any other item uses its
        ' plain tip.
        aImg = imgCharaTip(ctItem(ct))
        If ctItem(ct) = CT_INDEX.DART Then
            aImg = imgDart(dir)
        ElseIf ctItem(ct) = CT_INDEX.ARROW Then
            aImg = imgArrow(dir)
        ElseIf ctItem(ct) = CT_INDEX.FIRE_ARROW Then
            aImg = imgFireArrow(dir)
        End If

        ' For example, throwing from y = myY + 2 starts at row 7.
        ay = y - (myY - FLOOR_OFFSET_H)
        ' Converts to view cells the same way; a start at x = myX - 1 gives column 4.
        ax = x - (myX - FLOOR_OFFSET_W)
        ' The first frame shows the start cell itself; steps that fall outside the view draw
        ' nothing but still move the position, so an item can leave and re-enter the view.
        For i = 1 To len
            If ay < 0 Or ay >= FLOOR_V_HEIGHT Then
            ElseIf ax < 0 Or ax >= FLOOR_V_WIDTH Then
            Else
                gFloor.DrawImage(imgFloorBuf, 0, 0)
                gFloor.DrawImage(aImg, _
                New Rectangle(ax * FLOORTIP_V_WIDTH, ay * FLOORTIP_V_WIDTH, _
                                FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH))

                ' n and j are reused here as row and column counters for the darkness overlay.
                For n = 0 To FLOOR_V_HEIGHT - 1
                    For j = 0 To FLOOR_V_WIDTH - 1
                        If iDarkFilter(n, j) > 0 Then
                            'キャラとマップの薄暗い部分の描画
                            'ー＞キャラの描画に使った方が良い？
                            gFloor.DrawImage(imgDark, _
                            New Rectangle(j * FLOORTIP_V_WIDTH, n * FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH), _
                            0, 0, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, GraphicsUnit.Pixel, iaDark)
                        End If
                    Next j
                Next n
                frmMain.pScreen.Refresh()
            End If

            ' sDirection supplies the per-step row and column change for dir.
            ay += sDirection(dir).iY
            ax += sDirection(dir).iX
        Next i

    End Sub

    ''' <summary>
    ''' Builds a full frame: works out the view rectangles, copies the scaled base, computes
    ''' iDarkFilter, draws items, fire, characters, darkness and thermography marks, builds the map
    ''' from imgMapBase, overlays it according to eMapMode and shows the result. Any exception is
    ''' logged through RegisterMsg.
    ''' </summary>
    Public Sub DisplayFloor()
        Dim i As Integer, j As Integer, x As Integer, y As Integer, itemCT As Byte, i_index As Byte
        Dim n As Integer
        Dim myY As Integer, myX As Integer, ay As Integer, k As Integer, ch_index2 As Byte
        Dim cX As Integer, cY As Integer, ax2 As Integer, ch_x As Integer, ch_y As Integer
        Dim dstArea As Rectangle
        Dim cChara As clsChara
        Try

            Call cPlayer.GetLocation(myY, myX)

            'フロアイメージのクリア処理
            displayY0 = myY - FLOOR_OFFSET_H
            If displayY0 < 0 Then displayY0 = 0
            displayX0 = myX - FLOOR_OFFSET_W
            If displayX0 < 0 Then displayX0 = 0
            baseY0 = displayY0 * FLOORTIP_WIDTH
            baseX0 = displayX0 * FLOORTIP_WIDTH
            baseH = (FLOOR_V_HEIGHT - FLOOR_OFFSET_H - displayY0 + myY) * FLOORTIP_WIDTH
            baseW = (FLOOR_V_WIDTH - FLOOR_OFFSET_W - displayX0 + myX) * FLOORTIP_WIDTH
            bufY0 = (FLOOR_OFFSET_H - myY) * FLOORTIP_V_WIDTH
            If bufY0 < 0 Then bufY0 = 0
            bufX0 = (FLOOR_OFFSET_W - myX) * FLOORTIP_V_WIDTH
            If bufX0 < 0 Then bufX0 = 0
            bufH = (FLOOR_V_HEIGHT - FLOOR_OFFSET_H - displayY0 + myY) * FLOORTIP_V_WIDTH
            bufW = (FLOOR_V_WIDTH - FLOOR_OFFSET_W - displayX0 + myX) * FLOORTIP_V_WIDTH
            gFloorBuf.Clear(Color.Black)
            gFloorBuf.DrawImage(imgFloorBase, _
                        New Rectangle(bufX0, bufY0, bufW, bufH), _
                        New Rectangle(baseX0, baseY0, baseW, baseH), _
                        GraphicsUnit.Pixel)

            ' Light mode without blindness lights every view cell; otherwise every cell starts
            ' dark and is opened by the player's scope, closed where the player cannot look, and
            ' reopened around fire and light carriers.
            If cGD.LightMode = True And cPlayer.DoStatus <> clsConst.DO_STATUS_TYPE.BLIND Then
                '照明中は全て明るいものとして判定する
                For i = 0 To FLOOR_V_HEIGHT - 1
                    For j = 0 To FLOOR_V_WIDTH - 1
                        iDarkFilter(i, j) = 0
                    Next j
                Next i
            Else
                For i = 0 To FLOOR_V_HEIGHT - 1
                    For j = 0 To FLOOR_V_WIDTH - 1
                        iDarkFilter(i, j) = 1
                    Next j
                Next i
                'マップ視界処理
                'プレイヤが細道いる時と部屋にいる時で場合分若かれ
                If cGD.cFloor.GetMap(myY, myX) = clsMakeMaze.MAP_TIP.Room Then
                    For i = 0 To UBound(P_SCOPE_ROOM_Y)
                        iDarkFilter(P_SCOPE_ROOM_Y(i), P_SCOPE_ROOM_X(i)) = 0
                    Next i
                Else
                    For i = 0 To UBound(P_SCOPE_WAY_Y)
                        iDarkFilter(P_SCOPE_WAY_Y(i), P_SCOPE_WAY_X(i)) = 0
                    Next i
                End If
                'キャラクタ視界処理
                '他キャラを追加
                For i = 0 To FLOOR_V_HEIGHT - 1
                    y = myY - FLOOR_OFFSET_H + i
                    For j = 0 To FLOOR_V_WIDTH - 1
                        x = myX - FLOOR_OFFSET_W + j
                        If cPlayer.GetLook(y, x) <= 0 Then
                            iDarkFilter(i, j) = 1
                        End If
                    Next j
                Next i
                ' Scans two cells beyond every edge of the view because FIRE_SCOPE reaches two
                ' cells; fire at view column -2 lights rows i - 1 to i + 1 of column 0 through the
                ' offsets with x = 2. The bounds test keeps lit cells inside iDarkFilter.
                For i = -2 To 10 + 2
                    y = myY - FLOOR_OFFSET_H + i
                    For j = -2 To 10 + 2
                        x = myX - FLOOR_OFFSET_W + j
                        If cGD.cFloor.FireValue(y, x) > 0 Then
                            'プレイヤー(7x7)の隣(画面上)に火の海がある場合
                            For k = 0 To UBound(FIRE_SCOPE_Y)
                                ch_y = i + FIRE_SCOPE_Y(k)
                                ch_x = j + FIRE_SCOPE_X(k)
                                If ch_y >= 0 And ch_y < FLOOR_V_HEIGHT And ch_x >= 0 And ch_x < FLOOR_V_WIDTH Then
                                    iDarkFilter(ch_y, ch_x) = 0
                                End If
                            Next k
                        End If
                        ' A character whose Light is True lights the same 21 cells as a fire.
                        If cGD.cFloor.GetCharaIndex(y, x, ch_index2) = False Then
                            'キャラがいない
                        Else
                            cChara = cGD.htChara(ch_index2)
                            If cChara.Light = True Then
                                For k = 0 To UBound(FIRE_SCOPE_Y)
                                    ch_y = i + FIRE_SCOPE_Y(k)
                                    ch_x = j + FIRE_SCOPE_X(k)
                                    If ch_y >= 0 And ch_y < FLOOR_V_HEIGHT And ch_x >= 0 And ch_x < FLOOR_V_WIDTH Then
                                        iDarkFilter(ch_y, ch_x) = 0
                                    End If
                                Next k
                            End If
                        End If
                    Next j
                Next i
            End If
            'フロア拡張による更新
            For j = 0 To FLOOR_V_HEIGHT - 1
                y = (myY - FLOOR_OFFSET_H + j)
                If y < 0 Or y >= clsConst.FLOOR_HEIGHT Then
                    'フロア拡張のための座標調整
                    '何もしない
                Else
                    For i = 0 To FLOOR_V_WIDTH - 1
                        x = (myX - FLOOR_OFFSET_W + i)
                        If x < 0 Or x >= clsConst.FLOOR_WIDTH Then
                            'フロア拡張のための座標調整
                            '何もしない
                        Else
                            dstArea = New Rectangle(i * mdlDraw.FLOORTIP_V_WIDTH, _
                                                    j * mdlDraw.FLOORTIP_V_WIDTH, _
                                                    mdlDraw.FLOORTIP_V_WIDTH, _
                                                    mdlDraw.FLOORTIP_V_WIDTH)

                            cGD.cFloor.GetCharaIndex(y, x, ch_index2)
                            If cGD.cFloor.GetFind(y, x) > 0 Then
                                '訪問済
                                '明かりの有無は判定に含まれていない、マップ管理表示と同じなので
                                If cGD.cFloor.GetItemCT(y, x, itemCT) = True Then
                                    gFloorBuf.DrawImage(imgCharaTip(ctItem(itemCT)), dstArea)
                                End If
                                If cGD.cFloor.FireValue(y, x) > 7 Then
                                    gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FLAME), dstArea)
                                ElseIf cGD.cFloor.FireValue(y, x) > 0 Then
                                    gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.FIRE), dstArea)
                                End If

                                'キャラ画像の描画
                                If ch_index2 > 0 Then
                                    ' The player is drawn even where GetLook is 0; other
                                    ' characters need search mode, light mode or a cell in sight.
                                    If cGD.SearchMode = True Or cGD.LightMode = True _
                                        Or cPlayer.GetLook(y, x) > 0 Or ch_index2 = player_index Then
                                        'キャラの描画
                                        '捜索中・暗視中・自キャラと同じフロア内ならば描画
                                        Call DrawChara(gFloorBuf, j, i, ch_index2)
                                    End If
                                End If

                                ' The dark tile is drawn after the character in the same cell, so
                                ' characters in dim cells are dimmed too; undiscovered cells get
                                ' no tile since they are already black.
                                If iDarkFilter(j, i) > 0 Then
                                    'キャラとマップの薄暗い部分の描画
                                    'ー＞キャラの描画に使った方が良い？
                                    gFloorBuf.DrawImage(imgDark, _
                                    dstArea, 0, 0, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, GraphicsUnit.Pixel, iaDark)
                                End If
                            End If

                            ' With the thermography effect equipped, characters with an index
                            ' above player_index on cells with a GetLook value of 0 get the THERMO
                            ' mark, drawn even on undiscovered cells.
                            If cPlayer.sEquipEffect.iHtEff = clsConst.ITEM_MODEL.HT_THERMOGRAPHY And _
                                        cPlayer.GetLook(y, x) = 0 And ch_index2 > player_index Then
                                'ＮＰＣが怒っていてプレイヤの視界内にいない場合
                                gFloorBuf.DrawImage(imgCharaTip(CT_INDEX.THERMO), dstArea)
                            End If
                            'フロアタイル画像の描画
                            dstArea = Nothing
                        End If
                    Next i
                End If
            Next j
            ' The map buffer is rebuilt each frame from a clone of imgMapBase, so item and
            ' character marks never reach the base; its Graphics is disposed at the end of the
            ' frame while the bitmap stays for the animations.
            If imgMapBuf IsNot Nothing Then imgMapBuf.Dispose()
            imgMapBuf = imgMapBase.Clone
            gMapBuf = Graphics.FromImage(imgMapBuf)
            For j = 0 To clsConst.FLOOR_HEIGHT - 1
                For i = 0 To clsConst.FLOOR_WIDTH - 1
                    ' In search mode every cell is treated as discovered for items and characters.
                    If cGD.SearchMode = True OrElse cGD.cFloor.GetFind(j, i) > 0 Then
                        'すでに訪問済もしくは捜索中ならば
                        'マップの描画

                        '設置物の描画
                        If cGD.cFloor.GetItemIndex(j, i, i_index) = True Then
                            ' Items are a blue square starting 2 pixels into the cell with a width
                            ' of MAPTIP_WIDTH - 2, 4 pixels for a 6-pixel cell, covering its
                            ' lower-right part.
                            gMapBuf.FillRectangle(Brushes.Blue, _
                                i * mdlDraw.MAPTIP_WIDTH + 2, j * mdlDraw.MAPTIP_WIDTH + 2, _
                                mdlDraw.MAPTIP_WIDTH - 2, mdlDraw.MAPTIP_WIDTH - 2)
                        End If

                        ' Characters are marked only in cells the player can see, unless search
                        ' mode is on.
                        If cGD.SearchMode = False And cPlayer.GetLook(j, i) <= 0 Then
                            'マップの描画はここまで
                        ElseIf cGD.cFloor.GetCharaIndex(j, i, ch_index2) = True Then
                            'キャラクタの描画は視界内のみ
                            '味方キャラクタ
                            Select Case ch_index2
                                ' Outlines use a width of MAPTIP_WIDTH - 1 because DrawRectangle
                                ' covers one pixel more than its width, so a 5-pixel width spans
                                ' the 6-pixel cell exactly.
                                Case clsConst.CHARA_INDEX.PLAYER
                                    'プレイヤ
                                    gMapBuf.DrawRectangle(penCharaPlayer, _
                                        i * mdlDraw.MAPTIP_WIDTH, _
                                        j * mdlDraw.MAPTIP_WIDTH, _
                                        mdlDraw.MAPTIP_WIDTH - 1, mdlDraw.MAPTIP_WIDTH - 1)
                                Case clsConst.CHARA_INDEX.SUP_START To clsConst.CHARA_INDEX.SUP_END
                                    'サポート効用中の味方
                                    gMapBuf.DrawRectangle(penCharaSup, _
                                        i * mdlDraw.MAPTIP_WIDTH, _
                                        j * mdlDraw.MAPTIP_WIDTH, _
                                        mdlDraw.MAPTIP_WIDTH - 1, mdlDraw.MAPTIP_WIDTH - 1)
                                Case clsConst.CHARA_INDEX.ENEMY_START To clsConst.CHARA_INDEX.ENEMY_END
                                    '敵キャラクタ
                                    gMapBuf.DrawRectangle(penCharaEnemy, _
                                        i * mdlDraw.MAPTIP_WIDTH, _
                                        j * mdlDraw.MAPTIP_WIDTH, _
                                        mdlDraw.MAPTIP_WIDTH - 1, mdlDraw.MAPTIP_WIDTH - 1)
                            End Select
                        End If
                    End If
                Next i
            Next j
            ' HALF keys out colMapBack, which also clears any other pure black pixel, and blends
            ' at 60 percent; OPAQUE draws the map with its black background over the view; NONE
            ' draws nothing.
            Select Case eMapMode
                Case Is = MAP_MODE.HALF
                    imgMapBuf.MakeTransparent(colMapBack)
                    'ハーフマップの描画
                    gFloorBuf.DrawImage(imgMapBuf, _
                         New Rectangle(PBMAP_LEFT, PBMAP_TOP, imgMapBuf.Width, imgMapBuf.Height), _
                         0, 0, imgMapBuf.Width, imgMapBuf.Height, GraphicsUnit.Pixel, iaMap)
                Case Is = MAP_MODE.OPAQUE
                    'フルマップの描画
                    gFloorBuf.DrawImage(imgMapBuf, _
                        New Rectangle(PBMAP_LEFT, PBMAP_TOP, imgMapBuf.Width, imgMapBuf.Height), _
                        0, 0, imgMapBuf.Width, imgMapBuf.Height, GraphicsUnit.Pixel)
            End Select
            ' The finished buffer is copied to the picture box image in one call, then pScreen is
            ' repainted.
            gFloor.DrawImage(imgFloorBuf, 0, 0)
            frmMain.pScreen.Refresh()
            gMapBuf.Dispose()
        Catch ex As Exception
            RegisterMsg("DisplayFloor:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws character c_index into view cell (fy, fx) of g: the ctNPC tip picked by GetCharaCT,
    ''' then the extra tip it reports in sub_c_ct when that is above 0.
    ''' </summary>
    Private Sub DrawChara(ByRef g As Graphics, ByVal fy As Integer, ByVal fx As Integer, ByVal c_index As Byte)
        Dim charaCT As Integer, sub_c_ct As Integer
        charaCT = ctNPC(GetCharaCT(c_index, sub_c_ct))
        '　プレイヤの描画
        g.DrawImage(imgCharaTip(charaCT), _
            New Rectangle(fx * FLOORTIP_V_WIDTH, fy * FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH))
        If sub_c_ct > 0 Then
            g.DrawImage(imgCharaTip(sub_c_ct), _
                    New Rectangle(fx * FLOORTIP_V_WIDTH, fy * FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH, FLOORTIP_V_WIDTH))
        End If
    End Sub

    ''' <summary>
    ''' Copies the last composed buffer back to the screen without recomputing anything, which
    ''' restores the view after an animation drew over it.
    ''' </summary>
    Public Sub RedrawFloor()
        gFloor.DrawImage(imgFloorBuf, 0, 0)
    End Sub

    ''' <summary>
    ''' Scans the equipped items for right hand, left hand, arrow and bow; when several items share
    ''' a part the last one in arItem wins, and the arrow part counts only items of type ARROW. The
    ''' player and pet slots in imgCharaTip are then recomposed in place.
    ''' </summary>
    Public Sub UpdatePlayerFigure(ByVal sex As Byte, ByVal hair As Byte, ByVal costume As Byte, _
                            ByVal arItem As ArrayList, ByVal pet As Byte)
        Dim t As Integer, wep As Integer, shld As Integer, arw As Integer, bow As Integer
        Dim col As Color
        Dim vItem As clsItem

        wep = 0
        shld = 0
        arw = 0
        bow = 0
        For Each vItem In arItem
            Select Case vItem.EquipPart
                Case clsConst.EQUIP_PART.RIGHT_HAND
                    wep = ctWepForm(vItem.FormType)
                Case clsConst.EQUIP_PART.LEFT_HAND
                    shld = ctWepForm(vItem.FormType)
                Case clsConst.EQUIP_PART.ARROW
                    If vItem.Type = clsConst.ITEM_TYPE.ARROW Then
                        arw = ctWepForm(vItem.FormType)
                    End If
                Case clsConst.EQUIP_PART.BOW
                    bow = ctWepForm(vItem.FormType)
            End Select
        Next

        '装備してるアイテムによる画像切り換え処理
        DrawSettingPlayer(imgCharaTip(CT_INDEX.PLAYER), sex, hair, costume, wep, shld, arw, bow)
        ' The top-left pixel holds the Lime background unless an overlay covers it, and its colour
        ' is made transparent across the tip.
        col = imgCharaTip(CT_INDEX.PLAYER).GetPixel(0, 0)
        imgCharaTip(CT_INDEX.PLAYER).MakeTransparent(col)

        'ペットによる画像切り換え処理
        DrawSettingPet(imgCharaTip(CT_INDEX.PET), pet)
        col = imgCharaTip(CT_INDEX.PET).GetPixel(0, 0)
        imgCharaTip(CT_INDEX.PET).MakeTransparent(col)

    End Sub

    ''' <summary>
    ''' Composes the player tip from back to front: bow, quiver, body, hair, costume, weapon,
    ''' shield, so later layers cover earlier ones. Overlay values that are not above 0 are skipped.
    ''' Sex 0 picks the male hair and costume tables and any other value the female ones; hair and
    ''' costume must be 0 to 7. Any exception is swallowed.
    ''' </summary>
    Public Sub DrawSettingPlayer(ByRef img As Bitmap, _
                            ByVal sex As Integer, _
                            ByVal hair As Integer, _
                            ByVal costume As Integer, _
                            ByVal wep As Integer, ByVal shld As Integer, ByVal arrow As Integer, ByVal bow As Integer)
        Dim fg As Graphics
        Dim dstArea As Rectangle
        Try
            If img Is Nothing Then Exit Sub


            fg = Graphics.FromImage(img)
            dstArea = New Rectangle(0, 0, img.Width, img.Height)

            '背景色透過
            fg.Clear(Color.Lime)

            '弓
            If bow > 0 Then fg.DrawImage(imgCharaTip(bow), dstArea, recTip, GraphicsUnit.Pixel)
            '矢筒
            If arrow > 0 Then fg.DrawImage(imgCharaTip(arrow), dstArea, recTip, GraphicsUnit.Pixel)
            '体
            fg.DrawImage(imgCharaTip(ctBody(sex)), dstArea, recTip, GraphicsUnit.Pixel)
            If sex = 0 Then
                '髪
                fg.DrawImage(imgCharaTip(ctMHair(hair)), dstArea, recTip, GraphicsUnit.Pixel)
                '服
                fg.DrawImage(imgCharaTip(ctMCostume(costume)), dstArea, recTip, GraphicsUnit.Pixel)
            Else
                '髪
                fg.DrawImage(imgCharaTip(ctFHair(hair)), dstArea, recTip, GraphicsUnit.Pixel)
                '服
                fg.DrawImage(imgCharaTip(ctFCostume(costume)), dstArea, recTip, GraphicsUnit.Pixel)
            End If
            '武器
            If wep > 0 Then fg.DrawImage(imgCharaTip(wep), dstArea, recTip, GraphicsUnit.Pixel)
            '盾
            If shld > 0 Then fg.DrawImage(imgCharaTip(shld), dstArea, recTip, GraphicsUnit.Pixel)

            dstArea = Nothing

            fg.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Redraws img as the pet tip ctPet(index) on a Lime background; index must be 0 to 7, and any
    ''' exception is swallowed.
    ''' </summary>
    Public Sub DrawSettingPet(ByRef img As Bitmap, ByVal index As Byte)
        Dim fg As Graphics
        Dim dstArea As Rectangle
        Try
            If img Is Nothing Then Exit Sub

            fg = Graphics.FromImage(img)
            dstArea = New Rectangle(0, 0, img.Width, img.Height)

            '背景色透過
            fg.Clear(Color.Lime)

            'ペット
            fg.DrawImage(imgCharaTip(ctPet(index)), dstArea, recTip, GraphicsUnit.Pixel)

            dstArea = Nothing

            fg.Dispose()
        Catch ex As Exception

        End Try
    End Sub

End Module
