' Uploads an update file to the center: the file at sPath is copied, zipped with a password and
' described in a request XML, then posted, and the reply is applied. Request first checks that the
' file exists. Online, it builds the attachment once with SetRequest and repeats RequestPost,
' GetResponce and CheckRetry up to _RetryCount times; offline, it reads a reply first and then
' builds the next request. GetResponce sets _ErrFaise to IF_ERROR_NONE only after a complete
' reply, and Request uses that value to decide the result.
Imports System.Xml

Imports System.IO

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Const

Public Class SoftwareReq

    Inherits CenterInterface.BaseRequest

#Region "定数定義"

    ''' <summary>
    ''' Interface category used for error messages, center log updates, download handling, the zip
    ''' name and the common XML header.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H30I02"
    ''' <summary>
    ''' Root node name that OpenResXml expects to find in the reply XML.
    ''' </summary>
    Private Const c_ResponceNode As String = "SoftWareResInfo"
    ''' <summary>
    ''' File identifier that renames the copied update file and starts the zip name.
    ''' </summary>
    Private Const c_FileID As String = "133406H30F01"

#End Region

#Region "メソッド"

    ''' <summary>
    ''' メイン処理
    ''' </summary>
    ''' <param name="sPath">アップデートファイルパス</param>
    ''' <param name="centerSysDate">返答：認証用上限日付</param>
    ''' <param name="errData">返答：メッセージ用パラメータ</param>
    ''' <returns>返答：True=成功、False=失敗</returns>
    ''' <remarks></remarks>
    Public Function Request(ByVal sPath As String, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean

        Dim loopCnt As Integer

        Try
            '通信方式ごとの処理開始前の初期化処理
            InterfaceKbn = CenterInterface.BaseRequest.IFKBN_133406H30I02
            Call SetRequestInit()

            'ここでファイルチェックを行う(失敗時は即抜ける）
            '送信用のアップデートファイル有無チェックはWebService側で実施してるので
            '実行ファイルWebService切り分け用に処理を入れておく
            If File.Exists(sPath) = False Then
                ' A missing file fails before any network check or file copy.
                errData = SetErrMsg(c_InterfaceCategory)
                Return False
            End If

            If LineMode = c_MODE_ONLINE Then
                ' オフラインモード＝0 の時は以下を通る
                '「LAN」接続可否の確認
                If Not (GetIsNetworkAvailable()) Then
                    _ErrFaise = BaseRequest.IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                ' データのセットと送信
                SetRequest(sPath)
                ' SetRequest has already run, so each attempt posts the same zip. With
                ' _RetryCount zero or less nothing is posted and False is returned.
                For loopCnt = 1 To _RetryCount
                    RequestPost()
                    GetResponce()
                    If Not CheckRetry() Then
                        Exit For
                    End If
                Next loopCnt

                ' After the loop, _ErrFaise is IF_ERROR_NONE only if GetResponce reached its end;
                ' otherwise the call fails. If the last reply still asked for a retry, the code is
                ' reset to IF_ERROR_NONE before the message is built. With REQUEST_ONLY this check
                ' is skipped and the call succeeds.
                If m_ExecMode <> REQUEST_ONLY AndAlso _ErrFaise <> BaseRequest.IF_ERROR_NONE Then
                    If CheckRetry() Then _ErrFaise = BaseRequest.IF_ERROR_NONE
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

            Else
                ' オフラインモード 等
                ' 受信と送信用データの設定のみ
                Call GetResponce()
                ' Offline, the earlier reply is handled first, and then the new update attachment
                ' is written.
                Call SetRequest(sPath)
            End If

            centerSysDate = _CenterSysDate

            _ErrFaise = BaseRequest.IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True

        Catch ex As Exception
            'ここでのエラーは送受信以外のエラーになるためリトライはしない
            WriteErrLog.WriteErrLog(ex, False)
            errData = SetErrMsg(c_InterfaceCategory)
            Return False

        Finally
            ' ShoriEnd runs on every exit path, including the missing-file and network failures.
            Call ShoriEnd()
        End Try

    End Function

    ''' <summary>
    ''' リクエスト処理　送信用データの設定
    ''' </summary>
    ''' <param name="sPath">アップデートファイルパス</param>
    ''' <remarks></remarks>
    Private Sub SetRequest(ByVal sPath As String)

        Dim sZipFile As String
        Dim sUpLoadFile As String
        Dim lZipFileByte As Long
        Dim UploadZipFilePath As String
        Dim UploadFilePath As String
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

        'WebService側でチェック済みのため、ファイル存在チェックは実施しない

        'ファイルコピー時のファイル名設定　ファイル名　＋　拡張子
        sUpLoadFile = c_FileID & System.IO.Path.GetExtension(sPath)

        'ファイルコピー
        System.IO.File.Copy(sPath, System.IO.Path.Combine(UploadFolder, sUpLoadFile))

        'ZIPファイルを作成する()
        sZipFile = String.Format("{0}_{1}.zip", c_FileID, c_InterfaceCategory)
        ' The copy keeps only the extension of sPath, so a file named update.exe becomes
        ' 133406H30F01.exe in UploadFolder and is zipped as 133406H30F01_133406H30I02.zip.
        UploadZipFilePath = System.IO.Path.Combine(UploadFolder, sZipFile)
        UploadFilePath = System.IO.Path.Combine(UploadFolder, sUpLoadFile)
        ' The copy is zipped with _ZipPassword and then deleted. Because File.Copy is called
        ' without overwrite, a copy left in UploadFolder would make the next run throw.
        CreateZip(UploadZipFilePath, UploadFilePath, _ZipPassword)

        'ワークファイルを削除する（Zipしてしまうと、必要ないため）
        System.IO.File.Delete(UploadFilePath)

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
            ' Only in offline mode does SetUploadZip process the attachment further.
            Call SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' リクスポンス処理　応答用データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetResponce()

        Dim doc As New Xml.XmlDocument

        'エラーコードにシステムエラーを一旦設定
        _ErrFaise = BaseRequest.IF_ERROR_05

        '受信用XmlからResultNodeのデータセット
        'ファイル実行モードが「要求電文のみ作成」では受信の確認は行わない。
        If m_ExecMode = REQUEST_ONLY Then
            ' With REQUEST_ONLY nothing is read, and _ErrFaise stays IF_ERROR_05.
            Exit Sub
        End If


        'オンラインモードの場合、添付ファイルを解凍し、応答XMLを取得する
        If LineMode = c_MODE_OFFLINE Then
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
            ' A reply that asks for a retry returns here with IF_ERROR_05, which keeps Request's
            ' loop going and its failure check true.
            Exit Sub
        End If

        'データベース更新-----------------------------------------------------------
        Call CheckAdBannerAnnounce(doc)
        ' This is the only place _ErrFaise becomes IF_ERROR_NONE, which Request's post-loop check
        ' treats as success.
        _ErrFaise = BaseRequest.IF_ERROR_NONE

    End Sub

    ''' <summary>
    ''' リクエストXml作成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateReqXmlData(ByVal sZipFile As String, ByVal lZipFileByte As Long)
        Dim reqXml As System.Xml.XmlWriter = Nothing

        Call OpenWriteReqXml(reqXml)

        'SoftwareReqInfoノード
        reqXml.WriteStartElement("SoftwareReqInfo")
        Call WriteXmlComReq(reqXml, c_InterfaceCategory)
        Call WriteXmlParam(reqXml, "UserID", _UserID)
        'SoftwareInfoFileノード：ダウンロード時は不要な項目データを補完
        Call WriteXmlParam(reqXml, "SoftwareInfoFile", sZipFile)
        Call WriteXmlParam(reqXml, "SoftwareInfoZipFileByte", lZipFileByte.ToString)

        ' Every parameter sits directly under SoftwareReqInfo, so one WriteEndElement closes the
        ' whole message.
        reqXml.WriteEndElement()
        Call CloseWriteReqXml(reqXml)

    End Sub

#End Region

End Class
