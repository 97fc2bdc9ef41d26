' Builds a CSV with one line per slip (rows grouped by kanri_no) from the supplied DataTable, zips
' it into UploadFolder, writes a request XML that names the zip, and reads the center's response
' XML. Request drives the flow. In online mode it builds the request once and then repeats
' post-and-read until CheckRetry says stop. In offline mode it reads the previous response first
' and then builds the new request. SetRequest picks the fixed mail layout or the mapping-driven
' layout, and CheckDENFD runs the same per-column SetValue loop without writing anything. The
' class fields hold master tables, cached rows and the _DENFD_ERR/_DENFD_ERR1 flags that SetValue
' sets and the loops read after each column.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports System.IO
Imports System.Text
Imports System.Xml

''' <summary>
''' DENFD(送り状電文CSV)作成リクエストクラス
''' </summary>
''' <remarks></remarks>
Partial Public Class DENFDReq
    Inherits BaseRequest

#Region "定数"
    '交信区分
    Private Const c_InterfaceCategory As String = "133406H30I04"
    ''' <summary>
    ''' Node name passed to OpenResXml when the response XML is read.
    ''' </summary>
    Private Const c_ResponceNode As String = "DENFDResInfo"
    ''' <summary>
    ''' Combined with c_InterfaceCategory to form the zip name
    ''' "&lt;c_FileID&gt;_&lt;c_InterfaceCategory&gt;.zip" in SetRequest.
    ''' </summary>
    Private Const c_FileID As String = "133406H30F07"

    ''' <summary>
    ''' Name of the CSV inside UploadFolder; it is overwritten on each build and deleted once it has
    ''' been zipped.
    ''' </summary>
    Private Const c_DENFD As String = "DENFD.csv"

#End Region

#Region "プロパティ"
    ''' <summary>システム日付</summary>
    Private _SysDate As Date

    ''' <summary>サービス種別コード（大）種別</summary>
    Private _Kind As String

    ''' <summary>
    ''' Set by SetValue when a required column cannot be filled. CheckDENFD splits it at ':' and
    ''' reads part 0 as the column number and part 1 as the column name, so it is read as
    ''' "number:name".
    ''' </summary>
    Private _DENFD_ERR As String
    ''' <summary>
    ''' Only CheckDENFD reads this flag; its text becomes ERROR_MSG with return code "1".
    ''' CreateDENFD never checks it.
    ''' </summary>
    Private _DENFD_ERR1 As String

    ''' <summary>配達指定場コード区分データ</summary>
    Private CodeHaitatsushiteiZonKbn() As String

    ''' <summary>自営局コード</summary>
    Private MemberInChrgBchShpCod As String

    ''' <summary>郵便商品親局連携テーブル</summary>
    Private m_FarPdt As DataTable = Nothing

    ''' <summary>郵便商品連携マスタ</summary>
    Private m_PdtBch As DataTable = Nothing

    ''' <summary>取扱貨物商品金額マスタ</summary>
    Private m_CgoPdt As DataTable = Nothing

    ''' <summary>地区辞書マスタ</summary>
    Private m_LinDic As DataTable = Nothing

    ''' <summary>郵便料金計算マスタ</summary>
    Private m_YpkFareCalc As DataTable = Nothing

    ''' <summary>取扱対応マスタ</summary>
    Private m_Hndlng As DataTable = Nothing

    ''' <summary>店所マスタ</summary>
    Private m_Tensho As DataTable = Nothing

    ''' <summary>郵便代引基本料金マスタ</summary>
    Private m_YuMailDaibiki As DataTable = Nothing

    ''' <summary>郵便商品ラベル設定マスタ</summary>
    Private m_PrtLblCnfMst As DataTable = Nothing

    ''' <summary>郵便商品ラベル設定マスタ</summary>
    Private m_PrtLblCnfMstRow As DataRow = Nothing

    ''' <summary>印字設定マスタ</summary>
    Private m_PodStg As DataTable = Nothing

    ''' <summary>印字設定マスタ</summary>
    Private m_PodStgRow As DataRow = Nothing

    ''' <summary>連携コンビニサービスコード</summary>
    Private m_RpsSitenrenkei_kbn As String = String.Empty

    ''' <summary>署名スキャン区分</summary>
    Private m_CvsGyosya As DataTable = Nothing

    ''' <summary>署名スキャンURL</summary>
    Private m_CvsUrl As DataTable = Nothing

    ''' <summary>指定場所</summary>
    Private m_Shiteibasyo_cd As DataTable = Nothing

    ''' <summary>指定場所チャイム</summary>
    Private m_ShiteibasyoChime_cd As DataTable = Nothing

#End Region

#Region "送信処理"

    ''' <summary>
    ''' DENFD電文生成
    ''' </summary>
    ''' <param name="sendKind">連携種別</param>
    ''' <param name="sendData">伝票データリスト</param>
    ''' <param name="centerSysDate">センタシステム日付</param>
    ''' <param name="errData">エラーデータ</param>
    ''' <returns>判定結果</returns>
    ''' <remarks></remarks>
    Public Function Request(ByVal sendKind As SendKind, ByVal sendData As DataTable, _
        ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        ' Whichever path is taken, including the early return after a failed network check, the
        ' Finally block calls ShoriEnd.
        Try
            '初期処理
            InterfaceKbn = BaseRequest.IFKBN_133406H30I04
            ' mapInit must run before SetRequest, because CreateDENFD reads mapDENFD through
            ' GetMapPrm.
            _SysDate = SqlHelper.GetNowDate()
            SetRequestInit()
            mapInit()

            ' Online mode sends now and waits for the answer. The other mode only reads the
            ' previous response and prepares the next request.
            If Me.LineMode = c_MODE_ONLINE Then
                '＊＊＊ ネットワーク接続確認 ＊＊＊
                If Not GetIsNetworkAvailable() Then
                    ' The error code is set before SetErrMsg so that errData describes the network
                    ' failure; no CSV or zip is built in this case.
                    _ErrFaise = IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                'リクエスト情報設定
                SetRequest(sendKind, sendData)

                '＊＊＊ リトライ間隔時間(秒)・リトライ回数 ＊＊＊
                For c As Integer = 1 To _RetryCount

                    'HTTP通信
                    RequestPost()

                    'レスポンスXML取得・解析
                    GetResponce()

                    'リトライ要否判定(リトライの場合スリープの後レスポンス待ち)
                    If Not CheckRetry() Then
                        ' CheckRetry is asked after each response; leaving here ends the loop
                        ' early, otherwise the next pass posts again. If _RetryCount is 0 or less,
                        ' the loop body never runs and nothing is posted.
                        Exit For
                    End If

                Next

            Else

                '前回のレスポンス結果解析
                GetResponce()

                'リクエストXML作成(前回結果解析後に作成)
                SetRequest(sendKind, sendData)

            End If

            ' Returns whatever _CenterSysDate holds once response handling has finished.
            centerSysDate = _CenterSysDate

            ' errData is filled on success too, with IF_ERROR_NONE as the code.
            _ErrFaise = IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True

        Catch ex As System.Exception
            ' Exception messages act as signals. SetRequest throws "EXIT" when the user cancels,
            ' and CreateDENFD throws "CREATE_DENFD" for a missing required column, rethrowing it
            ' with its message intact. _ErrFaise still holds the stage code of the step that
            ' failed (IF_ERROR_02 while building, IF_ERROR_05 while reading), so SetErrMsg reports
            ' that stage.
            If ex.Message = "EXIT" Then
                Dim wkEx As New Exception("処理を中断します。", ex)
                WriteErrLog.WriteErrLog(wkEx, False)
                errData = SetErrMsg(c_InterfaceCategory)
            ElseIf ex.Message = "CREATE_DENFD" Then
                ' Appends the "number:name" text from _DENFD_ERR so the log shows which column
                ' failed.
                Dim wkEx As New Exception("DENFDの必須項目が設定できなかった為、処理を中止しました(" + _DENFD_ERR + ")", ex)
                WriteErrLog.WriteErrLog(wkEx, False)
                errData = SetErrMsg(c_InterfaceCategory)
            Else
                WriteErrLog.WriteErrLog(ex, False)
                errData = SetErrMsg(c_InterfaceCategory)
            End If
            ' Every failure path returns False after logging and filling errData.
            Return False
        Finally
            Dim iRet As Integer = ShoriEnd()
        End Try

    End Function

    ''' <summary>
    ''' リクエストデータ設定
    ''' </summary>
    ''' <param name="sendKind">連携種別</param>
    ''' <param name="sendData">伝票データリスト</param>
    ''' <remarks></remarks>
    Private Sub SetRequest(ByVal sendKind As SendKind, ByVal sendData As DataTable)

        ' The stage code is set first, so any exception raised while building the request is
        ' reported under IF_ERROR_02.
        _ErrFaise = IF_ERROR_02

        ' In RESPONSE_ONLY mode, or with an empty table, nothing is built: no CSV, no zip and no
        ' request XML, and reqAttFile keeps its previous value.
        If m_ExecMode = RESPONSE_ONLY Then Exit Sub

        If sendData.Rows.Count = 0 Then Exit Sub

        ' Mail linkage uses a fixed column layout; every other kind goes through the mapping
        ' table, with sendKind choosing the mapping field.
        If sendKind = SendKind.MAIL_RENKEI Then
            CreateDENFD_MAIL(sendData)
        Else
            CreateDENFD(sendKind, sendData)
        End If

        'DENFDデータ作成確認
        If _ResDmpFlg Then
            ' When _ResDmpFlg is on, the user can stop after the CSV has been written; Cancel
            ' throws "EXIT", which Request logs as an interruption.
            If MsgBox("DENFDの作成が完了しました。送信処理を続行しますか？", _
                        MsgBoxStyle.OkCancel, "DENFD作成") = MsgBoxResult.Cancel Then
                Throw New Exception("EXIT")
            End If
        End If

        'Zipファイル生成
        Dim zipFileName As String = c_FileID & "_" & c_InterfaceCategory & ".zip"
        ' The CSV is packed with _ZipPassword into the zip that the request XML names, and the
        ' plain CSV is deleted right after.
        CreateZip(System.IO.Path.Combine(UploadFolder, zipFileName), System.IO.Path.Combine(UploadFolder, c_DENFD), _ZipPassword)
        'DENFDファイル消去
        File.Delete(System.IO.Path.Combine(UploadFolder, c_DENFD))

        ' The zip's byte length is sent as DENFDZipFileByte, so it is measured after the zip has
        ' been written.
        Dim ufInfo As New FileInfo(System.IO.Path.Combine(UploadFolder, zipFileName))
        Dim ufLng As Long = ufInfo.Length

        '連携種別に応じた識別コードを設定
        Select Case sendKind
            ' _Kind must be set before CreateReqXmlData, which writes it as DENFDShikibetsuCD; any
            ' kind not listed gets an empty code.
            Case SendKind.YUPAC_YOYAKU
                _Kind = "01"
            Case SendKind.YUPAC_KARIHIKIUKE
                _Kind = "02"
            Case SendKind.YUBIN_YOYAKU
                _Kind = "04"
            Case SendKind.MAIL_RENKEI
                _Kind = "05"
            Case SendKind.SHITEN_RENKEI
                _Kind = "06"
            Case Else
                _Kind = String.Empty
        End Select

        ' The bare zip file name, without the folder, is what the request references.
        reqAttFile = zipFileName
        'リクエストXML生成
        CreateReqXmlData(zipFileName, ufLng)

        'オンライン直接連携の場合
        If Me.LineMode = c_MODE_OFFLINE Then
            'ファイルアップロード
            SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' 処理結果を取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetResponce()

        ' The stage code IF_ERROR_05 covers any exception raised while reading the response.
        _ErrFaise = IF_ERROR_05

        ' REQUEST_ONLY mode skips response handling entirely, so the center log is not updated.
        If m_ExecMode = REQUEST_ONLY Then Exit Sub

        'オンライン直接連携で前回処理分ﾚｽﾎﾟﾝｽを取得
        If Me.LineMode = c_MODE_OFFLINE Then
            ' If the download does not succeed, the method returns without opening or logging
            ' anything.
            If Not SetDownloadFile(c_InterfaceCategory) Then Exit Sub
        End If

        Dim resXml As XmlDocument = New XmlDocument

        ' When the response XML cannot be opened in offline mode, the whole DownloadFolder is
        ' removed recursively.
        If Not OpenResXml(c_ResponceNode, resXml) Then
            '失敗の場合
            If Me.LineMode = c_MODE_OFFLINE Then
                ' Directory.Delete with True also removes every file and subfolder inside
                ' DownloadFolder.
                Directory.Delete(DownloadFolder, True)
            End If
            Exit Sub
        End If

        'オンライン直接連携の場合
        If Me.LineMode = c_MODE_OFFLINE Then
            'ダウンロードファイル消去
            File.Delete(Path.Combine(DownloadFolderBase, resZipFile))
        End If

        ' The center log is updated before the retry check, so a response that asks for a retry is
        ' still logged.
        UpdateCenterLog(resXml, c_InterfaceCategory)

        'リトライ対象の場合
        If CheckRetry() Then Exit Sub

        ' Banner handling runs only when no retry is pending. Request calls CheckRetry again after
        ' this method returns.
        CheckAdBannerAnnounce(resXml)

    End Sub

#End Region

#Region "送信XML作成処理"

    ''' <summary>
    ''' リクエストXML作成処理
    ''' </summary>
    ''' <param name="sZipFile">Zipファイル</param>
    ''' <param name="lZipFileByte">Zipファイルバイト数</param>
    ''' <remarks></remarks>
    Private Sub CreateReqXmlData(ByVal sZipFile As String, ByVal lZipFileByte As Long)

        ' OpenWriteReqXml must assign the writer; it starts as Nothing and is used directly
        ' afterwards.
        Dim reqxmlwriter As XmlWriter = Nothing

        OpenWriteReqXml(reqxmlwriter)

        'Xml要求情報作成
        reqxmlwriter.WriteStartElement("DENFDReqInfo")
        '共通
        WriteXmlComReq(reqxmlwriter, c_InterfaceCategory)
        'ユーザＩＤ
        WriteXmlParam(reqxmlwriter, "UserID", _UserID)
        '識別コード
        WriteXmlParam(reqxmlwriter, "DENFDShikibetsuCD", _Kind)
        'DENFDファイル
        WriteXmlParam(reqxmlwriter, "DENFDInfo", sZipFile)
        'DENFDファイルバイト数
        WriteXmlParam(reqxmlwriter, "DENFDZipFileByte", lZipFileByte.ToString)

        ' Closes DENFDReqInfo. The elements inside it go in this order: common block, UserID,
        ' identification code, zip name, zip size.
        reqxmlwriter.WriteEndElement()

        CloseWriteReqXml(reqxmlwriter)

    End Sub

    ''' <summary>
    ''' DENFD作成処理
    ''' </summary>        
    ''' <remarks></remarks>
    Private Sub CreateDENFD(ByVal sendKind As SendKind, ByVal sendData As DataTable)

        'ファイル名
        Dim fileName As String = c_DENFD
        ' Slips are detected by a change of kanri_no, so rows of one slip are expected to be
        ' adjacent. For the order A, A, B, A, three CSV lines are written (A, B, A).
        Dim oldKanriNo As String = String.Empty

        Dim KtCdMem As DataRow
        Dim ShpCtk As DataRow
        ' Holds every row of the current slip, taken from the whole table rather than only the
        ' adjacent rows; index 0 serves as the slip's representative row.
        Dim Exhibition_type() As DataRow

        Dim tmpMapPrm As String

        'データ設定(テーブルの設定)
        DataInit()

        ''配達指定場所区分の設定
        CodeHaitatsushiteiZonKbn = SetCodMst2("配達時間帯区分")

        '自営局コード
        MemberInChrgBchShpCod = GetMemberInChrgBchShpCod()

        'ファイルが存在する場合削除
        If System.IO.File.Exists(System.IO.Path.Combine(UploadFolder, fileName)) Then
            ' Any CSV left from an earlier run is removed before the writer opens the file again.
            System.IO.File.Delete(System.IO.Path.Combine(UploadFolder, fileName))
        End If

        'UTF-8(BOMなし)のテキストストリームを生成
        Dim txtEnc As New System.Text.UTF8Encoding(False)
        ' Opened for overwrite in UTF-8 without a BOM. It is closed in Finally, so a partly
        ' written CSV stays on disk when an exception occurs.
        Dim sw As New StreamWriter(Path.Combine(UploadFolder, fileName), False, txtEnc)

        Try
            ' Both flags are cleared per call; SetValue sets them, and the column loop tests
            ' _DENFD_ERR after every value.
            _DENFD_ERR = String.Empty
            _DENFD_ERR1 = String.Empty

            For i As Integer = 0 To sendData.Rows.Count - 1
                '新しい伝票の場合の処理
                If oldKanriNo <> sendData.Rows(i).Item("kanri_no").ToString Then
                    'キー項目の設定
                    oldKanriNo = sendData.Rows(i).Item("kanri_no").ToString

                    ' Single quotes in kanri_no are doubled so the value does not break the Select
                    ' filter string.
                    Exhibition_type = sendData.Select("kanri_no ='" & oldKanriNo.Replace("'", "''") & "'")

                    '変換後品名サービスデータの取得
                    KtCdMem = GetConvrnPslClaCgoPdt(Exhibition_type(0))

                    ''荷物番号から自営コード/新サービス種別/金額/公示情報等を取得
                    If sendKind = SendKind.SHITEN_RENKEI Then
                        ' Branch-linkage slips use a different lookup for the shipping data than
                        ' the other kinds.
                        ShpCtk = GetMemberPdtBchShpLnkageDic(Exhibition_type(0))
                    Else
                        ShpCtk = GetMemberFarPdtDic(Exhibition_type(0))
                    End If

                    '商品連携マスタを取得
                    m_PrtLblCnfMstRow = GetPrtLblCnfMst(Exhibition_type(0))

                    ''印字設定マスタを取得
                    If m_PodStgRow Is Nothing Then
                        ' These lookups load once per instance and persist; DataInit does not
                        ' reset them, so later calls reuse the first result.
                        m_PodStgRow = GetPodStg()
                    End If

                    If m_CvsGyosya Is Nothing Then
                        ' The two code lists are fetched from the same source with different keys
                        ' and, like the row above, are loaded only once.
                        m_CvsGyosya = T070SigStgMst.GetCodeList("78")
                    End If

                    If m_CvsUrl Is Nothing Then
                        m_CvsUrl = T070SigStgMst.GetCodeList("74")
                    End If

                    If m_Shiteibasyo_cd Is Nothing Then
                        m_Shiteibasyo_cd = T070CodMst.GetCodeListAll("配達指定場所コード区分")
                    End If

                    If m_ShiteibasyoChime_cd Is Nothing Then
                        m_ShiteibasyoChime_cd = T070CodMst.GetCodeListAll("チャイム区分")
                    End If

                    'DENFDデータ作成開始

                    Dim sSctDenfdValu As String

                    ' Each slip's line is built as one string and written once all 305 mapping
                    ' entries have been processed.
                    Dim sCreateDENFD As String = String.Empty

                    Dim wSeparater As String = String.Empty

                    ' Mapping entry idxMap is split on commas, and the field at position sendKind
                    ' (the enum's integer value) decides the column. "-" drops the column
                    ' entirely, with no separator. A positive number calls SetValue. Anything else
                    ' keeps an empty field, so "0" gives ",,".
                    For idxMap = 0 To DENFD_VALUE_COUNT - 1

                        sSctDenfdValu = String.Empty

                        tmpMapPrm = GetMapPrm(idxMap, sendKind)
                        If tmpMapPrm.Equals("-") Then
                            ' Skipping here also leaves wSeparater unchanged, so the next emitted
                            ' column gets no extra comma and the line has fewer fields.
                            Continue For
                        End If

                        'Val関数：読み込んだ文字列を数値として返す()
                        If Val(tmpMapPrm) > 0 Then
                            sSctDenfdValu = SetValue(sendKind, idxMap, Exhibition_type, KtCdMem, ShpCtk)
                            ' A missing required value aborts the whole file, not just this slip,
                            ' through the "CREATE_DENFD" signal that Request recognises.
                            If _DENFD_ERR <> String.Empty Then
                                Throw New Exception("CREATE_DENFD")
                            End If
                        Else
                            sSctDenfdValu = String.Empty
                        End If

                        ''データを1行作成
                        sCreateDENFD &= wSeparater & SetCsvParam(sSctDenfdValu.Trim)

                        '区切り文字を設定()
                        wSeparater = ","
                    Next

                    sw.WriteLine(sCreateDENFD)

                End If
            Next

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            ' The exception is logged here and rethrown with its message kept, so Request can
            ' still match "CREATE_DENFD" or log it a second time.
            Throw ex

        Finally
            sw.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Writes one fixed-layout line per slip for mail linkage, with no mapping lookups, and deletes
    ''' the CSV when no slip qualifies.
    ''' </summary>
    Private Sub CreateDENFD_MAIL(ByVal sendData As DataTable)

        ' Records whether at least one line was written, so that Finally can remove an empty CSV.
        Dim bOut As Boolean = False

        'ファイル名
        Dim fileName As String = c_DENFD
        Dim oldKanriNo As String = String.Empty

        'ファイルが存在する場合削除
        If System.IO.File.Exists(System.IO.Path.Combine(UploadFolder, fileName)) Then
            System.IO.File.Delete(System.IO.Path.Combine(UploadFolder, fileName))
        End If

        'UTF-8(BOMなし)のテキストストリームを生成
        Dim txtEnc As New System.Text.UTF8Encoding(False)
        Dim sw As New StreamWriter(Path.Combine(UploadFolder, fileName), False, txtEnc)

        Try
            For i As Integer = 0 To sendData.Rows.Count - 1
                '新しい伝票の場合の処理
                If oldKanriNo <> sendData.Rows(i).Item("kanri_no").ToString Then
                    'キー項目の設定
                    oldKanriNo = sendData.Rows(i).Item("kanri_no").ToString
                    Dim Exhibition_type() As DataRow
                    Exhibition_type = sendData.Select("kanri_no ='" & oldKanriNo.Replace("'", "''") & "'")

                    ' Null fields become empty strings and are trimmed before the checks below.
                    Dim tsuiseki_no As String = Core.ReplaceNullValueAsString(Exhibition_type(0)("tsuiseki_no"), String.Empty).Trim
                    Dim goirai_todokemail_kbn As String = Core.ReplaceNullValueAsString(Exhibition_type(0)("goirai_todokemail_kbn"), String.Empty).Trim
                    Dim goirai_mail1_adr As String = Core.ReplaceNullValueAsString(Exhibition_type(0)("goirai_mail1_adr"), String.Empty).Trim

                    ' A slip produces a line only if it has a tracking number,
                    ' goirai_todokemail_kbn equals "1" and a first mail address; other slips are
                    ' skipped without any error.
                    If tsuiseki_no <> String.Empty AndAlso _
                       goirai_todokemail_kbn = "1" AndAlso _
                       goirai_mail1_adr <> String.Empty Then

                        Dim sCreateDENFD As String = String.Empty
                        Dim wSeparater As String = String.Empty
                        For idxMap = 0 To DENFD_VALUE_COUNT - 1

                            Dim sSctDenfdValu As String = String.Empty

                            ' Column positions are 1-based: column 1 is "DENFD", 9 the tracking
                            ' number, 67 the mail flag, 71 the address and 104 "1". All other
                            ' columns are empty, and with no "-" skipping every line has 305
                            ' fields.
                            If idxMap + 1 = 1 Then
                                sSctDenfdValu = "DENFD"
                            ElseIf idxMap + 1 = 9 Then
                                sSctDenfdValu = tsuiseki_no
                            ElseIf idxMap + 1 = 67 Then
                                sSctDenfdValu = goirai_todokemail_kbn
                            ElseIf idxMap + 1 = 71 Then
                                sSctDenfdValu = goirai_mail1_adr
                            ElseIf idxMap + 1 = 104 Then
                                sSctDenfdValu = "1"
                            Else
                                sSctDenfdValu = String.Empty
                            End If

                            sCreateDENFD &= wSeparater & SetCsvParam(sSctDenfdValu.Trim)
                            wSeparater = ","
                        Next

                        sw.WriteLine(sCreateDENFD)
                        '出力したのでフラグON
                        bOut = True
                    End If
                End If
            Next

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            Throw ex

        Finally
            sw.Close()
            ' Runs after the writer has closed, even when an exception occurred.
            If bOut = False Then
                '１件も出力されていない場合、データのないCSVが残るので削除する
                System.IO.File.Delete(System.IO.Path.Combine(UploadFolder, fileName))
            End If
        End Try

    End Sub
#End Region

#Region "送信データチェック "

    ''' <summary>
    ''' トランザクションチェック機能
    ''' </summary>
    ''' <param name="sendData">伝票データ</param>
    ''' <param name="errData">エラーデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckDENFD(ByVal sendKind As SendKind, ByVal sendData As DataTable, ByRef errData As Hashtable) As Boolean

        ' Mirrors CreateDENFD's slip grouping and per-column SetValue calls but writes nothing,
        ' stopping at the first slip that fails.
        Dim oldKanriNo As String = String.Empty

        Dim KtCdMem As DataRow
        Dim ShpCtk As DataRow
        Dim Exhibition_type() As DataRow

        ' CheckDENFD calls mapInit itself, so it can run before or without Request. The setup
        ' calls come before the Try, so exceptions they raise reach the caller instead of errData.
        _SysDate = SqlHelper.GetNowDate()
        mapInit()

        'エラーデータ初期化()
        errData.Clear()

        ''データ設定(テーブルの設定)
        DataInit()

        ''配達指定場所区分の設定
        CodeHaitatsushiteiZonKbn = SetCodMst2("配達時間帯区分")

        '自営局コード
        MemberInChrgBchShpCod = GetMemberInChrgBchShpCod()

        Try
            _DENFD_ERR = String.Empty
            _DENFD_ERR1 = String.Empty

            For i As Integer = 0 To sendData.Rows.Count - 1
                '新しい伝票の場合の処理
                If oldKanriNo <> sendData.Rows(i).Item("kanri_no").ToString Then
                    'キー項目の設定
                    oldKanriNo = sendData.Rows(i).Item("kanri_no").ToString

                    ' Doubling single quotes keeps the Select filter valid when kanri_no contains
                    ' an apostrophe.
                    Exhibition_type = sendData.Select("kanri_no ='" & oldKanriNo.Replace("'", "''") & "'")

                    ''変換後品名サービスデータの取得
                    KtCdMem = GetConvrnPslClaCgoPdt(Exhibition_type(0))

                    ''荷物番号から自営コード/新サービス種別/金額/公示情報等を取得
                    If sendKind = SendKind.SHITEN_RENKEI Then
                        ShpCtk = GetMemberPdtBchShpLnkageDic(Exhibition_type(0))
                    Else
                        ShpCtk = GetMemberFarPdtDic(Exhibition_type(0))
                    End If

                    '商品連携マスタを取得
                    m_PrtLblCnfMstRow = GetPrtLblCnfMst(Exhibition_type(0))

                    ''印字設定マスタを取得
                    If m_PodStgRow Is Nothing Then
                        ' The same once-per-instance caching as in CreateDENFD, shared with it
                        ' through the fields.
                        m_PodStgRow = GetPodStg()
                    End If

                    If m_CvsGyosya Is Nothing Then
                        m_CvsGyosya = T070SigStgMst.GetCodeList("78")
                    End If

                    If m_CvsUrl Is Nothing Then
                        m_CvsUrl = T070SigStgMst.GetCodeList("74")
                    End If

                    If m_Shiteibasyo_cd Is Nothing Then
                        m_Shiteibasyo_cd = T070CodMst.GetCodeListAll("配達指定場所コード区分")
                    End If

                    If m_ShiteibasyoChime_cd Is Nothing Then
                        m_ShiteibasyoChime_cd = T070CodMst.GetCodeListAll("チャイム区分")
                    End If

                    Dim tmpMapPrm As String
                    Dim sSctDenfdValu As String

                    For idxMap = 0 To DENFD_VALUE_COUNT - 1
                        sSctDenfdValu = String.Empty

                        tmpMapPrm = GetMapPrm(idxMap, sendKind)
                        If tmpMapPrm.Equals("-") Then
                            Continue For
                        End If

                        'Val関数：読み込んだ文字列を数値として返す()
                        If Val(tmpMapPrm) > 0 Then
                            ' _DENFD_ERR is tested before _DENFD_ERR1, so a missing required value
                            ' wins when SetValue sets both.
                            sSctDenfdValu = SetValue(sendKind, idxMap, Exhibition_type, KtCdMem, ShpCtk)
                            'データが取得できない場合はエラーとする()
                            If _DENFD_ERR <> String.Empty Then
                                ' Each error path clears errData before adding keys, because
                                ' Hashtable.Add throws on a duplicate key.
                                errData.Clear()
                                errData.Add(RETURN_CD, "0")
                                errData.Add(ERROR_MSG, "必須項目設定エラー")
                                errData.Add(KANRI_NO, oldKanriNo)
                                ' A _DENFD_ERR of "12:name" gives COLUMN_NO "12" and COLUMN_NM
                                ' "name".
                                errData.Add(COLUMN_NO, _DENFD_ERR.Split(":"c)(0))
                                errData.Add(COLUMN_NM, _DENFD_ERR.Split(":"c)(1))
                                Return False
                            End If
                            'エラーデータが出たときはエラーとする()
                            If _DENFD_ERR1 <> String.Empty Then
                                ' Data errors carry return code "1" and the SetValue message,
                                ' without column keys.
                                errData.Clear()
                                errData.Add(RETURN_CD, "1")
                                errData.Add(ERROR_MSG, _DENFD_ERR1)
                                errData.Add(KANRI_NO, oldKanriNo)
                                Return False
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            ' Unexpected exceptions return IF_ERROR_01 with the exception message and empty slip
            ' and column keys.
            WriteErrLog.WriteErrLog(ex, False)
            errData.Clear()
            errData.Add(RETURN_CD, IF_ERROR_01)
            errData.Add(ERROR_MSG, ex.Message)
            errData.Add(KANRI_NO, String.Empty)
            errData.Add(COLUMN_NO, String.Empty)
            errData.Add(COLUMN_NM, String.Empty)
            Return False

        End Try

        '正常
        Return True

    End Function

#End Region

#Region "処理"

    ''' <summary>
    ''' マッピングデータのパラメータを返す
    ''' </summary>
    ''' <param name="DENFDColumn"></param>
    ''' <param name="PrmPos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMapPrm(ByVal DENFDColumn As Integer, ByVal PrmPos As Integer) As String

        ' PrmPos selects a comma-separated field of mapping entry DENFDColumn; PrmPos 0 (POS_ID)
        ' gives the ID that GetIdxMap compares. An index past the last field throws.
        Return mapDENFD(DENFDColumn).Split(","c)(PrmPos).Trim

    End Function

    ''' <summary>
    ''' 指定IDを元に配列の添え字を返す
    ''' </summary>
    ''' <param name="PosID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIdxMap(ByVal PosID As String) As Integer

        ' Returns -1 when no entry has a matching ID; otherwise it returns the first matching
        ' index from a linear search over all 305 entries.
        Dim RtnID As Integer = -1

        For idxMap = 0 To DENFD_VALUE_COUNT - 1
            If mapDENFD(idxMap).Split(","c)(0).Trim = PosID Then
                RtnID = idxMap
                Exit For
            End If
        Next

        Return RtnID

    End Function

#End Region

#Region "データ関連"

    ''' <summary>
    ''' Clears eight master tables per run. m_PrtLblCnfMst, m_PodStg, their rows and the cached code
    ''' lists are not cleared here and persist across calls.
    ''' </summary>
    Private Sub DataInit()

        ''データをクリア
        m_FarPdt = Nothing
        m_PdtBch = Nothing
        m_CgoPdt = Nothing
        m_LinDic = Nothing
        m_YpkFareCalc = Nothing
        m_Hndlng = Nothing
        m_Tensho = Nothing
        m_YuMailDaibiki = Nothing

    End Sub


#End Region

#Region "DENFD(送り状電文)電文 項目構成設定"

    ''' <summary>DENFD項目マッピングデータ</summary>
    Private mapDENFD() As String

    ''' <summary>
    ''' Both column loops index mapDENFD from 0 to 304, so mapInit must fill at least 305 entries.
    ''' The POS_ constants give field positions within one comma-separated mapping entry.
    ''' </summary>
    Private Const DENFD_VALUE_COUNT As Integer = 305
    Private Const POS_ID As Integer = 0
    Private Const POS_ATTRIBUTE As Integer = 6
    Private Const POS_LENGTH As Integer = 7
    Private Const POS_BYTE As Integer = 8
    Private Const POS_CONST As Integer = 9
    Private Const POS_TABLECOLUMN As Integer = 10
    Private Const DENFD_MAIL_VALUE_COUNT As Integer = 18

#End Region

End Class
