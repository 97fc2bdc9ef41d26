' Queries a tracking service for one item and turns the reply into a one-row table holding the
' result code, the last handling date and time, and the last status code. GetTrackingInformation
' drives the exchange. SetRequest writes the request XML, plus an upload zip when offline.
' _TrackingRequestPost reads that file back, posts its four values and saves the reply as
' resXmlFile. GetResponce then reloads that file and fills the table. Byte helpers split a
' multipart reply at its boundaries and save each named part to DownloadFolder. _TrackingReturnCD
' carries the reply's ResultCode from TrackingOpenResXml to GetResponce, and _ErrFaise is set at
' each stage so that a failure leaves the stage it reached.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Net
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility'import20240402
Imports RestSharp
Public Class TrackingInformationService
    Inherits BaseRequest

    ''' <summary>
    ''' Passed to SetUploadZip and SetDownloadFile to identify this interface's transfer files when
    ''' running offline.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "IFKBN_TrackingInformationService"

    ''' <summary>
    ''' Root element name written into the request and also required as the reply's root by
    ''' TrackingOpenResXml; a reply with any other root element is not parsed.
    ''' </summary>
    Private Const c_ResponceNode As String = "BlockWebservicesInfo"

    '21JP17-5
    Private _TrackingReturnCD As String = String.Empty

    '郵便局留め処理
    Public Function GetTrackingInformation(ByRef sendData As DataTable, ByRef resultData As DataTable, ByRef errData As Hashtable) As Boolean

        ' Returns True whenever the exchange finishes without an exception, even when the reply
        ' was rejected and resultData is left as passed in, so callers must inspect resultData and
        ' the error state. Any exception, such as an HTTP status error or an empty sendData, is
        ' logged and becomes False.
        Try
            Me.InterfaceKbn = IFKBN_TrackingInformationService

            Me.SetRequestInit()

            'リクエスト
            If Me.LineMode = c_MODE_ONLINE Then
                'ネットワークの状態をチェック
                If Me.GetIsNetworkAvailable() = False Then
                    ' Fails before any request file is written; the Finally block still calls
                    ' ShoriEnd.
                    Me._ErrFaise = Me.IF_ERROR_01
                    Return False
                End If

                'リクエストデータを送信
                Me.SetRequest(sendData)

                ' With _RetryCount of 0 or less the body never runs, so nothing is posted and
                ' resultData is not filled. Each pass posts and then parses; TrackingCheckRetry as
                ' written returns False, so the loop stops after the first pass.
                For i As Integer = 1 To Me._RetryCount
                    'レスポンス受信
                    Me.TrackingRequestPost()

                    '２回目以降で高負荷のときはリトライ
                    Me.GetResponce(resultData)

                    '20240508ここから
                    If Not Me.TrackingCheckRetry() Then
                        Exit For
                    End If
                    '20240508ここまで
                Next

            Else
                '画面操作なし(モバイルのみ)
                'レスポンス受信
                Me.GetResponce(resultData)

                'リクエストデータを送信
                Me.SetRequest(sendData)
            End If

            ' Reached only when nothing threw; the stage code is cleared so callers see no error.
            Me._ErrFaise = Me.IF_ERROR_NONE

            Return True

        Catch ex As Exception
            'ログ出力
            WriteErrLog.WriteErrLog(ex, False)
            Return False
        Finally
            ' Runs on every exit, including the early network-failure return and the exception
            ' path; its result is discarded.
            Dim Ret As Integer = Me.ShoriEnd()
        End Try

    End Function

    ''' <summary>
    ''' Writes the request XML to UploadFolder, which _TrackingRequestPost later reads back, so this
    ''' must run before the post. In offline mode GetTrackingInformation calls it after GetResponce,
    ''' so the reply already on the medium is read before the next request is packed.
    ''' </summary>
    Private Sub SetRequest(ByVal sendData As DataTable)

        Me._ErrFaise = Me.IF_ERROR_02

        '書き込みモードなし
        If Me.m_ExecMode = Me.RESPONSE_ONLY Then
            ' In RESPONSE_ONLY mode no request file is produced here, so an online post reads
            ' whatever reqXmlFile already holds, or throws if there is none.
            Exit Sub
        End If

        '送信データ作成
        CreateReqXmlData(sendData)

        If Me.LineMode = c_MODE_OFFLINE Then
            'アップロードファイルの作成(USB・SDカード時)
            Me.SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' Only the first row of sendData is used; an empty table makes Rows(0) throw, which
    ''' GetTrackingInformation turns into False.
    ''' </summary>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable)
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        TrackingOpenWriteReqXml(xmlWriter)

        xmlWriter.WriteStartElement(c_ResponceNode)

        WriteXmlParam(xmlWriter, "TrackingNoTypeCode", sendData.Rows(0)("TrackingNoTypeCode").ToString)
        WriteXmlParam(xmlWriter, "FormatType", sendData.Rows(0)("FormatType").ToString)
        ' The tag is written as convertFlg although the column is ConvertFlg; _TrackingRequestPost
        ' looks the value up by the lowercase tag, so both spellings must stay in step.
        WriteXmlParam(xmlWriter, "convertFlg", sendData.Rows(0)("ConvertFlg").ToString)
        WriteXmlParam(xmlWriter, "TrackingNo00", sendData.Rows(0)("TrackingNo00").ToString)

        xmlWriter.WriteEndElement()

        CloseWriteReqXml(xmlWriter)
    End Sub

    ''' <summary>
    ''' Replaces dt with a new one-row table only when the reply file exists, has the expected root
    ''' and carries a ResultCode of exactly "00" after trimming; on every other path dt keeps
    ''' whatever the caller passed.
    ''' </summary>
    Private Sub GetResponce(ByRef dt As DataTable)
        Me._ErrFaise = Me.IF_ERROR_05

        '読み込みモードなし
        If Me.m_ExecMode = Me.REQUEST_ONLY Then
            ' In REQUEST_ONLY mode nothing is read and dt is untouched.
            Exit Sub
        End If

        If Me.LineMode = c_MODE_OFFLINE Then
            'ダウンロードファイルの読み込み(USB・SDカード時)
            If (SetDownloadFile(c_InterfaceCategory) = False) Then
                Exit Sub
            End If
        End If

        Dim xmlDoc As New System.Xml.XmlDocument()
        '受信データ以外が受信された場合、読み込み処理を中止
        If TrackingOpenResXml(c_ResponceNode, xmlDoc) = False Then
            ' In offline mode a rejected reply removes the whole DownloadFolder, so later steps
            ' must not expect its extracted files.
            If Me.LineMode = c_MODE_OFFLINE Then
                'ディレクトリの削除(USB・SDカード時)
                System.IO.Directory.Delete(Me.DownloadFolder, True)
            End If
            Exit Sub
        End If

        'ダウンロードデータの削除
        If Me.LineMode = c_MODE_OFFLINE Then
            ' The downloaded zip is deleted only after the reply has been accepted.
            System.IO.File.Delete(System.IO.Path.Combine(Me.DownloadFolderBase, resZipFile))
        End If

        'リトライ判定
        If TrackingCheckRetry() Then
            Exit Sub
        End If

        '郵便局突合 #1154
        If _TrackingReturnCD <> "00" Then
            '正常処理でない場合は終了
            Exit Sub
        End If

        ' A tag missing from the reply leaves its column DBNull rather than an empty string, and
        ' only the first occurrence of each tag is used. For example, a reply with ResultCode "00"
        ' and LastStatusCode only gives a row with those two values and DBNull for both the date
        ' and the time.
        dt = CreateTable()
        Dim dr As DataRow = dt.NewRow()
        If xmlDoc.GetElementsByTagName("ResultCode").Count > 0 Then
            dr.Item("ResultCode") = xmlDoc.GetElementsByTagName("ResultCode").Item(0).InnerText
        End If
        If xmlDoc.GetElementsByTagName("LastHandlingDate").Count > 0 Then
            dr.Item("LastHandlingDate") = xmlDoc.GetElementsByTagName("LastHandlingDate").Item(0).InnerText
        End If
        If xmlDoc.GetElementsByTagName("LastHandlingTime").Count > 0 Then
            dr.Item("LastHandlingTime") = xmlDoc.GetElementsByTagName("LastHandlingTime").Item(0).InnerText
        End If
        If xmlDoc.GetElementsByTagName("LastStatusCode").Count > 0 Then
            dr.Item("LastStatusCode") = xmlDoc.GetElementsByTagName("LastStatusCode").Item(0).InnerText
        End If

        '返ってきたテーブルに状態を追加
        dt.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' Any exception from the post reaches GetTrackingInformation's Catch, which logs it and
    ''' returns False.
    ''' </summary>
    Private Sub TrackingRequestPost()
        Try
            Me._TrackingRequestPost()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Posts the four request values read back from the request XML, then stores the reply in
    ''' DownloadFolder for GetResponce. A multipart reply is split into saved parts; otherwise the
    ''' raw body, cut to start at its XML declaration, becomes resXmlFile. Any status other than OK
    ''' throws.
    ''' </summary>
    Private Sub _TrackingRequestPost()
        Me._ErrFaise = Me.IF_ERROR_03

        '20130808 add start 
        '電子暗証を設定しない場合、証明書検証を行う（エラーの場合、例外が発生する）setする場所をコンストラクタから変更 20130808
        If Me._NinshoFlg = False Then
            ' Only when _NinshoFlg is False is the process-wide certificate policy replaced with
            ' MyPolicy, and this happens on each request rather than once.
            System.Net.ServicePointManager.CertificatePolicy = New MyPolicy
        End If
        '20130808 add end

        Try
            Dim req As RestRequest
            req = New RestRequest(Me.HostURI & Me.PostAddress)
            req.Credentials = New System.Net.NetworkCredential(Me._UserName, Me._Password)
            req.Method = Method.POST

            Dim TrackingNoTypeCode As String = String.Empty
            Dim FormatType As String = String.Empty
            Dim convertFlg As String = String.Empty
            Dim TrackingNo00 As String = String.Empty

            ' Reads the file that SetRequest wrote; if it is absent, XmlDocument.Load throws and
            ' the call fails.
            Dim xmlFile As String
            xmlFile = Path.Combine(Me.UploadFolder, Me.reqXmlFile)

            Dim xmlDoc As New System.Xml.XmlDocument()
            xmlDoc.Load(xmlFile)

            ' A tag missing from the file gives an empty parameter value rather than an error.
            If xmlDoc.GetElementsByTagName("TrackingNoTypeCode").Count > 0 Then
                TrackingNoTypeCode = xmlDoc.GetElementsByTagName("TrackingNoTypeCode").Item(0).InnerText
            End If
            If xmlDoc.GetElementsByTagName("FormatType").Count > 0 Then
                FormatType = xmlDoc.GetElementsByTagName("FormatType").Item(0).InnerText
            End If
            If xmlDoc.GetElementsByTagName("convertFlg").Count > 0 Then
                convertFlg = xmlDoc.GetElementsByTagName("convertFlg").Item(0).InnerText
            End If
            If xmlDoc.GetElementsByTagName("TrackingNo00").Count > 0 Then
                TrackingNo00 = xmlDoc.GetElementsByTagName("TrackingNo00").Item(0).InnerText
            End If

            req.AddParameter("TrackingNoTypeCode", TrackingNoTypeCode)
            req.AddParameter("FormatType", FormatType)
            req.AddParameter("convertFlg", convertFlg)
            req.AddParameter("TrackingNo00", TrackingNo00)

            'リクエスト
            Dim client As RestClient = New RestClient
            ' Setting 0 clears the process-wide default proxy rather than the client's. Setting 2
            ' uses _ProxyUrl, and 1 or any other value uses the system default proxy.
            If Me._ProxySetting = 0 Then
                'プロキシ設定なしの場合
                Net.GlobalProxySelection.Select = GlobalProxySelection.GetEmptyWebProxy()
            Else
                If Me._ProxySetting = 1 Then
                    'プロキシ Systemの設定を使用
                    client.Proxy = WebRequest.DefaultWebProxy
                ElseIf Me._ProxySetting = 2 Then
                    'プロキシ サーバーlocalhostまたは指定
                    client.Proxy = New WebProxy(Me._ProxyUrl)
                Else
                    client.Proxy = WebRequest.DefaultWebProxy
                End If
            End If
            '資格情報(クレデンシャル)入力の場合
            If Not Me._ProxyCredentials = 0 Then
                'ユーザー名がない場合指定しない
                If Me._ProxyUserID <> String.Empty AndAlso Not client.Proxy Is Nothing Then
                    ' Proxy credentials are applied only when they are enabled, a user ID is given
                    ' and the client has a proxy object.
                    client.Proxy.Credentials = New NetworkCredential(Me._ProxyUserID, Me._ProxyPassword)
                End If
            End If
            'REST通信オプション適用
            client.Timeout = Me._TimeOut

            Dim webres As IRestResponse = Nothing
            Try
                webres = client.Execute(req)
            Catch ex As System.Net.WebException
                ' Without a server response, a RestResponse is built from the exception; otherwise
                ' ResponseOf(ex) supplies one. Either way, the status checks below always have a
                ' response object to inspect.
                If ex.Response Is Nothing Then
                    'HTTPステータスコードの取得
                    Dim cRes As New RestResponse
                    cRes.StatusCode = ex.Status
                    cRes.ErrorMessage = ex.Message
                    cRes.ErrorException = ex
                    webres = cRes
                Else
                    'HTTPステータスコードの取得
                    webres = ResponseOf(ex)
                End If
                'WebExceptionの詳細
                If ex.Status = System.Net.WebExceptionStatus.Timeout Then
                    Me._ErrFaise = Me.IF_ERROR_TIMEOUT
                End If
            End Try

            ' A timeout is recognised three ways: a thrown WebException with Timeout status,
            ' RestSharp's TimedOut response status, or a WebException carried in ErrorException.
            ' Any of them sets _ErrFaise to IF_ERROR_TIMEOUT.
            If webres.ResponseStatus = ResponseStatus.TimedOut Then
                Me._ErrFaise = Me.IF_ERROR_TIMEOUT
            End If
            If Not webres.ErrorException Is Nothing Then
                Dim WebEX As WebException = TryCast(webres.ErrorException, WebException)
                If Not WebEX Is Nothing AndAlso WebEX.Status = WebExceptionStatus.Timeout Then
                    Me._ErrFaise = Me.IF_ERROR_TIMEOUT
                End If
            End If
            'RestSharpのリクエストキューにキャンセルをかけた場合にもタイムアウトが入る

            If Not webres.StatusCode = System.Net.HttpStatusCode.OK Then
                ' The numeric code is kept as text; for example, HTTP 503 gives "503".
                Me._StatusCode = CStr(CInt(webres.StatusCode))
                ' A null anywhere in these log calls, such as a missing InnerException, is
                ' swallowed by the empty Catch, so logging never prevents the throw below.
                Try
                    WriteErrLog.WriteErrLog(webres.ErrorException, False)
                    WriteTraceLog.WriteTraceLog("webres.ErrorMessage", webres.ErrorMessage)
                    WriteTraceLog.WriteTraceLog(webres.ErrorException.ToString, webres.ErrorException.Message)
                    WriteTraceLog.WriteTraceLog(webres.ErrorException.InnerException.ToString, webres.ErrorException.InnerException.Message)
                    'StackTraceは非表示
                    WriteTraceLog.WriteTraceLog("webres.StatusDescription", webres.StatusDescription)

                Catch ex As Exception
                End Try

                ' With _ResDmpFlg set, the failed reply body is dumped to rowDataErr in
                ' DownloadFolder.
                If Me._ResDmpFlg And Not webres.RawBytes Is Nothing Then
                    If webres.RawBytes.Length > 0 Then
                        Dim WebData As Byte() = webres.RawBytes
                        Dim WebStream As FileStream = New FileStream(Path.Combine(Me.DownloadFolder, "rowDataErr"), System.IO.FileMode.Create, System.IO.FileAccess.Write)
                        For i = 0 To WebData.Length - 1
                            WebStream.WriteByte(WebData(i))
                        Next
                        WebStream.Close()
                    End If
                End If

                ' Caught by the outer Catch, logged, and rethrown to the caller.
                Throw New System.ApplicationException("ＨＴＴＰレスポンス ステータスコード エラー：" & webres.StatusCode.ToString)
            End If

            'レスポンス
            '返却成功
            Me._ErrFaise = Me.IF_ERROR_04

            ' The boundary comes from the Content-Type parameter: "multipart/mixed; boundary=xyz"
            ' gives "xyz", while a plain "text/xml" gives an empty string and skips the split
            ' loop.
            Dim boundary As String = String.Empty
            '20101112 Mod start Rev172対応
            boundary = GetParam("boundary", webres.ContentType)

            ' With _ResDmpFlg set, every successful reply is also saved raw to rowData.
            If Me._ResDmpFlg Then
                'ストリームを開く
                Dim WebData As Byte() = webres.RawBytes
                Dim WebStream As FileStream = New FileStream(Path.Combine(Me.DownloadFolder, "rowData"), System.IO.FileMode.Create, System.IO.FileAccess.Write)
                For i = 0 To WebData.Length - 1
                    WebStream.WriteByte(WebData(i))
                Next
                WebStream.Close()
            End If

            Dim lasti As Integer = 0
            ' This loop ends only through Exit Sub, once no further boundary is found, so for a
            ' multipart reply the raw-body extraction after it never runs and resXmlFile can come
            ' only from a part.
            If boundary <> String.Empty Then

                Dim ret As Integer
                Dim blen As Integer
                Dim dataPos As Integer = 0

                ' For the bytes "--abc\r\nPART\r\n--abc--" with boundary "abc", the first search
                ' returns 0 with length 7, so dataPos moves to 7. The second returns 11 with
                ' length 9, so bytes 7–10 ("PART") form a part and dataPos becomes 20. The third
                ' search finds nothing and the method ends.
                While True
                    '次のバウンダリを検出
                    ret = NextBoundary(webres.RawBytes, dataPos, boundary, blen)

                    If ret = -1 Then
                        Exit Sub
                    ElseIf ret = dataPos Then
                        ' A delimiter found right at dataPos, such as the opening one, leaves an
                        ' empty part, so it is stepped over.
                        dataPos = dataPos + blen
                        Continue While
                    End If

                    'ファイルのヘッダー部とボディー部を分離

                    'ヘッダー部・ボディー部を格納
                    Dim body As Byte() = Nothing
                    Dim header() As String = Nothing

                    Dim contentByte() As Byte

                    ' The part runs from dataPos to the byte before the next delimiter, so its
                    ' length is ret - dataPos.
                    ReDim contentByte(ret - dataPos - 1)

                    For i = 0 To contentByte.Length - 1
                        contentByte(i) = webres.RawBytes(dataPos + i)
                    Next

                    ' A part without a blank line gets body Nothing and is not saved.
                    lasti = GetHeaderBody(contentByte, header, body)


                    'ファイル名をヘッダー部から取得 ファイルが1つの場合
                    Dim fName As String = GetFileName(header)

                    '2010/11/15 srdtspr.xml is begin
                    If (fName = String.Empty) Then
                        ' An unnamed part is kept only if its Content-Type contains text/xml. It
                        ' is saved as resXmlFile with any bytes before "<?xml" removed; for
                        ' example, a declaration at index 3 of a 10-byte body leaves the last 7
                        ' bytes.
                        If (CheckFileType(header, "text/xml") = True) Then
                            fName = Me.resXmlFile
                            Dim idx As Integer = IndexOfByte(body, 0, "<?xml")
                            ' An index of 0 needs no trimming and -1 means there is no
                            ' declaration, so both keep the body unchanged.
                            If (idx > 0) Then
                                Dim iAFLen As Integer
                                iAFLen = body.Length()
                                Dim sbData As Byte()
                                sbData = body
                                ReDim body(sbData.Length - idx - 1)

                                For i = 0 To sbData.Length - idx - 1
                                    body(i) = sbData(i + idx)
                                Next
                            End If
                        End If
                    End If
                    '2010/11/15 srdtspr.xml is end

                    'ボディー部をファイルに格納
                    If Not body Is Nothing AndAlso fName <> String.Empty AndAlso IsInFolder(Me.DownloadFolder, fName) Then
                        'ストリームを開く
                        Dim strm As FileStream
                        ' Reached only for a non-empty body whose name resolves inside
                        ' DownloadFolder; a name such as "..\x.xml" is dropped. An existing file
                        ' with the same name is overwritten.
                        strm = New FileStream(Path.Combine(Me.DownloadFolder, fName), System.IO.FileMode.Create, System.IO.FileAccess.Write)

                        For i = 0 To body.Length - 1
                            strm.WriteByte(body(i))
                        Next

                        strm.Close()
                    End If

                    ' Resumes after the whole delimiter, including any "--" or CRLF that
                    ' NextBoundary counted into blen.
                    dataPos = ret + blen
                End While
            End If

            'XMLデータのみのバイナリデータよりXMLデータを抽出
            '20240408 新テスト環境対応

            Dim idx2 As Integer = IndexOfByte(webres.RawBytes, 0, "<?xml")
            ' With no XML declaration, the whole body is kept from byte 0.
            If (idx2 = -1) Then
                idx2 = 0
            End If
            Dim rowData As Byte()

            ReDim rowData(webres.RawBytes.Length - idx2 - 1)

            For i = 0 To webres.RawBytes.Length - idx2 - 1
                rowData(i) = webres.RawBytes(idx2 + i)
            Next

            Dim newfName As String
            newfName = resXmlFile

            'ストリームを開く
            Dim strm2 As FileStream
            ' Overwrites resXmlFile in DownloadFolder, where TrackingOpenResXml reads it.
            strm2 = New FileStream(Path.Combine(Me.DownloadFolder, newfName), System.IO.FileMode.Create, System.IO.FileAccess.Write)

            For i = 0 To rowData.Length - 1
                strm2.WriteByte(rowData(i))
            Next

            strm2.Close()

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Splits one part at the first CRLFCRLF: header gets the lines before it, body gets the bytes
    ''' after it, and the return value is the separator's index or -1. For "Content-Type:
    ''' text/xml\r\n\r\n&lt;?xml..." the separator is at 22, so header takes bytes 0–21 and body
    ''' starts at 26.
    ''' </summary>
    Private Function GetHeaderBody(ByVal dt() As Byte, ByRef header() As String, ByRef body() As Byte) As Integer
        Dim endPos As Integer
        Dim ret As Integer = -1
        Dim i As Integer = 0

        Dim endHeader As String = vbCrLf & vbCrLf

        ret = IndexOfByte(dt, i, endHeader)

        If ret = -1 Then
            ' Without a separator endPos is -1, so hBuf is empty, header holds a single empty
            ' string and body is Nothing.
            endPos = i - 1
        Else
            endPos = ret - 1
        End If

        Dim hBuf() As Byte

        ReDim hBuf(endPos)

        For i = 0 To endPos
            hBuf(i) = dt(i)
        Next

        header = System.Text.Encoding.UTF8.GetString(hBuf).Split(vbCrLf)

        If Not ret = -1 Then
            Dim bBuf() As Byte

            i = ret + System.Text.Encoding.UTF8.GetBytes(endHeader).Length

            ReDim bBuf(dt.Length - i - 1)

            For j = 0 To dt.Length - i - 1
                bBuf(j) = dt(i + j)
            Next

            body = bBuf
        Else
            body = Nothing
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns the first index at or after startpos where the UTF-8 bytes of str occur in dt, or
    ''' -1. For example, searching "--" in "ab--xy" from 0 gives 2. When the pattern cannot fit
    ''' after startpos, the loop does not run and -1 is returned.
    ''' </summary>
    Private Function IndexOfByte(ByVal dt() As Byte, ByVal startpos As Integer, ByVal str As String) As Integer
        Dim found As Boolean
        Dim sbData() As Byte
        Dim ret As Integer = -1
        Dim i As Integer, j As Integer

        sbData = System.Text.Encoding.UTF8.GetBytes(str)
        For i = startpos To dt.Length - sbData.Length
            found = False
            For j = 0 To sbData.Length - 1
                If dt(i + j) <> sbData(j) Then
                    found = False
                    Exit For
                Else
                    found = True
                End If
            Next

            If found Then
                ret = i
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns the text after "Key=" up to the next ";". For example, "multipart/mixed;
    ''' boundary=abc; x=1" gives "abc". The match is case-sensitive, surrounding double quotes are removed, and an absent
    ''' key gives an empty string.
    ''' </summary>
    Private Function GetParam(ByVal Key As String, ByVal Value As String) As String
        Dim ret As String = String.Empty
        Dim tagKey As String = Key & "="
        Dim s As Integer = Value.IndexOf(tagKey)
        If s >= 0 Then
            ret = Value.Substring(s + tagKey.Length).Split(";")(0).Trim(""""c)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' True when fileName, combined with baseFolder and fully resolved, is the folder itself or
    ''' lies beneath it; an empty baseFolder means the current directory, and case is ignored. With
    ''' base C:\dl, "a.xml" resolves to C:\dl\a.xml (True), while "..\a.xml" resolves to C:\a.xml
    ''' (False).
    ''' </summary>
    Private Function IsInFolder(ByVal baseFolder As String, ByVal fileName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        Dim baseTrimmed As String = basePath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim target As String = Path.GetFullPath(Path.Combine(basePath, fileName))
        Return target.Equals(baseTrimmed, StringComparison.OrdinalIgnoreCase) OrElse _
            target.Equals(basePath, StringComparison.OrdinalIgnoreCase) OrElse _
            target.StartsWith(baseTrimmed & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Uses the first header line containing Content-Disposition; 'Content-Disposition: attachment;
    ''' filename="a.pdf"' gives a.pdf. If there is no such line or no filename parameter, the result
    ''' is an empty string.
    ''' </summary>
    Private Function GetFileName(ByVal hd() As String) As String
        Dim ret As String = String.Empty
        For i As Integer = 0 To hd.Length - 1
            If hd(i).IndexOf("Content-Disposition") >= 0 Then
                ret = GetParam("filename", hd(i))
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Only the first line containing Content-Type is examined, and the result is True only if that
    ''' line also contains filetype. "Content-Type: text/xml; charset=UTF-8" matches text/xml,
    ''' "Content-Type: application/pdf" does not, and a header with no Content-Type line gives
    ''' False.
    ''' </summary>
    Private Function CheckFileType(ByVal hd() As String, ByVal filetype As String) As Boolean
        Dim ret As Boolean = False
        For i As Integer = 0 To hd.Length - 1
            If hd(i).IndexOf("Content-Type") >= 0 Then
                If hd(i).IndexOf(filetype) < 0 Then
                    Exit For
                End If
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Finds the boundary text from startpos and widens it to the whole delimiter. Each "--" or
    ''' CRLF pair directly before it moves ret back by 2, never below startpos, and each pair
    ''' directly after it adds 2 to boundaryLen. When nothing is found, -1 is returned and
    ''' boundaryLen is still the boundary's UTF-8 length. Example: "abc" found at 15 with "\r\n--"
    ''' before and "--" after returns 11 with length 9.
    ''' </summary>
    Private Function NextBoundary(ByVal dt() As Byte, ByVal startpos As Integer, ByVal boundary As String, ByRef boundaryLen As Integer) As Integer
        Dim ret As Integer = -1
        boundaryLen = 0

        ret = IndexOfByte(dt, startpos, boundary)
        boundaryLen = System.Text.Encoding.UTF8.GetBytes(boundary).Length

        If ret <> -1 Then
            'boundary名称の前に'--'か改行コードがある場合はその位置をretに設定し、
            'boundaryLenも増加。ただしret -2がpos以下の場合は増加しない。
            'boundary名称の後に'--'か改行コードがある場合はその位置をboundaryLenに加算する
            Do While True
                If ret - 2 >= startpos Then
                    If IndexOfByte(dt, ret - 2, vbCrLf) = ret - 2 Or IndexOfByte(dt, ret - 2, "--") = ret - 2 Then
                        ret = ret - 2
                        boundaryLen = boundaryLen + 2
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop


            Do While True
                ' Near the end of the data these searches return -1, which stops the loop.
                If IndexOfByte(dt, ret + boundaryLen, vbCrLf) = ret + boundaryLen Or IndexOfByte(dt, ret + boundaryLen, "--") = ret + boundaryLen Then
                    boundaryLen = boundaryLen + 2
                Else
                    Exit Do
                End If
            Loop

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Loads resXmlFile from DownloadFolder, records its first ResultCode (trimmed) in
    ''' _TrackingReturnCD, and hands the document back only if its root element is argNodeName. A
    ''' missing file returns False and leaves _TrackingReturnCD as the previous call set it.
    ''' </summary>
    Private Function TrackingOpenResXml(ByVal argNodeName As String, ByRef argXmlDoc As System.Xml.XmlDocument) As Boolean
        Dim ret As Boolean = False
        Dim xmlFile As String
        xmlFile = Path.Combine(Me.DownloadFolder, Me.resXmlFile)

        '読み込み開始
        Dim xmlDoc As New System.Xml.XmlDocument()
        ' External resources referenced by the downloaded file are not resolved while loading.
        xmlDoc.XmlResolver = Nothing

        If File.Exists(xmlFile) Then
            'Rev071:郵便局留め処理でレスポンスファイルの保存場所変更対応 add start
            '先にerror判定を処理させる
            'Rev172対応 前にバッファを流せばいいが、とりあえずここに挿入
            xmlDoc.Load(xmlFile)

            '例外でデータが壊れてる場合にファイルも壊れた場合是を最後にする
            If xmlDoc.GetElementsByTagName("ResultCode").Count > 0 Then
                _TrackingReturnCD = xmlDoc.GetElementsByTagName("ResultCode").Item(0).InnerText.Trim
            Else
                ' A reply without ResultCode clears the code, which GetResponce then treats as not
                ' "00".
                _TrackingReturnCD = String.Empty
            End If

            'Rev071:郵便局留め処理でレスポンスファイルの保存場所変更対応 add end
            'diff1.1から転用
            If xmlDoc.SelectNodes(argNodeName).Count > 0 Then

                '解析対象のXMLデータ
                argXmlDoc = xmlDoc

                Return True
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Column names must match the names GetResponce assigns; assigning to a missing column throws.
    ''' </summary>
    Private Function CreateTable() As DataTable
        Dim dtJyochu As New DataTable("")
        dtJyochu.Columns.Add("ResultCode", Type.GetType("System.String"))
        dtJyochu.Columns.Add("LastHandlingDate", Type.GetType("System.String"))
        dtJyochu.Columns.Add("LastHandlingTime", Type.GetType("System.String"))
        dtJyochu.Columns.Add("LastStatusCode", Type.GetType("System.String"))

        Return dtJyochu

    End Function

    ''' <summary>
    ''' Writes to UploadFolder\reqXmlFile in Shift_JIS with indentation, replacing any earlier file.
    ''' </summary>
    Private Sub TrackingOpenWriteReqXml(ByRef argXmlWriter As System.Xml.XmlWriter)

        Dim writerSettings As New System.Xml.XmlWriterSettings()

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        writerSettings.Encoding = enc
        writerSettings.Indent = True

        argXmlWriter = System.Xml.XmlWriter.Create(Path.Combine(Me.UploadFolder, Me.reqXmlFile), writerSettings)

    End Sub

    ''' <summary>
    ''' Returns False whatever _TrackingReturnCD holds, so GetTrackingInformation's loop stops after
    ''' one pass and GetResponce always goes on to the "00" check.
    ''' </summary>
    Private Function TrackingCheckRetry() As Boolean

        Dim ret As Boolean = False

        If Not _TrackingReturnCD = String.Empty Then
            ret = False
        End If

        Return ret

    End Function

End Class
