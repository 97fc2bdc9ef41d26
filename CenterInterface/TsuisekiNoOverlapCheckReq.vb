' Checks a batch of tracking numbers for duplicates against the center, either online by HTTP POST
' with retries or offline through upload and download zip files. Request drives the exchange:
' SetRequest builds the request XML through CreateReqXmlData, and GetResponce reads the response
' XML, updates the center log and turns each result block into a row of the table from
' CreateTable. For every sent row, CreateReqXmlData looks up an identification code in local
' tables and a handling date in the center log. Base-class state such as _ErrFaise, _ReturnCD and
' m_ExecMode carries each phase's outcome between these methods and into SetErrMsg.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection
Imports System.Text
Imports System.Xml
Imports System.IO

''' <summary>
''' 郵便新追跡管理システム [追跡番号重複チェックインタフェース REQ]
''' </summary>
Public Class TsuisekiNoOverlapCheckReq
    Inherits BaseRequest
#Region "変数定義"
    ''' <summary>
    ''' Passed to SetErrMsg, WriteXmlComReq, UpdateCenterLog and the offline zip helpers, so this
    ''' one value ties the request, response, log entry and error message to this interface.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H10I02"
    ''' <summary>
    ''' Root node name that OpenResXml must find in the response; the per-number elements are then
    ''' read by tag name across the whole document.
    ''' </summary>
    Private Const c_ResponceNode As String = "TuisekiNoOverlapChekResponseInfo"
#End Region
#Region "データ登録"
    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="sendData">送信データ</param>
    ''' <param name="resultData">正常確認時は登録データを返却</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Request( _
                             ByVal sendData As DataTable, ByRef resultData As DataTable, _
                             ByRef centerSysDate As String, _
                             ByRef errData As Hashtable) As Boolean
        Try
            ' InterfaceKbn is set first so that it is already in place for SetRequestInit and
            ' every later step.
            InterfaceKbn = "2"
            SetRequestInit()
            If LineMode = c_MODE_ONLINE Then
                ' Without a network nothing is sent, and the caller gets the message for
                ' IF_ERROR_01.
                If Not GetIsNetworkAvailable() Then
                    Me._ErrFaise = Me.IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If
                '送信
                SetRequest(sendData)

                ' Each pass posts the same prepared request again. The loop ends early once
                ' CheckRetry returns False, and a _RetryCount of zero means no post is made at
                ' all.
                For retry As Integer = 1 To _RetryCount
                    'POST送信
                    RequestPost()

                    '結果取得
                    GetResponce(resultData)

                    If Not CheckRetry() Then
                        Exit For
                    End If
                Next
            Else
                'オフライン
                GetResponce(resultData)
                ' Offline, GetResponce above has already consumed any downloaded response file;
                ' only now is the new request written and packed for upload.
                SetRequest(sendData)

            End If
            ' Copies _CenterSysDate as the base state holds it at this point, even when no
            ' response was read.
            centerSysDate = _CenterSysDate

            ' Reaching this line counts as success even if the response carried a non-zero return
            ' code; the outcome for each number is in resultData.
            _ErrFaise = Me.IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True

        Catch ex As Exception
            ' Exceptions from any step, including those rethrown by the lookup queries, end here.
            ' _ErrFaise still holds whichever of IF_ERROR_02 or IF_ERROR_05 was set last, so
            ' SetErrMsg reports the phase that failed.
            WriteErrLog.WriteErrLog(ex, False)
            errData = SetErrMsg(c_InterfaceCategory)
            Return False

        Finally
            ' ShoriEnd runs on every path, including the early return for no network; its result
            ' is not used.
            Dim ret As Integer = ShoriEnd()

        End Try

    End Function
    ''' <summary>
    ''' リクエスト送信処理
    ''' </summary>
    ''' <param name="sendData"></param>
    ''' <remarks></remarks>
    Private Sub SetRequest(ByVal sendData As DataTable)

        ' Set before any work, so a failure while building the request is reported with this code.
        Me._ErrFaise = Me.IF_ERROR_02

        'レスポンス処理のため抜ける
        If Me.m_ExecMode = Me.RESPONSE_ONLY Then
            Return
        End If

        Me.CreateReqXmlData(sendData)

        ' Offline only: the written request XML is packed into the upload zip for this interface.
        If LineMode = c_MODE_OFFLINE Then
            SetUploadZip(c_InterfaceCategory)
        End If
    End Sub
    ''' <summary>
    ''' データ結果処理
    ''' </summary>
    ''' <param name="dt">取得正常時は取得データを返却</param>
    ''' <remarks></remarks>
    Private Sub GetResponce(ByRef dt As DataTable)
        Dim xmlDoc As New XmlDocument()
        ' This is the failure code for response handling, and it stays set even when the method
        ' returns early.
        Me._ErrFaise = Me.IF_ERROR_05
        ' In request-only mode no response is read and dt is left as the caller passed it.
        If Me.m_ExecMode = Me.REQUEST_ONLY Then
            Return
        End If

        '応答ファイルチェック
        If LineMode = c_MODE_OFFLINE Then
            ' Offline with no download file for this interface, dt also stays untouched.
            If Not SetDownloadFile(c_InterfaceCategory) Then
                Return
            End If
        End If

        'XMLの呼び込み
        If Not Me.OpenResXml(c_ResponceNode, xmlDoc) Then
            ' If the response XML cannot be opened, the offline working download folder is removed
            ' together with its contents.
            If LineMode = c_MODE_OFFLINE Then
                ' 作業用ダウンロードフォルダを削除する。
                Directory.Delete(DownloadFolder, True)
            End If
            Return
        End If

        If LineMode = c_MODE_OFFLINE Then
            ' Once the XML has opened, the offline response zip in DownloadFolderBase is deleted.
            File.Delete(System.IO.Path.Combine(DownloadFolderBase, resZipFile))
        End If

        'センターログの更新
        Me.UpdateCenterLog(xmlDoc, c_InterfaceCategory)

        ' A response that calls for a retry yields no rows; when online, Request's loop then posts
        ' again.
        If Me.CheckRetry Then
            Return
        End If

        ' Rows are built only when the response's return code equals IF_ERROR_NONE.
        If Me._ReturnCD <> Me.IF_ERROR_NONE Then
            Return
        End If
        'アドバンスご案内
        Me.CheckAdBannerAnnounce(xmlDoc)

        '応答結果列挙
        Dim cnt As Integer
        dt = Me.CreateTable
        ' Rows are paired by position: the i-th TsuisekiNo, TsuisekiNoChohukuResult and ShosaiCD
        ' in the document belong to the i-th result block. Each of these tags must therefore occur
        ' at least as often as the result blocks, or Item(i) returns Nothing and reading InnerText
        ' throws.
        cnt = xmlDoc.GetElementsByTagName("TuisekiNoOverlapChekResultInfo").Count
        For i As Integer = 0 To cnt - 1
            Dim dr As DataRow
            dr = dt.NewRow

            dr("TsuisekiNo") = xmlDoc.GetElementsByTagName("TsuisekiNo").Item(i).InnerText.Trim
            ' The category columns are left blank; only the number, the duplicate result and the
            ' detail code come from the response.
            dr("yubin_sbt") = String.Empty
            dr("horei_sbt") = String.Empty
            dr("motochaku_sbt") = String.Empty
            dr("daibiki_sbt") = String.Empty
            dr("kakitome_security_sbt") = String.Empty
            dr("TsuisekiNoChohukuResult") = xmlDoc.GetElementsByTagName("TsuisekiNoChohukuResult").Item(i).InnerText
            dr("ShosaiCD") = xmlDoc.GetElementsByTagName("ShosaiCD").Item(i).InnerText
            dt.Rows.Add(dr)
        Next

    End Sub
    ''' <summary>
    ''' リクエストXML生成
    ''' </summary>
    ''' <param name="sendData"></param>
    ''' <remarks></remarks>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable)
        Dim torihikiDate As String
        Dim ShubetsuCD As String
        Dim shibetsuCD As String
        Dim reqXmlDoc As XmlWriter = Nothing

        ' OpenWriteReqXml supplies the writer that CloseWriteReqXml later finishes, and the start
        ' and end elements written between them must stay balanced.
        Me.OpenWriteReqXml(reqXmlDoc)

        reqXmlDoc.WriteStartElement("TuisekiNoOverlapChekRequestInfo")

        Me.WriteXmlComReq(reqXmlDoc, c_InterfaceCategory)

        Me.WriteXmlParam(reqXmlDoc, "UserID", Me._UserID)

        ' Writes one TsuisekiNoWakuReqInfo block per input row, in row order. An empty table still
        ' produces a request that holds only the common part and UserID.
        For i As Integer = 0 To sendData.Rows.Count - 1
            reqXmlDoc.WriteStartElement("TsuisekiNoWakuReqInfo")

            Dim dr As DataRow = sendData.Rows(i)


            ' Both lookups query the database once per row; the handling date is read again every
            ' time even though it does not depend on the row.
            shibetsuCD = GetTsuisekiNoShikibetsuCD(dr)
            torihikiDate = GetToriatsukaiDate()
            ' TsuisekiStatusCategory is always sent as "1".
            ShubetsuCD = "1"

            Me.WriteXmlParam(reqXmlDoc, "TsuisekiNoShikibetsuCD", shibetsuCD)
            ' The tracking number is forced to exactly 16 characters: "ABC" becomes "ABC" followed
            ' by 13 spaces, and a 20-character value keeps only its first 16.
            Me.WriteXmlParam(reqXmlDoc, "TsuisekiNo", DBHelper.GetString(sendData.Rows(i)("TsuisekiNo")).PadRight(16).Substring(0, 16))
            Me.WriteXmlParam(reqXmlDoc, "ToriatsukaiDate", torihikiDate)
            Me.WriteXmlParam(reqXmlDoc, "TsuisekiStatusCategory", ShubetsuCD)

            reqXmlDoc.WriteEndElement()
        Next

        reqXmlDoc.WriteEndElement()

        Me.CloseWriteReqXml(reqXmlDoc)

    End Sub
    ''' <summary>
    ''' データテーブル定義作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateTable() As DataTable
        Dim dt As New DataTable("")

        dt.Columns.Add("TsuisekiNo", Type.GetType("System.String"))
        dt.Columns.Add("yubin_sbt", Type.GetType("System.String"))
        dt.Columns.Add("horei_sbt", Type.GetType("System.String"))
        dt.Columns.Add("motochaku_sbt", Type.GetType("System.String"))
        dt.Columns.Add("daibiki_sbt", Type.GetType("System.String"))
        dt.Columns.Add("kakitome_security_sbt", Type.GetType("System.String"))
        dt.Columns.Add("TsuisekiNoChohukuResult", Type.GetType("System.String"))
        dt.Columns.Add("ShosaiCD", Type.GetType("System.String"))

        Return dt
    End Function

    ''' <summary>
    ''' 追跡番号識別コードを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTsuisekiNoShikibetsuCD(ByVal dr As DataRow) As String
        Dim rtnCD As String

        Dim dt As New DataTable

        Dim sql As New StringBuilder
        Dim qu As PreparedQuery = Nothing

        '追跡番号識別コード
        Dim tsuisekiNoShikibetsuCD As String = String.Empty
        '郵便種別
        Dim yubin_sbt As String
        '保冷種別
        Dim horei_sbt As String
        '書留種別
        Dim kakitome_security_sbt As String
        ' 元着種別
        Dim motochaku_sbt As String
        '代引種別
        Dim daibiki_sbt As String
        Dim printNo As String

        ' Each category uses "0" as the null replacement, and it also becomes "0" when the value
        ' is blank after trimming. A non-blank value is used untrimmed, so " 1" stays " 1".
        yubin_sbt = If(Core.ReplaceNullValueAsString(dr("yubin_sbt"), "0").Trim = "", "0", Core.ReplaceNullValueAsString(dr("yubin_sbt"), "0"))
        horei_sbt = If(Core.ReplaceNullValueAsString(dr("horei_sbt"), "0").Trim = "", "0", Core.ReplaceNullValueAsString(dr("horei_sbt"), "0"))
        motochaku_sbt = If(Core.ReplaceNullValueAsString(dr("motochaku_sbt"), "0").Trim = "", "0", Core.ReplaceNullValueAsString(dr("motochaku_sbt"), "0"))
        daibiki_sbt = If(Core.ReplaceNullValueAsString(dr("daibiki_sbt"), "0").Trim = "", "0", Core.ReplaceNullValueAsString(dr("daibiki_sbt"), "0"))
        kakitome_security_sbt = If(Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), "0").Trim = "", "0", Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), "0"))
        printNo = Core.ReplaceNullValueAsString(dr("print_no"), String.Empty).Trim()

        sql.Append(" SELECT")
        sql.Append("    tsuiseki_no_shikibetsu_cd")
        sql.Append(" FROM T070ConvrnPslClaCgoPdt")
        sql.Append(" WHERE yubin_sbt = " & SqlHelper.GetSqlCharForString(yubin_sbt))
        sql.Append(" AND horei_sbt = " & SqlHelper.GetSqlCharForString(horei_sbt))
        sql.Append(" AND motochaku_sbt = " & SqlHelper.GetSqlCharForString(motochaku_sbt))
        sql.Append(" AND daibiki_sbt = " & SqlHelper.GetSqlCharForString(daibiki_sbt))
        sql.Append(" AND kakitome_security_sbt = " & SqlHelper.GetSqlCharForString(kakitome_security_sbt))

        Dim ExistMst As Boolean = False
        Dim dtMst As DataTable = T070SigStgMst.GetCodeList("68")
        ' The code list for "68" decides the product-code filter. The part of print_no before the
        ' first '#' (for example "AB" from "AB#2") is compared with CONSTANT01; a match restricts
        ' the query to label_print_shohin_cd '00201', and no match excludes that code.
        If dtMst.Rows.Count > 0 AndAlso dtMst.Select("CONSTANT01 = '" & printNo.Trim.Split("#"c)(0) & "'").Length > 0 Then
            ExistMst = True
        End If
        If ExistMst Then
            sql.Append(" and label_print_shohin_cd = '00201'")
        Else
            sql.Append(" and label_print_shohin_cd <> '00201'")
        End If
        Try
            qu = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
            qu.Fill(dt)

            ' Only the first matching row counts. When nothing matches, the code is an empty
            ' string and is still sent.
            If dt.Rows.Count > 0 Then
                tsuisekiNoShikibetsuCD = Core.ReplaceNullValueAsString(dt.Rows(0)(0), String.Empty)
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not qu Is Nothing Then
                qu.Dispose()
            End If
        End Try
        rtnCD = tsuisekiNoShikibetsuCD

        Return rtnCD

    End Function

    ''' <summary>
    ''' 取扱日を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetToriatsukaiDate() As String
        Dim dt As New DataTable

        Dim sql As New StringBuilder
        Dim qu As PreparedQuery = Nothing
        Dim rtnDate As String

        rtnDate = String.Empty
        ' The handling date comes from the center log row whose id is 0.
        sql.Append(" SELECT CenterSysDate FROM T070CenterLog WHERE id = 0")
        Try
            qu = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
            qu.Fill(dt)

            If dt.Rows.Count > 0 Then
                rtnDate = Core.ReplaceNullValueAsString(dt.Rows(0)(0), String.Empty)
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not qu Is Nothing Then
                qu.Dispose()
            End If
        End Try

        ' When there is no such row or its value is empty, the current time is used instead,
        ' formatted as 14 digits with the year first.
        If rtnDate = String.Empty Then
            rtnDate = SqlHelper.GetNowDate().ToString("yyyyMMddHHmmss")
        End If

        Return rtnDate

    End Function

#End Region
End Class
