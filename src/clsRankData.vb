' Keeps a fixed-size high-score table of clsResult entries ordered by descending score, with ranks
' numbered from 1. Add finds the insertion rank, shifts lower entries down by copying, and drops
' the last one. Ranks counts filled slots up to the first one whose ResultResume is NONE, so empty
' slots must stay at the end.
Imports System
Imports System.Collections.Generic

'＠クラス作成
'***********************************************************************************************
'*	ランキングデータ設定クラス
'***********************************************************************************************

<Serializable()> Public Class clsRankData
	Inherits clsConst
	'＠クラス変数
	Dim strVersion As String
	Dim cResult() As clsResult

	'＠クラスのインスタンス作成
	Public Sub New()
		' ReDim gives indices 0 to RANK_MAX. Slot 0 is left as Nothing and is never used.
		ReDim cResult(RANK_MAX)

		'ランク内データのインスタンス作成
		For i As Integer = 1 To UBound(cResult)
			cResult(i) = New clsResult
		Next
	End Sub

	'＠プロパティ定義
''' <summary>
''' データファイルのバージョン名を戻します
''' </summary>
''' <returns>バージョン名</returns>
	Public Property DataVersion() As String
		Get
			Return strVersion
		End Get
		Set(ByVal Value As String)
			strVersion = Value
		End Set
	End Property

    ''' <summary>
    ''' ランキングデータを追加します
    ''' </summary>
    ''' <param name="result">クリアデータオブジェクト</param>
    ''' <returns>順位</returns>
    Public Function Add(ByVal result As clsResult) As Integer
		Dim iNewRank As Integer = 0

		Try
			For i As Integer = 1 To UBound(cResult)
				'空き枠であればそこに追加する
				If cResult(i).ResultResume = ResumeType.NONE Then
					iNewRank = i
					Exit For
				End If

				' Only a strictly greater score displaces an entry, so a tie lands below earlier
				' equal scores. Example with slots holding 500, 300 and 100 and a new 400: i is 2,
				' slot 2 is copied into slot 3 (100 falls off), and the new result fills slot 2,
				' returning 2.
				If cResult(i).Score < result.Score Then
					'今回のスコアが大きいので現在のランク発見
					iNewRank = i

					For j As Integer = UBound(cResult) - 1 To i Step -1
						cResult(j).CopyTo(cResult(j + 1))
					Next j
					Exit For
				End If
			Next i

			' Zero means the table is full and no entry scored lower, so the result is not stored.
			If iNewRank > 0 Then
				'順位設定を行う
				result.CopyTo(cResult(iNewRank))
			End If

			Return iNewRank
		Catch ex As Exception
			Return 0
		End Try
	End Function

''' <summary>
''' ランキングの順位数を戻します
''' </summary>
''' <returns>ランキングの順位数</returns>
	Public ReadOnly Property Ranks() As Integer
		Get
			Dim i As Integer

			Ranks = 0

			For i = 1 To UBound(cResult)
				If cResult(i).ResultResume = ResumeType.NONE Then Exit For
				Ranks = Ranks + 1
			Next i
		End Get
	End Property

''' <summary>
''' ランキングのデータを取得します
''' </summary>
''' <param name="rank">ランキング順位</param>
''' <returns>ランキングのデータ</returns>
	Public Function GetResultData(ByVal rank As Integer) As clsResult
		Try
			If rank < 1 Or rank > UBound(cResult) Then
				GetResultData = Nothing
			Else
				' Returns the stored instance itself, so changes made by the caller alter the
				' table.
				GetResultData = cResult(rank)
			End If
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

End Class
