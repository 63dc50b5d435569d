''' <summary>
''' Drives the game's two on-screen menus on frmMain: a short command list on pRMenu with rows lMi01
''' to lMi08, and a paged item list on pIMenu with ten rows, lMiI01 to lMiI10, per page. Callers
''' fill the item list with one of the Set...ItemMenuItem filters, and fill the use submenu with
''' SetUseMenuItem. They then call DisplayMenu, which records the active menu in eMenuNo, puts the
''' game into MENU status and shows the matching panel. The key handlers branch on eMenuNo. Up, down
''' and paging move the highlight through the Index, ItemIndex and ItemPage property setters, which
''' repaint the labels as a side effect. HandleOK writes the chosen command and item positions into
''' the caller's ActionOrder. All state lives in module-level fields, so both panels share one
''' active menu number.
''' </summary>
Module mdlMenu
    '************************************************************************************************************************************
    'モジュールレベル列挙型
    '************************************************************************************************************************************
    'メニューナンバー
    Public Enum MENU_NO As Integer
        ''' <summary>
        ''' NONE is 0 and each later name takes the next integer. DisplayMenu has no display case
        ''' for NONE or PICKUP, so those fall to its Case Else, which only hides the command panel.
        ''' </summary>
        NONE = 0
        TITLE
        MAIN
        QUIT
        STAIR
        PICKUP
        USE_TYPE
        ITEM_ALL
        ITEM_TO
        ITEM_DROP
        ITEM_THROW
        ITEM_NAME
        ITEM_EAT
        ITEM_JET
        ITEM_WEAR
    End Enum

    '************************************************************************************************************************************
    'モジュールレベルプロパティ
    '************************************************************************************************************************************
    'メニューナンバー
    Private eMenuNo As MENU_NO = MENU_NO.NONE
    ''' <summary>
    ''' Menu that the key handlers currently act on. DisplayMenu sets it, and HandleCancel moves it
    ''' back to ITEM_ALL when the use submenu is cancelled.
    ''' </summary>
    Public ReadOnly Property MenuNo() As MENU_NO
        Get
            Return eMenuNo
        End Get
    End Property
    'フォームのサイズ＆インデックス管理用
    Private iEntrys As Integer
    ''' <summary>
    ''' Row count of the command panel. Setting it also sizes pRMenu to lIntro's height plus one
    ''' lMi01 height per row, so 7 rows give the intro plus seven row heights. HandleUp and
    ''' HandleDown wrap at this count, reading the backing field directly.
    ''' </summary>
    Private Property Entrys() As Integer
        Get
            Return iEntrys
        End Get
        Set(ByVal Value As Integer)
            iEntrys = Value
            With frmMain
                .pRMenu.Height = .lIntro.Height + .lMi01.Height * iEntrys
            End With
        End Set
    End Property
    'カレントインデックス
    Private iIndex As Integer
    ''' <summary>
    ''' Highlighted row of the command panel, from 1 to 8. The setter paints the new row's label in
    ''' the highlight colour and the old row's label in the normal colour, so at most one row is
    ''' lit. Assigning the current value returns at once. A value outside 1 to 8 lights nothing, but
    ''' the old row is still cleared.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return iIndex
        End Get
        Set(ByVal Value As Integer)
            If Value = iIndex Then
                Exit Property
            ElseIf Value = 1 Then
                frmMain.lMi01.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 2 Then
                frmMain.lMi02.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 3 Then
                frmMain.lMi03.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 4 Then
                frmMain.lMi04.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 5 Then
                frmMain.lMi05.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 6 Then
                frmMain.lMi06.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 7 Then
                frmMain.lMi07.BackColor = COLOR_BACK_HILIGHT
            ElseIf Value = 8 Then
                frmMain.lMi08.BackColor = COLOR_BACK_HILIGHT
            End If
            If iIndex = 1 Then
                frmMain.lMi01.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 2 Then
                frmMain.lMi02.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 3 Then
                frmMain.lMi03.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 4 Then
                frmMain.lMi04.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 5 Then
                frmMain.lMi05.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 6 Then
                frmMain.lMi06.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 7 Then
                frmMain.lMi07.BackColor = COLOR_BACK_NORMAL
            ElseIf iIndex = 8 Then
                frmMain.lMi08.BackColor = COLOR_BACK_NORMAL
            End If
            ' Stored only after both branches, because the second branch needs the old value to
            ' find the label it un-highlights.
            iIndex = Value
        End Set
    End Property

    'アイテムメニュー用
    'アイテムメニュー用プライベートフィールド
    Private iIEntrys As Integer
    Private iIPage As Integer
    Private iIPageMax As Integer
    Private iIIndex As Integer
    Private iIIndexMax As Integer
    'アイテム数
    Private Property ItemEntrys() As Integer
        Get
            Return iIEntrys
        End Get
        Set(ByVal iValue As Integer)
            ' Setting the count also recomputes the last page as the count divided by ten, rounded
            ' up. For example, 23 entries give 3 pages and 20 give 2. A count of 0 gives 0 pages,
            ' so ItemPage then rejects every page and the panel is not redrawn.
            iIEntrys = iValue

            '初期化
            If iValue Mod I_PAGE_MAX = 0 Then
                '最大ページ数
                iIPageMax = iValue \ I_PAGE_MAX
            Else
                ' Any remainder needs one more page, e.g. 23 \ 10 + 1 = 3.
                iIPageMax = iValue \ I_PAGE_MAX + 1
            End If
            
        End Set
    End Property
    'ページインデックス
    Private Property ItemPage() As Integer
        Get
            Return iIPage
        End Get
        Set(ByVal iValue As Integer)

            'チェック
            If iValue <= 0 Or iValue > iIPageMax Then Exit Property

            ' Reached only for pages 1 to iIPageMax, because other values leave the property
            ' unchanged above.
            iIPage = iValue
            Dim index As Integer
            Dim i As Integer
            Dim n As Integer

            ' index counts the entries on earlier pages, and slot i shows entry index + i. Page 3,
            ' for example, shows entries 21 to 30 in slots 1 to 10.
            index = (iValue - 1) * I_PAGE_MAX
            For i = 1 To I_PAGE_MAX
                n = index + i
                ' Slots past the last entry are hidden. Rows that an earlier, longer fill left in
                ' sEntryItem therefore never appear.
                If n > ItemEntrys Then
                    Select Case i
                        Case 1 : frmMain.lMiI01.Visible = False
                        Case 2 : frmMain.lMiI02.Visible = False
                        Case 3 : frmMain.lMiI03.Visible = False
                        Case 4 : frmMain.lMiI04.Visible = False
                        Case 5 : frmMain.lMiI05.Visible = False
                        Case 6 : frmMain.lMiI06.Visible = False
                        Case 7 : frmMain.lMiI07.Visible = False
                        Case 8 : frmMain.lMiI08.Visible = False
                        Case 9 : frmMain.lMiI09.Visible = False
                        Case 10 : frmMain.lMiI10.Visible = False
                    End Select
                Else
                    Select Case i
                        Case 1
                            frmMain.lMiI01.Visible = True
                            frmMain.lMiI01.Text = sEntryItem(n).strName
                            ' Unidentified items are drawn in the unknown colour and identified
                            ' ones in the valid colour. The same test repeats for each of the ten
                            ' slots.
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI01.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI01.ForeColor = COLOR_VALID
                            End If
                        Case 2
                            frmMain.lMiI02.Visible = True
                            frmMain.lMiI02.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI02.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI02.ForeColor = COLOR_VALID
                            End If
                        Case 3
                            frmMain.lMiI03.Visible = True
                            frmMain.lMiI03.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI03.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI03.ForeColor = COLOR_VALID
                            End If
                        Case 4
                            frmMain.lMiI04.Visible = True
                            frmMain.lMiI04.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI04.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI04.ForeColor = COLOR_VALID
                            End If
                        Case 5
                            frmMain.lMiI05.Visible = True
                            frmMain.lMiI05.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI05.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI05.ForeColor = COLOR_VALID
                            End If
                        Case 6
                            frmMain.lMiI06.Visible = True
                            frmMain.lMiI06.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI06.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI06.ForeColor = COLOR_VALID
                            End If
                        Case 7
                            frmMain.lMiI07.Visible = True
                            frmMain.lMiI07.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI07.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI07.ForeColor = COLOR_VALID
                            End If
                        Case 8
                            frmMain.lMiI08.Visible = True
                            frmMain.lMiI08.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI08.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI08.ForeColor = COLOR_VALID
                            End If
                        Case 9
                            frmMain.lMiI09.Visible = True
                            frmMain.lMiI09.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI09.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI09.ForeColor = COLOR_VALID
                            End If
                        Case 10
                            frmMain.lMiI10.Visible = True
                            frmMain.lMiI10.Text = sEntryItem(n).strName
                            If sEntryItem(n).bUnknown = True Then
                                frmMain.lMiI10.ForeColor = COLOR_UNKNOWN
                            Else
                                frmMain.lMiI10.ForeColor = COLOR_VALID
                            End If
                    End Select
                End If
            Next i
            ' Filled slots on this page are ten on a full page and the remainder otherwise. With
            ' 23 entries, page 3 gets 23 - 20 = 3. HandleUp and HandleDown wrap the item highlight
            ' at this count.
            If index + I_PAGE_MAX <= ItemEntrys Then
                iIIndexMax = I_PAGE_MAX
            Else
                iIIndexMax = ItemEntrys - index
            End If

            ' After DisplayMenu or HandleSort have set ItemIndex to 0, this selects slot 1. On a
            ' page turn the same slot is kept unless it lies past the last entry, in which case
            ' the last filled slot is chosen. For example, slot 7 turning to page 3 of 23 entries
            ' becomes slot 23 - 20 = 3.
            If ItemIndex <= 0 Then
                ItemIndex = 1
            Else
                If index + iIIndex <= ItemEntrys Then
                    ItemIndex = iIIndex
                Else
                    ItemIndex = iIEntrys - index
                End If
            End If
            ' The previous and next markers are drawn in the valid colour when a page exists in
            ' that direction and grey otherwise. A single page greys both.
            If iIPage > 1 Then
                frmMain.lPrevPage.ForeColor = COLOR_VALID
            Else
                frmMain.lPrevPage.ForeColor = COLOR_INVALID
            End If
            If iIPage < iIPageMax Then
                frmMain.lNextPage.ForeColor = COLOR_VALID
            Else
                frmMain.lNextPage.ForeColor = COLOR_INVALID
            End If

            ' The note is refreshed here as well. On a page turn that keeps the slot number, the
            ' ItemIndex setter returns early, so without this line the previous page's note would
            ' stay on screen.
            frmMain.lItemNote.Text = sEntryItem(index + iIIndex).strNote
        End Set
    End Property
    'ページのインデックス
    Public Property ItemIndex() As Integer
        Get
            Return iIIndex
        End Get
        Set(ByVal iValue As Integer)
            ' Highlighted slot on the current page, 1 to 10, where 0 lights none. Like Index, the
            ' setter repaints the new and old labels and returns early on an unchanged value. It
            ' also shows the note of the selected entry.
            If iValue = iIIndex Then
                Exit Property
            ElseIf iValue = 1 Then
                frmMain.lMiI01.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 2 Then
                frmMain.lMiI02.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 3 Then
                frmMain.lMiI03.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 4 Then
                frmMain.lMiI04.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 5 Then
                frmMain.lMiI05.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 6 Then
                frmMain.lMiI06.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 7 Then
                frmMain.lMiI07.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 8 Then
                frmMain.lMiI08.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 9 Then
                frmMain.lMiI09.BackColor = COLOR_BACK_HILIGHT
            ElseIf iValue = 10 Then
                frmMain.lMiI10.BackColor = COLOR_BACK_HILIGHT
            End If
            If iIIndex = 1 Then
                frmMain.lMiI01.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 2 Then
                frmMain.lMiI02.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 3 Then
                frmMain.lMiI03.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 4 Then
                frmMain.lMiI04.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 5 Then
                frmMain.lMiI05.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 6 Then
                frmMain.lMiI06.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 7 Then
                frmMain.lMiI07.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 8 Then
                frmMain.lMiI08.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 9 Then
                frmMain.lMiI09.BackColor = COLOR_BACK_NORMAL
            ElseIf iIIndex = 10 Then
                frmMain.lMiI10.BackColor = COLOR_BACK_NORMAL
            End If
            ' The entry is (page - 1) * 10 + slot, so page 2, slot 3 shows the note of
            ' sEntryItem(13).
            frmMain.lItemNote.Text = sEntryItem((iIPage - 1) * I_PAGE_MAX + iValue).strNote
            iIIndex = iValue
        End Set
    End Property

    'ヘルプメソッド
    Private Sub SetMenuItem(ByVal index As Integer, ByVal str As String)
        ' Writes a command row's text for slots 1 to 8; any other number is ignored. Used by the
        ' use submenu, whose row count varies with the item.
        Select Case index
            Case 1
                frmMain.lMi01.Text = str
            Case 2
                frmMain.lMi02.Text = str
            Case 3
                frmMain.lMi03.Text = str
            Case 4
                frmMain.lMi04.Text = str
            Case 5
                frmMain.lMi05.Text = str
            Case 6
                frmMain.lMi06.Text = str
            Case 7
                frmMain.lMi07.Text = str
            Case 8
                frmMain.lMi08.Text = str
        End Select
    End Sub

    '************************************************************************************************************************************
    'モジュールレベル変数
    '************************************************************************************************************************************
    Private Const I_ENTRY_MAX As Integer = 100   'アイテム最大数
    ''' <summary>
    ''' Ten item rows per page. Every page calculation and every sEntryItem lookup from a slot
    ''' multiplies by this.
    ''' </summary>
    Private Const I_PAGE_MAX As Integer = 10     'ページ当たりのアイテム数
    ''' <summary>
    ''' The colours are fields rather than constants because Color values cannot be declared Const.
    ''' </summary>
    Private COLOR_VALID As Color = Color.White
    Private COLOR_INVALID As Color = Color.Gray
    Private COLOR_UNKNOWN As Color = Color.Orange
    Private COLOR_BACK_HILIGHT As Color = Color.DimGray
    Private COLOR_BACK_NORMAL As Color = Color.Black

    '************************************************************************************************************************************
    'モジュールレベル構造体
    '************************************************************************************************************************************
    Private Structure EntryItem
        ''' <summary>
        ''' Zero-based position of the item in the list passed to the fill method, taken from
        ''' ArrayList.IndexOf. HandleOK hands this back in the ActionOrder, not the slot number in
        ''' sEntryItem.
        ''' </summary>
        Dim iIndex As Integer
        Dim strName As String
        Dim strNote As String
        ''' <summary>
        ''' True draws the name in the unknown colour in every list that shows this entry.
        ''' </summary>
        Dim bUnknown As Boolean
    End Structure

    '選択メニュー格納 > 持ち物使用のとき用
    Private eUseMenu(10) As clsConst.USE_TYPE
    ''' <summary>
    ''' Rows of the open item list. The fill methods write them from element 1 upward and never
    ''' write element 0. With I_ENTRY_MAX at 100 the array spans elements 0 to 100. eUseMenu above
    ''' holds the use submenu's choices from element 1. SetUseMenuItem writes it, and DisplayMenu
    ''' and HandleOK read it.
    ''' </summary>
    Private sEntryItem(I_ENTRY_MAX) As EntryItem

    '************************************************************************************************************************************
    'モジュールレベル関数
    '************************************************************************************************************************************
    'メニューの表示
    Public Sub DisplayMenu(ByVal mn As MENU_NO)
        ' The menu number and the MENU game status are set before the switch. Even values that
        ' fall to Case Else, which only hides the command panel, therefore leave the game in menu
        ' status.
        eMenuNo = mn
        mdlGame.GameStatus = clsConst.GAME_STATUS.MENU

        Select Case mn
            Case MENU_NO.TITLE
                frmMain.lIntro.Text = MENU_(0)
                frmMain.lMi01.Text = MENU_(11)
                frmMain.lMi02.Text = MENU_(12)
                frmMain.lMi03.Text = MENU_(13)
                frmMain.lMi04.Text = MENU_(14)
                frmMain.lMi05.Text = MENU_(15)
                Entrys = 5

                ' The title menu is centred horizontally. A form 1000 wide with a panel 300 wide
                ' gives Left 350. The Double from / is converted to Integer when assigned.
                frmMain.pRMenu.Left = (frmMain.Width - frmMain.pRMenu.Width) / 2
                frmMain.pRMenu.Top = 500
                ' Selects the first row before the panel is shown and raised above other controls.
                Index = 1
                frmMain.pRMenu.Show()
                frmMain.pRMenu.BringToFront()

            Case MENU_NO.MAIN
                frmMain.lIntro.Text = MENU_(0)
                frmMain.lMi01.Text = MENU_(18)
                frmMain.lMi02.Text = MENU_(19)
                frmMain.lMi03.Text = MENU_(22)
                frmMain.lMi04.Text = MENU_(23)
                frmMain.lMi05.Text = MENU_(24)
                frmMain.lMi06.Text = MENU_(20)
                frmMain.lMi07.Text = MENU_(21)
                Entrys = 7

                frmMain.pRMenu.Left = 300
                frmMain.pRMenu.Top = 100
                Index = 1
                frmMain.pRMenu.Show()
                frmMain.pRMenu.BringToFront()

            Case MENU_NO.STAIR
                frmMain.lIntro.Text = MENU_(2)
                frmMain.lMi01.Text = MENU_(16)
                frmMain.lMi02.Text = MENU_(17)
                Entrys = 2

                frmMain.pRMenu.Left = 300
                frmMain.pRMenu.Top = 100
                Index = 1
                frmMain.pRMenu.Show()
                frmMain.pRMenu.BringToFront()

            ' QUIT changes nothing on screen here. HandleOK still closes the command panel when it
            ' is active.
            Case MENU_NO.QUIT
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_THROW
                If mn = MENU_NO.ITEM_ALL Then
                    frmMain.lIIntro.Text = MENU_(3)
                ElseIf mn = MENU_NO.ITEM_TO Then
                    frmMain.lIIntro.Text = MENU_(4)
                Else
                    frmMain.lIIntro.Text = MENU_(5)
                End If
                ' ItemIndex = 0 first clears the old highlight, so the ItemPage setter that
                ' follows finds no selection and lights slot 1 of page 1. The item list must
                ' already be filled by a Set...ItemMenuItem call, since ItemPage reads ItemEntrys
                ' and sEntryItem.
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.ITEM_NAME
                frmMain.lIIntro.Text = MENU_(6)
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.ITEM_DROP
                frmMain.lIIntro.Text = MENU_(7)
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.ITEM_EAT
                frmMain.lIIntro.Text = MENU_(8)
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.ITEM_JET
                frmMain.lIIntro.Text = MENU_(9)
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.ITEM_WEAR
                frmMain.lIIntro.Text = MENU_(10)
                ItemIndex = 0
                ItemPage = 1
                frmMain.pIMenu.Left = 360
                frmMain.pIMenu.Top = 140
                frmMain.pIMenu.Show()
                frmMain.pIMenu.BringToFront()

            Case MENU_NO.USE_TYPE
                frmMain.lIntro.Text = MENU_(0)

                ' Copies choices into rows 1 onward until the first element that is not positive,
                ' then sets the row count to the number copied. With choices in elements 1 to 4
                ' and element 5 at zero, Entrys becomes 4 and the panel shows four rows.
                For i As Integer = 1 To UBound(eUseMenu)
                    If eUseMenu(i) > 0 Then
                        SetMenuItem(i, MI_USE(eUseMenu(i)))
                    Else
                        Entrys = i - 1
                        Exit For
                    End If
                Next i
                ' The use submenu is placed further right than the other command menus, at Left
                ' 700.
                frmMain.pRMenu.Left = 700
                frmMain.pRMenu.Top = 100
                Index = 1
                frmMain.pRMenu.Show()
                frmMain.pRMenu.BringToFront()

            Case Else
                CloseMenu()
        End Select

        ' If playing the sound fails, a message box shows the error and DisplayMenu does not fail.
        ' The panel has already been shown by this point.
        Try
            PlaySE(SE_TYPE.MENU_DECIDE)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    'メニューを閉じる
    Public Sub CloseMenu()
        ' Hides only the command panel, and only when it is visible. The item panel is left as it
        ' is.
        If frmMain.pRMenu.Visible Then frmMain.pRMenu.Hide()
    End Sub
    'アイテムメニューを閉じる
    Public Sub CloseItemMenu()
        ' Item panel counterpart of CloseMenu. It leaves the command panel and eMenuNo unchanged.
        If frmMain.pIMenu.Visible Then
            frmMain.pIMenu.Hide()
        End If
    End Sub

    '決定ハンドル
    Public Sub HandleOK(ByRef act As ActionOrder)
        ' Applies the confirm key to the active menu by writing into the caller's ActionOrder. It
        ' only sets fields and closes panels; carrying out the action is left to the caller. The
        ' selection is read from the backing fields iIndex, iIPage and iIIndex.
        Select Case MenuNo
            Case MENU_NO.TITLE
                CloseMenu()
                ' Title rows 1 to 5 map in order to start, continue, settings, ranking and close.
                ' Any other row sets no command.
                Select Case iIndex
                    Case 1 : act.Command = clsConst.ACTION_TYPE.START_GAME
                    Case 2 : act.Command = clsConst.ACTION_TYPE.CONTINUE_GAME
                    Case 3 : act.Command = clsConst.ACTION_TYPE.SETTING
                    Case 4 : act.Command = clsConst.ACTION_TYPE.RANKING
                    Case 5 : act.Command = clsConst.ACTION_TYPE.CLOSE
                End Select

            Case MENU_NO.MAIN
                CloseMenu()
                ' Main menu rows 1 to 7 map to the seven commands in the order DisplayMenu listed
                ' their texts.
                Select Case iIndex
                    Case 1 : act.Command = clsConst.ACTION_TYPE.MENU_ITEM
                    Case 2 : act.Command = clsConst.ACTION_TYPE.FOOT
                    Case 3 : act.Command = clsConst.ACTION_TYPE.SHOOT
                    Case 4 : act.Command = clsConst.ACTION_TYPE.KINDLING
                    Case 5 : act.Command = clsConst.ACTION_TYPE.LONG_REST
                    Case 6 : act.Command = clsConst.ACTION_TYPE.GAME_OPTION
                    Case 7 : act.Command = clsConst.ACTION_TYPE.BREAK
                End Select

            Case MENU_NO.STAIR
                CloseMenu()
                ' Only row 1 sets a command. Any other row just closes the panel and leaves
                ' act.Command as the caller had it.
                Select Case iIndex
                    Case 1 : act.Command = clsConst.ACTION_TYPE.NEXT_FLOOR
                End Select

            Case MENU_NO.QUIT
                CloseMenu()
            Case MENU_NO.ITEM_ALL
                ' The slot is turned into an entry, so page 2, slot 3 reads sEntryItem(13). That
                ' entry's iIndex is the item's position in the source list. The item panel stays
                ' open here and the command becomes MENU_USE.
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.Command = clsConst.ACTION_TYPE.MENU_USE
                
            Case MENU_NO.USE_TYPE
                ' USE_TO keeps both panels open and sets MENU_ITEM2. Every other choice is final
                ' and closes both panels.
                act.UseType = eUseMenu(iIndex)
                If eUseMenu(iIndex) = clsConst.USE_TYPE.USE_TO Then
                    act.Command = clsConst.ACTION_TYPE.MENU_ITEM2
                Else
                    act.Command = clsConst.ACTION_TYPE.USE_ITEM
                    CloseMenu()
                    CloseItemMenu()
                End If
            Case MENU_NO.ITEM_TO
                ' This step writes the picked item into Item2Index, not ItemIndex, and then closes
                ' both panels.
                act.Item2Index = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()
            Case MENU_NO.ITEM_THROW
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                ' Each single-purpose item menu fixes its own use type here, so these menus do not
                ' go through the use submenu.
                act.UseType = clsConst.USE_TYPE.THROW_ITEM
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()

            Case MENU_NO.ITEM_NAME
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.UseType = clsConst.USE_TYPE.NAME
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()

            Case MENU_NO.ITEM_DROP
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.UseType = clsConst.USE_TYPE.DROP
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()

            Case MENU_NO.ITEM_EAT
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.UseType = clsConst.USE_TYPE.EAT
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()

            Case MENU_NO.ITEM_JET
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.UseType = clsConst.USE_TYPE.JET
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()

            Case MENU_NO.ITEM_WEAR
                act.ItemIndex = sEntryItem((iIPage - 1) * I_PAGE_MAX + iIIndex).iIndex
                act.UseType = clsConst.USE_TYPE.WEAR
                act.Command = clsConst.ACTION_TYPE.USE_ITEM
                CloseMenu()
                CloseItemMenu()
        End Select
    End Sub
    'キャンセルハンドル
    'キャンセル処理があったかどうか
    Public Function HandleCancel() As Boolean
        ' Returns True when a panel was closed. Returns False for the use submenu, and for menus
        ' without a case here, such as TITLE and QUIT, where nothing is closed.
        Dim ret As Boolean = False

        Select Case MenuNo
            Case MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP
                CloseMenu()
                ret = True
            ' Cancelling the use submenu hides it and makes ITEM_ALL current again, so the item
            ' panel, still on screen, answers the next key. The result is False.
            Case MENU_NO.USE_TYPE
                CloseMenu()
                eMenuNo = MENU_NO.ITEM_ALL
                ret = False
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_DROP, MENU_NO.ITEM_THROW, _
                MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                CloseItemMenu()
                ret = True
            Case MENU_NO.ITEM_TO
                CloseMenu()
                CloseItemMenu()
                ret = True
        End Select
        ' The cancel sound plays in every state, including those where nothing was closed.
        PlaySE(SE_TYPE.MENU_CANCEL)

        Return ret
    End Function
    '上キーのハンドル
    Public Sub HandleUp()
        Dim tempIndex As Integer
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                ' Up from row 1 wraps to the last row, so with 7 rows 1 goes to 7.
                tempIndex = Index - 1
                If tempIndex < 1 Then tempIndex = iEntrys
                Index = tempIndex
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, _
                MENU_NO.ITEM_THROW, MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, _
                MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                ' The item highlight wraps within the filled slots of the current page. With 3
                ' filled slots, pressing up from 1 goes to 3, then 2, then 1.
                tempIndex = ItemIndex - 1
                If tempIndex < 1 Then tempIndex = iIIndexMax
                ItemIndex = tempIndex
        End Select
        ' The select sound plays even when no menu case matched.
        PlaySE(SE_TYPE.MENU_SELECT)
    End Sub

    '下キーのハンドル
    Public Sub HandleDown()
        Dim tempIndex As Integer
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
                tempIndex = Index + 1
                ' Down from the last row wraps to row 1.
                If tempIndex > iEntrys Then tempIndex = 1
                Index = tempIndex
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, _
                MENU_NO.ITEM_THROW, MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, _
                MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                tempIndex = ItemIndex + 1
                ' With 3 filled slots, down from 3 goes back to 1.
                If tempIndex > iIIndexMax Then tempIndex = 1
                ItemIndex = tempIndex
        End Select
        PlaySE(SE_TYPE.MENU_SELECT)
    End Sub
    '左⇔キーのハンドル（ページ前）
    Public Sub HandlePagePrev()
        Select Case MenuNo
            ' Command menus have no pages, so left and right do nothing there.
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, _
                MENU_NO.ITEM_THROW, MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, _
                MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                ' On page 1 the key does nothing and plays no sound. Otherwise the ItemPage setter
                ' redraws the rows and keeps the slot where it can.
                If ItemPage > 1 Then
                    ItemPage = ItemPage - 1
                    PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub
    '右⇔キーのハンドル（ページ後）
    Public Sub HandlePageNext()
        Select Case MenuNo
            Case MENU_NO.TITLE, MENU_NO.MAIN, MENU_NO.STAIR, MENU_NO.PICKUP, MENU_NO.USE_TYPE
            Case MENU_NO.ITEM_ALL, MENU_NO.ITEM_TO, MENU_NO.ITEM_DROP, _
                MENU_NO.ITEM_THROW, MENU_NO.ITEM_NAME, MENU_NO.ITEM_EAT, _
                MENU_NO.ITEM_JET, MENU_NO.ITEM_WEAR
                ' Stops at the last page, which iIPageMax gives directly. The sound plays only
                ' when the page changes.
                If ItemPage < iIPageMax Then
                    ItemPage = ItemPage + 1
                    PlaySE(SE_TYPE.MENU_SELECT)
                End If
        End Select
    End Sub

    'アイテムメニューソート実行メソッド
    Public Sub HandleSort(ByRef ar As ArrayList)
        '現在のメニューナンバーがアイテムメニュー（全部）でない場合は何もしない
        If MenuNo <> MENU_NO.ITEM_ALL Then Exit Sub
        'アイテムが2個未満の場合は実行しない
        If ar.Count <= 1 Then
            Exit Sub
        End If

        '初期化
        Dim objItems() As Object = ar.ToArray
        ' cWork is a scratch item used to swap two items by copying their contents through CopyTo.
        ' The objects stay in their array places and only their data moves.
        Dim cWork As clsItem = New clsItem(0)

        'バブルソート実行
        For i As Integer = UBound(objItems) - 1 To 0 Step -1
            ' Bubble sort in ascending Type order. After each outer pass the largest remaining
            ' Type sits at position i + 1. For 3 items, i runs 1 then 0, comparing pairs (0,1) and
            ' (1,2) and then (0,1). Only a strictly greater Type swaps, so items of equal Type
            ' keep their order.
            For j As Integer = 0 To i
                ' objItems is an Object array, so Type and CopyTo are bound at run time.
                If objItems(j).Type > objItems(j + 1).Type Then
                    ' Three copies make a swap: j into the scratch item, j + 1 into j, then the
                    ' scratch item into j + 1.
                    objItems(j).CopyTo(cWork)
                    objItems(j + 1).CopyTo(objItems(j))
                    cWork.CopyTo(objItems(j + 1))
                End If
            Next j
        Next i

        'ソートをかけた結果をコレクションへ反映
        cWork = Nothing
        ' ToArray copies references, and the swaps moved data between those same objects. The
        ' rebuilt list therefore holds the same objects in the same order as before, now carrying
        ' sorted data.
        ar.Clear()
        For i As Integer = 0 To UBound(objItems)
            ar.Add(objItems(i))
        Next i

        'アイテムメニューへの反映
        SetItemMenuItem(ar)

        '表示調整
        ItemIndex = 0
        ' After the refill, the list returns to page 1, slot 1 in the same way DisplayMenu opens
        ' it: ItemIndex is cleared to 0 first and the page is set afterwards.
        ItemPage = 1
    End Sub

    '全アイテムメニュー追加メソッド
    Public Function SetItemMenuItem(ByVal ar As ArrayList) As Integer
        ' Includes every item in ar. Each item is written to sEntryItem from element 1, ItemEntrys
        ' is set to the count, and the count is returned. The other fill methods follow the same
        ' pattern with a filter added.
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                index += 1
                ' IndexOf returns the zero-based position of the first element equal to cItem.
                sWork.iIndex = ar.IndexOf(cItem)
                sWork.strName = cItem.DisplayName
                sWork.strNote = cItem.Note
                sWork.bUnknown = cItem.Unknown

                ' sWork is a structure, so this assignment stores a copy and sWork can be reused
                ' for the next item.
                sEntryItem(index) = sWork
            Next cItem

            ' Setting ItemEntrys recomputes the page count. The rows are drawn later, when
            ' ItemPage is set.
            ItemEntrys = index

            Return index
        Catch ex As Exception
            ' An exception in the loop returns 0 and leaves ItemEntrys unchanged, while rows
            ' already written stay in sEntryItem. Examples are a 101st item running past
            ' sEntryItem's last element, or an element that is not a clsItem.
            Return 0
        End Try
    End Function
    '投げるアイテムメニュー追加メソッド
    Public Function SetThrowItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Only items with no equipped part are listed. SetDropItemMenuItem applies the
                ' same test.
                If cItem.EquipPart = clsConst.EQUIP_PART.NONE Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function
    '命名アイテムメニュー追加メソッド
    Public Function SetNameItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Lists only unidentified items.
                If cItem.Unknown Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function
    '落とせるアイテムメニュー追加メソッド
    Public Function SetDropItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Uses the same filter as the throw list: items with no equipped part.
                If cItem.EquipPart = clsConst.EQUIP_PART.NONE Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function
    '食べられるアイテム（薬草含む）追加メソッド
    Public Function SetEatItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Both food and drug types are listed.
                If cItem.Type = clsConst.ITEM_TYPE.FOOD Or cItem.Type = clsConst.ITEM_TYPE.DRUG Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function
    '噴射拡散できるアイテムメニュー追加メソッド
    Public Function SetJetItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Only spray-type items are listed.
                If cItem.Type = clsConst.ITEM_TYPE.SPRAY Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function
    '装備できるアイテムメニュー追加メソッド
    Public Function SetWearItemMenuItem(ByVal ar As ArrayList) As Integer
        Dim index As Integer = 0
        Dim sWork As EntryItem
        Dim cItem As clsItem

        Try
            For Each cItem In ar
                ' Filters on the item's use type WEAR rather than on its Type.
                If cItem.UseType = clsConst.USE_TYPE.WEAR Then
                    index += 1
                    sWork.iIndex = ar.IndexOf(cItem)
                    sWork.strName = cItem.DisplayName
                    sWork.strNote = cItem.Note
                    sWork.bUnknown = cItem.Unknown

                    sEntryItem(index) = sWork
                End If
            Next cItem

            ItemEntrys = index

            Return index
        Catch ex As Exception
            Return 0
        End Try
    End Function

    '選択アイテムに応じてUseMenuにUSE_TYPEを追加
    Public Sub SetUseMenuItem(ByVal cItem As clsItem)
        ' Choices are written from element 1 in a fixed order. For example, an unidentified item
        ' whose use type is EAT gives 1 EAT, 2 THROW_ITEM, 3 NAME, 4 DROP and 5 THROW_ONLY.
        Dim index As Integer = 1
        Dim eUseType As clsConst.USE_TYPE = cItem.UseType

        Select Case eUseType
            ' An item whose use type is THROW_ONLY gets no entry of its own, so its list starts
            ' with THROW_ITEM.
            Case clsConst.USE_TYPE.THROW_ONLY
                'no use pattern
            Case Else
                eUseMenu(index) = eUseType
                index += 1
        End Select
        eUseMenu(index) = clsConst.USE_TYPE.THROW_ITEM
        index += 1
        ' A NAME choice is added only for unidentified items. Identified items move DROP up one
        ' row.
        If cItem.Unknown Then
            eUseMenu(index) = clsConst.USE_TYPE.NAME
            index += 1
        End If
        eUseMenu(index) = clsConst.USE_TYPE.DROP
        index += 1
        ' THROW_ONLY always fills the last written element, which is element 4 or 5 depending on
        ' the branches above, or element 3 when the item's use type is THROW_ONLY and it is
        ' identified.
        eUseMenu(index) = clsConst.USE_TYPE.THROW_ONLY

    End Sub


End Module
