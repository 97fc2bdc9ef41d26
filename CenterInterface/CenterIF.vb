''' <summary>
''' 送信種別
''' </summary>
Public Enum SendKind As Integer
	''' <summary>
	''' ゆうパック対面予約
	''' </summary>
	YUPAC_YOYAKU = 1

	''' <summary>
	''' ゆうパック仮引受
	''' </summary>
	YUPAC_KARIHIKIUKE = 2

	''' <summary>
	''' ゆうびん対面予約
	''' </summary>
	YUBIN_YOYAKU = 3

	''' <summary>
	''' 支店連携
	''' </summary>
	SHITEN_RENKEI = 4

	''' <summary>
	''' メール便差出登録
	''' </summary>
	MAIL_RENKEI = 5
End Enum


''' <summary>
''' センター返却情息
''' </summary>
Public Enum CenterReturnInfo As Integer
	''' <summary>
	''' 処理OK
	''' </summary>
	OK = 0

	''' <summary>
	''' 警告
	''' </summary>
	WARNING_1 = 1
	''' <summary>
	''' Values 1 to 7 all fall under the warning summary above; only the number tells one
	''' warning from another.
	''' </summary>
	WARNING_2 = 2
	WARNING_3 = 3
	WARNING_4 = 4
	WARNING_5 = 5
	WARNING_6 = 6
	WARNING_7 = 7

	''' <summary>
	''' エラー
	''' </summary>
	ERROR_8 = 8
	''' <summary>
	''' Values 8 to 12 are errors, so the value alone gives severity: 0 OK, 1–7 warning, 8–12
	''' error.
	''' </summary>
	ERROR_9 = 9
	ERROR_10 = 10
	ERROR_11 = 11
	ERROR_12 = 12
End Enum
