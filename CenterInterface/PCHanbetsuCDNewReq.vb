' Builds and sends a request to the center carrying the user ID and password, and computes a code
' from a disk's volume serial number into PCHanbetsuCD; it then reads the center's reply. Request
' drives the order of steps. Online, it checks the network, builds the request with SetRequest,
' then posts and reads the reply with GetResponce, retrying while CheckRetry asks for it. Offline,
' it reads the previously downloaded reply first and then prepares the next upload. Each stage
' sets _ErrFaise before its work, and ShoriEnd runs at the end of every path.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Public Class PCHanbetsuCDNewReq
    Inherits BaseRequest
#Region "定数定義"
    'インターフェース情報
    Private Const c_InterfaceCategory As String = "133406H30I01" 'インターフェースカテゴリー
    Private Const c_ResponceNode As String = "PCHanbetsuCDNewResInfo" 'レスポンスノード名

#End Region

#Region "任意パスワード有効化要求"
    ''' <summary>
    ''' 任意パスワード有効化を行います。
    ''' </summary>
    ''' <param name="Password">ユーザーの任意パスワード</param>
    ''' <param name="centerSysDate">センターシステム日付返却</param>
    ''' <param name="errData">エラーデータ</param>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function Request(ByVal Password As String _
                            , ByRef centerSysDate As String _
                            , ByRef errData As Hashtable) As Boolean

        Dim iStat As Integer
        iStat = 0
        Try
            'パスワードは暗号化解除がなされているので一緒に渡す
            Me.InterfaceKbn = "9"
            'リクエスト情報初期化
            Me.SetRequestInit()
            ' The stored password drops its first two characters, while SetRequest and the XML
            ' receive the full string; a password shorter than two characters throws, and Request
            ' returns False.
            Me._Password = Password.Substring(2)
            ' Offline, the reply from an earlier exchange is read before the new request is
            ' written, the reverse of the online order.
            If Me.LineMode = c_MODE_ONLINE Then
                'オンライン接続

                'ネットワーク判定
                If Me.GetIsNetworkAvailable() = False Then
                    Me._ErrFaise = IF_ERROR_01
                    'エラーが発生したときにセット
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    Return False
                End If
                '端末識別CD新規登録要求
                Me.SetRequest(Password)

                ' With a _RetryCount of 0 or less nothing is posted; otherwise the loop stops at
                ' the first reply for which CheckRetry is False.
                For iStat = 1 To Me._RetryCount
                    Me.RequestPost()
                    Me.GetResponce()
                    If Me.CheckRetry() = False Then
                        Exit For
                    End If
                Next
            Else
                '端末識別CD新規登録結果取得
                Me.GetResponce()
                '端末識別CD新規登録要求
                Me.SetRequest(Password)
            End If


            centerSysDate = Me._CenterSysDate

            ' The error code is set to none only here, after every stage has returned, just before
            ' errData is built.
            Me._ErrFaise = IF_ERROR_NONE
            'エラーがなかったときでもセット
            errData = Me.SetErrMsg(c_InterfaceCategory)

            Return True
        Catch ex As Exception
            'エラーログを書く
            Z01I01V01.Utility.WriteErrLog.WriteErrLog(ex, False)

            'エラーが発生したときにセット
            errData = Me.SetErrMsg(c_InterfaceCategory)

            Return False
        Finally
            ' ShoriEnd runs on every path, including the early return when there is no network;
            ' its result overwrites iStat and is not returned.
            iStat = Me.ShoriEnd()
        End Try


    End Function

    ''' <summary>
    ''' 端末識別CD新規登録要求
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetRequest(ByVal Password As String)

        ' IF_ERROR_02 is left in _ErrFaise if anything below throws. RESPONSE_ONLY mode skips
        ' building the request entirely.
        Me._ErrFaise = IF_ERROR_02
        If m_ExecMode = Me.RESPONSE_ONLY Then
            Exit Sub
        End If
        Dim strManagementObject As String = String.Empty

        ' SQLType 1 takes the drive from the application settings; otherwise the first two
        ' characters of the system directory, such as 'C:', name the drive.
        If SystemContext.SysInfo.SQLType = 1 Then
            strManagementObject = SystemContext.SysInfo.ApplicationDrive
        Else
            strManagementObject = Left(Environment.SystemDirectory, 2)
        End If

        '要求データ作成
        '端末識別CD取得
        Me.PCHanbetsuCD = SetPCHanbetsuCD(strManagementObject, True)

        'リクエストXMLを作成
        Me.CreateReqXmlData(Password)
        If Me.LineMode = c_MODE_OFFLINE Then
            'アップロードファイルのZip圧縮
            Me.SetUploadZip(c_InterfaceCategory)
        End If

    End Sub

    ''' <summary>
    ''' レスポンス取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetResponce()

        'レスポンスのXMLを開く
        Dim resXml As System.Xml.XmlDocument
        resXml = New System.Xml.XmlDocument
        ' IF_ERROR_05 stays set if reading fails partway. REQUEST_ONLY mode returns before reading
        ' anything.
        Me._ErrFaise = IF_ERROR_05
        If m_ExecMode = Me.REQUEST_ONLY Then
            Exit Sub
        End If

        If Me.LineMode = c_MODE_OFFLINE Then
            If SetDownloadFile(c_InterfaceCategory) = False Then
                Exit Sub
            End If
        End If

        ' When the reply cannot be opened offline, the whole download folder is deleted; on
        ' success only the response zip is deleted.
        If Me.OpenResXml(c_ResponceNode, resXml) = False Then
            If Me.LineMode = c_MODE_OFFLINE Then
                System.IO.Directory.Delete(Me.DownloadFolder, True)
            End If
            Exit Sub
        End If

        If Me.LineMode = c_MODE_OFFLINE Then
            System.IO.File.Delete(IO.Path.Combine(Me.DownloadFolderBase, Me.resZipFile))
        End If
        Me.UpdateCenterLog(resXml, c_InterfaceCategory)

        ' When a retry is due, CheckAdBannerAnnounce is skipped for this reply.
        If Me.CheckRetry Then
            Exit Sub
        End If
        Me.CheckAdBannerAnnounce(resXml)

    End Sub

    ''' <summary>
    ''' リクエストXML作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateReqXmlData(ByVal Password As String)
        'XMLファイル
        Dim xw As System.Xml.XmlWriter = Nothing
        ' OpenWriteReqXml must run first to create xw, and CloseWriteReqXml last to finish the
        ' file.
        Me.OpenWriteReqXml(xw)

        'XMLの作成
        xw.WriteStartElement("PCHanbetsuCDNewReqInfo")
        Me.WriteXmlComReq(xw, c_InterfaceCategory)
        Me.WriteXmlParam(xw, "UserID", Me._UserID)
        Me.WriteXmlParam(xw, "CertificationPassword", Password)

        xw.WriteEndElement()

        'ここでXMLファイル書き込みを閉じる
        Me.CloseWriteReqXml(xw)
    End Sub

    ''' <summary>
    ''' PC端末識別CDを取得する
    ''' </summary>
    ''' <param name="LogicalDisk">論理ドライブ</param>
    ''' <param name="bHash">ボリュームシリアルをハッシュ化するかどうか</param>
    ''' <returns>端末識別CD</returns>
    ''' <remarks>ボリュームシリアルから端末識別CDを作成する</remarks>
    Private Function SetPCHanbetsuCD(ByVal LogicalDisk As String _
                                    , ByVal bHash As Boolean) As String


        ' Reads VolumeSerialNumber from the WMI Win32_LogicalDisk whose DeviceID is LogicalDisk,
        ' such as 'C:'. Without bHash the raw serial is returned. Any failure is rethrown to
        ' Request's catch.
        Dim objMngObj As System.Management.ManagementObject

        Dim VolumeSerialNumber As String = String.Empty '対象ボリュームシリアル

        Dim Result() As Byte
        Dim Buf() As Byte
        Dim md5 As System.Security.Cryptography.MACTripleDES
        Dim sb As System.Text.StringBuilder
        Dim tmp As String

        SetPCHanbetsuCD = String.Empty


        Try
            'ドライブ指定
            objMngObj = New System.Management.ManagementObject("Win32_LogicalDisk=""" + LogicalDisk + """")

            'とってきたいプロパティを、項目名で指定する
            VolumeSerialNumber = objMngObj.Properties("VolumeSerialNumber").Value.ToString

            ' With bHash, the serial's ASCII bytes go through MACTripleDES under the fixed 16-byte
            ' key in Buf. The result is 8 bytes, so the code is always 8 characters.
            If bHash = True Then
                Buf = New Byte(15) {}
                Buf(0) = CByte(&H1)
                Buf(1) = CByte(&H2)
                Buf(2) = CByte(&H3)
                Buf(3) = CByte(&H4)
                Buf(4) = CByte(&H5)
                Buf(5) = CByte(&H6)
                Buf(6) = CByte(&H7)
                Buf(7) = CByte(&H8)
                Buf(8) = CByte(&H9)
                Buf(9) = CByte(&HA)
                Buf(10) = CByte(&HB)
                Buf(11) = CByte(&HC)
                Buf(12) = CByte(&HD)
                Buf(13) = CByte(&HE)
                Buf(14) = CByte(&HF)
                Buf(15) = CByte(&H10)
                'インスタンスの設定
                md5 = New System.Security.Cryptography.MACTripleDES(Buf)
                'ハッシュデータ取得
                Result = md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(VolumeSerialNumber))


                'テーブルは0～9、A～Zを使用する場合の配列
                tmp = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

                sb = New System.Text.StringBuilder
                ' Each byte becomes one character of 0-9A-Z by its value mod 36; for example a
                ' byte of 200 gives 200 mod 36 = 20, which is 'K'.
                For Each B As Byte In Result
                    '%36は　項目数に一致させる
                    sb.Append(tmp(B Mod 36))
                Next B
                '数字+英字の識別CDができあがる
                SetPCHanbetsuCD = sb.ToString
            Else
                SetPCHanbetsuCD = VolumeSerialNumber
            End If
        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Function

#End Region


End Class
