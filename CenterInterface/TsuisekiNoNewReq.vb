' Requests a new block of tracking numbers from the center and records that block locally. Request
' finds the tracking identification code and product code by looking up the caller's postal
' options, while KamotsuRequest takes both codes directly from the caller's row. Both entry points
' store the codes in instance fields that CreateReqXmlData writes later, so the fields must be set
' before _Request runs. _Request either posts the request and reads the reply in a retry loop
' (online), or reads the waiting reply and then stages a zipped request (offline). GetResponce
' turns a good reply into a one-row table for the caller and inserts the same block through
' InsertTsuisekiNo.
Imports System.Text
Imports System.Data.Common
Imports Byd.Connection
Imports System.Xml
Imports System.IO
Imports System.IO.Compression
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration


''' <summary>
''' 追跡番号要求電文クラス
''' </summary>
Public Class TsuisekiNoNewReq
    Inherits BaseRequest

    ''' <summary>
    ''' インターフェイス区分
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H20I03"


    ''' <summary>
    ''' Element name passed to OpenResXml when the reply is opened.
    ''' </summary>
    Private Const c_ResponceNode As String = "TsuisekiNoWakuNewReqInfo"

    ''' <summary>
    ''' Written into the request XML; it keeps whatever the last Request or KamotsuRequest call set,
    ''' so its value carries over between calls on the same instance.
    ''' </summary>
    Private _TsuisekiNoShikibetsuCD As String

    Private _NoShohinCD As String

    Private _YuubinBunruiCD As String


    ''' <summary>
    ''' Sent as KamotsuShohinCD; Request fills it from the yuubin_bunrui_cd column of the lookup,
    ''' not from a column with the same name.
    ''' </summary>
    Private _KamotsuShohinCD As String


    ''' <summary>
    ''' データ送信処理
    ''' </summary>
    Public Function Request(ByVal sendData As DataTable, ByRef resultData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean
        Dim ret As Boolean = False
        Dim sb As New StringBuilder
        Dim iQuery As PreparedQuery = Nothing
        ' In response-only mode no request XML is written, so the codes are not needed and the
        ' lookup is skipped.
        If (m_ExecMode = RESPONSE_ONLY) Then
            '応答のみの場合
            ret = _Request(sendData, resultData, centerSysDate, errData)
        Else
            'ユーザーの荷物商品情報取得
            Dim kamotsudt As DataTable = Me.GetKamotsuShohin(sendData.Rows(0))
            ' sendData must have at least one row, because Rows(0) is read without a check, and
            ' exceptions from the lookup propagate. Only the first matching row is used. When
            ' nothing matches, False is returned without calling _Request, so errData and
            ' resultData are left as passed.
            If kamotsudt.Rows.Count > 0 Then
                _TsuisekiNoShikibetsuCD = Core.ReplaceNullValueAsString(kamotsudt.Rows(0).Item("tsuiseki_no_shikibetsu_cd"), String.Empty)

                _KamotsuShohinCD = Core.ReplaceNullValueAsString(kamotsudt.Rows(0).Item("yuubin_bunrui_cd"), String.Empty)

                ret = _Request(sendData, resultData, centerSysDate, errData)
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' データ送信処理(過去の荷物情報　横引き用)
    ''' </summary>
    Public Function KamotsuRequest(ByVal sendData As DataTable, ByRef resultData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean
        Dim ret As Boolean = False
        Try
            ' In request-only and request-response modes both codes come straight from the
            ' caller's first row; a missing column throws and is handled by the Catch below.
            If (m_ExecMode <> RESPONSE_ONLY) Then

                '要求のみ、要求応答の場合、devtable内の商品コードを設定

                _TsuisekiNoShikibetsuCD = sendData.Rows(0).Item("TsuisekiNoShikibetsuCD").ToString
                _KamotsuShohinCD = sendData.Rows(0).Item("KamotsuShohinCD").ToString


            End If

            ' _Request has its own handler, so this Catch mainly guards the column reads above.
            ret = _Request(sendData, resultData, centerSysDate, errData)
        Catch ex As Exception
            Utility.WriteErrLog.WriteErrLog(ex, False)

            'エラーハッシュテーブル
            errData = SetErrMsg(c_InterfaceCategory)
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' データ送信処理
    ''' </summary>
    Private Function _Request(ByVal sendData As DataTable, ByRef resultData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        ' The Try makes ShoriEnd in Finally run on every exit, including the early return on
        ' network failure.
        Try
            '-----------------------------------------------
            'パラメータ設定（この位置を移動しないで下さい）
            '-----------------------------------------------
            'インターフェース区分
            InterfaceKbn = "5"

            '要求／応答処理の初期化
            SetRequestInit()

            ' Online mode sends and then reads in the same call; offline mode reads the reply
            ' first and stages this call's request only afterwards.
            If LineMode = c_MODE_ONLINE Then

                '-----------------
                '電文送信
                '-----------------
                If GetIsNetworkAvailable() = False Then
                    ' Records the network-failure code before errData is built.
                    _ErrFaise = IF_ERROR_01
                    'エラーハッシュテーブル
                    errData = SetErrMsg(c_InterfaceCategory)

                    Return False
                End If

                ' The request is built once, before the loop, and is not rebuilt between retries.
                SetRequest(sendData)

                '電文送信・受信
                For i As Integer = 1 To _RetryCount
                    RequestPost()
                    GetResponce(resultData)
                    ' CheckRetry is checked after each reply. With _RetryCount of 1 there is one
                    ' attempt; with 0 or less the loop body never runs and RequestPost is never
                    ' called.
                    If CheckRetry() = False Then Exit For
                Next

            Else
                '-----------------
                '応答データ待ち
                '-----------------
                GetResponce(resultData)

                '-----------------
                '追加要求バックアップ
                '-----------------
                SetRequest(sendData)

            End If

            ' True is returned even when GetResponce left resultData as Nothing, for example in
            ' request-only mode, with no download, an unreadable reply, a retry or an error return
            ' code. Callers must check resultData as well as the result.
            centerSysDate = _CenterSysDate


            _ErrFaise = IF_ERROR_NONE
            'エラーハッシュテーブル
            errData = SetErrMsg(c_InterfaceCategory)

            Return True

        Catch ex As Exception
            ' _ErrFaise is not reset here, so errData is built from the code last assigned before
            ' the exception, such as IF_ERROR_02 from SetRequest or IF_ERROR_05 from GetResponce.
            Utility.WriteErrLog.WriteErrLog(ex, False)

            'エラーハッシュテーブル
            errData = SetErrMsg(c_InterfaceCategory)

            Return False
        Finally
            ' ShoriEnd runs after every outcome; its return value is ignored.
            Dim ret2 As Integer = ShoriEnd()

        End Try
    End Function

    ''' <summary>
    ''' 要求追加処理
    ''' </summary>
    Private Sub SetRequest(ByVal sendData As DataTable)
        ' Set first so that a failure while writing or zipping the request leaves this code in
        ' _ErrFaise.
        _ErrFaise = IF_ERROR_02

        If m_ExecMode = RESPONSE_ONLY Then
        Else
            CreateReqXmlData(sendData)
            ' Offline, the written request is zipped under the interface category; online it is
            ' sent later by RequestPost.
            If LineMode = c_MODE_OFFLINE Then
                'ZIP圧縮
                SetUploadZip(c_InterfaceCategory)

            End If
        End If
    End Sub

    ''' <summary>
    ''' 応答データ準備
    ''' </summary>
    Private Sub GetResponce(ByRef dt As DataTable)
        _ErrFaise = IF_ERROR_05
        ' Cleared first so that every early return below hands the caller Nothing rather than a
        ' table from an earlier call.
        dt = Nothing


        If m_ExecMode = REQUEST_ONLY Then
        Else
            '応答処理
            If LineMode = c_MODE_OFFLINE Then
                ' When SetDownloadFile reports False, processing ends with no table.
                If SetDownloadFile(c_InterfaceCategory) = False Then
                    Return
                End If
            End If

            Dim m_resXmlDoc As XmlDocument = New XmlDocument
            ' On failure, offline mode deletes the whole download folder recursively; on success
            ' it deletes only the downloaded response ZIP.
            If OpenResXml(c_ResponceNode, m_resXmlDoc) = False Then
                If LineMode = c_MODE_OFFLINE Then
                    '後処理   
                    System.IO.Directory.Delete(DownloadFolder, True)
                End If
                Return
            Else

                If LineMode = c_MODE_OFFLINE Then
                    '応答ファイル削除
                    Dim filePath As String = System.IO.Path.Combine(DownloadFolderBase, resZipFile)
                    System.IO.File.Delete(filePath)
                End If
            End If
            ' Logged before the retry and return-code checks, so replies that stop processing are
            ' logged as well.
            UpdateCenterLog(m_resXmlDoc, c_InterfaceCategory)

            ' A reply that asks for a retry yields no table; the loop in _Request calls CheckRetry
            ' again to decide whether to post again.
            If CheckRetry() Then
                Return
            End If

            ' Any return code other than IF_ERROR_NONE also yields no table, and nothing is
            ' inserted.
            If _ReturnCD <> IF_ERROR_NONE Then
                Return
            End If

            CheckAdBannerAnnounce(m_resXmlDoc)

            dt = Me.CreateTable

            'データセット
            Dim dr As DataRow = dt.NewRow
            ' Each field takes the first element with that tag anywhere in the document. If a tag
            ' is missing, Item(0) returns Nothing and reading InnerText throws, which _Request
            ' catches.
            dr("TsuisekiNoShikibetsuCD") = m_resXmlDoc.GetElementsByTagName("TsuisekiNoShikibetsuCD").Item(0).InnerText
            dr("KamotsuShohinCD") = m_resXmlDoc.GetElementsByTagName("KamotsuShohinCD").Item(0).InnerText
            dr("TsuisekiNoFrom") = m_resXmlDoc.GetElementsByTagName("TsuisekiNoFrom").Item(0).InnerText
            dr("TsuisekiNoTo") = m_resXmlDoc.GetElementsByTagName("TsuisekiNoTo").Item(0).InnerText
            dr("ExpirationDate") = m_resXmlDoc.GetElementsByTagName("ExpirationDate").Item(0).InnerText
            dr("TsuisekiLoop") = m_resXmlDoc.GetElementsByTagName("TsuisekiLoop").Item(0).InnerText
            dr("TsuisekiClass") = m_resXmlDoc.GetElementsByTagName("TsuisekiClass").Item(0).InnerText
            ' The row is already in dt, which is the caller's resultData by reference, before
            ' InsertTsuisekiNo runs. If the insert throws, _Request returns False while resultData
            ' still holds this row.
            dt.Rows.Add(dr)

            'ＤＢ更新処理
            InsertTsuisekiNo(m_resXmlDoc)

        End If

    End Sub

    ''' <summary>
    ''' 要求ＸＭＬ作成処理
    ''' </summary>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable)
        '要求ファイル書込み準備
        Dim m_reqXml As XmlWriter = Nothing

        ' The writer comes from OpenWriteReqXml and goes back to CloseWriteReqXml once both
        ' elements below are closed.
        OpenWriteReqXml(m_reqXml)

        'TsuisekiNoNewReqInfoノードの開始
        m_reqXml.WriteStartElement("TsuisekiNoNewReqInfo")

        '共通情報書込み
        WriteXmlComReq(m_reqXml, c_InterfaceCategory)

        'UserID
        WriteXmlParam(m_reqXml, "UserID", _UserID)

        '追跡番号窓口発行要求書情報
        m_reqXml.WriteStartElement("TsuisekiNoWakuReqInfo")

        ' The result is TsuisekiNoNewReqInfo with common fields and UserID, plus a nested
        ' TsuisekiNoWakuReqInfo that holds the two codes set by Request or KamotsuRequest.
        WriteXmlParam(m_reqXml, "TsuisekiNoShikibetsuCD", _TsuisekiNoShikibetsuCD)

        WriteXmlParam(m_reqXml, "KamotsuShohinCD", _KamotsuShohinCD)

        ' Closes the inner TsuisekiNoWakuReqInfo; the next call closes the outer root, so the
        ' order matters.
        m_reqXml.WriteEndElement()

        'TsuisekiNoNewReqInfoノードの終了
        m_reqXml.WriteEndElement()

        CloseWriteReqXml(m_reqXml)

    End Sub

    ''' <summary>
    ''' テーブル項目定義
    ''' </summary>
    Private Function CreateTable() As DataTable
        ' Seven string columns, one for each reply field that GetResponce copies.
        Dim dt As New DataTable("")
        dt.Columns.Add("TsuisekiNoShikibetsuCD", Type.GetType("System.String"))
        dt.Columns.Add("KamotsuShohinCD", Type.GetType("System.String"))
        dt.Columns.Add("TsuisekiNoFrom", Type.GetType("System.String"))
        dt.Columns.Add("TsuisekiNoTo", Type.GetType("System.String"))
        dt.Columns.Add("ExpirationDate", Type.GetType("System.String"))
        dt.Columns.Add("TsuisekiLoop", Type.GetType("System.String"))
        dt.Columns.Add("TsuisekiClass", Type.GetType("System.String"))

        Return dt
    End Function

    ''' <summary>
    ''' 荷物商品の情報を取得する
    ''' </summary>
    Private Function GetKamotsuShohin(ByVal dr As DataRow) As DataTable
        Dim yubin_sbt As String
        Dim horei_sbt As String
        Dim motochaku_sbt As String
        Dim daibiki_sbt As String
        Dim kakitome_security_sbt As String
        Dim print_no As String

        Dim dt As New DataTable
        Dim tmp As DataTable
        Dim sb As New StringBuilder
        Dim iQuery As PreparedQuery = Nothing

        ' Each option flag is normalised: null or blank becomes "0", and any other value is used
        ' as stored, without the trim. For example " " gives "0", while "1 " stays "1 ".
        yubin_sbt = Core.ReplaceNullValueAsString(dr("yubin_sbt"), "0").Trim
        yubin_sbt = If(yubin_sbt = "", "0", Core.ReplaceNullValueAsString(dr("yubin_sbt"), "0"))

        horei_sbt = Core.ReplaceNullValueAsString(dr("horei_sbt"), "0").Trim
        horei_sbt = If(horei_sbt = "", "0", Core.ReplaceNullValueAsString(dr("horei_sbt"), "0"))

        motochaku_sbt = Core.ReplaceNullValueAsString(dr("motochaku_sbt"), "0").Trim
        motochaku_sbt = If(motochaku_sbt = "", "0", Core.ReplaceNullValueAsString(dr("motochaku_sbt"), "0"))

        daibiki_sbt = Core.ReplaceNullValueAsString(dr("daibiki_sbt"), "0").Trim
        daibiki_sbt = If(daibiki_sbt = "", "0", Core.ReplaceNullValueAsString(dr("daibiki_sbt"), "0"))

        kakitome_security_sbt = Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), "0").Trim
        kakitome_security_sbt = If(kakitome_security_sbt = "", "0", Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), "0"))

        print_no = Core.ReplaceNullValueAsString(dr("print_no"), String.Empty).Trim

        ' Rows must match all five flags; only the identification code and the right-trimmed
        ' classification code are selected.
        sb.Append(" SELECT")
        sb.Append("    tsuiseki_no_shikibetsu_cd,rtrim(yuubin_bunrui_cd) as yuubin_bunrui_cd")
        sb.Append(" FROM T070ConvrnPslClaCgoPdt")
        sb.Append(" WHERE yubin_sbt = " & Utility.SqlHelper.GetSqlCharForString(yubin_sbt))
        sb.Append(" AND horei_sbt = " & Utility.SqlHelper.GetSqlCharForString(horei_sbt))
        sb.Append(" AND motochaku_sbt = " & Utility.SqlHelper.GetSqlCharForString(motochaku_sbt))
        sb.Append(" AND daibiki_sbt = " & Utility.SqlHelper.GetSqlCharForString(daibiki_sbt))
        sb.Append(" AND kakitome_security_sbt = " & Utility.SqlHelper.GetSqlCharForString(kakitome_security_sbt))

        Dim isTargetPrinter As Boolean = False
        ' Code list "68" chooses the label product filter. The printer matches when any CONSTANT01
        ' equals the part of print_no before the first "#"; for example "ABC#2" is compared as
        ' "ABC". Single quotes are doubled for the DataTable.Select filter.
        tmp = Entity.T070SigStgMst.GetCodeList("68")
        If tmp.Rows.Count > 0 Then
            If tmp.Select("CONSTANT01 = '" & print_no.Trim.Split("#"c)(0).Replace("'", "''") & "'").Length > 0 Then
                isTargetPrinter = True
            End If
        End If
        ' Matching printers are limited to label_print_shohin_cd '00201', and all other printers
        ' exclude it.
        If (isTargetPrinter = True) Then
            sb.Append(" and label_print_shohin_cd = '00201'")
        Else
            sb.Append(" and label_print_shohin_cd <> '00201'")
        End If

        Try
            ' Uses the shared DataAccess instance; the query is disposed in Finally whether or not
            ' Fill succeeds. More than one row may come back, but Request reads only the first.
            iQuery = DataAccess.GetInstance.CreatePreparedQuery(sb.ToString)
            iQuery.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If iQuery IsNot Nothing Then iQuery.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 追跡番号情報の登録
    ''' </summary>
    Private Sub InsertTsuisekiNo(ByVal doc As XmlDocument)
        Dim sb As New StringBuilder
        Dim daidb As DataAccess
        Dim iQuery As PreparedQuery = Nothing
        Dim kamotsuSeikei As String
        Dim kamotsuFrom As String
        Dim dr As DataRow

        ' Inserts one row per successful reply, built from the reply document, the center system
        ' date, the login group and the user ID.
        sb.Append(" INSERT INTO T070TsuisekiNo (")
        sb.Append("  com_member_id")
        sb.Append(" ,com_pc_id")
        sb.Append(" ,TsuisekiNoShikibetsuCD")
        sb.Append(" ,KamotsuShohinCD")
        sb.Append(" ,TsuisekiNoFrom")
        sb.Append(" ,TsuisekiNoTo")
        sb.Append(" ,tsuiseki_no_now")
        sb.Append(" ,conp_ymd")
        sb.Append(" ,keikoku_ymd")
        sb.Append(" ,get_ymd")
        sb.Append(" ,canter_send_flg")
        sb.Append(" ,canter_delete_flg")
        sb.Append(" ,loop_kbn")
        sb.Append(" ,tsuisekino_sbt")
        sb.Append(" ,delete_ymd")
        sb.Append(" ,RcdAplSttYmd")
        sb.Append(" ,RcdAplTmtYmd")
        sb.Append(" ,koshin_login_group_id")
        sb.Append(" ,koshin_login_user_id")
        sb.Append(" ) VALUES (")
        ' Member number and PC ID are taken from the reply document.
        sb.Append("  " & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("MemberNo").Item(0).InnerText))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("PCID").Item(0).InnerText))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiNoShikibetsuCD").Item(0).InnerText))

        'センターから返ってきた商品コード
        kamotsuSeikei = doc.GetElementsByTagName("KamotsuShohinCD").Item(0).InnerText.Trim
        'センターから返ってきた追跡番号（先頭３桁をキーに使用）
        kamotsuFrom = doc.GetElementsByTagName("TsuisekiNoFrom").Item(0).InnerText.Trim

        ' Code list "73" is keyed by the first three characters of TsuisekiNoFrom; a value shorter
        ' than three characters makes Substring throw.
        dr = T070SigStgMst.FindByPrimaryKey("73", (kamotsuFrom).Substring(0, 3))
        If dr IsNot Nothing Then
            ' When the entry's CONSTANT01 equals the returned product code (both trimmed),
            ' CONSTANT02 is stored in its place; otherwise the returned code is stored untrimmed.
            ' For example, TsuisekiNoFrom "XYZ0001" looks up "XYZ".
            If kamotsuSeikei = dr("CONSTANT01").Trim Then
                sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(dr("CONSTANT02")))
            Else
                sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("KamotsuShohinCD").Item(0).InnerText))
            End If
        Else
            '対象の情報がみあたらないなら、表面どおりの商品コードを採用
            sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("KamotsuShohinCD").Item(0).InnerText))
        End If

        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiNoFrom").Item(0).InnerText))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiNoTo").Item(0).InnerText))
        ' tsuiseki_no_now starts at the first number of the block.
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiNoFrom").Item(0).InnerText))
        ' conp_ymd, and RcdAplTmtYmd below, take the first eight characters of ExpirationDate; a
        ' shorter value throws.
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("ExpirationDate").Item(0).InnerText.Substring(0, 8)))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(""))
        ' get_ymd gets the full center system date, while RcdAplSttYmd below gets only its first
        ' eight characters.
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(_CenterSysDate))
        sb.Append(" ,'0'")
        sb.Append(" ,'0'")
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiLoop").Item(0).InnerText))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("TsuisekiClass").Item(0).InnerText))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(""))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(_CenterSysDate.Substring(0, 8)))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(doc.GetElementsByTagName("ExpirationDate").Item(0).InnerText.Substring(0, 8)))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sb.Append(" ," & Utility.SqlHelper.GetSqlCharForString(_UserID))
        sb.Append(" )")


        daidb = Nothing
        Try
            ' Runs on a DataAccess from ConnectionUtility rather than the GetInstance one used by
            ' GetKamotsuShohin, and commits it here.
            daidb = ConnectionUtility.GetDataAccessAlone
            iQuery = daidb.CreatePreparedQuery(sb.ToString)
            iQuery.ExecuteNoQuery()
            daidb.Commit()
        Catch ex As Exception
            ' On failure the insert is rolled back and the exception is rethrown to GetResponce's
            ' caller; the query and connection are disposed in every case.
            If daidb IsNot Nothing Then daidb.Rollback()
            Throw ex
        Finally
            If iQuery IsNot Nothing Then iQuery.Dispose()
            If daidb IsNot Nothing Then daidb.Dispose()
            daidb = Nothing
        End Try
    End Sub

End Class
