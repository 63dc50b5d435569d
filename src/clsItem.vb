''' <summary>
''' Describes one item, with base stats plus per-instance state such as stack size, extension bonus,
''' charge level and equip slot. Ext stores a signed bonus in a byte using a 125 offset and clamps
''' it to ±99. Number is clamped to NumberMax, so NumberMax has to be set first. For accessories,
''' WasteBatt drains Strong and then calls UpdateBattBar, which turns the Strong/StrongMax ratio
''' into a UseCount level of 0–4 that DisplayName draws as a bar. DisplayName builds the list text
''' from these fields, and CopyTo writes this state into another instance.
''' </summary>
<Serializable()>
Public Class clsItem
    Inherits clsConst

    ''' <summary>
    ''' Offset that lets the signed extension fit in an unsigned byte: a stored 125 means +0, 130
    ''' means +5 and 120 means −5.
    ''' </summary>
    Private Const EXT_BASE As Integer = 125
    ''' <summary>
    ''' Largest extension magnitude, so the stored byte stays within 26 (−99) to 224 (+99).
    ''' </summary>
    Private Const EXT_MAX As Integer = 99

    '--変数定義------------------------------------------

    Private iModel As Integer 'アイテムモデル番号
    Private bType As ITEM_TYPE 'アイテム種別
    Private strName As String ' アイテム名称
    Private bRare As Byte ' レア度
    Private iPrice As Integer ' 取得価格
    Private iTipNo As Integer ' 画像No.
    Private iEntropy As Integer 'エントロピー
    Private bNumberMax As Byte '最大所持数
    Private bCountWaver As Byte '回数
    Private bAtt As Byte ' 攻撃力
    Private bSide As Byte '側面攻撃力
    Private bDef As Byte ' 防御力
    Private bRange As Byte ' 射程
    Private bProp As Byte ' 属性
    Private bForm As FORM_TYPE '形状
    Private iStrongMax As Integer '活力(最大)
    Private bUseType As Byte ' 用法
    Private strNote As String ' 備考
    Private bUnknown As Byte '未識別フラグ
    Private strNamedName As String '名前付き名称
    Private bIndex As Byte

    '●内部変数
    Protected bNumber As Byte '個数
    Protected bCount As Byte '残個数
    Protected iParam1 As Integer
    Protected strString1 As String

    '●プロパティ
    Private bExt As Byte ' 拡張（+99〜-99）※ここでは0が125より表している。
    Protected iStrong As Integer  ' 活力(現在値)

    Private bUseCount As Byte  ' 使用回数(0:破壊 1〜4:残量)
    Private bMaster As Byte ' 主人公を示す値
    Private eEquipPart As EQUIP_PART ' 装備部位
    Private strDisplayName As Byte

#Region "コンストラクタ"
    ''' <summary>
    ''' 唯一のコンストラクタ
    ''' </summary>
    ''' <param name="m">モデル名</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal m As Integer)
        iModel = m
    End Sub
#End Region

    Public Property Model() As Integer
        Get
            Return iModel
        End Get
        Set(ByVal value As Integer)
            iModel = value
        End Set
    End Property

    Public Property Type() As ITEM_TYPE
        Get
            Return bType
        End Get
        Set(ByVal value As ITEM_TYPE)
            bType = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            strName = value
        End Set
    End Property

    Public Property Rare() As Byte
        Get
            Return bRare
        End Get
        Set(ByVal value As Byte)
            bRare = value
        End Set
    End Property

    Public Property Price() As Integer
        Get
            Return iPrice
        End Get
        Set(ByVal value As Integer)
            iPrice = value
        End Set
    End Property

    Public Property TipNo() As Integer
        Get
            Return iTipNo
        End Get
        Set(ByVal value As Integer)
            iTipNo = value
        End Set
    End Property

    Public Property Entropy() As Integer
        Get
            Return iEntropy
        End Get
        Set(ByVal value As Integer)
            iEntropy = value
        End Set
    End Property

    Public Property NumberMax() As Byte
        Get
            Return bNumberMax
        End Get
        Set(ByVal value As Byte)
            bNumberMax = value
        End Set
    End Property

    Public Property CountWaver() As Byte
        Get
            Return bCountWaver
        End Get
        Set(ByVal value As Byte)
            bCountWaver = value
        End Set
    End Property

    Public Property Att() As Integer
        Get
            Return bAtt
        End Get
        Set(ByVal value As Integer)
            ' CByte rounds the value and throws OverflowException when it lies outside 0–255, even
            ' though the property is typed Integer.
            bAtt = CByte(value)
        End Set
    End Property

    Public Property Side() As Byte
        Get
            Return bSide
        End Get
        Set(ByVal value As Byte)
            bSide = value
        End Set
    End Property

    Public Property Def() As Byte
        Get
            Return bDef
        End Get
        Set(ByVal value As Byte)
            bDef = value
        End Set
    End Property

    Public Property Range() As Byte
        Get
            Return bRange
        End Get
        Set(ByVal value As Byte)
            bRange = value
        End Set
    End Property

    Public Property Prop() As Byte
        Get
            Return bProp
        End Get
        Set(ByVal value As Byte)
            bProp = value
        End Set
    End Property

    Public Property FormType() As FORM_TYPE
        Get
            Return bForm
        End Get
        Set(ByVal value As FORM_TYPE)
            bForm = value
        End Set
    End Property

    Public Property StrongMax() As Integer
        Get
            Return iStrongMax
        End Get
        Set(ByVal value As Integer)
            iStrongMax = value
        End Set
    End Property

    Public Property UseType() As USE_TYPE
        Get
            ' The use type is kept as a byte and converted to and from USE_TYPE here, so its
            ' values must fit in 0–255.
            Return CType(bUseType, USE_TYPE)
        End Get
        Set(ByVal value As USE_TYPE)
            bUseType = CByte(value)
        End Set
    End Property

    Public Property Note() As String
        Get
            ' While the item is unidentified, the stored note is hidden and the shared unknown
            ' text is returned instead.
            If Me.Unknown Then
                Return ETC_(ETC_MSG.UNKNOWN) '未識別
            Else
                Return strNote
            End If
        End Get
        Set(ByVal value As String)
            strNote = value
        End Set
    End Property

    Public Property Unknown() As Boolean
        Get
            ' Any nonzero byte counts as unidentified; the setter only ever writes 0 or 1.
            If bUnknown > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value Then
                bUnknown = 1
            Else
                bUnknown = 0
            End If
        End Set
    End Property

    Public Property NamedName() As String
        Get
            Return strNamedName
        End Get
        Set(ByVal value As String)
            strNamedName = value
        End Set
    End Property

    Public Property Param1() As Integer
        Get
            Return iParam1
        End Get
        Set(ByVal value As Integer)
            iParam1 = value
        End Set
    End Property

    Public Property String1() As String
        Get
            Return strString1
        End Get
        Set(ByVal value As String)
            strString1 = value
        End Set
    End Property

    Public Property Index() As Byte
        Get
            Return bIndex
        End Get
        Set(ByVal value As Byte)
            bIndex = value
        End Set
    End Property

    ''' <summary>
    ''' 拡張情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Ext() As Integer
        Get
            ' Example: a stored byte of 128 reads back as +3.
            Return bExt - EXT_BASE
        End Get
        Set(ByVal value As Integer)
            Dim v As Integer
            ' Clamp example: setting 150 gives v = 275, which is above 224, so 224 is stored and
            ' Ext reads back +99; setting −120 stores 26 and reads back −99.
            v = EXT_BASE + value
            If v > EXT_BASE + EXT_MAX Then
                bExt = EXT_BASE + EXT_MAX
            ElseIf v < EXT_BASE - EXT_MAX Then
                bExt = EXT_BASE - EXT_MAX
            Else
                bExt = CByte(v)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 所持数
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Number() As Byte
        Get
            Return bNumber
        End Get
        Set(ByVal value As Byte)
            ' Values above NumberMax are cut to NumberMax, so while NumberMax is 0 every
            ' assignment stores 0.
            If value > bNumberMax Then
                bNumber = bNumberMax
            Else
                bNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each item type reads Count differently: accessories use it as the drain per WasteBatt call,
    ''' weapons, shields and armor get the "*" marker when it is above 0, and sprays use it as the
    ''' total in their gauge.
    ''' </summary>
    Public Property Count() As Byte
        Get
            Return bCount
        End Get
        Set(ByVal value As Byte)
            bCount = value
        End Set
    End Property

    Public Property Strong() As Integer
        Get
            Return Me.iStrong
        End Get
        Set(ByVal value As Integer)
            Me.iStrong = value
        End Set
    End Property

    Public Property UseCount() As Byte
        Get
            Return bUseCount
        End Get
        Set(ByVal value As Byte)
            bUseCount = value
        End Set
    End Property

    Public Property Master() As Byte
        Get
            Return bMaster
        End Get
        Set(ByVal value As Byte)
            bMaster = value
        End Set
    End Property

    ''' <summary>
    ''' Only accessories are affected; other types return False and nothing changes. True means the
    ''' charge level shown by the bar changed and the caller should redraw.
    ''' </summary>
    Public Function WasteBatt(ByVal eco_flg As Boolean) As Boolean
        Dim bRedraw As Boolean = False
        Try
            If Me.Type = ITEM_TYPE.ACCESSORY Then
                Dim iDrain As Integer
                ' A Count of 0 falls back to a drain of 10.
                If Me.Count > 0 Then
                    iDrain = Me.Count
                Else
                    iDrain = 10
                End If
                'エコモード時は半分、それ以外は全量消費
                If eco_flg Then iDrain = iDrain \ 2
                ' Example: Count 7 in eco mode drains 7 \ 2 = 3. Strong is not floored at zero
                ' here, and UpdateBattBar reads a negative value as empty.
                Me.Strong = Me.Strong - iDrain
                If Me.UpdateBattBar Then bRedraw = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRedraw
    End Function
    ''' <summary>
    ''' Maps the current charge to a UseCount of 0–4 and reports whether the level changed.
    ''' StrongMax must be nonzero, because integer division by zero throws.
    ''' </summary>
    Public Function UpdateBattBar() As Boolean
        Dim bChanged As Boolean = False
        Try
            Dim newuse As Byte
            ' Integer division truncates: Strong 45 of 100 gives 45, which is level 2; Strong 81
            ' gives level 4; Strong 1 gives level 1.
            Dim iPercent As Integer = Me.Strong * 100 \ Me.StrongMax
            ' Zero or negative charge is checked first, so it reads as empty whatever the
            ' percentage.
            If Me.Strong <= 0 Then
                newuse = 0
            ElseIf iPercent <= 20 Then
                newuse = 1
            ElseIf iPercent <= 50 Then
                newuse = 2
            ElseIf iPercent <= 80 Then
                newuse = 3
            Else
                newuse = 4
            End If
            ' Writing only on a change lets the return value signal exactly when the bar needs
            ' redrawing.
            If Me.UseCount <> newuse Then
                Me.UseCount = newuse
                bChanged = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bChanged
    End Function
    ''' <summary>
    ''' Rebuilt on each read in a fixed order: equip mark, stack count with unit, "*" marker, name,
    ''' extension, then a gauge that depends on the type.
    ''' </summary>
    Public ReadOnly Property DisplayName() As String
        Get
            Dim dispName As String = ""
            ' Only wearable items that currently occupy an equip part get the mark.
            If UseType = USE_TYPE.WEAR AndAlso Me.EquipPart <> EQUIP_PART.NONE Then
                '装備中であれば頭に*をつける
                dispName &= ETC_(ETC_MSG.MARK_EQUIP)
            End If

            '所持数があれば頭につける
            If NumberMax > 1 And Number > 1 Then
                ' Money and arrows have their own unit texts; any other stackable item uses the
                ' general unit.
                If Model = ITEM_MODEL.MONEY Then
                    dispName &= cCommon.FormatString(ETC_(ETC_MSG.UNIT_SHEET), CStr(Number))
                ElseIf Me.Type = ITEM_TYPE.ARROW Then
                    dispName &= cCommon.FormatString(ETC_(ETC_MSG.UNIT_STICK), CStr(Number))
                Else
                    dispName &= cCommon.FormatString(ETC_(ETC_MSG.UNIT), CStr(Number))
                End If
            End If

            If Type = ITEM_TYPE.WEAPON Or Type = ITEM_TYPE.TH_WEAPON Or Type = ITEM_TYPE.SHIELD Or Type = ITEM_TYPE.ARMOR Then
                If Count > 0 Then
                    dispName += "*"
                End If
            End If

            '名前設定
            If Unknown Then
                ' Unidentified items show their assigned alias instead of the real name.
                dispName += NamedName
            ElseIf Model = ITEM_MODEL.BALL_CAPTURED Or Model = ITEM_MODEL.RAW_MEAT Then  '名称（パラメータ）
                ' For these two models, Name is a format pattern that is filled with String1.
                dispName &= cCommon.FormatString(Name, String1)
            ElseIf Type = ITEM_TYPE.WEAPON And UseCount > 0 Then   '前に属性をつける
                ' Prop is read as an attack property for weapons, but as a defence property for
                ' armor and shields further down.
                Select Case Prop
                    Case ATTPROP_TYPE.POISON
                        dispName += ETC_(ETC_MSG.ADD_POISON)
                    Case ATTPROP_TYPE.PARALYZE
                        dispName += ETC_(ETC_MSG.ADD_PALALYZE)
                    Case ATTPROP_TYPE.SLEEP
                        dispName += ETC_(ETC_MSG.ADD_SLEEP)
                End Select
                dispName += Name
            Else
                dispName += Name
            End If

            ' Only wearable items show the extension. Zero shows nothing, and negatives need no
            ' added sign because CStr already includes the minus.
            If UseType = USE_TYPE.WEAR Then
                If Ext > 0 Then
                    If Type = ITEM_TYPE.ARMOR Or Type = ITEM_TYPE.SHIELD Then
                        If Prop = DEFPROP_TYPE.MASIC Then
                            ' Example: magic armor with Ext 3 shows "+", then the magic mark, then
                            ' "3".
                            dispName += "+" + ETC_(ETC_MSG.MARK_MASIC) + CStr(Ext)
                        Else
                            dispName += "+" + CStr(Ext)
                        End If
                    Else
                        dispName += "+" + CStr(Ext)
                    End If
                ElseIf Ext < 0 Then
                    dispName += CStr(Ext)
                End If
            End If

            '活力 武器の時[]で表記
            Dim iGauge As Integer
            Select Case Type
                Case ITEM_TYPE.WEAPON, ITEM_TYPE.TH_WEAPON
                    ' When Entropy is 0, weapons show durability in tens, rounded up: Strong 35
                    ' shows [4], 40 shows [4] and 0 shows [0].
                    If Entropy = 0 Then
                        If Strong Mod 10 = 0 Then
                            iGauge = Strong \ 10
                        Else
                            iGauge = Strong \ 10 + 1
                        End If
                        dispName += "[" + CStr(iGauge) + "]"
                    End If
                Case ITEM_TYPE.ACCESSORY
                    ' Draws the level set by UpdateBattBar; a UseCount above 4 adds no gauge.
                    Select Case UseCount
                        Case 0
                            dispName += "[xxx]"
                        Case 1
                            dispName += "[   ]"
                        Case 2
                            dispName += "[I  ]"
                        Case 3
                            dispName += "[II ]"
                        Case 4
                            dispName += "[III]"
                    End Select
                Case ITEM_TYPE.SPRAY
                    ' Shows remaining over total: Count 5 with UseCount 2 gives [3/5]. UseCount
                    ' must not exceed Count, or the byte subtraction overflows.
                    dispName &= "[" & CByte(Count - UseCount) & "/" & Count & "]"
            End Select
            Return dispName
        End Get
    End Property

    Public Property EquipPart() As EQUIP_PART
        Get
            Return eEquipPart
        End Get
        Set(ByVal value As EQUIP_PART)
            eEquipPart = value
        End Set
    End Property

    ''' <summary>
    ''' Copies each field into an existing instance. NumberMax is assigned before Number so that the
    ''' Number clamp uses the copied limit rather than the target's old one.
    ''' </summary>
    Public Sub CopyTo(ByRef cItem As clsItem)
        cItem.Model = Me.Model
        cItem.Type = Me.Type
        cItem.Name = Me.Name
        cItem.Rare = Me.Rare
        cItem.Price = Me.Price
        cItem.TipNo = Me.TipNo
        cItem.Entropy = Me.Entropy
        cItem.NumberMax = Me.NumberMax
        cItem.CountWaver = Me.CountWaver
        cItem.Att = Me.Att
        cItem.Side = Me.Side
        cItem.Def = Me.Def
        cItem.Range = Me.Range
        cItem.Prop = Me.Prop
        cItem.FormType = Me.FormType
        cItem.StrongMax = Me.StrongMax
        cItem.UseType = Me.UseType
        ' strNote is read directly instead of Note, so an unidentified item's real note is copied
        ' rather than the unknown text.
        cItem.Note = strNote
        cItem.Unknown = Me.Unknown
        cItem.NamedName = Me.NamedName
        cItem.Ext = Me.Ext
        cItem.Number = Me.Number
        cItem.Count = Me.Count
        cItem.Strong = Me.Strong
        cItem.UseCount = Me.UseCount
        cItem.Master = Me.Master
        cItem.EquipPart = Me.EquipPart
        cItem.Param1 = Me.Param1
        cItem.String1 = Me.String1
    End Sub
End Class
