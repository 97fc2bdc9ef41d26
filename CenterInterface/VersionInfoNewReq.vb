' Exchanges version information and TsuisekiNo deletion information with the center for the
' current member and PC. The request side reads T070VerInf and the unsent deleted rows of
' T070TsuisekiNo, writes them into a VersionInfoNewReqInfo XML and flags those rows as sent. The
' response side parses version rows and deletion entries into the two out DataTables, closes the
' matching local ranges, inserts any split replacement range and stamps check dates. Request
' drives both halves: online it builds the request once and then posts and reads up to _RetryCount
' times, while offline it first reads the previously downloaded response and then prepares the
' upload zip. Each step sets _ErrFaise on entry, so an exception is reported through SetErrMsg
' under the kind of the step that failed.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports System.Xml
Imports System.IO
Imports Byd.Connection
''' <summary>
''' Keeps no state of its own beyond constants. It relies on inherited members such as LineMode,
''' m_ExecMode, _RetryCount, CheckRetry, _ErrFaise and _CenterSysDate, and passes
''' c_InterfaceCategory to every inherited call that needs the interface identity.
''' </summary>
Public Class VersionInfoNewReq
    Inherits BaseRequest

#Region "●定数宣言"

    ''' <summary>このインターフェイスのカテゴリ</summary>
    Private Const c_InterfaceCategory As String = "133406H10I01"
    ''' <summary>レスポンス時のXMLノード名</summary>
    Private Const c_ResponceNode As String = "VersionInfoNewResInfo"  'レスポンス時のXMLノード名

    '資料情報テーブル用の預り情報日時別内訳カラム名
    Private Const DT_YUUPRI_VER_INFO As Integer = 0
    'テーブル用の追跡No削除情報カラム名
    Private Const DT_TSNOWAKU_DEL_INFO As Integer = 1

#End Region

    ''' <summary>結果取得処理</summary>
    ''' <param name="resultYuuPriVersionInfo">[OUT]預り情報日時別内訳テーブル</param>
    ''' <param name="resultTsuisekiNoWakuDeleteInfo">[OUT]追跡No削除情報テーブル</param>
    ''' <param name="centerSysDate">[OUT]センターシステム日付内容</param>
    ''' <param name="errData">[OUT]エラーメッセージデータ</param>
    ''' <returns>処理結果(True = 成功 / False = 失敗)</returns>
    Public Function Request(ByRef resultYuuPriVersionInfo As DataTable, ByRef resultTsuisekiNoWakuDeleteInfo As DataTable _
                            , ByRef centerSysDate As String, ByRef errData As Hashtable) _
                                                                                            As Boolean

        ' The Finally below calls ShoriEnd on every exit, including the early return when no
        ' network is available and any path that throws.
        Try

            '問合区分生成
            InterfaceKbn = "1"

            SetRequestInit()

            '共通部の生成(XML要求データ生成)
            If LineMode = c_MODE_ONLINE Then
                '常時回線

                'ネットワーク使用可能な状態かどうかをチェック
                If Not GetIsNetworkAvailable() Then
                    'エラーフラグ
                    _ErrFaise = IF_ERROR_01
                    'エラーメッセージを取得
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    ' The out tables and centerSysDate are left exactly as the caller passed them.
                    Return False
                End If

                ' Online, the request XML is written and the deletion rows are flagged once,
                ' before the first post. Retries repeat only RequestPost and GetResponce and never
                ' rebuild the request.
                SetRequest()

                ' With a _RetryCount of zero or less the body never runs, so nothing is posted and
                ' the out tables keep their incoming values. A False from CheckRetry ends the
                ' loop.
                For i As Integer = 1 To _RetryCount  'リトライカウント分、下記を繰り返し
                    'インターフェース開始処理(通信開始)
                    RequestPost()

                    'レスポンス取得
                    Call GetResponce(resultYuuPriVersionInfo, resultTsuisekiNoWakuDeleteInfo)

                    'リトライ上限チェック(中で判定)
                    If CheckRetry() = False Then
                        Exit For
                    End If

                Next

            Else
                '時限回線

                'レスポンス取得
                Call GetResponce(resultYuuPriVersionInfo, resultTsuisekiNoWakuDeleteInfo)

                ' Offline the order is reversed: the response left by the previous exchange is
                ' read first, then the next request is written and zipped for upload.
                SetRequest()

            End If

            ' Copied on every path that reaches here, even when GetResponce returned early, so it
            ' is whatever value the base class holds at this point.
            centerSysDate = _CenterSysDate

            'エラーフラグ
            _ErrFaise = IF_ERROR_NONE
            'エラーメッセージを取得
            errData = Me.SetErrMsg(c_InterfaceCategory)

            ' True only means that no exception escaped. An early exit inside GetResponce (failed
            ' download, failed XML load, or CheckRetry returning True) still ends here with True.
            Return True
        Catch ex As Exception
            'ログ出力
            Utility.WriteErrLog.WriteErrLog(ex, False)

            'エラーメッセージを取得
            errData = Me.SetErrMsg(c_InterfaceCategory)
            ' _ErrFaise still holds the value set by the step that threw, such as IF_ERROR_02 from
            ' SetRequest or IF_ERROR_05 from GetResponce, so SetErrMsg reports that step.
            Return False
        Finally
            '終了処理
            Dim rtn As Integer = ShoriEnd()
        End Try

    End Function

    ''' <summary>要求処理</summary>
    Private Sub SetRequest()

        'エラーフラグ
        _ErrFaise = IF_ERROR_02

        '実行モードが応答のみの場合はスキップ
        If m_ExecMode = RESPONSE_ONLY Then
            ' A response-only run reads nothing from the database and writes no XML, so no
            ' deletion row is flagged as sent.
            Exit Sub
        End If

        '各VER情報取得
        Dim dtAd As DataTable = GetVersionData("'04'")
        ' The argument goes verbatim into an SQL IN list, so categories are passed already quoted.
        ' The '04', '05' and '06' tables feed the ad banner, announce and client software blocks,
        ' of which CreateReqXmlData reads only row 0.
        Dim dtAnnounce As DataTable = GetVersionData("'05'")
        Dim dtClientSoft As DataTable = GetVersionData("'06'")
        ' '01' and '02' together give every master version row, and each one becomes one
        ' MasterInfo element.
        Dim dt3 As DataTable = GetVersionData("'01','02'")
        ' Returns only deleted, unsent rows whose conp_ymd is today or later; exactly these rows
        ' are flagged at the end of this method.
        Dim dt_del As DataTable = GetTsuisekiNoDel()

        '要求XMLデータ作成
        CreateReqXmlData(dtAd, dtAnnounce, dtClientSoft, dt3, dt_del)

        ' Offline, the written request is zipped here for upload; online, Request posts it after
        ' this method returns.
        If LineMode = c_MODE_OFFLINE Then
            '時限回線

            'アップ用zipファイル作成後、アップ処理
            Call SetUploadZip(c_InterfaceCategory)

        End If

        ' Runs after the XML is written and, on an online line, before Request posts it. Once
        ' flagged, a row is no longer selected by GetTsuisekiNoDel.
        For i As Integer = 0 To dt_del.Rows.Count - 1
            Dim dr As DataRow = dt_del.Rows(i)

            'センターへの情報送信フラグを送信済へ更新
            UpdateCenterSendFlg(dr)

        Next

    End Sub

    ''' <summary>結果取得処理</summary>
    ''' <param name="dt1">[OUT]バージョン情報を受け渡すデータテーブル</param>
    ''' <param name="dt2">[OUT]追跡No削除情報を受け渡すデータテーブル</param>
    Private Sub GetResponce(ByRef dt1 As DataTable, ByRef dt2 As DataTable)

        'エラーフラグ
        _ErrFaise = IF_ERROR_05

        '実行モードが要求のみの場合はスキップ
        If m_ExecMode = REQUEST_ONLY Then
            ' A request-only run leaves dt1 and dt2 as they were passed in.
            Exit Sub
        End If

        'ダウンロードファイルのセット
        If LineMode = c_MODE_OFFLINE Then
            '時限回線

            'ダウンロードファイルの圧縮を解凍とダウンロードフォルダへの移動処理
            If Not SetDownloadFile(c_InterfaceCategory) Then
                ' When SetDownloadFile returns False there is nothing to read, so both tables are
                ' left untouched.
                Exit Sub
            End If

        End If

        Dim xmlDoc As New XmlDocument

        'XMLを開く(ロードする)
        If OpenResXml(c_ResponceNode, xmlDoc) = False Then

            'ダウンロードファイルの削除
            If LineMode = c_MODE_OFFLINE Then
                '時限回線
                Directory.Delete(DownloadFolder, True)
            End If

            ' On a load failure the offline download folder is removed recursively before
            ' returning; online, nothing is deleted.
            Exit Sub
        End If

        'ダウンロードファイルの削除
        If LineMode = c_MODE_OFFLINE Then
            '時限回線
            File.Delete(IO.Path.Combine(DownloadFolderBase, resZipFile))
        End If

        'センター問合No等の確認
        UpdateCenterLog(xmlDoc, c_InterfaceCategory)

        'リトライ上限チェック
        If CheckRetry() = True Then
            ' When CheckRetry returns True here, the method returns before dt1 or dt2 is built and
            ' before any local table changes; Request's own CheckRetry call then decides whether
            ' to loop.
            Exit Sub
        End If

        'センターからの更新処理
        CheckAdBannerAnnounce(xmlDoc)

        '空のデータテーブル作成
        dt1 = CreateTable(DT_YUUPRI_VER_INFO)

        '取得データの件数取得(預り情報日時別内訳)
        Dim yuupri_cnt As Integer = xmlDoc.GetElementsByTagName("YuuPriVersionInfo").Count

        Dim dr As DataRow
        Dim i As Integer
        Dim strTable_name As String
        Dim strVersionKanriTekiyoTaishoID As String

        ' The i-th VersionInfoCategory, VersionKanriTekiyoTaishoID, NewMasterUpdate and
        ' NewVersionClientNo elements anywhere in the document are paired by position with the
        ' i-th YuuPriVersionInfo. If any of them occurs fewer times, Item(i) returns Nothing and
        ' reading InnerText throws, which Request reports under IF_ERROR_05.
        If CheckXmlNode("VersionInfoCategory", xmlDoc) Then

            For i = 0 To yuupri_cnt - 1

                dr = dt1.NewRow()

                strVersionKanriTekiyoTaishoID = xmlDoc.GetElementsByTagName("VersionKanriTekiyoTaishoID").Item(i).InnerText
                ' Turns the center's M030 name back into the local table name used in
                ' T070VerInf.table_name. By default only the prefix changes, so M030XyzMst becomes
                ' T030XyzMst. The four cases below carry extra Cli or Hist parts and must stay the
                ' inverse of the mapping in CreateReqXmlData.
                strTable_name = strVersionKanriTekiyoTaishoID.Replace("M030", "T030")
                Select Case strVersionKanriTekiyoTaishoID
                    Case "M030PreGrantPoMst"
                        strTable_name = "T030CliPreGrantPoMst"
                    Case "M030YpkFareMst"
                        strTable_name = "T030CliYpkFareMst"
                    Case "M030YpkCreditFeeMst"
                        strTable_name = "T030HistYpkCreditFeeMst"
                    Case "M030YpkPluraDiscntMst"
                        strTable_name = "T030CliYpkPluraDiscntMst"
                End Select
                ' The column keeps its XML name but now holds the local T030 table name, which
                ' UpdateCheckDate matches against table_name.
                dr("VersionKanriTekiyoTaishoID") = strTable_name
                dr("VersionInfoCategory") = xmlDoc.GetElementsByTagName("VersionInfoCategory").Item(i).InnerText
                dr("NewMasterUpdate") = xmlDoc.GetElementsByTagName("NewMasterUpdate").Item(i).InnerText
                dr("NewVersionClientNo") = xmlDoc.GetElementsByTagName("NewVersionClientNo").Item(i).InnerText

                dt1.Rows.Add(dr)

            Next

        End If

        '空のデータテーブル作成
        dt2 = CreateTable(DT_TSNOWAKU_DEL_INFO)

        '取得データの件数取得(追跡No削除情報)
        Dim tsno_del_cnt As Integer = xmlDoc.GetElementsByTagName("DeleteTsuisekiNo").Count

        ' Deletion entries are paired by position in the same way. DeleteSumiTsuisekiNo must hold
        ' its start and end as its first two children, and a non-empty
        ' DeleteBunTsuisekiNoWariateInfo must hold start, end, expiration date, loop and class in
        ' that order.
        If CheckXmlNode("TsuisekiNoShikibetsuCD", xmlDoc) Then

            For i = 0 To tsno_del_cnt - 1

                dr = dt2.NewRow()

                dr("TsuisekiNoShikibetsuCD") = xmlDoc.GetElementsByTagName("TsuisekiNoShikibetsuCD").Item(i).InnerText
                dr("KamotsuShohinCD") = xmlDoc.GetElementsByTagName("KamotsuShohinCD").Item(i).InnerText
                dr("StartTsuisekiNoFrom") = xmlDoc.GetElementsByTagName("DeleteSumiTsuisekiNo").Item(i).ChildNodes(0).InnerText
                dr("EndTsuisekiNoTo") = xmlDoc.GetElementsByTagName("DeleteSumiTsuisekiNo").Item(i).ChildNodes(1).InnerText
                dr("TsuisekiNoDeleteDate") = xmlDoc.GetElementsByTagName("TsuisekiNoDeleteDate").Item(i).InnerText

                '追跡No削除情報の追跡No分割情報ノードがある場合
                If xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes.Count > 0 Then
                    ' Five children are read by position; a node with no children gives five empty
                    ' strings instead, which later skips InsertTsuisekiNoNew.
                    dr("UpStartTsuisekiNoFrom") = xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes(0).InnerText
                    dr("UpEndTsuisekiNoTo") = xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes(1).InnerText
                    dr("ExpirationDate") = xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes(2).InnerText
                    dr("TsuisekiLoop") = xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes(3).InnerText
                    dr("TsuisekiClass") = xmlDoc.GetElementsByTagName("DeleteBunTsuisekiNoWariateInfo").Item(i).ChildNodes(4).InnerText
                Else
                    dr("UpStartTsuisekiNoFrom") = String.Empty
                    dr("UpEndTsuisekiNoTo") = String.Empty
                    dr("ExpirationDate") = String.Empty
                    dr("TsuisekiLoop") = String.Empty
                    dr("TsuisekiClass") = String.Empty
                End If

                ' The row is added before the database is touched, so dt2 lists every received
                ' entry even when no local range matches it.
                dt2.Rows.Add(dr)

                Dim kamotsuShohinCD As String = ""
                Dim kamotsuShohinCD_M07 As String = ""
                Dim dataRow_M070 As DataRow = Nothing
                ' Looks up category "84" by the received product code; its CONSTANT01, when
                ' present, is the alternative code that GetTsuisekiNo_KamotsuShohinCD also accepts
                ' for the stored row.
                dataRow_M070 = Entity.T070SigStgMst.FindByPrimaryKey("84", Utility.Core.ReplaceNullValueAsString(dr("KamotsuShohinCD"), ""))
                If Not dataRow_M070 Is Nothing Then
                    kamotsuShohinCD_M07 = Utility.Core.ReplaceNullValueAsString(dataRow_M070.Item("CONSTANT01"), "").Trim
                End If

                '追跡No削除情報で削除対象の追跡Noマスターを更新
                kamotsuShohinCD = GetTsuisekiNo_KamotsuShohinCD(dr, kamotsuShohinCD_M07).Trim
                ' An empty result means no undeleted local row has this identification code,
                ' either product code and exactly this From/To range, so the entry changes
                ' nothing.
                If kamotsuShohinCD <> "" Then
                    ' Passes the code actually stored on the local row, so the update and the
                    ' insert work with the local form rather than the center's.
                    UpdateTsuisekiNoDel(dr, kamotsuShohinCD)
                End If

                ' A split range is inserted only when the original range was found and the entry
                ' carried split data. It follows the update, so the old range is already closed
                ' when the new one is added.
                If kamotsuShohinCD <> "" AndAlso DBHelper.GetString(dr("UpStartTsuisekiNoFrom")) <> String.Empty Then
                    '分割後の追跡Noを頭データに設定する
                    InsertTsuisekiNoNew(dr, kamotsuShohinCD)
                End If

            Next

        End If


        Dim i1 As Integer
        Dim strVerInfoCategory1 As String
        Dim strMasterCategory1 As String
        ' Stamps _CenterSysDate as before_check_date for each received version row. This runs
        ' last, so an exception while applying deletions leaves every check date unchanged; if
        ' VersionInfoCategory was absent, dt1 is empty and nothing is stamped.
        For i1 = 0 To dt1.Rows.Count - 1
            strVerInfoCategory1 = dt1.Rows(i1)("VersionInfoCategory").ToString
            strMasterCategory1 = dt1.Rows(i1)("VersionKanriTekiyoTaishoID").ToString
            Call UpdateCheckDate(strVerInfoCategory1, strMasterCategory1, _CenterSysDate)
        Next


    End Sub

    ''' <summary>要求XMLデータ作成処理</summary>
    ''' <param name="dt1">[IN]広告バナー情報</param>
    ''' <param name="dt11">[IN]掲示情報</param>
    ''' <param name="dt2">[IN]クライアントソフト情報</param>
    ''' <param name="dt3">[IN]マスターバージョン情報</param>
    ''' <param name="dt_del">[IN]追跡No削除情報</param>
    Private Sub CreateReqXmlData(ByVal dt1 As DataTable, ByVal dt11 As DataTable, ByVal dt2 As DataTable, ByVal dt3 As DataTable, ByVal dt_del As DataTable)

        '出力XMLファイルオープン(Write準備)
        Dim xmlWriter As XmlWriter = Nothing
        ' OpenWriteReqXml supplies the writer, and CloseWriteReqXml in the Finally runs whether or
        ' not the writing below completes.
        OpenWriteReqXml(xmlWriter)
        Try

        'ルートノード書き込み
        xmlWriter.WriteStartElement("VersionInfoNewReqInfo") 'ルートノード(開始)

        '共通部初期書き込み
        Me.WriteXmlComReq(xmlWriter, c_InterfaceCategory)

        'ユーザーID
        WriteXmlParam(xmlWriter, "UserID", Me._UserID)

        ' Each of the three file blocks reads only row 0 of its table, so T070VerInf needs a row
        ' for ver_sbt '04', '05' and '06'. An empty table throws here before any later element is
        ' written; extra rows are ignored.
        xmlWriter.WriteStartElement("AdBannerFileInfo")
        WriteXmlParam(xmlWriter, "AdBannerKanriNo", dt1.Rows(0)("update_ver").ToString)
        WriteXmlParam(xmlWriter, "AdBannerFileUpdate", dt1.Rows(0)("before_check_date").ToString)
        xmlWriter.WriteEndElement()

        xmlWriter.WriteStartElement("AnnounceFileInfo")
        WriteXmlParam(xmlWriter, "AnnounceKanriNo", dt11.Rows(0)("update_ver").ToString)
        WriteXmlParam(xmlWriter, "AnnounceFileUpdate", dt11.Rows(0)("before_check_date").ToString)
        xmlWriter.WriteEndElement()

        xmlWriter.WriteStartElement("ClientSoftInfo")
        WriteXmlParam(xmlWriter, "ClientSoftInfVersioNo", dt2.Rows(0)("update_ver").ToString)
        WriteXmlParam(xmlWriter, "ClientReflectionDate", dt2.Rows(0)("before_check_date").ToString)
        xmlWriter.WriteEndElement()

        xmlWriter.WriteStartElement("MasterVersionInfo")
        ' Written before the loop and equal to the number of MasterInfo elements that follow.
        WriteXmlParam(xmlWriter, "MasterCnt", dt3.Rows.Count.ToString)
        Dim i As Integer
        Dim strTable_name As String
        Dim strTable_nameM As String
        For i = 0 To dt3.Rows.Count - 1
            xmlWriter.WriteStartElement("MasterInfo")

            strTable_name = dt3.Rows(i)("table_name").ToString
            ' The inverse of the name mapping in GetResponce: by default T030 becomes M030, and
            ' the four listed tables map to M030 names without their Cli or Hist parts.
            strTable_nameM = strTable_name.Replace("T030", "M030")
            Select Case strTable_name
                Case "T030CliPreGrantPoMst"
                    strTable_nameM = "M030PreGrantPoMst"
                Case "T030CliYpkFareMst"
                    strTable_nameM = "M030YpkFareMst"
                Case "T030HistYpkCreditFeeMst"
                    strTable_nameM = "M030YpkCreditFeeMst"
                Case "T030CliYpkPluraDiscntMst"
                    strTable_nameM = "M030YpkPluraDiscntMst"
            End Select

            WriteXmlParam(xmlWriter, "MasterCategory", strTable_nameM)
            WriteXmlParam(xmlWriter, "MasterVersion", dt3.Rows(i)("update_ver").ToString)
            WriteXmlParam(xmlWriter, "MasterReflectionDate", dt3.Rows(i)("before_check_date").ToString)
            xmlWriter.WriteEndElement()
        Next

        xmlWriter.WriteEndElement() '"MasterVersionInfo"ノード終了

        Dim strKamotsuShohinCD As String
        Dim strTsuisekiNoFrom As String
        Dim dataRow_M070 As DataRow
        ' The category "84" list is read once before the loop and searched in memory for each
        ' deletion row.
        Dim dt_M070 As DataTable = Entity.T070SigStgMst.GetCodeList("84")
        Dim dr_M070 As DataRow()
        Dim strCodeNo As String
        For i = 0 To dt_del.Rows.Count - 1

            xmlWriter.WriteStartElement("TsuisekiNoDelsteReflection")

            WriteXmlParam(xmlWriter, "TsuisekiNoShikibetsuCD", dt_del.Rows(i)("TsuisekiNoShikibetsuCD").ToString)

            strKamotsuShohinCD = dt_del.Rows(i)("KamotsuShohinCD").ToString.Trim

            ' The first three characters of the trimmed TsuisekiNoFrom select a category "73"
            ' setting; a value shorter than three characters makes Substring throw.
            strTsuisekiNoFrom = dt_del.Rows(i)("TsuisekiNoFrom").ToString.Trim

            '下記の場合ＣＯＮＳＴＡＮＴ０１、ＣＯＮＳＴＡＮＴ０２が登録されているため処理
            dataRow_M070 = Z01I01V01.Entity.T070SigStgMst.FindByPrimaryKey("73", strTsuisekiNoFrom.Substring(0, 3))
            ' When that setting exists and the stored code equals its CONSTANT02, its CONSTANT01
            ' is sent instead. UpdateCenterSendFlg, UpdateTsuisekiNoDel and InsertTsuisekiNoNew go
            ' the other way, writing CONSTANT02 when a code equals CONSTANT01.
            If Not dataRow_M070 Is Nothing AndAlso strKamotsuShohinCD = dataRow_M070.Item("CONSTANT02").Trim Then
                WriteXmlParam(xmlWriter, "KamotsuShohinCD", dataRow_M070.Item("CONSTANT01").Trim)
            Else
                strCodeNo = ""
                ' Otherwise the code is searched for in CONSTANT01 of the "84" list, with single
                ' quotes doubled because Select takes a filter expression. The first match's
                ' CODE_NO is sent; with no match or an empty CODE_NO, the original untrimmed code
                ' is sent.
                dr_M070 = dt_M070.Select("CONSTANT01 = '" + strKamotsuShohinCD.Replace("'", "''") + "'")
                If dr_M070.Count > 0 Then
                    strCodeNo = Utility.Core.ReplaceNullValueAsString(dr_M070(0)("CODE_NO"), "").Trim
                End If
                If strCodeNo = "" Then
                    WriteXmlParam(xmlWriter, "KamotsuShohinCD", dt_del.Rows(i)("KamotsuShohinCD").ToString)
                Else
                    WriteXmlParam(xmlWriter, "KamotsuShohinCD", strCodeNo)
                End If
            End If

            ' Start and end are written untrimmed, while the "73" lookup above used the trimmed
            ' start.
            xmlWriter.WriteStartElement("DeleteSumiTsuisekiNo")
            WriteXmlParam(xmlWriter, "StartTsuisekiNoFrom", dt_del.Rows(i)("TsuisekiNoFrom").ToString)
            WriteXmlParam(xmlWriter, "EndTsuisekiNoTo", dt_del.Rows(i)("TsuisekiNoTo").ToString)
            xmlWriter.WriteEndElement()

            WriteXmlParam(xmlWriter, "DelsteReflectionDate", dt_del.Rows(i)("delete_ymd").ToString)

            xmlWriter.WriteEndElement() '"TsuisekiNoDelsteReflection"ノード終了

        Next

        xmlWriter.WriteEndElement() 'ルートノード(終了)

        Finally
            '出力XMLファイルクローズ
            CloseWriteReqXml(xmlWriter)
        End Try

    End Sub

    ''' <summary>空の資料情報用テーブルを作成する</summary>
    ''' <param name="argTableNo">[In]テーブルNo</param>
    ''' <returns>作成資料情報用テーブル</returns>
    Private Function CreateTable(ByVal argTableNo As Integer) As DataTable

        'テーブル作成
        Dim dtTemp As New DataTable("")

        ' Every column is String, so InnerText and empty strings can be stored directly; any other
        ' argTableNo returns a table with no columns.
        Select Case argTableNo

            Case DT_YUUPRI_VER_INFO

                dtTemp.Columns.Add("VersionInfoCategory", Type.GetType("System.String"))  'バージョン情報カテゴリ
                dtTemp.Columns.Add("VersionKanriTekiyoTaishoID", Type.GetType("System.String"))  'バージョン管理適用対象ID
                dtTemp.Columns.Add("NewMasterUpdate", Type.GetType("System.String"))  '新マスター更新日時
                dtTemp.Columns.Add("NewVersionClientNo", Type.GetType("System.String"))  '新バージョンクライアントNo.

            Case DT_TSNOWAKU_DEL_INFO

                dtTemp.Columns.Add("TsuisekiNoShikibetsuCD", Type.GetType("System.String"))  '追跡No識別CD
                dtTemp.Columns.Add("KamotsuShohinCD", Type.GetType("System.String"))  '貨物商品CD
                dtTemp.Columns.Add("StartTsuisekiNoFrom", Type.GetType("System.String"))  '追跡No開始(処理対象)
                dtTemp.Columns.Add("EndTsuisekiNoTo", Type.GetType("System.String"))  '追跡No終了(処理対象)
                dtTemp.Columns.Add("TsuisekiNoDeleteDate", Type.GetType("System.String"))  '追跡No削除日時
                ' The Up columns hold the optional replacement range that InsertTsuisekiNoNew
                ' writes once the range in StartTsuisekiNoFrom and EndTsuisekiNoTo has been
                ' closed.
                dtTemp.Columns.Add("UpStartTsuisekiNoFrom", Type.GetType("System.String"))  '分割後追跡No開始
                dtTemp.Columns.Add("UpEndTsuisekiNoTo", Type.GetType("System.String"))  '分割後追跡No終了
                dtTemp.Columns.Add("ExpirationDate", Type.GetType("System.String"))  '満期日
                dtTemp.Columns.Add("TsuisekiLoop", Type.GetType("System.String"))  '追跡ループ
                dtTemp.Columns.Add("TsuisekiClass", Type.GetType("System.String"))  '追跡クラス

        End Select

        Return dtTemp

    End Function

    ''' <summary>資料情報の取得を行う</summary>
    ''' <param name="VerSbt">[In]資料バージョン識別</param>
    ''' <returns>資料情報データテーブル</returns>
    Private Function GetVersionData(ByVal VerSbt As String) As DataTable

        '実施資料情報データテーブル
        Dim dtTsuiseki As New DataTable

        'DBアクセス用SQLステートメント
        Dim selectCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        'バージョン情報を取得
        sql.Append(" SELECT table_name, update_ver, before_check_date FROM T070VerInf ")
        ' Every query and update in this class is limited to the ComMemberID and ComPcID from
        ' SystemContext.
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND   com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        ' VerSbt is placed into the SQL text as is, not through GetSqlCharForString, so it must
        ' already be a comma-separated list of quoted values such as '01','02'.
        sql.Append(" AND   ver_sbt IN (" & VerSbt & ")")
        ' Ordering by ver_sbt and then table_name fixes the order of the MasterInfo elements and
        ' decides which row counts as row 0 for the single-category calls.
        sql.Append(" ORDER BY ver_sbt, table_name")

        Try

            selectCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            selectCommand.Fill(dtTsuiseki)

        Catch ex As Exception
            Throw ex
        Finally
            If selectCommand IsNot Nothing Then
                selectCommand.Dispose()
            End If
        End Try


        Return dtTsuiseki

    End Function

    ''' <summary>追跡No削除情報の取得を行う</summary>
    ''' <returns>追跡No削除情報データテーブル</returns>
    Private Function GetTsuisekiNoDel() As DataTable

        '追跡No削除情報データテーブル
        Dim dtTsuiseki As New DataTable

        'DBアクセス用SQLステートメント
        Dim selectCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        '未送信の追跡No削除情報を取得
        sql.Append(" SELECT")
        sql.Append("    TsuisekiNoShikibetsuCD")
        sql.Append("   ,KamotsuShohinCD")
        sql.Append("   ,TsuisekiNoFrom")
        sql.Append("   ,TsuisekiNoTo")
        '削除日時
        sql.Append("   ,delete_ymd")
        sql.Append(" FROM T070TsuisekiNo")
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND   com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        ' A delete flag of '1' with a send flag of '0' marks a deletion not yet reported.
        ' UpdateTsuisekiNoDel sets the delete flag without touching canter_send_flg, so such a row
        ' is picked up here on a later request.
        sql.Append(" AND canter_delete_flg = '1' ")
        sql.Append(" AND canter_send_flg = '0' ")
        ' Both sides are yyyyMMdd strings, whose text order matches date order, so ranges whose
        ' conp_ymd is before today are no longer reported.
        sql.Append(" AND " & Utility.SqlHelper.GetSqlCharForString(Utility.SqlHelper.GetNowDate().ToString("yyyyMMdd")) & " <= conp_ymd ")
        sql.Append(" ORDER BY ")
        sql.Append("    TsuisekiNoShikibetsuCD")
        sql.Append("   ,KamotsuShohinCD")


        Try

            selectCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            selectCommand.Fill(dtTsuiseki)

        Catch ex As Exception
            Throw ex
        Finally
            If selectCommand IsNot Nothing Then
                selectCommand.Dispose()
            End If
        End Try


        Return dtTsuiseki

    End Function

    ''' <summary>センターへの情報送信フラグを送信済へ更新</summary>
    Private Sub UpdateCenterSendFlg(ByVal argDataRow As DataRow)

        'DBアクセス用SQLステートメント
        Dim insertCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder


        sql.Append(" UPDATE T070TsuisekiNo SET ")
        sql.Append("   canter_send_flg = '1' ")
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND   com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        ' Matches by identification code and product code only, not by range. One call therefore
        ' flags every unsent deleted row for that pair, and later calls for sibling rows in dt_del
        ' change nothing.
        sql.Append(" AND TsuisekiNoShikibetsuCD = " & Utility.SqlHelper.GetSqlCharForString(argDataRow("TsuisekiNoShikibetsuCD").ToString))  '追跡No識別CD
        Dim strKamotsuShohinCD As String = argDataRow("KamotsuShohinCD").ToString.Trim
        Dim strTsuisekiNoFrom As String = argDataRow("TsuisekiNoFrom").ToString.Trim
        ' A TsuisekiNoFrom shorter than three characters makes Substring throw, which ends
        ' SetRequest before the remaining rows are flagged.
        Dim dataRow_M070 As DataRow = Z01I01V01.Entity.T070SigStgMst.FindByPrimaryKey("73", strTsuisekiNoFrom.Substring(0, 3))
        ' If the "73" setting exists and the stored code equals its CONSTANT01, the WHERE clause
        ' uses CONSTANT02 instead.
        If Not dataRow_M070 Is Nothing AndAlso strKamotsuShohinCD = dataRow_M070.Item("CONSTANT01").Trim Then
            sql.Append(" AND KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(dataRow_M070.Item("CONSTANT02").ToString))  '貨物商品CD
        Else
            sql.Append(" AND KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(argDataRow("KamotsuShohinCD").ToString))  '貨物商品CD
        End If
        ' Repeating the filters of GetTsuisekiNoDel limits the update to rows that query could
        ' have returned.
        sql.Append(" AND canter_send_flg = '0' ")
        sql.Append(" AND canter_delete_flg = '1' ")
        sql.Append(" AND " & Utility.SqlHelper.GetSqlCharForString(Utility.SqlHelper.GetNowDate().ToString("yyyyMMdd")) & " <= conp_ymd ")

        Try

            insertCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            insertCommand.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If insertCommand IsNot Nothing Then
                insertCommand.Dispose()
            End If
        End Try


    End Sub

    ''' <summary>バージョン情報テーブルの確認処理日時を更新</summary>
    ''' <param name="VerSbt">[In]バージョン種別</param>
    ''' <param name="TableName">[In]テーブル名</param>
    ''' <param name="CheckDate">[In]確認日時</param>
    Private Sub UpdateCheckDate(ByVal VerSbt As String, ByVal TableName As String, ByVal CheckDate As String)

        'DBアクセス用SQLステートメント
        Dim updateCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        'データ作成
        sql.Append(" UPDATE T070VerInf SET ")
        sql.Append("    before_check_date = " & Utility.SqlHelper.GetSqlCharForString(CheckDate))  '確認日時
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND   com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        sql.Append(" AND   ver_sbt = " & Utility.SqlHelper.GetSqlCharForString(VerSbt))
        ' Master versions ('01' and '02') are kept per table, so the table name narrows the
        ' update. For any other category, every row of that ver_sbt for this PC gets the date and
        ' TableName is ignored.
        If VerSbt = "01" Or VerSbt = "02" Then
            sql.Append(" AND   table_name = " & Utility.SqlHelper.GetSqlCharForString(TableName))
        End If

        Try

            updateCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            updateCommand.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If updateCommand IsNot Nothing Then
                updateCommand.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>追跡No削除情報で削除対象の追跡Noマスターを更新</summary>
    Private Sub UpdateTsuisekiNoDel(ByVal dr As DataRow, ByVal argKamotsuShohinCD As String)

        'DBアクセス用SQLステートメント
        Dim updateCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        ' One day before SqlHelper.GetNowDate, so a range deleted today stops applying from
        ' yesterday. DateAdd handles month ends; for example, the first of a month gives the last
        ' day of the previous month.
        Dim dtmBefSysDate As Date = DateAdd(DateInterval.Day, -1, Utility.SqlHelper.GetNowDate())

        sql.Append(" UPDATE T070TsuisekiNo SET")
        sql.Append("     RcdAplTmtYmd = " & Utility.SqlHelper.GetSqlCharForString(dtmBefSysDate.ToString("yyyyMMdd")))
        ' Only the delete flag is set; canter_send_flg keeps its value, so a row still at '0' will
        ' be reported back by GetTsuisekiNoDel.
        sql.Append("    ,canter_delete_flg = '1'")
        ' delete_ymd takes the center's system date, while RcdAplTmtYmd above is based on the
        ' local date.
        sql.Append("    ,delete_ymd = " & Utility.SqlHelper.GetSqlCharForString(_CenterSysDate))
        sql.Append("    ,koshin_login_group_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
        sql.Append("    ,koshin_login_user_id = " & Utility.SqlHelper.GetSqlCharForString(Me._UserID))
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        sql.Append(" AND TsuisekiNoShikibetsuCD = " & Utility.SqlHelper.GetSqlCharForString(dr("TsuisekiNoShikibetsuCD").ToString))
        Dim strKamotsuShohinCD As String = argKamotsuShohinCD
        ' The "73" setting is chosen by the first three characters of the range start. The stored
        ' code in argKamotsuShohinCD is replaced by CONSTANT02 when it equals CONSTANT01.
        Dim strTsuisekiNoFrom As String = dr("StartTsuisekiNoFrom").ToString.Trim
        Dim dataRow_M070 As DataRow = Z01I01V01.Entity.T070SigStgMst.FindByPrimaryKey("73", strTsuisekiNoFrom.Substring(0, 3))
        If Not dataRow_M070 Is Nothing AndAlso strKamotsuShohinCD = dataRow_M070.Item("CONSTANT01").Trim Then
            sql.Append(" AND KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(dataRow_M070.Item("CONSTANT02").ToString))  '貨物商品CD
        Else
            sql.Append(" AND KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(strKamotsuShohinCD))  '貨物商品CD
        End If
        sql.Append(" AND TsuisekiNoFrom = " & Utility.SqlHelper.GetSqlCharForString(dr("StartTsuisekiNoFrom").ToString.Trim))
        sql.Append(" AND TsuisekiNoTo = " & Utility.SqlHelper.GetSqlCharForString(dr("EndTsuisekiNoTo").ToString.Trim))
        ' Requiring a delete flag of '0' means a repeated instruction for a range that is already
        ' deleted changes no row.
        sql.Append(" AND canter_delete_flg = '0'")

        Try

            updateCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            updateCommand.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If updateCommand IsNot Nothing Then
                updateCommand.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>追跡No削除情報の分割後の追跡No情報を頭データに設定</summary>
    Private Sub InsertTsuisekiNoNew(ByVal dr As DataRow, ByVal argKamotsuShohinCD As String)

        'DBアクセス用SQLステートメント
        Dim insertCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.Append(" INSERT INTO T070TsuisekiNo (") '追跡№情報分割
        sql.Append("  com_member_id")
        sql.Append(" ,com_pc_id")
        sql.Append(" ,TsuisekiNoShikibetsuCD")  '追跡No識別CD
        sql.Append(" ,KamotsuShohinCD") '貨物商品CD
        sql.Append(" ,TsuisekiNoFrom")  '追跡No開始(元)
        sql.Append(" ,TsuisekiNoTo")  '追跡No終了(元)
        sql.Append(" ,tsuiseki_no_now")  '現在の追跡No
        sql.Append(" ,conp_ymd")  '確保完了年月日
        sql.Append(" ,keikoku_ymd")  '警告年月日
        sql.Append(" ,loop_kbn")  'ループ数区分
        sql.Append(" ,tsuisekino_sbt")  '追跡No種別(追跡No_1c)
        sql.Append(" ,get_ymd")  '取得年月日
        sql.Append(" ,canter_send_flg")  'センターへの情報送信フラグ
        sql.Append(" ,canter_delete_flg")  'センターからの追跡No削除フラグ
        sql.Append(" ,delete_ymd")  '削除済年月日(追跡)
        sql.Append(" ,RcdAplSttYmd")  '適用開始年月日
        sql.Append(" ,RcdAplTmtYmd")  '適用終了年月日
        sql.Append(" ,koshin_login_group_id")  '更新ログイングループID
        sql.Append(" ,koshin_login_user_id")  '更新ログインユーザーID
        sql.Append(" ) VALUES (")
        sql.Append("  " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID)) 'com_member_id
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID)) 'com_pc_id
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("TsuisekiNoShikibetsuCD").ToString))  '追跡No識別CD
        '分割しても同じ貨物商品CDにする
        Dim strKamotsuShohinCD As String = dr("KamotsuShohinCD").ToString.Trim
        ' The only caller passes a non-empty trimmed stored code, so in that call
        ' argKamotsuShohinCD always wins over the received code.
        If argKamotsuShohinCD <> "" Then
            strKamotsuShohinCD = argKamotsuShohinCD
        End If
        ' The "73" setting here is chosen by the start of the new range, so it can differ from the
        ' setting used for the deleted range.
        Dim strTsuisekiNoFrom As String = dr("UpStartTsuisekiNoFrom").ToString.Trim
        Dim dataRow_M070 As DataRow = Z01I01V01.Entity.T070SigStgMst.FindByPrimaryKey("73", strTsuisekiNoFrom.Substring(0, 3))
        If Not dataRow_M070 Is Nothing AndAlso strKamotsuShohinCD = dataRow_M070.Item("CONSTANT01").Trim Then
            sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dataRow_M070.Item("CONSTANT02").ToString))  '貨物商品CD 
        Else
            sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(strKamotsuShohinCD))  '貨物商品CD
        End If
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("UpStartTsuisekiNoFrom").ToString.Trim))  '追跡No開始(元)
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("UpEndTsuisekiNoTo").ToString.Trim))  '追跡No終了(元)
        ' The new range starts unused: its current number equals its first number.
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("UpStartTsuisekiNoFrom").ToString.Trim))  '現在の追跡No
        ' ExpirationDate needs at least eight characters. Its first eight become both conp_ymd and
        ' RcdAplTmtYmd, so after a later deletion the range is reported by GetTsuisekiNoDel only
        ' until that date.
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("ExpirationDate").ToString.Substring(0, 8)))  '確保完了年月日
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(""))  '警告年月日
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("TsuisekiLoop").ToString))  'ループ数区分
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("TsuisekiClass").ToString))  '追跡No種別(追跡No_1c)
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(_CenterSysDate))  '取得年月日
        ' Both flags start at '0', so the new range is active and undeleted and can itself be
        ' matched by a later deletion entry.
        sql.Append(" ,'0'")  'センターへの情報送信フラグ
        sql.Append(" ,'0'")  'センターからの追跡No削除フラグ
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(""))  '削除済年月日(追跡)
        ' _CenterSysDate needs at least eight characters: the first eight become the start date,
        ' while get_ymd above takes the full value.
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(_CenterSysDate.Substring(0, 8)))  '適用開始年月日
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("ExpirationDate").ToString.Substring(0, 8)))  '適用終了年月日
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))  '更新ログイングループID
        sql.Append(" ," & Utility.SqlHelper.GetSqlCharForString(Me._UserID))  '更新ログインユーザーID
        sql.Append(" )")

        Try

            insertCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

            insertCommand.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If insertCommand IsNot Nothing Then
                insertCommand.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>追跡No削除情報で削除対象の追跡Noマスターの貨物商品CDを取得</summary>
    Private Function GetTsuisekiNo_KamotsuShohinCD(ByVal dr As DataRow, ByVal argKamotsuShohinCD As String) As String

        '貨物商品CD
        Dim strKamotsuShohinCD As String = ""

        'DBアクセス用SQLステートメント
        Dim insertCommand As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Dim dtM03YussenJyuTekiyoRrk As DataTable = New DataTable

        sql.Append(" SELECT KamotsuShohinCD ")
        sql.Append(" FROM T070TsuisekiNo ")
        sql.Append(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        sql.Append(" AND TsuisekiNoShikibetsuCD = " & Utility.SqlHelper.GetSqlCharForString(dr("TsuisekiNoShikibetsuCD").ToString))  '追跡No識別CD
        ' With no alternative code, the stored code must equal the received one; otherwise either
        ' the received code or the "84" CONSTANT01 alternative matches.
        If argKamotsuShohinCD = "" Then
            sql.Append(" AND KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(dr("KamotsuShohinCD").ToString))
        Else
            sql.Append(" AND (KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(dr("KamotsuShohinCD").ToString))
            sql.Append(" OR   KamotsuShohinCD = " & Utility.SqlHelper.GetSqlCharForString(argKamotsuShohinCD) & ")")
        End If
        ' The trimmed start and end must match exactly, and only undeleted rows count, so a range
        ' that is already deleted yields an empty string.
        sql.Append(" AND TsuisekiNoFrom = " & Utility.SqlHelper.GetSqlCharForString(dr("StartTsuisekiNoFrom").ToString.Trim))  '追跡No開始(元)
        sql.Append(" AND TsuisekiNoTo = " & Utility.SqlHelper.GetSqlCharForString(dr("EndTsuisekiNoTo").ToString.Trim))  '追跡No終了(元)
        sql.Append(" AND canter_delete_flg = '0'")

        Try

            insertCommand = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            insertCommand.Fill(dtM03YussenJyuTekiyoRrk)

            ' With no ORDER BY, when several rows match, the code comes from whichever row is
            ' returned first. A NULL code becomes an empty string, which the caller treats as not
            ' found.
            If dtM03YussenJyuTekiyoRrk.Rows.Count > 0 Then
                strKamotsuShohinCD = Utility.Core.ReplaceNullValueAsString(dtM03YussenJyuTekiyoRrk.Rows(0)("KamotsuShohinCD"), "")
            End If

            Return strKamotsuShohinCD

        Catch ex As Exception
            Throw ex
        Finally
            If insertCommand IsNot Nothing Then
                insertCommand.Dispose()
            End If
        End Try

    End Function

End Class
