' Requests tracking-status records from a given date and returns them as a table. Request follows
' a fixed order. SetRequest writes the request XML, plus an upload zip when offline. RequestPost
' and GetResponce then run up to _RetryCount times, until CheckRetry is False. GetResponce loads
' the reply, updates the center log and, on success, reads the result records into a DataTable.
' Every exit from Request fills errData through SetErrMsg, and centerSysDate is copied from
' _CenterSysDate after the exchange.
Imports System
Imports System.Data
Imports System.Xml
Imports System.IO
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Public Class TsuisekiInfoStatusNewReq
    Inherits BaseRequest

    ''' <summary>
    ''' Identifies this interface to SetErrMsg, WriteXmlComReq, UpdateCenterLog and the offline
    ''' transfer files.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H20I04"
    ''' <summary>
    ''' Root element the reply must have for OpenResXml to accept it; it also names the DataSet used
    ''' to read the records.
    ''' </summary>
    Private Const c_ResponceNode As String = "TsuisekiInfoStatusNewResInfo"

    ''' <summary>
    ''' Returns False only on a failed network check or an exception; a rejected reply still returns
    ''' True with resultData as passed in.
    ''' </summary>
    Public Function Request(ByVal rangeDateFrom As String, _
            ByRef resultData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        Try
            Me.InterfaceKbn = "6"

            Me.SetRequestInit()

            'リクエスト
            If Me.LineMode = c_MODE_ONLINE Then
                'ネットワークの状態をチェック
                If Me.GetIsNetworkAvailable() = False Then
                    Me._ErrFaise = Me.IF_ERROR_01
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                'リクエストデータを送信
                Me.SetRequest(rangeDateFrom)

                ' With _RetryCount of 0 or less nothing is posted and no reply is read.
                For i As Integer = 1 To Me._RetryCount
                    'レスポンス受信
                    Me.RequestPost()

                    Me.GetResponce(resultData)

                    If Not Me.CheckRetry() Then
                        Exit For
                    End If
                Next

            Else
                '画面操作なし(モバイルのみ)
                'レスポンス受信
                Me.GetResponce(resultData)

                'リクエストデータを送信
                Me.SetRequest(rangeDateFrom)
            End If

            ' Copied on the offline path as well as the online one.
            centerSysDate = Me._CenterSysDate

            Me._ErrFaise = Me.IF_ERROR_NONE

            errData = Me.SetErrMsg(c_InterfaceCategory)

            Return True

        Catch ex As Exception
            'ログ出力
            WriteErrLog.WriteErrLog(ex, False)
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return False
        Finally
            ' Runs on every exit, including the network-failure return.
            Dim Ret As Integer = Me.ShoriEnd()
        End Try

    End Function

    ''' <summary>
    ''' In offline mode Request calls this after GetResponce, so the reply already on the medium is
    ''' read before the new request is packed. In RESPONSE_ONLY mode nothing is written.
    ''' </summary>
    Private Sub SetRequest(ByVal rangeDateFrom As String)

        Me._ErrFaise = Me.IF_ERROR_02

        '書き込みモードなし
        If Me.m_ExecMode = Me.RESPONSE_ONLY Then
            Exit Sub
        End If

        '送信データ作成
        CreateReqXmlData(rangeDateFrom)

        If Me.LineMode = c_MODE_OFFLINE Then
            'アップロードファイルの作成(USB・SDカード時)
            Me.SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' Fills dt only when the reply is accepted, needs no retry and carries a success return code;
    ''' otherwise dt keeps what the caller passed.
    ''' </summary>
    Private Sub GetResponce(ByRef dt As DataTable)

        Me._ErrFaise = Me.IF_ERROR_05

        '読み込みモードなし
        If Me.m_ExecMode = Me.REQUEST_ONLY Then
            Exit Sub
        End If

        If Me.LineMode = c_MODE_OFFLINE Then
            'ダウンロードファイルの読み込み(USB・SDカード時)
            If (SetDownloadFile(c_InterfaceCategory) = False) Then
                Exit Sub
            End If
        End If

        Dim xmlDoc As New System.Xml.XmlDocument()
        Dim dtCount As Integer
        '受信データ以外が受信された場合、読み込み処理を中止
        If OpenResXml(c_ResponceNode, xmlDoc) = False Then
            ' In offline mode a rejected reply removes the whole DownloadFolder.
            If Me.LineMode = c_MODE_OFFLINE Then
                'ディレクトリの削除(USB・SDカード時)
                System.IO.Directory.Delete(Me.DownloadFolder, True)
            End If
            Exit Sub
        End If

        'ダウンロードデータの削除
        If Me.LineMode = c_MODE_OFFLINE Then
            System.IO.File.Delete(System.IO.Path.Combine(Me.DownloadFolderBase, resZipFile))
        End If

        'センターログの更新
        UpdateCenterLog(xmlDoc, c_InterfaceCategory)

        'リトライ判定
        If CheckRetry() Then
            Exit Sub
        End If

        'エラーの場合は終了
        If Me._ReturnCD <> Me.IF_ERROR_NONE Then
            Exit Sub
        End If

        '広告お知らせがあればダイアログを表示
        CheckAdBannerAnnounce(xmlDoc)

        ' dt first gets the 29-column layout from CreateTable, so a successful reply without
        ' TsuisekiInfoStatusResultInfo elements yields an empty table with those columns.
        dt = CreateTable()
        dtCount = xmlDoc.GetElementsByTagName("TsuisekiInfoStatusResultInfo").Count

        If dtCount > 0 Then
            Dim xmlFile As String
            xmlFile = Path.Combine(Me.DownloadFolder, Me.resXmlFile)
            If File.Exists(xmlFile) Then
                ' When records exist, the file is re-read with DataSet.ReadXml, which infers a
                ' table for each repeated element. The copy replaces the CreateTable result, so
                ' its columns come from the reply's elements. Copying keeps the data after the
                ' DataSet is disposed.
                Dim ds As New DataSet(c_ResponceNode)
                'XMLデータを読み込む
                ds.ReadXml(xmlFile)
                If ds.Tables.Count > 0 Then
                    If Not ds.Tables("TsuisekiInfoStatusResultInfo") Is Nothing Then
                        dt = ds.Tables("TsuisekiInfoStatusResultInfo").Copy()
                    End If
                End If
                ds.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds TsuisekiInfoStatusNewReqInfo containing the common header, UserID and a
    ''' TsuisekiInfoStatusInfo block with RangeDateFrom; the date text is written exactly as given.
    ''' </summary>
    Private Sub CreateReqXmlData(ByVal rangeDateFrom As String)
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        OpenWriteReqXml(xmlWriter)

        xmlWriter.WriteStartElement("TsuisekiInfoStatusNewReqInfo")

        WriteXmlComReq(xmlWriter, c_InterfaceCategory)
        WriteXmlParam(xmlWriter, "UserID", _UserID)

        xmlWriter.WriteStartElement("TsuisekiInfoStatusInfo")
        WriteXmlParam(xmlWriter, "RangeDateFrom", rangeDateFrom)
        xmlWriter.WriteEndElement()

        xmlWriter.WriteEndElement()

        CloseWriteReqXml(xmlWriter)
    End Sub

    ''' <summary>
    ''' Layout returned for a reply with no records; its column names mirror the record elements
    ''' that GetResponce reads when records exist.
    ''' </summary>
    Private Function CreateTable() As DataTable
        Dim dtTsuisekiInfoStatus As New DataTable("")
        dtTsuisekiInfoStatus.Columns.Add("TsuisekiNo", Type.GetType("System.String"))                       '追跡NO
        dtTsuisekiInfoStatus.Columns.Add("ShukkaStatusKbn", Type.GetType("System.String"))                  '出荷ステータス区分
        dtTsuisekiInfoStatus.Columns.Add("TsuisekiInfoStatusCD", Type.GetType("System.String"))             '追跡最新ステータスＣＤ
        dtTsuisekiInfoStatus.Columns.Add("TsuisekiStatusHojoCD", Type.GetType("System.String"))             '追跡ステータス補助ステータスＣＤ
        dtTsuisekiInfoStatus.Columns.Add("TsuisekiStatusUpdate", Type.GetType("System.String"))             '追跡最新ステータス更新日時
        dtTsuisekiInfoStatus.Columns.Add("HikiukeDate", Type.GetType("System.String"))                      '引受年月日
        dtTsuisekiInfoStatus.Columns.Add("HikiukeKbn", Type.GetType("System.String"))                       '引受区分
        dtTsuisekiInfoStatus.Columns.Add("HikanDate", Type.GetType("System.String"))                        '配完了年月日
        dtTsuisekiInfoStatus.Columns.Add("HikanKbn", Type.GetType("System.String"))                         '配完了区分
        dtTsuisekiInfoStatus.Columns.Add("JikoDate", Type.GetType("System.String"))                         '事故年月日
        dtTsuisekiInfoStatus.Columns.Add("JikoKbn", Type.GetType("System.String"))                          '事故区分
        dtTsuisekiInfoStatus.Columns.Add("OuroFare", Type.GetType("System.String"))                         '往路運賃
        dtTsuisekiInfoStatus.Columns.Add("HukuroFare", Type.GetType("System.String"))                       '復路運賃
        dtTsuisekiInfoStatus.Columns.Add("NimotsuWarimashi", Type.GetType("System.String"))                 '荷物割増
        dtTsuisekiInfoStatus.Columns.Add("NimotsuWaribiki", Type.GetType("System.String"))                  '荷物割引
        dtTsuisekiInfoStatus.Columns.Add("DaibikiFee", Type.GetType("System.String"))                       '代引手数料
        dtTsuisekiInfoStatus.Columns.Add("Hasu", Type.GetType("System.String"))                             '端数
        dtTsuisekiInfoStatus.Columns.Add("ToriatsukaitenFee", Type.GetType("System.String"))                '取扱店使用料
        dtTsuisekiInfoStatus.Columns.Add("HikiukeGokei", Type.GetType("System.String"))                     '引受合計
        dtTsuisekiInfoStatus.Columns.Add("HikiukeTax", Type.GetType("System.String"))                       '引受内税
        dtTsuisekiInfoStatus.Columns.Add("HaikanGokei", Type.GetType("System.String"))                      '配完合計
        dtTsuisekiInfoStatus.Columns.Add("HaikanTax", Type.GetType("System.String"))                        '配完内税
        dtTsuisekiInfoStatus.Columns.Add("TourokuPrice", Type.GetType("System.String"))                     '登録時料金価格
        dtTsuisekiInfoStatus.Columns.Add("TourokuTax", Type.GetType("System.String"))                       '登録時料金内税額
        dtTsuisekiInfoStatus.Columns.Add("KaishuPrice", Type.GetType("System.String"))                      '回収時料金価格
        dtTsuisekiInfoStatus.Columns.Add("KaishuTax", Type.GetType("System.String"))                        '回収時料金内税額
        dtTsuisekiInfoStatus.Columns.Add("KaishuGenkin", Type.GetType("System.String"))                     '回収時料金現金額
        dtTsuisekiInfoStatus.Columns.Add("KaishuCard", Type.GetType("System.String"))                       '回収時料金カード額
        dtTsuisekiInfoStatus.Columns.Add("KaishuGift", Type.GetType("System.String"))                       '回収時料金ギフト額

        Return dtTsuisekiInfoStatus
    End Function

End Class
