' Sends this member and PC's user list to the center as a password-protected zipped CSV with a
' request XML, and applies the center's reply to the local database. Request drives the exchange.
' Online, it checks the network, builds the attachment once through SetRequest, then repeats
' RequestPost, GetResponce and CheckRetry up to _RetryCount times. Offline, it reads the earlier
' reply with GetResponce and then builds the next request files. RequestUser sets bUserMode and
' bDeleteFlg before delegating to Request; these fields choose the query in GetUserData, the flag
' column of the CSV, and whether UpdateMemberLinDic marks rows as sent.
Imports System

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Const
Imports System.Text
Imports Byd.Connection
Public Class SoftMemberReq

    Inherits CenterInterface.BaseRequest

#Region "定数定義"

    ''' <summary>
    ''' Interface category passed to the base class for error messages, center log updates and
    ''' download handling; it also forms the second part of the zip name and goes into the common
    ''' XML header.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H30I03"
    ''' <summary>
    ''' Root node name that OpenResXml expects to find in the reply XML.
    ''' </summary>
    Private Const c_ResponceNode As String = "SoftMemberResInfo"
    ''' <summary>
    ''' File identifier that names the CSV work file and starts the zip name, giving
    ''' 133406H30F05.csv and 133406H30F05_133406H30I03.zip.
    ''' </summary>
    Private Const c_FileID As String = "133406H30F05"

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' Set only by RequestUser. When True together with bUserMode, the CSV carries flag 1,
    ''' GetUserData reads T060LPMemberUsrIfm, and UpdateMemberLinDic changes nothing.
    ''' </summary>
    Private bDeleteFlg As Boolean
    ''' <summary>
    ''' Becomes True in RequestUser, and nothing in this class sets it back to False, so later
    ''' Request calls on the same instance keep the user-registration query.
    ''' </summary>
    Private bUserMode As Boolean = False

#End Region

#Region "メソッド"

    ''' <summary>
    ''' メイン処理（ユーザー登録以外）
    ''' </summary>
    ''' <param name="centerSysDate">返答：認証用上限日付</param>
    ''' <param name="errData">返答：メッセージ用パラメータ</param>
    ''' <returns>返答：True=成功、False=失敗</returns>
    ''' <remarks></remarks>
    Public Function Request(ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        ' _ErrFaise keeps whatever the last step set (IF_ERROR_02 from SetRequest, IF_ERROR_05
        ' from GetResponce), so an exception caught below reports the stage where processing
        ' stopped.
        Try
            '通信方式ごとの処理開始前の初期化処理
            InterfaceKbn = CenterInterface.BaseRequest.IFKBN_133406H30I03
            Call SetRequestInit()

            If LineMode = c_MODE_ONLINE Then
                ' オフラインモード＝0 の時は以下を通る
                '「LAN」接続可否の確認
                If Not (GetIsNetworkAvailable()) Then
                    ' Without a network the call fails before any file is built, reporting
                    ' IF_ERROR_01.
                    _ErrFaise = BaseRequest.IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                ' データのセットと送信
                SetRequest()
                ' SetRequest runs once before the loop, so every attempt posts the same zip and
                ' request XML. The loop stops at the first reply for which CheckRetry is False.
                Dim bRetry As Boolean = False
                For loopCnt As Integer = 1 To _RetryCount
                    RequestPost()
                    GetResponce()
                    bRetry = CheckRetry()
                    If Not bRetry Then
                        Exit For
                    End If
                Next loopCnt

                ' bRetry is still True only when every attempt asked for a retry. The call then
                ' fails, but _ErrFaise is reset to IF_ERROR_NONE and _CenterSysDate is still
                ' passed back.
                If bRetry Then
                    centerSysDate = _CenterSysDate
                    _ErrFaise = BaseRequest.IF_ERROR_NONE
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

            Else
                ' オフラインモード 等
                ' 受信と送信用データの設定のみ
                Call GetResponce()
                ' Offline, the reply from the earlier exchange is processed first, and only then
                ' are new request files written for the next exchange.
                Call SetRequest()
            End If

            ' Reached only when the loop ended through CheckRetry or made no attempt.
            centerSysDate = _CenterSysDate

            ' On success _ErrFaise is forced to IF_ERROR_NONE. This overwrites the IF_ERROR_05
            ' that GetResponce in this class leaves in place even after a good reply.
            _ErrFaise = BaseRequest.IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True

        Catch ex As Exception
            'ここでのエラーは送受信以外のエラーになるためリトライはしない
            WriteErrLog.WriteErrLog(ex, False)
            errData = SetErrMsg(c_InterfaceCategory)
            Return False

        Finally
            ' ShoriEnd runs on every exit, including the early False returns and exceptions.
            Call ShoriEnd()
        End Try

    End Function


    ''' <summary>
    ''' メイン処理（ユーザー登録専用）
    ''' </summary>
    ''' <param name="DeleteFlg"></param>
    ''' <param name="centerSysDate">返答：認証用上限日付</param>
    ''' <param name="errData">返答：メッセージ用パラメータ</param>
    ''' <returns>返答：True=成功、False=失敗</returns>
    ''' <remarks></remarks>
    Public Function RequestUser(ByVal DeleteFlg As Boolean, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        '変数の初期化
        bUserMode = True
        ' Both fields stay set after this call and are read later by SetRequest, GetUserData and
        ' UpdateMemberLinDic.
        bDeleteFlg = DeleteFlg

        Return Request(centerSysDate, errData)

    End Function


    ''' <summary>
    ''' リクエスト処理　送信用データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetRequest()

        Dim sZipFile As String
        Dim lZipFileByte As Long
        Dim UploadZipFilePath As String
        Dim UploadCsvFilePath As String
        Dim objCsv As System.IO.StreamWriter
        Dim utf8_Encoding As System.Text.UTF8Encoding
        Dim strRec As String
        Dim fileinfo As System.IO.FileInfo

        'エラーコードにシステムエラーを一旦設定
        _ErrFaise = BaseRequest.IF_ERROR_02

        '送信電文用添付ファイル作成
        '（COMパラメータファイルの作成）

        'ファイル実行モードが「応答電文のみ作成」では添付ファイルの作成は行わない。
        If m_ExecMode = RESPONSE_ONLY Then
            'ファイル作成処理は行わない。
            Exit Sub
        End If

        'データ取得（共通部）
        Dim dataReq As New System.Data.DataTable
        ' The rows come from one of three queries chosen by bUserMode and bDeleteFlg. An empty
        ' table still produces an empty CSV, a zip and a request XML.
        dataReq = GetUserData()

        'CSVファイルを作成する
        Dim csvFile As String = c_FileID & ".csv"

        'システム設定　UTF-8を利用
        utf8_Encoding = New System.Text.UTF8Encoding(False)

        ' UTF-8 without a byte order mark, and append is False, so a CSV left from an earlier run
        ' is overwritten.
        objCsv = New System.IO.StreamWriter( _
                                System.IO.Path.Combine(UploadFolder, csvFile), False, utf8_Encoding)

        For intIdx = 0 To dataReq.Rows.Count - 1

            strRec = String.Empty

            ' 項目間に","
            strRec = strRec & SetCsvParam(dataReq.Rows(intIdx)("UserId").ToString.Trim) & ","
            strRec = strRec & SetCsvParam(dataReq.Rows(intIdx)("UserName").ToString.Trim) & ","
            ' ユーザー登録削除フラグ
            strRec = strRec & SetCsvParam(dataReq.Rows(intIdx)("ApplicationFareCode").ToString.Trim)
            ' The fourth column is 1 only in user-delete mode and 0 otherwise. Each line has four
            ' fields, UserId, UserName, ApplicationFareCode and the flag, each passed through
            ' SetCsvParam.
            If bUserMode = True AndAlso bDeleteFlg = True Then
                strRec = strRec & "," & SetCsvParam("1")
            Else
                strRec = strRec & "," & SetCsvParam("0")
            End If

            objCsv.WriteLine(strRec)

        Next

        ' The writer must be closed before CreateZip so the buffered lines are on disk when the
        ' CSV is zipped.
        objCsv.Close()

        'ZIPファイルを作成する()

        sZipFile = String.Format("{0}_{1}.zip", c_FileID, c_InterfaceCategory)
        UploadZipFilePath = System.IO.Path.Combine(UploadFolder, sZipFile)
        UploadCsvFilePath = System.IO.Path.Combine(UploadFolder, csvFile)
        ' Zips the CSV into UploadFolder with _ZipPassword. The CSV is then deleted, and the zip's
        ' byte length goes into the request XML.
        CreateZip(UploadZipFilePath, UploadCsvFilePath, _ZipPassword)

        'ワークファイルを削除する（Zipしてしまうと、必要ないため）
        System.IO.File.Delete(UploadCsvFilePath)

        'ファイル情報を取得する
        fileinfo = New System.IO.FileInfo(System.IO.Path.Combine(UploadFolder, sZipFile))

        'サイズをセット
        lZipFileByte = fileinfo.Length

        'フィールド変数に添付ファイルのパスを保持
        reqAttFile = sZipFile

        'リクエストXMLの作成
        Call CreateReqXmlData(sZipFile, lZipFileByte)

        '添付ファイルのzip化、ハッシュ化、暗号化と送信用添付ファイルパスの取得
        If LineMode = c_MODE_OFFLINE Then
            ' Only in offline mode does SetUploadZip process the attachment further; the online
            ' path posts after this method returns.
            Call SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' リクスポンス処理　応答用データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetResponce()

        ' doc is filled by OpenResXml and then shared with UpdateCenterLog and
        ' CheckAdBannerAnnounce.
        Dim doc As New Xml.XmlDocument

        'エラーコードにシステムエラーを一旦設定
        _ErrFaise = BaseRequest.IF_ERROR_05

        '受信用XmlからResultNodeのデータセット
        'ファイル実行モードが「要求電文のみ作成」では受信の確認は行わない。
        If m_ExecMode = REQUEST_ONLY Then
            ' With REQUEST_ONLY no reply is read, and _ErrFaise stays IF_ERROR_05.
            Exit Sub
        End If

        'オンラインモードの場合、添付ファイルを解凍し、応答XMLを取得する
        If LineMode = c_MODE_OFFLINE Then
            ' Offline, the reply must first be taken from the downloaded attachment. If
            ' SetDownloadFile fails, the method returns with IF_ERROR_05.
            If Not SetDownloadFile(c_InterfaceCategory) Then
                Exit Sub
            End If
        End If

        '受信用Xmlをクラスに読み込む
        If OpenResXml(c_ResponceNode, doc) = False Then
            'Xml読込エラーは致命的なエラーとして処理終了
            If LineMode = c_MODE_OFFLINE Then
                'ダウンロードした添付ファイルを削除する
                System.IO.Directory.Delete(DownloadFolder, True)
            End If
            Exit Sub
        End If

        If LineMode = c_MODE_OFFLINE Then
            'ダウンロードしたZIPファイルを削除する
            System.IO.File.Delete(System.IO.Path.Combine(DownloadFolderBase, resZipFile))
        End If

        ' ログ更新処理
        Call UpdateCenterLog(doc, c_InterfaceCategory)

        'リトライチェック処理をここで実施し、対象の場合は以降の処理を行わない
        If CheckRetry() Then
            ' When CheckRetry asks for a retry, the database is not updated for this reply.
            Exit Sub
        End If

        'データベース更新-----------------------------------------------------------
        Call CheckAdBannerAnnounce(doc)

        ' In every mode the send flag is set only when _ReturnCD equals IF_ERROR_NONE.
        If LineMode = c_MODE_OFFLINE AndAlso _ReturnCD = BaseRequest.IF_ERROR_NONE Then
            Call UpdateMemberLinDic()
        ElseIf _ReturnCD = BaseRequest.IF_ERROR_NONE Then
            Call UpdateMemberLinDic()
        End If

    End Sub

    ''' <summary>
    ''' リクエストXml作成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateReqXmlData(ByVal sZipFile As String, ByVal lZipFileByte As Long)

        Dim reqXml As System.Xml.XmlWriter = Nothing

        ' OpenWriteReqXml opens the writer that CloseWriteReqXml finishes, so every element must
        ' be written between these two calls.
        Call OpenWriteReqXml(reqXml)

        'SoftMemberReqInfoノード
        reqXml.WriteStartElement("SoftMemberReqInfo")
        Call WriteXmlComReq(reqXml, c_InterfaceCategory)
        Call WriteXmlParam(reqXml, "UserID", _UserID)

        reqXml.WriteStartElement("SoftMemberInfo")
        'SoftMemberFileノード：ダウンロード時は不要な項目データを補完
        Call WriteXmlParam(reqXml, "SoftMemberFile", sZipFile)
        Call WriteXmlParam(reqXml, "SoftMemberFileZipFileByte", lZipFileByte.ToString)
        ' Closes SoftMemberInfo before SoftMemberReqInfo. The result is SoftMemberReqInfo holding
        ' the common fields, UserID and SoftMemberInfo, which in turn holds SoftMemberFile and
        ' SoftMemberFileZipFileByte.
        reqXml.WriteEndElement()

        reqXml.WriteEndElement()
        Call CloseWriteReqXml(reqXml)

    End Sub

    ''' <summary>
    ''' ユーザー登録送信データの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUserData() As DataTable

        ' All three queries return the same column aliases, UserId, UserName and
        ' ApplicationFareCode, which SetRequest reads by name.
        Dim dtRtn As New DataTable
        Dim pq As PreparedQuery = Nothing
        Dim sbSQL As New StringBuilder

        'SQL生成
        If bUserMode = True Then
            If bDeleteFlg = True Then
                ' User-delete mode selects distinct users of this member and PC from
                ' T060LPMemberUsrIfm that are valid today, have shinnsei092 '0', and appear on
                ' neither side of an undeleted T060HndlngPlcRlt row.
                sbSQL.Append(" SELECT DISTINCT ")
                sbSQL.Append("     ClientUsPIds AS UserId")
                sbSQL.Append("    ,LblPrtUsPNme AS UserName")
                sbSQL.Append("    ,CliCodLinkngIds AS ApplicationFareCode")
                sbSQL.Append(" FROM T060LPMemberUsrIfm")
                sbSQL.Append(" WHERE LblPrtMemberNum = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sbSQL.Append(" AND ClientPslCptIds = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sbSQL.Append(" AND shinnsei092 = '0' ")
                ' Today is formatted as an eight-digit yyyyMMdd string, so a row is valid when
                ' start <= today <= end, with both ends included.
                sbSQL.Append(" AND RcdAplSttYmd <= " & SqlHelper.GetSqlCharForString(SqlHelper.GetNowDate.ToString("yyyyMMdd")))
                sbSQL.Append(" AND RcdAplTmtYmd >= " & SqlHelper.GetSqlCharForString(SqlHelper.GetNowDate.ToString("yyyyMMdd")))
                sbSQL.Append(" AND NOT EXISTS( ")
                sbSQL.Append(" SELECT 1 FROM T060HndlngPlcRlt ")
                sbSQL.Append(" WHERE ((T060HndlngPlcRlt.ClnLblPrtMemberNum = T060LPMemberUsrIfm.LblPrtMemberNum ")
                sbSQL.Append(" AND T060HndlngPlcRlt.ClnClientPslCptIds = T060LPMemberUsrIfm.ClientPslCptIds ")
                sbSQL.Append(" AND T060HndlngPlcRlt.ClnClientUsPIds = T060LPMemberUsrIfm.ClientUsPIds) ")
                sbSQL.Append(" OR (T060HndlngPlcRlt.HndlngPlcLblPrtMemberNum = T060LPMemberUsrIfm.LblPrtMemberNum ")
                sbSQL.Append(" AND T060HndlngPlcRlt.HndlngPlcClientPslCptIds = T060LPMemberUsrIfm.ClientPslCptIds ")
                sbSQL.Append(" AND T060HndlngPlcRlt.HndlngPlcClientUsPIds = T060LPMemberUsrIfm.ClientUsPIds) ")
                sbSQL.Append(" ) AND T060HndlngPlcRlt.SysDelFlg = '0' ")
                sbSQL.Append(" ) ")
            Else
                ' User-register mode selects rows of T070MemberLinDic valid today with
                ' siten_ren_kahi_kbn and syu_print_kahi_kbn both '0' and no link on either side in
                ' T070MemberHndlngPlcLnkageDic. Center_send_flg is not checked in this mode.
                sbSQL.Append(" SELECT")
                sbSQL.Append("     login_user_id AS UserId")
                sbSQL.Append("    ,login_user_nm AS UserName")
                sbSQL.Append("    ,far_mot_cd AS ApplicationFareCode")
                sbSQL.Append(" FROM T070MemberLinDic")
                sbSQL.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sbSQL.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sbSQL.Append(" AND apl_stt_ymd <= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
                sbSQL.Append(" AND apl_tmt_ymd >= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
                sbSQL.Append(" AND siten_ren_kahi_kbn = '0' ")
                sbSQL.Append(" AND syu_print_kahi_kbn = '0' ")
                sbSQL.Append(" AND NOT EXISTS( ")
                sbSQL.Append(" SELECT 1 FROM T070MemberHndlngPlcLnkageDic ")
                sbSQL.Append(" WHERE (T070MemberHndlngPlcLnkageDic.com_member_id = T070MemberLinDic.com_member_id ")
                sbSQL.Append(" AND T070MemberHndlngPlcLnkageDic.com_pc_id = T070MemberLinDic.com_pc_id ")
                sbSQL.Append(" AND T070MemberHndlngPlcLnkageDic.login_user_id = T070MemberLinDic.login_user_id) ")
                sbSQL.Append(" OR (T070MemberHndlngPlcLnkageDic.syu_com_member_id = T070MemberLinDic.com_member_id ")
                sbSQL.Append(" AND T070MemberHndlngPlcLnkageDic.syu_com_pc_id = T070MemberLinDic.com_pc_id ")
                sbSQL.Append(" AND T070MemberHndlngPlcLnkageDic.syu_login_user_id = T070MemberLinDic.login_user_id) ")
                sbSQL.Append(" ) ")
            End If
        Else
            ' Normal mode selects only rows of T070MemberLinDic valid today that have not been
            ' sent yet, meaning Center_send_flg is '0' or NULL. UpdateMemberLinDic later marks the
            ' same set.
            sbSQL.Append(" SELECT")
            sbSQL.Append("     login_user_id AS UserId")
            sbSQL.Append("    ,login_user_nm AS UserName")
            sbSQL.Append("    ,far_mot_cd AS ApplicationFareCode")
            sbSQL.Append(" FROM T070MemberLinDic")
            sbSQL.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sbSQL.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sbSQL.Append(" AND apl_stt_ymd <= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
            sbSQL.Append(" AND apl_tmt_ymd >= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
            sbSQL.Append(" AND (Center_send_flg = '0'")
            sbSQL.Append(" OR  Center_send_flg IS NULL)")
        End If

        'データ取得
        Try
            pq = DataAccess.GetInstance.CreatePreparedQuery(sbSQL.ToString)
            ' A database error propagates to the catch in Request, which logs it and returns
            ' False. The query object is disposed either way.
            pq.Fill(dtRtn)

        Catch ex As Exception
            Throw ex
        Finally
            If pq IsNot Nothing Then pq.Dispose()
        End Try

        Return dtRtn

    End Function

    ''' <summary>
    ''' メンバーログイン辞書情報更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateMemberLinDic()

        ' In user-delete mode the send flags are left unchanged.
        If bUserMode = True AndAlso bDeleteFlg = True Then
        Else
            Dim pq As PreparedQuery = Nothing
            Dim SQL As New StringBuilder

            ' The WHERE clause does not refer to the rows written to the CSV. It marks every
            ' row of this member and PC that is valid today and has Center_send_flg '0' or NULL.
            SQL.Append(" UPDATE T070MemberLinDic SET ")
            SQL.Append("    Center_send_flg = '1'")
            ' center_send_ymd takes the value from SqlHelper.ConvertSqlDate in the same statement
            ' that sets the flag to 1.
            SQL.Append("   ,center_send_ymd = " & SqlHelper.ConvertSqlDate)
            SQL.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            SQL.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            SQL.Append(" AND apl_stt_ymd <= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
            SQL.Append(" AND apl_tmt_ymd >= " & SqlHelper.GetNowDate.ToString("yyyyMMdd"))
            SQL.Append(" AND (Center_send_flg = '0'")
            SQL.Append(" OR  Center_send_flg IS NULL)")

            Try
                pq = DataAccess.GetInstance.CreatePreparedQuery(SQL.ToString)
                pq.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally
                If pq IsNot Nothing Then pq.Dispose()
            End Try
        End If

    End Sub

#End Region

End Class
