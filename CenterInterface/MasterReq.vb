' Downloads master data from the center and stages it for local update. Request builds a request
' XML that lists each master category, mapping local T030 names to center M030 names, along with a
' download type. Online, it posts and reads with retries; offline, it reads a response file and
' then writes a request file. GetResponce checks the response XML, unpacks each category's zip
' into the upMaster folder as a CSV file, and records the version taken. CheckDownloadType fills
' the shared DownloadType and BeforeCheckDate fields, so it has to run before CreateReqXmlData or
' UpdateTables reads them.
Imports System.Xml
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.My.Resources

''' <summary>
''' マスタダウンロードインタフェースクラス
''' </summary>
''' <remarks></remarks>
Partial Public Class MasterReq
    Inherits BaseRequest

#Region " 定数定義 "
    ''' <summary>マスタダウンロードインタフェース番号</summary>
    ''' <remarks></remarks>
    Private Const c_InterfaceCategory As String = "133406H20I01"

    ''' <summary>レスポンスデータ格納ノード名(親)</summary>
    ''' <remarks></remarks>
    Private Const c_ResponceNode As String = "MasterResInfo"

    ''' <summary>ダウンロード種別（全件）</summary>
    ''' <remarks></remarks>
    Private Const c_DownloadType_All As String = "A"

    ''' <summary>ダウンロード種別（差分）</summary>
    ''' <remarks></remarks>
    Private Const c_DownloadType_Dif As String = "D"

    ''' <summary>マスタマッピング用Zipファイル名</summary>
    ''' <remarks>マスタマッピング用Zipファイル名</remarks>
    Private Const c_MapZipName As String = "TableMap"

    ''' <summary>マスタマッピング用Zipファイル解凍パスワード</summary>
    ''' <remarks>マスタマッピング用Zipファイル解凍パスワード</remarks>
    Private Const c_MapZipPasswd As String = "<map-zip-password>"

    ''' <summary>コミット件数</summary>
    ''' <remarks></remarks>
    Private Const c_CommitCount As Long = 20000
#End Region

#Region " メンバ定数定義 "

    ''' <summary>
    ''' 更新マスター格納フォルダ
    ''' </summary>
    ''' <remarks></remarks>
    Private upMasterFolder As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "upMaster")

    ''' <summary>
    ''' 更新マスター情報ファイル(RESデータ)
    ''' </summary>
    ''' <remarks></remarks>
    Private upMasterInfoFile As String = "MasterResInfo.xml"

#End Region

#Region " メンバ変数定義 "
    ''' <summary>現在時刻</summary>
    ''' <remarks></remarks>
    Private nowtime As String

    ''' <summary>
    ''' 追跡番号識別コード
    ''' </summary>
    ''' <remarks></remarks>
    Private _TsuisekiNoShikibetsuCD As String

    ''' <summary>
    ''' データ送信日時
    ''' </summary>
    Private BeforeCheckDate As String

    ''' <summary>
    ''' ダウンロード種別
    ''' </summary>
    Private DownloadType As String
#End Region

    ''' <summary>
    '''マスタダウンロードリクエストメソッド 
    '''</summary>
    '''<param name="sendData">マスタ情報</param> 
    '''<param name="resultData">同期処理の場合結果データセット格納変数</param> 
    '''<param name="centerSysDate">センターシステム日付</param>
    '''<param name="errData">例外発生時格納配列</param>
    ''' <returns>リクエスト成否</returns>
    ''' <remarks>マスタダウンロードリクエストメソッド</remarks>
    Public Function Request(ByVal sendData As DataTable, ByRef resultData As DataTable, _
                            ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean
        ' Before each stage, _ErrFaise is set to an error phase, so on an exception it still holds
        ' the phase of the stage that threw. The Finally block runs ShoriEnd on every exit,
        ' including the early network-failure return.
        Try
            Me.InterfaceKbn = "3"
            'リクエストデータ設定処理
            Me.SetRequestInit()

            If Me.LineMode = LineModes.Online Then
                ' With no network, the method returns False before anything is built or sent.
                If Not Me.GetIsNetworkAvailable() Then
                    Me._ErrFaise = IF_ERROR_01
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    Return False
                End If
                Me.SetRequest(sendData)

                ' Each pass posts the request and reads the response, and the loop stops as soon
                ' as CheckRetry returns False. If _RetryCount is zero or less, nothing is sent,
                ' yet the method still returns True.
                For i As Integer = 1 To Me._RetryCount
                    'リクエスト処理
                    Me.RequestPost()

                    'リクエスト受信処理
                    Me.GetResponce(resultData)

                    'リトライ判定
                    If Not Me.CheckRetry() Then
                        Exit For
                    End If
                Next
            Else
                'リクエスト受信処理
                Me.GetResponce(resultData)
                'マスタDL用ファイル生成
                Me.SetRequest(sendData)

            End If

            'センターシステム日付取得
            centerSysDate = Me._CenterSysDate

            'リクエスト成功
            Me._ErrFaise = IF_ERROR_NONE
            ' The success path also fills errData, so the caller gets a populated table on both
            ' True and False.
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return True

        Catch ex As Exception
            ' The exception is logged and swallowed, and errData is built from whatever phase
            ' _ErrFaise last held.
            WriteErrLog.WriteErrLog(ex, False)
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return False
        Finally
            'リクエスト終了処理
            Me.ShoriEnd()
        End Try
    End Function

    ''' <summary>
    '''マスタ更新メソッド 
    '''</summary>
    '''<param name="sendData">マスタ情報</param> 
    '''<param name="errData">例外発生時格納配列</param>
    ''' <returns>更新成否</returns>
    ''' <remarks>マスタ更新メソッド</remarks>
    Public Function Update(ByVal sendData As DataTable, ByRef errData As Hashtable) As Boolean
        Dim ret As Boolean = True
        ' The download type is recomputed from sendData because UpdateTables depends on the
        ' DownloadType field, which is not kept between calls.
        Me.CheckDownloadType(sendData)
        ret = Me.UpdateTables()

        ' There is no Try here, so errData must already be a non-null Hashtable.
        errData.Clear()
        errData.Add(Me.RETURN_CD, Me._ReturnCD)
        errData.Add(Me.ERROR_MSG, Me._ErrorInfo)

        Return ret
    End Function

    ''' <summary>
    '''リクエスト設定メソッド 
    '''</summary>
    '''<param name="sendData">マスタ情報</param> 
    '''<remarks>リクエスト設定メソッド</remarks>
    Private Sub SetRequest(ByVal sendData As DataTable)
        ' The phase is set even when the method exits early in RESPONSE_ONLY mode.
        Me._ErrFaise = IF_ERROR_02 '例外内容設定

        If Me.m_ExecMode = RESPONSE_ONLY Then
            Exit Sub
        End If

        'ダウンロード種別設定処理
        Me.CheckDownloadType(sendData)

        'Request用XMLデータ作成
        Me.CreateReqXmlData(sendData, Me.DownloadType)

        'Zipファイル生成
        If Me.LineMode = LineModes.TerminalOffLine Then
            ' An upload zip is packaged only in terminal offline mode; online requests are posted
            ' by RequestPost instead.
            Me.SetUploadZip(c_InterfaceCategory)
        End If
    End Sub

    ''' <summary>
    '''レスポンス取得メソッド 
    '''</summary>
    '''<param name="dt">レスポンスデータ</param> 
    '''<remarks>レスポンス設定メソッド</remarks>
    Private Sub GetResponce(ByRef dt As DataTable)
        Me._ErrFaise = IF_ERROR_05 '例外内容設定

        ' In REQUEST_ONLY mode, dt is returned exactly as passed in.
        If Me.m_ExecMode = REQUEST_ONLY Then
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(upMasterFolder) Then
            System.IO.Directory.CreateDirectory(upMasterFolder)
        End If

        If Me.LineMode = LineModes.TerminalOffLine Then
            'レスポンスファイルダウンロード
            If Not Me.SetDownloadFile(c_InterfaceCategory) Then
                Exit Sub
            End If
        End If

        ' ********************************************************************
        ' レスポンスXMLをチェック
        ' ********************************************************************
        Dim resXmlDoc As New XmlDocument
        ' If the response XML cannot be opened, nothing is staged. In offline mode, the download
        ' folder is removed first.
        If Not Me.OpenResXml(c_ResponceNode, resXmlDoc) Then
            If Me.LineMode = LineModes.TerminalOffLine Then
                'レスポンスファイルダウンロードフォルダの削除
                IO.Directory.Delete(Me.DownloadFolder)
            End If
            Exit Sub
        End If

        If Me.LineMode = LineModes.TerminalOffLine Then
            'レスポンスファイルダウンロードフォルダの削除
            IO.File.Delete(IO.Path.Combine(Me.DownloadFolderBase, Me.resZipFile))
        End If

        CheckAdBannerAnnounce(resXmlDoc)

        '既存の更新マスタファイルを削除
        Dim upMasinf As New IO.DirectoryInfo(Me.upMasterFolder)
        ' Old staged files are cleared so the folder holds only this response's masters. This also
        ' keeps the File.Copy below, which does not overwrite, from finding an existing target.
        For Each upMasterfile As IO.FileInfo In upMasinf.GetFiles
            upMasterfile.Delete()
        Next

        '件数取得
        Dim intMasterCnt As Integer = Integer.Parse(resXmlDoc.GetElementsByTagName("MasterCnt").Item(0).InnerText)

        Dim drWork As DataRow
        dt = Me.CreateTable()
        Dim i As Integer

        For i = 0 To intMasterCnt - 1
            Dim masCName As String                                                     'マスタカテゴリ（マッピング後）
            Dim rCategory As String = resXmlDoc.GetElementsByTagName("MasterCategory").Item(i).InnerText            '戻りカテゴリ
            ' By default the center name is mapped back by swapping the prefix, so "M030X" becomes
            ' "T030X". Four categories have local names that differ; for example,
            ' "M030YpkCreditFeeMst" becomes "T030HistYpkCreditFeeMst". This mapping must stay the
            ' reverse of the one in CreateReqXmlData.
            masCName = rCategory.Replace("M030", "T030")

            Select Case rCategory
                Case "M030PreGrantPoMst"
                    masCName = "T030CliPreGrantPoMst"
                Case "M030YpkFareMst"
                    masCName = "T030CliYpkFareMst"
                Case "M030YpkCreditFeeMst"
                    masCName = "T030HistYpkCreditFeeMst"
                Case "M030YpkPluraDiscntMst"
                    masCName = "T030CliYpkPluraDiscntMst"
            End Select

            'ローカルDBのマスタバージョン取得
            Dim dtVar As DataTable = T070VerInf.GetMasterVer(New String() {"01", "02"}, masCName)
            ' A category with no local version row is skipped entirely, and no result row is added
            ' for it.
            If dtVar.Rows.Count > 0 Then
                Dim strLocalVer As String = DBHelper.GetString(dtVar.Rows(0).Item("update_ver"))
                Dim strInitVer As String = "19700101090000"
                ' For every T030 table, the in-memory version is reset to strInitVer before the
                ' comparison. Any response version at or above that value then passes, so these
                ' tables are refreshed whatever their local version is.
                If masCName.Substring(0, 4).Equals("T030") Then
                    dtVar.Rows(0).Item("update_ver") = strInitVer
                End If

                ' XMLのバージョン >= ローカルDBのバージョン の場合のみDB更新を行う
                If resXmlDoc.GetElementsByTagName("MasterVersion").Item(i).InnerText >= _
                   DBHelper.GetString(dtVar.Rows(0).Item("update_ver")) Then

                    ' レスポンスZIPファイルの存在するフォルダをリスト
                    Dim dirFile As IO.DirectoryInfo
                    dirFile = New IO.DirectoryInfo(Me.DownloadFolder)

                    ' Each zip whose name ends with the response category is extracted. Every .dat
                    ' file for that category is copied to upMaster under the mapped name with a
                    ' .csv extension and then deleted from the download folder.
                    For Each fiArea As IO.FileInfo In dirFile.GetFiles("*" & rCategory & ".zip")

                        '#マスタZIPファイル解凍処理（RESマスタファイルの解凍）
                        Me.ExtractZip(fiArea.FullName, Me._ZipPassword)

                        For Each fiAreaDat As IO.FileInfo In dirFile.GetFiles("*" & rCategory & ".dat")
                            'upフォルダにマスタファイルを格納
                            IO.File.Copy(IO.Path.Combine(Me.DownloadFolder, fiAreaDat.Name), IO.Path.Combine(Me.upMasterFolder, masCName & ".csv"))
                            fiAreaDat.Delete()
                        Next
                    Next

                    'レスポンスデータ作成
                    drWork = dt.NewRow
                    drWork("MasterCategory") = masCName               'マスタカテゴリ
                    drWork("MasterVersion") = resXmlDoc.GetElementsByTagName("MasterVersion").Item(i).InnerText      'マスタ反映バージョン

                    'XMLのバージョン < ローカルDBのバージョン の場合
                    If DBHelper.GetString(drWork("MasterVersion")) < strLocalVer _
                            And DBHelper.GetString(dtVar.Rows(0).Item("update_ver")).Equals(strInitVer) Then
                        drWork("MasterVersion") = strLocalVer
                    End If

                    '汎用マスタ情報テーブル更新
                    Me.UpdateVersion(DBHelper.GetString(drWork("MasterCategory")), DBHelper.GetString(drWork("MasterVersion")), 0)

                    ' Rows are added only for categories whose files were accepted, so the caller
                    ' sees just the categories that were staged.
                    dt.Rows.Add(drWork)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    '''リクエストデータ作成メソッド 
    '''</summary>
    '''<param name="sendData">マスタ情報</param> 
    '''<remarks>リクエスト設定メソッド</remarks>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable, ByVal DownloadType As String)
        Dim writer As XmlWriter = Nothing

        'XMLファイルオープン
        Me.OpenWriteReqXml(writer)

        ' The document is laid out as a MasterReqInfo root with header, UserID, DownloadType and
        ' MasterCnt, then one MasterInfo element per sendData row. The writer is released only by
        ' CloseWriteReqXml at the end.
        writer.WriteStartElement("MasterReqInfo")

        'ヘッダー部書き込み
        Me.WriteXmlComReq(writer, c_InterfaceCategory)

        '拡張部書き込み
        Me.WriteXmlParam(writer, "UserID", Me._UserID)
        Me.WriteXmlParam(writer, "DownloadType", DownloadType)

        'データ部 - マスタカテゴリ毎一レコード
        Me.WriteXmlParam(writer, "MasterCnt", sendData.Rows.Count.ToString)

        Dim i As Integer
        Dim sndtable As String = ""
        Dim cName As String = ""
        For i = 0 To sendData.Rows.Count - 1
            writer.WriteStartElement("MasterInfo")


            'マスタカテゴリの送信用マッピング
            sndtable = sendData.Rows(i)("MasterCategory").ToString
            ' This mapping must stay the inverse of the one in GetResponce. For example,
            ' "T030CliYpkFareMst" is sent as "M030YpkFareMst".
            cName = sndtable.Replace("T030", "M030")

            Select Case sndtable
                Case "T030CliPreGrantPoMst"
                    cName = "M030PreGrantPoMst"
                Case "T030CliYpkFareMst"
                    cName = "M030YpkFareMst"
                Case "T030HistYpkCreditFeeMst"
                    cName = "M030YpkCreditFeeMst"
                Case "T030CliYpkPluraDiscntMst"
                    cName = "M030YpkPluraDiscntMst"
            End Select

            Me.WriteXmlParam(writer, "MasterCategory", cName)          'マスタカテゴリ
            Me.WriteXmlParam(writer, "MasterVersion", sendData.Rows(i)("MasterVersion").ToString)                'マスタ登録処理通番
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()

        'XMLファイルクローズ
        Me.CloseWriteReqXml(writer)

    End Sub

    ''' <summary>
    '''テーブル生成メソッド 
    '''</summary>
    '''<returns>生成DataTable</returns> 
    '''<remarks>テーブル生成メソッド</remarks>
    Private Function CreateTable() As DataTable
        ' The two string columns here are the shape of the resultData that Request returns.
        Dim dt As New DataTable("")

        dt.Columns.Add("MasterCategory", Type.GetType("System.String"))
        dt.Columns.Add("MasterVersion", Type.GetType("System.String"))

        Return dt
    End Function

    '''<summary>
    '''ダウンロード種別取得処理
    '''</summary>
    '''<param name="sendData">マスタ情報</param> 
    '''<remarks>ダウンロード種別取得処理</remarks>
    Private Sub CheckDownloadType(ByVal sendData As DataTable)
        '現在日時
        Dim strNowTime As String = Me.GetNowDateTime.ToString("yyyyMMddHHmmss")

        Dim drSigStgMst As DataRow
        ' If the setting row is absent, 30 days is used as the period during which a differential
        ' download is allowed.
        Dim intCheckDays As Integer = 30

        '更新確認不要期間日数の取得
        drSigStgMst = T070SigStgMst.FindByPrimaryKey("33", "0")
        If drSigStgMst IsNot Nothing Then
            intCheckDays = DBHelper.GetInt(drSigStgMst("CONSTANT02"))
        End If

        'マスター毎の最終データ送信日時を取得
        Me.BeforeCheckDate = String.Empty
        ' The latest BeforeCheckDate across all rows is kept, using string comparison, which
        ' relies on 14-digit values. If sendData is Nothing or has no rows, the value stays empty
        ' and the download type becomes full.
        If sendData IsNot Nothing Then
            For i As Integer = 0 To sendData.Rows.Count - 1
                If Me.BeforeCheckDate = String.Empty Then
                    Me.BeforeCheckDate = sendData.Rows(i)("BeforeCheckDate").ToString
                ElseIf sendData.Rows(i)("BeforeCheckDate").ToString > Me.BeforeCheckDate Then
                    Me.BeforeCheckDate = sendData.Rows(i)("BeforeCheckDate").ToString
                End If
            Next
        End If

        ' A missing or all-zero last send time forces a full download ("A").
        If Me.BeforeCheckDate = String.Empty Or Me.BeforeCheckDate = "00000000000000" Then
            '最終データ送信日時がない場合、ダウンロード種別に”A:全件”を設定
            Me.DownloadType = c_DownloadType_All
        Else
            ' 現在日付と最終更新日付の差が更新確認不要期間の場合、ダウンロード種別に”D:差分”を設定
            If DateDiff(DateInterval.Day, _
                        DateTime.Parse(Format(CType(strNowTime, Long), "0000/00/00 00:00:00")), _
                        DateTime.Parse(Format(CType(Me.BeforeCheckDate, Long), "0000/00/00 00:00:00"))) >= (-intCheckDays) Then
                ' Each 14-digit value is formatted as "yyyy/MM/dd HH:mm:ss" and parsed.
                ' DateDiff(now, last) is negative for past sends. With 30 days, a send 10 days ago
                ' gives -10, which is at least -30, so the type is "D". A send 45 days ago gives
                ' -45, so the type is "A".
                Me.DownloadType = c_DownloadType_Dif
            Else
                ' 上記以外の場合、ダウンロード種別に”A:全件”を設定
                Me.DownloadType = c_DownloadType_All
            End If
        End If

    End Sub

End Class
