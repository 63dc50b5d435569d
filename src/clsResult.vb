' Records the outcome of one play as a serializable object that clsRankData stores and copies
' between rank slots. It holds the player's name and appearance, level, limits, score, place,
' floor, items, end reason and comments. Init, which the constructor also calls, empties every
' field except CommitDate and leaves ResultResume at NONE, which clsRankData reads as an unused
' slot. Setting PlayerName also clears much of the record, so it has to be assigned before the
' other fields, and CopyTo follows that order.
Imports System
Imports System.Collections

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Microsoft.VisualBasic.Constants

'＠クラス作成
'***********************************************************************************************
'*	プレイ結果クラス
'***********************************************************************************************
<Serializable()> Public Class clsResult
	Inherits clsConst

	'＠クラス変数
	Dim sPlayerName As String		'プレイヤー名
	Dim iLevel As Integer			'最終レベル
	Dim iHpMax As Integer		'体力限界
	Dim iStrMax As Integer		'力限界
	Dim iScore As Integer		'得点
	Dim sPlace As String			'現在の場所
	Dim iFloor As Integer		'最終階
	Dim dtCommitDate As Date			'データ登録日時
	Dim ctPlayerSex As Integer			'プレイヤーの性別
	Dim ctPlayerHair As Integer			'プレイヤーの髪型
	Dim ctPlayerCos As Integer			'プレイヤーのコスチューム
	''' <summary>
	''' This object keeps its own list, because the Item setter stores a shallow clone of what it is
	''' given.
	''' </summary>
	Dim arItem As ArrayList		'所持アイテム
	Dim eResume As ResumeType		'終了事由(死亡，クリア等.．)
	Dim sComment As String		'一言メッセージ
	Dim sAddComment As String		'一言メッセージ追加部分
	Dim bSend As Boolean			'名前送信フラグ

	Public Sub New()
		arItem = New ArrayList

		' Init calls arItem.Clear, so the list has to be created first.
		Init()
	End Sub

	'初期化サブルーチン
''' <summary>
''' データオブジェクトの初期化をします
''' </summary>
	Public Sub Init()

		' dtCommitDate is not touched here, so an object reused through Init keeps its previous
		' date.
		sPlayerName = ""
		iLevel = 0
		iHpMax = 0
		iStrMax = 0
		iScore = 0
		sPlace = ""
		iFloor = 0
		ctPlayerSex = 0
		ctPlayerHair = 0
		ctPlayerCos = 0
		arItem.Clear()
		eResume = ResumeType.NONE
		sComment = ""
		sAddComment = ""
		bSend = False
	End Sub

''' <summary>
''' プレイヤー名を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤー名</returns>
	Public Property PlayerName() As String
		Get
			PlayerName = sPlayerName
		End Get
		Set(ByVal Value As String)
			sPlayerName = Value

			' Assigning a name resets score, place, appearance, items, end reason and comment. It
			' keeps Level, HpMax, StrMax, Floor, CommitDate, AddComment and IsSended. For example,
			' setting Score to 900 and then PlayerName leaves Score at 0.
			iScore = 0
			sPlace = ""
			ctPlayerSex = 0
			ctPlayerHair = 0
			ctPlayerCos = 0
			arItem.Clear()
			eResume = ResumeType.NONE
			sComment = ""
		End Set
	End Property

''' <summary>
''' プレイヤーのレベルを格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーのレベル</returns>
	Public Property Level() As Integer
		Get
			Level = iLevel
		End Get
		Set(ByVal Value As Integer)
			iLevel = Value
		End Set
	End Property
'＠プロパティ定義
	Public Property HpMax() As Integer
		Get
			HpMax = iHpMax
		End Get
		Set(ByVal Value As Integer)
			iHpMax = Value
		End Set
	End Property

	Public Property StrMax() As Integer
		Get
			StrMax = iStrMax
		End Get
		Set(ByVal Value As Integer)
			iStrMax = Value
		End Set
	End Property

''' <summary>
''' プレイヤーのスコアを格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーのスコア</returns>
	Public Property Score() As Integer
		Get
			Score = iScore
		End Get
		Set(ByVal Value As Integer)
			iScore = Value
		End Set
	End Property

	Public Property Place() As String
		Get
			Place = sPlace
		End Get
		Set(ByVal Value As String)
			sPlace = Value
		End Set
	End Property

''' <summary>
''' プレイヤーの最終階を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの最終階</returns>
	Public Property Floor() As Integer
		Get
			Floor = iFloor
		End Get
		Set(ByVal Value As Integer)
			iFloor = Value
		End Set
	End Property

''' <summary>
''' プレイヤーの登録日時を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの登録日時</returns>
	Public Property CommitDate() As Date
		Get
			CommitDate = dtCommitDate
		End Get
		Set(ByVal Value As Date)
			dtCommitDate = Value
		End Set
	End Property

''' <summary>
''' プレイヤーの性別を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの性別</returns>
	Public Property PlayerSex() As Integer
		Get
			PlayerSex = ctPlayerSex
		End Get
		Set(ByVal Value As Integer)
			ctPlayerSex = Value
		End Set
	End Property

''' <summary>
''' プレイヤーの髪形を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの髪形</returns>
	Public Property PlayerHair() As Integer
		Get
			PlayerHair = ctPlayerHair
		End Get
		Set(ByVal Value As Integer)
			ctPlayerHair = Value
		End Set
	End Property

''' <summary>
''' プレイヤーのコスチュームを格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーのコスチューム</returns>
	Public Property PlayerCos() As Integer
		Get
			PlayerCos = ctPlayerCos
		End Get
		Set(ByVal Value As Integer)
			ctPlayerCos = Value
		End Set
	End Property

''' <summary>
''' プレイヤーの所持品を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの所持品</returns>
	Public Property Item() As ArrayList
		Get
			' Returns the live list, so a caller holding it sees it emptied when Item is later
			' assigned.
			Item = arItem
		End Get
		Set(ByVal Value As ArrayList)
			'インスタンスのチェック
			If arItem IsNot Nothing Then
				'クリア
				arItem.Clear()
				arItem = Nothing
			End If

			'ＩＴＥＭ配列をコピー
			arItem = CType(Value.Clone, ArrayList)
		End Set
	End Property

''' <summary>
''' プレイヤーの終了事由を格納する変数の設定，参照をします
''' </summary>
''' <returns>プレイヤーの終了事由</returns>
	Public Property ResultResume() As ResumeType
		Get
			ResultResume = eResume
		End Get
		Set(ByVal Value As ResumeType)
			eResume = Value
		End Set
	End Property

''' <summary>
''' データ登録時の短いメッセージを格納する変数の設定，参照をします
''' </summary>
''' <returns>登録時のメッセージ</returns>
	Public Property Comment() As String
		Get
			Comment = sComment
		End Get
		Set(ByVal Value As String)
			sComment = Value
		End Set
	End Property

    Public Property AddComment() As String
        Get
            Return sAddComment
        End Get
        Set(ByVal value As String)
            sAddComment = value
        End Set
    End Property

''' <summary>
''' 名前をランキングに登録申請済かの設定，参照をします
''' </summary>
''' <returns>True 申請済, False 未申請</returns>
	Public Property IsSended() As Boolean
		Get
			Return bSend
		End Get
		Set(ByVal Value As Boolean)
			bSend = Value
		End Set
	End Property

	'コピーサブルーチン
	'＠パブリック・サブルーチン
	Public Sub CopyTo(ByRef cResult As clsResult)
		' This must come first because the PlayerName setter wipes fields that the following lines
		' then fill in. Moving it later would lose the score, items and end reason in the copy.
		cResult.PlayerName = PlayerName
		cResult.Level = Level
		cResult.HpMax = HpMax
		cResult.StrMax = StrMax
		cResult.Score = Score
		cResult.Place = Place
		cResult.Floor = Floor
		cResult.CommitDate = CommitDate
		cResult.PlayerSex = PlayerSex
		cResult.PlayerHair = PlayerHair
		cResult.PlayerCos = PlayerCos
		' Goes through the Item setter, so the target gets its own list holding the same item
		' objects.
		cResult.Item = Item
		cResult.ResultResume = ResultResume
		cResult.Comment = Comment
		cResult.AddComment = AddComment
		cResult.IsSended = IsSended
	End Sub

End Class
