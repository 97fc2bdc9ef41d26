''' <summary>
''' 回線区分（会員台帳 env_kbn、BaseRequest.LineMode の値）
''' </summary>
Public Enum LineModes As Integer
    ''' <summary>常時回線（センターへ直接送受信する）</summary>
    Online = 0
    ''' <summary>時限回線（端末オフライン：媒体の送受信ファイルで受け渡す）</summary>
    TerminalOffLine = 1
End Enum
