''' <summary>
''' Holds one game session's saveable state: mode flags, the player's BGM choice, the item table,
''' the current floor, characters, funds, pet count, results and drop setting. The constructor
''' supplies an empty item table and a fresh floor, while the field initializers create the
''' character table and result. Because the class is Serializable, every object reachable from these
''' fields must also be serializable.
''' </summary>
<Serializable()>
Public Class clsGameData
    Private strVersion As String
    Private strLanguage As String

#Region "フラグデータ"
    Public SearchMode As Boolean = False  '待ち受けモード
    Public LightMode As Boolean = False  '光沢モード
#End Region

#Region "ユーザ嗜好"
    Public BGMNo As Byte 'ユーザ自身によるBGM設定
#End Region

    Public htConceptItem As Hashtable 'アイテム
    Public cFloor As clsFloor    'フロアクラスインスタンス
    Public htChara As New Hashtable  'キャラクター群
    Public iFunds As Integer  '資金
    Public ctPetFigure As Integer = 0 'ペットの数
    Public cGameResult As New clsResult 'リザルト
    Public iMapTipPatanNo As Integer = 0 'マップチップパタン
    Public iEnemyTrend As Integer = 0 '敵の傾向（モード設定で値が変わる）

    'ドロップテーブル
    Public bPrize As Byte = 0 '次回ドロップの時に落とす予告アイテムが0の時に何が出るか

    Public Sub New()
        'ユーザデータのデフォルトアイテム作成
        htConceptItem = New Hashtable
        '最初のフロアデータの作成
        cFloor = New clsFloor
    End Sub

    Public Property DataVersion() As String
        Get
            Return Me.strVersion
        End Get
        Set(ByVal value As String)
            Me.strVersion = value
        End Set
    End Property

    Public Property Language() As String
        Get
            Return Me.strLanguage
        End Get
        Set(ByVal value As String)
            Me.strLanguage = value
        End Set
    End Property
End Class
