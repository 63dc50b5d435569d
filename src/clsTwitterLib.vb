' Wraps an OAuth HTTP connection for posting status messages to Twitter. The constructor sets up
' the shared HttpConnection settings and creates the connection object. Tokens are then either
' supplied through Init or obtained by TwitterAuth, and TwitterWrite posts with whatever the
' connection holds. Both public operations report failure through a Boolean and, for some
' failures, a message in res.
Imports System.Windows.Forms

Public Class clsTwitterLib
	'発言する
	Private Const TWAPI_UPDATE As String = "http://twitter.com/statuses/update.xml"
	Public Const TWITTER_MSG_MAX As Integer = 140


	Private Const MSG_CANT_AUTH As String = "認証に失敗しました"
	Private Const MSG_NOT_AUTH As String = "認証されていません"
	Private Const MSG_USERID_ERROR As String = "ユーザIDが指定されていません"
	Private Const MSG_PASSWORD_ERROR As String = "パスワードが指定されていません"
	Private Const MSG_MESSAGE0_ERROR As String = "メッセージが指定されていません"
	Private Const MSG_MESSAGEOVER_ERROR1 As String = "メッセージが"
	Private Const MSG_MESSAGEOVER_ERROR2 As String = "文字を超えています"
	Private Const MSG_SEND_ERROR As String = "送信が異常終了しました"
	Private Const MSG_ETC_ERROR As String = "その他のエラー"

	Private Const TWAPI_ACCESS_TOKEN As String = "https://api.twitter.com/oauth/access_token"
	Private Const TWAPI_WRITE As String = "http://api.twitter.com/1/statuses/update.xml"

	Private Const CONS_KEY As String = "YOUR_CONSUMER_KEY"
	Private Const CONS_SEC As String = "YOUR_CONSUMER_SECRET"

	Private httpCon As HttpConnectionOAuth

	Public Sub New()
		HttpConnection.InitializeConnection(20, _
				HttpConnection.ProxyType.IE, "", 0, "", "")
		httpCon = New HttpConnectionOAuth
	End Sub

	Public Sub Init(ByVal acsToken As String, ByVal acsTokenSec As String)
		httpCon.Initialize(CONS_KEY, CONS_SEC, acsToken, acsTokenSec, "screen_name")
	End Sub

	Public ReadOnly Property AccessToken() As String
		Get
			Return httpCon.AccessToken
		End Get
	End Property

	Public ReadOnly Property AccessTokenSecret() As String
		Get
			Return httpCon.AccessTokenSecret
		End Get
	End Property

	''' <summary>
	''' res is written only when Authenticate returns False. If Authenticate throws, the method
	''' returns False and res keeps whatever the caller passed.
	''' </summary>
	Public Function TwitterAuth(ByVal id As String, ByVal pass As String, ByRef res As String) As Boolean
		Dim bRes As Boolean = False

		Try
			'ユーザ認証
			bRes = httpCon.Authenticate(TWAPI_ACCESS_TOKEN, id, pass)
			
			If bRes = False Then
				res = MSG_CANT_AUTH
			End If
		Catch ex As Exception
			Return False
		End Try
		
		Return bRes
	End Function

	Public Function TwitterWrite(ByVal msg As String, force As Boolean, ByRef res As String) As Boolean
		Dim bRes As Boolean = False

		Try
			If msg.Length <= 0 Then
				res = MSG_MESSAGE0_ERROR
				Exit Try
			End If

			Dim sSendMsg As String = msg

			' Length counts UTF-16 characters. With force, a 150-character message is cut to its
			' first 140. Without force, the call fails with a message naming the limit.
			If msg.Length > TWITTER_MSG_MAX Then
				If force Then
					sSendMsg = Left(msg, TWITTER_MSG_MAX)
				Else
					res = MSG_MESSAGEOVER_ERROR1 & TWITTER_MSG_MAX & MSG_MESSAGEOVER_ERROR2
					Exit Try
				End If
			End If

			Dim reqParams As New Dictionary(Of String, String)
			reqParams.Add("status", sSendMsg)

			Dim rscode As Net.HttpStatusCode
			Dim content As String = ""
			rscode = httpCon.GetContent("POST", New Uri(TWAPI_WRITE), reqParams, content, Nothing)
			
			' Any status other than OK returns False without setting res. A Nothing msg also ends
			' here as False, through the exception raised by msg.Length.
			If rscode = Net.HttpStatusCode.OK Then
				'書き込み成功
				bRes = True
			End If
		Catch ex As Exception
			Return False
		End Try

		Return bRes
	End Function

End Class
