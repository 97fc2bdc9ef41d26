Imports RestSharp
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Windows.Forms
Imports C1.C1Zip
Imports Byd.Connection
Imports System.Text.RegularExpressions
Imports System.Management
Imports jp.pelrora.LabelPrintClient.Z01I01V01

''' <summary>
''' Shared plumbing for the center-interface requests: SetRequestInit loads settings from
''' T070SigStgMst rows and HttpSettings.xml, stamps the run from the database clock, prunes old
''' folders, and derives per-run folders, file names, credentials and the zip password. Derived code
''' writes the request XML with OpenWriteReqXml, WriteXmlComReq and CloseWriteReqXml, and sends it
''' with RequestPost, which retries _RequestPost and splits the reply into DownloadFolder. It then
''' reads the reply with OpenResXml. _ErrFaise moves from IF_ERROR_02 to IF_ERROR_03 to IF_ERROR_04
''' as the exchange advances, and SetErrMsg turns it into a message table. Zip, CSV, width-based
''' substring and center-log helpers complete the class.
''' </summary>
Public Class BaseRequest

    '---------------------------------------------------
    'Public Const
    '---------------------------------------------------
    'レスポンス請求用データセット｜返信コード
    Public Const RETURN_CD As String = "ReturnCD"
    'レスポンス請求用データセット｜返信メッセージ
    Public Const ERROR_MSG As String = "ErrorInfo"
    '管理番号
    Public Const KANRI_NO As String = "KanriNo"
    'カラム番号
    Public Const COLUMN_NO As String = "ColumnNo"
    'カラム名称
    Public Const COLUMN_NM As String = "ColumnNm"
    '実行モード（双方向／投入／請求）
    Public Const REQUEST_RESPONSE As String = "RequestResponse"
    Public Const REQUEST_ONLY As String = "RequestOnly"
    Public Const RESPONSE_ONLY As String = "ResponseOnly"
    ''' <summary>
    ''' Fixed target names that CheckAdBannerAnnounce gives to the extracted banner image and notice
    ''' page when it copies them into the configured folder, replacing any earlier copy.
    ''' </summary>
    Public Const BANNERFILE As String = "banner.jpg"
    Public Const OSHIRASEFILE As String = "oshirase.htm"

    '---------------------------------------------------
    'Protectedメンバ変数
    '---------------------------------------------------
    '東京センター接続用定数
    Protected Const IFKBN_133406H10I01 As String = "1"                 'Ｈ10利用者コード要求
    Protected Const IFKBN_133406H10I02 As String = "2"                 'Ｈ10利用者コード返信
    Protected Const IFKBN_133406H20I01 As String = "3"                'Ｈ20顧客管理コード要求
    Protected Const IFKBN_133406H20I02 As String = "4"                'Ｈ20顧客管理コード返信
    Protected Const IFKBN_133406H20I03 As String = "5"                'Ｈ2016進区分コード要求
    Protected Const IFKBN_133406H20I04 As String = "6"                'Ｈ2016進区分コード返信
    Protected Const IFKBN_133406H20I05 As String = "7"                     'Ｈ30国電子DM立区分コード要求
    Protected Const IFKBN_133406H20I06 As String = "8"                     'Ｈ30国電子DM立区分コード返信
    Protected Const IFKBN_133406H30I01 As String = "9"                'Ｈ30支払利用者コード要求
    Protected Const IFKBN_133406H30I02 As String = "10"                'Ｈ30支払利用者コード返信
    Protected Const IFKBN_133406H30I03 As String = "11"                'Ｈ30Noデータ情報要求
    Protected Const IFKBN_133406H30I04 As String = "12"                'Ｈ30Noデータ情報返信
    Protected Const IFKBN_133406H30I05 As String = "13"                'Ｈ30Noデータ情報実績送信
    Protected Const IFKBN_Import As String = "14"     'データアップロード　対応
    ''' <summary>
    ''' SetRequestInit compares InterfaceKbn against this value to pick retry row ("31","1") instead
    ''' of ("31","0"); the other codes matter here only as values of InterfaceKbn used to look up
    ''' settings.
    ''' </summary>
    Protected Const IFKBN_TrackingInformationService As String = "15"    '追跡番号　対応

    'エラー種別
    Protected Const IF_ERROR_NONE As String = "0000"        '正常終了
    Protected Const IF_ERROR_01 As String = "-1"            '通信エラー
    Protected Const IF_ERROR_02 As String = "-2"            '送信対象なし
    Protected Const IF_ERROR_03 As String = "-3"            '送信中エラー
    Protected Const IF_ERROR_04 As String = "-4"            '受信データ処理エラー
    Protected Const IF_ERROR_05 As String = "-5"            '登録処理エラー
    Protected Const IF_ERROR_06 As String = "-6"            '処理正常終了（対象データエラーあり）
    ''' <summary>
    ''' Unlike the numeric codes, this marks a timed-out send; RequestPost keeps it distinct to
    ''' choose the timeout marker file, while _SetErrMsg prints it to the user as IF_ERROR_03.
    ''' </summary>
    Protected Const IF_ERROR_TIMEOUT As String = "TIMEOUT"  'タイムアウト

    ''' <summary>
    ''' Copied into SoftCategory by SetRequestInit and written into every request header by
    ''' WriteXmlComReq.
    ''' </summary>
    Private Const _SoftCategory As String = "02"
    ''' <summary>
    ''' Must be set by derived code before SetRequestInit: it selects settings row ("33",
    ''' InterfaceKbn) and the HttpSettings.xml tags HostURI, PostAddress and TimeOut suffixed with
    ''' this value, so "0" reads e.g. HostURI0.
    ''' </summary>
    Protected InterfaceKbn As String = "0"
    ''' <summary>
    ''' Per-instance counter behind GetNumbering; starts at 0, so the first zip name of an instance
    ''' carries 0000.
    ''' </summary>
    Private _Renban As Integer = 0
    ''' <summary>
    ''' HostURI and PostAddress are joined with plain concatenation to form the request URL, so any
    ''' separating slash must come from one of the stored values.
    ''' </summary>
    Protected HostURI As String
    Protected PostAddress As String
    Private MemberNo As String = String.Empty
    Private PCID As String = String.Empty
    Private SoftCategory As String = String.Empty
    Protected PCHanbetsuCD As String = String.Empty
    Protected Const c_Boundary As String = "---------------------------xxxxx"
    ''' <summary>
    ''' These names are built by SetRequestInit from MemberNo, PCID and sTimeStamp; reqAttFile is a
    ''' comma-separated list of attachment names relative to UploadFolder and starts empty on every
    ''' init.
    ''' </summary>
    Protected reqXmlFile As String = String.Empty
    Protected reqAttFile As String = String.Empty
    Protected reqZipFile As String = String.Empty
    Protected resXmlFile As String = String.Empty
    Protected resZipFile As String = String.Empty
    Private reqMode As Integer      '送信モード（双方向／投入／請求）"0"|"1"|"2"
    ''' <summary>
    ''' The *Base folders are &lt;app&gt;\&lt;MemberNo&gt;\Upload and \Download; UploadFolder and
    ''' DownloadFolder are per-run subfolders named MemberNo_PCID_timestamp under them.
    ''' </summary>
    Protected UploadFolder As String = String.Empty  '送信フォルダフルパス
    Protected UploadFolderBase As String = String.Empty  '送信フォルダフルパス
    Protected DownloadFolder As String = String.Empty  '受信フォルダフルパス
    Protected DownloadFolderBase As String = String.Empty  '受信フォルダフルパス
    Protected SystemPath As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' Fourteen-digit yyyyMMddHHmmss stamp from GetNowDateTime; it keys folder and file names, and
    ''' its first eight characters date the marker files.
    ''' </summary>
    Private sTimeStamp As String = String.Empty
    Private resXmlDoc As XmlDocument
    ''' <summary>
    ''' Filled from the reply by OpenResXml; _ReturnCD starts at IF_ERROR_NONE, so CheckRetry and
    ''' SetErrMsg see "0000" until a reply is read.
    ''' </summary>
    Protected _CenterSysDate As String = String.Empty           'センターシステム日付
    Protected _ReturnCD As String = IF_ERROR_NONE           '返信コード
    Protected _ErrorInfo As String = String.Empty           '返信メッセージ
    Protected _UserID As String = String.Empty           '利用者ID
    ''' <summary>
    ''' HTTP status code of the last failed response, stored as text and shown by _SetErrMsg for
    ''' send and timeout errors.
    ''' </summary>
    Protected _StatusCode As String = String.Empty
    Protected _ErrFaise As String = String.Empty            'エラー種別
    ''' <summary>
    ''' Default 0 until SetRequestInit reads CONSTANT04 of the interface row (default "30") or a
    ''' TimeOut&lt;kbn&gt; tag; the value is passed unchanged to RestClient.Timeout.
    ''' </summary>
    Protected _TimeOut As Integer = 0                       'タイムアウト (秒)
    ''' <summary>
    ''' _RequestPost treats 0 as no proxy, 2 as _ProxyUrl, and 1 or any other value as the system
    ''' default proxy.
    ''' </summary>
    Protected _ProxySetting As Integer = 1                 'プロキシ設定(0:使用しない 1:IEの設定を参照 2:自分で設定)
    Protected _ProxyUrl As String = ""                      'プロキシサーバー
    Protected _ProxyCredentials As Integer = 0              'プロキシサーバー認証(0:使用しない 1:認証１ 2:認証２)
    Protected _ProxyUserID As String = ""                   '認証用 ID 
    Protected _ProxyPassword As String = ""                 '認証用パスワード
    ''' <summary>
    ''' Both flags are first taken from database rows and may then be overridden by
    ''' HttpSettings.xml, whose encoding differs: the row value "0" turns certificate checking on,
    ''' while the XML value "1" does.
    ''' </summary>
    Protected _ResDmpFlg As Boolean = False                 'レスポンスダンプ出力 True:出力する 
    Protected _NinshoFlg As Boolean = True                  '証明書チェック False:行わない True:行う
    ''' <summary>
    ''' Marker file prefixes; the files are created in the application folder as prefix_yyyyMMdd.dat
    ''' and, once written by RequestPost, hold the last error code.
    ''' </summary>
    Private _TimeOutFile As String = "IF_TIMEOUT"           'タイムアウト情報ファイル
    Private _Error01File As String = "IF_ERROR_01"          'エラー情報ファイル
    Private _Error03File As String = "IF_ERROR_03"          'エラー情報ファイル

    Protected Const c_MODE_ONLINE As Integer = 0         'オンラインモード
    Protected Const c_MODE_OFFLINE As Integer = 1        'オフラインモード
    ''' <summary>
    ''' Decides whether SetRequestInit creates a per-run download folder and whether CreateZip and
    ''' ExtractZip use the outer wrapper zip; CheckAdBannerAnnounce switches it to offline
    ''' temporarily.
    ''' </summary>
    Protected LineMode As Integer = c_MODE_ONLINE        'オンライン/オフラインモード

    ''' <summary>
    ''' Basic-authentication credentials sent with each POST: SetRequestInit sets the user to
    ''' MemberNo and the password to PCHanbetsuCD.
    ''' </summary>
    Protected _UserName As String = String.Empty            '認証用ユーザ名
    Protected _Password As String = String.Empty            '認証用パスワード

    ''' <summary>
    ''' Default is the MD5 hex of ComMemberID repeated four times; a ("49","4") row can replace it
    ''' with the PC code or with empty, which means no password.
    ''' </summary>
    Protected _ZipPassword As String = String.Empty         'Zipパスワード
    Protected _accessor As DataAccess                       'DBエンジン
    ''' <summary>
    ''' _RetryCount is loaded from the ("31", …) rows; _RetryCountHttp and _SleepHttp drive
    ''' RequestPost's retry loop and may be overridden by HttpRetry and HttpSleep tags.
    ''' </summary>
    Protected _RetryCount As Integer = 0                    'リトライ回数
    Protected _RetryCountHttp As Integer = 3                'HTTPリトライ回数
    Protected _SleepHttp As Integer = 3000                  'HTTPリトライSleep時間
    ''' <summary>
    ''' インストール区分
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_InstallLMode As String = String.Empty

    ''' <summary>
    ''' 実行モード（双方向／投入／請求）
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_ExecMode As String = REQUEST_RESPONSE


    ''' <summary>
    ''' When non-empty, SetRequestInit parses this as the integer LineMode and skips the
    ''' member-table lookup; the text must therefore be a number.
    ''' </summary>
    Public Property InstallLMode As String
        Get
            Return m_InstallLMode
        End Get
        Set(value As String)
            m_InstallLMode = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one of REQUEST_RESPONSE, REQUEST_ONLY or RESPONSE_ONLY; defaults to REQUEST_RESPONSE.
    ''' </summary>
    Public Property ExecMode As String
        Get
            Return m_ExecMode
        End Get
        Set(value As String)
            m_ExecMode = value
        End Set
    End Property
    ''' <summary>
    ''' Orders directories named like version numbers by their first three dot-separated integers,
    ''' so "1.10.0" sorts after "1.9.5", where a text comparison would put it first; a name with
    ''' fewer than three numeric parts makes Integer.Parse or the index fail.
    ''' </summary>
    Protected Class VerDirComparer
        Implements IComparer

        Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer _
                               Implements IComparer.Compare
            'ファイル名で比較
            Dim di1 As DirectoryInfo = CType(info1, DirectoryInfo)
            Dim di2 As DirectoryInfo = CType(info2, DirectoryInfo)

            Dim reti As Integer
            ' Each part is compared only when all earlier parts are equal, e.g. "2.3.1" vs "2.3.4"
            ' ties on 2 and 3 and is decided by 1 < 4.
            reti = IntComp(Integer.Parse(di1.Name.ToString().Split(".")(0)), Integer.Parse(di2.Name.ToString().Split(".")(0)))
            If reti = 0 Then
                reti = IntComp(Integer.Parse(di1.Name.ToString().Split(".")(1)), Integer.Parse(di2.Name.ToString().Split(".")(1)))
            End If
            If reti = 0 Then
                reti = IntComp(Integer.Parse(di1.Name.ToString().Split(".")(2)), Integer.Parse(di2.Name.ToString().Split(".")(2)))
            End If
            Return reti
        End Function

        ''' <summary>
        ''' Returns the sign of the difference: for 3 and 7, (3 - 7) \ |3 - 7| = -4 \ 4 = -1; for 7
        ''' and 3 it gives 1.
        ''' </summary>
        Private Function IntComp(ByVal Int1 As Integer, ByVal Int2 As Integer) As Integer
            If Int1 = Int2 Then
                Return 0
            End If
            Return (Int1 - Int2) \ Math.Abs(Int1 - Int2)
        End Function
    End Class

    ''' <summary>
    ''' Case-insensitive name ordering for DirectoryInfo arrays through StrComp with
    ''' CompareMethod.Text; FileComparer and FileInfoComparer do the same for plain strings and
    ''' FileInfo.
    ''' </summary>
    Protected Class DirComparer
        Implements IComparer

        Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer _
                               Implements IComparer.Compare
            'ファイル名で比較
            Dim di1 As DirectoryInfo = CType(info1, DirectoryInfo)
            Dim di2 As DirectoryInfo = CType(info2, DirectoryInfo)

            Return StrComp(di1.Name.ToString(), di2.Name.ToString(), CompareMethod.Text)
        End Function
    End Class

    Protected Class FileComparer
        Implements IComparer

        Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As _
           Integer Implements IComparer.Compare
            'ファイル名で比較
            Dim di1 As String = CType(info1, String)
            Dim di2 As String = CType(info2, String)

            Return StrComp(di1, di2, CompareMethod.Text)
        End Function
    End Class

    Protected Class FileInfoComparer
        Implements IComparer

        Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer _
                               Implements IComparer.Compare
            'ファイル名で比較
            Dim di1 As FileInfo = CType(info1, FileInfo)
            Dim di2 As FileInfo = CType(info2, FileInfo)

            Return StrComp(di1.Name.ToString(), di2.Name.ToString(), CompareMethod.Text)
        End Function
    End Class

    '---------------------------------------------------
    'Protectedメソッド
    '---------------------------------------------------
    Protected Function GetIsNetworkAvailable() As Boolean
        ' Returns whether any network interface is up and keeps the IF_ERROR_01 markers in step:
        ' when online every IF_ERROR_01_*.dat is deleted, and when offline one dated from
        ' sTimeStamp is created if none exists. SetRequestInit must run first so that sTimeStamp
        ' has at least eight characters.
        Dim retIsNetworkAvailable As Boolean = NetworkInterface.GetIsNetworkAvailable()
        Dim diErr01 As New DirectoryInfo(My.Application.Info.DirectoryPath)
        Dim fis As FileInfo() = diErr01.GetFiles(_Error01File & "_*.dat")
        If retIsNetworkAvailable Then
            For Each di As FileInfo In fis
                Utility.Core.DeleteFile(di.FullName)
            Next
        Else
            If fis.Length = 0 Then
                Dim sTimestampD As String = sTimeStamp.Substring(0, 8)
                Dim stMF As FileStream = File.Create(Path.Combine(SystemPath, _Error01File & "_" & sTimestampD & ".dat"))
                stMF.Close()
                stMF.Dispose()
            End If
        End If
        Return retIsNetworkAvailable
    End Function

    Protected Sub SetRequestInit()
        'エラー種別
        _ErrFaise = IF_ERROR_02
        ' The run stamp comes from the database clock, not the PC clock, so folder names and the
        ' pruning cutoff follow server time.
        Dim stTimeStamp As DateTime = Me.GetNowDateTime()
        sTimeStamp = stTimeStamp.ToString("yyyyMMddHHmmss")
        SoftCategory = _SoftCategory
        MemberNo = Configuration.SystemContext.ComMemberID
        PCID = Configuration.SystemContext.ComPcID
        ' LineMode comes from InstallLMode when set; otherwise from env_kbn of the current member
        ' row, then of the previous one, and the method throws when neither row exists.
        If m_InstallLMode = String.Empty Then
            Dim dr As DataRow
            dr = Entity.T070MemberDic.GetCurrentComMemberInfo()
            Me.LineMode = c_MODE_ONLINE   'オンライン/オフラインモード
            If Not dr Is Nothing Then
                Me.LineMode = Integer.Parse(dr("env_kbn").ToString)
            Else
                dr = Entity.T070MemberDic.GetCurrentComMemberInfoPrev()
                If Not dr Is Nothing Then
                    Me.LineMode = Integer.Parse(dr("env_kbn").ToString)
                Else
                    Throw New Exception("会員台帳マスタがありません。")
                End If
            End If
        Else
            Me.LineMode = Integer.Parse(m_InstallLMode)
        End If

        PCHanbetsuCD = Configuration.SystemContext.PCCode

        Dim drSigStgMst As DataRow
        ' Retention in days for old run folders: CONSTANT01 of row ("33","0"), defaulting to 30
        ' when the row is missing or the value is null; a HojiDay tag can override it below.
        drSigStgMst = Entity.T070SigStgMst.FindByPrimaryKey("33", "0")
        Dim CheckKikanDate As Integer = 30
        If Not drSigStgMst Is Nothing Then
            CheckKikanDate = Integer.Parse(Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), "30").Trim)
        End If
        ' Per-interface endpoint: CONSTANT01 is the host, CONSTANT03 the path and CONSTANT04 the
        ' timeout (default "30"); when the row is missing HostURI and PostAddress stay unset
        ' unless HttpSettings.xml supplies them.
        drSigStgMst = Entity.T070SigStgMst.FindByPrimaryKey("33", InterfaceKbn)
        If Not drSigStgMst Is Nothing Then
            HostURI = Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), String.Empty).Trim
            PostAddress = Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT03"), String.Empty).Trim
            _TimeOut = Integer.Parse(Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT04"), "30").Trim)
        End If

        ' Only the exact value "0" enables the certificate check; any other value, including a
        ' null read as empty, disables it.
        drSigStgMst = Entity.T070SigStgMst.FindByPrimaryKey("49", "0")
        If Not drSigStgMst Is Nothing Then
            If (Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), String.Empty).Trim = "0") Then
                _NinshoFlg = True
            Else
                _NinshoFlg = False
            End If
        End If
        ' Only "0" turns the raw response dump off; any other value, including empty, turns it on.
        drSigStgMst = Entity.T070SigStgMst.FindByPrimaryKey("49", "1")
        If Not drSigStgMst Is Nothing Then
            If (Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), String.Empty).Trim = "0") Then
                _ResDmpFlg = False
            Else
                _ResDmpFlg = True
            End If
        End If

        DownloadFolderBase = Path.Combine(SystemPath, Path.Combine(MemberNo, "Download"))
        If (Not Directory.Exists(DownloadFolderBase)) Then
            Call Directory.CreateDirectory(DownloadFolderBase)
        End If

        UploadFolderBase = Path.Combine(SystemPath, Path.Combine(MemberNo, "Upload"))
        If (Not Directory.Exists(UploadFolder)) Then
            Call Directory.CreateDirectory(UploadFolderBase)
        End If

        ' HojiDay in HttpSettings.xml replaces the retention days; the file is loaded again
        ' further down for the other settings.
        Dim HojiXmlPath As String = Path.Combine(Path.Combine(My.Application.Info.DirectoryPath, "Configuration"), "HttpSettings.xml")
        If File.Exists(HojiXmlPath) Then
            Dim hojiXmlDoc As New XmlDocument
            If OpenSettingXml(HojiXmlPath, hojiXmlDoc) = True AndAlso hojiXmlDoc.GetElementsByTagName("HojiDay").Count > 0 Then CheckKikanDate = Integer.Parse(hojiXmlDoc.GetElementsByTagName("HojiDay").Item(0).InnerText)
        End If
        ' Folder suffixes after MemberNo_PCID_ are fixed-width fourteen-digit stamps, so comparing
        ' them as text follows time order; any folder stamped at or before now minus the retention
        ' days is deleted with its contents.
        Dim dtToDayD As Date = stTimeStamp.AddDays(-CheckKikanDate)
        Dim diD As New DirectoryInfo(DownloadFolderBase)
        Dim sDDNm As String
        For Each di As DirectoryInfo In diD.GetDirectories(MemberNo & "_" & PCID & "_*")
            sDDNm = di.Name.Replace(MemberNo & "_" & PCID & "_", String.Empty)
            If sDDNm <= dtToDayD.ToString("yyyyMMddHHmmss") Then
                di.Delete(True)
            End If
        Next

        Dim diU As New DirectoryInfo(UploadFolderBase)
        Dim sDUNm As String
        For Each di As DirectoryInfo In diU.GetDirectories(MemberNo & "_" & PCID & "_*")
            sDUNm = di.Name.Replace(MemberNo & "_" & PCID & "_", String.Empty)
            If sDUNm <= dtToDayD.ToString("yyyyMMddHHmmss") Then
                di.Delete(True)
            End If
        Next

        ' The download folder is created only in online mode; offline runs get DownloadFolder from
        ' SetDownloadFile when it extracts a received zip.
        If LineMode = c_MODE_ONLINE Then
            Me.DownloadFolder = Path.Combine(DownloadFolderBase, MemberNo & "_" & PCID & "_" & sTimeStamp)
            If (Not Directory.Exists(Me.DownloadFolder)) Then
                Call Directory.CreateDirectory(Me.DownloadFolder)
            End If
        End If

        Me.UploadFolder = Path.Combine(UploadFolderBase, MemberNo & "_" & PCID & "_" & sTimeStamp)
        If (Not Directory.Exists(Me.UploadFolder)) Then
            Call Directory.CreateDirectory(Me.UploadFolder)
        End If
        ' All four names embed the same stamp, so a request file and its reply file pair up by
        ' timestamp.
        Me.reqXmlFile = "send_" & MemberNo & "_" & sTimeStamp & ".xml"
        Me.reqZipFile = "upload_" & MemberNo & "_" & PCID & "_" & sTimeStamp & ".zip"
        Me.reqAttFile = String.Empty

        Me.resXmlFile = "recv_" & MemberNo & "_" & sTimeStamp & ".xml"        '受信ファイル
        Me.resZipFile = "download_" & MemberNo & "_" & PCID & "_" & sTimeStamp & ".zip"

        _UserName = MemberNo
        _Password = PCHanbetsuCD
        ' The loop runs four times (0 to 3), so a member ID "M" becomes "MMMM" before hashing into
        ' a 32-character lowercase hex password.
        Dim zip_Password As String = String.Empty
        For i As Integer = 0 To 3
            zip_Password = zip_Password & Configuration.SystemContext.ComMemberID
        Next
        _ZipPassword = GetHashValue(zip_Password)

        ' Row ("49","4") CONSTANT01 "1" uses the PC code as zip password, "2" uses none, and
        ' anything else keeps the hash.
        drSigStgMst = Entity.T070SigStgMst.FindByPrimaryKey("49", "4")
        If Not drSigStgMst Is Nothing Then
            If (Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), String.Empty).Trim = "1") Then
                _ZipPassword = PCHanbetsuCD
            ElseIf (Utility.Core.ReplaceNullValueAsString(drSigStgMst("CONSTANT01"), String.Empty).Trim = "2") Then
                _ZipPassword = String.Empty
            End If
        End If

        'リトライ回数を取得
        Dim drSigStgMst_Retry As DataRow = Nothing
        If InterfaceKbn = IFKBN_TrackingInformationService Then
            drSigStgMst_Retry = Entity.T070SigStgMst.FindByPrimaryKey("31", "1")
        Else
            drSigStgMst_Retry = Entity.T070SigStgMst.FindByPrimaryKey("31", "0")
        End If

        ' _RetryCount keeps 0 when no row exists; when a row exists, CONSTANT01 is read as an
        ' integer.
        If Not drSigStgMst_Retry Is Nothing Then
            Me._RetryCount = Integer.Parse(Utility.Core.ReplaceNullValueAsString(drSigStgMst_Retry("CONSTANT01"), String.Empty))
        End If

        'プロキシー設定等の設定ファイル読み込み
        Dim XmlFilePath As String = Path.Combine(Path.Combine(My.Application.Info.DirectoryPath, "Configuration"), "HttpSettings.xml")
        If File.Exists(XmlFilePath) Then
            Dim xmlDoc As New XmlDocument
            If OpenSettingXml(XmlFilePath, xmlDoc) = True Then
                If xmlDoc.GetElementsByTagName("HttpRetry").Count > 0 Then Me._RetryCountHttp = Integer.Parse(xmlDoc.GetElementsByTagName("HttpRetry").Item(0).InnerText)
                If xmlDoc.GetElementsByTagName("HttpSleep").Count > 0 Then Me._SleepHttp = Integer.Parse(xmlDoc.GetElementsByTagName("HttpSleep").Item(0).InnerText)
                If xmlDoc.GetElementsByTagName("ProxySetting").Count > 0 Then Me._ProxySetting = Integer.Parse(xmlDoc.GetElementsByTagName("ProxySetting").Item(0).InnerText)
                If xmlDoc.GetElementsByTagName("ProxyURL").Count > 0 Then Me._ProxyUrl = xmlDoc.GetElementsByTagName("ProxyURL").Item(0).InnerText
                If xmlDoc.GetElementsByTagName("ProxyCredentials").Count > 0 Then Me._ProxyCredentials = Integer.Parse(xmlDoc.GetElementsByTagName("ProxyCredentials").Item(0).InnerText)
                If xmlDoc.GetElementsByTagName("ProxyUserID").Count > 0 Then Me._ProxyUserID = xmlDoc.GetElementsByTagName("ProxyUserID").Item(0).InnerText
                If xmlDoc.GetElementsByTagName("ProxyPassword").Count > 0 Then Me._ProxyPassword = xmlDoc.GetElementsByTagName("ProxyPassword").Item(0).InnerText

                ' Endpoint tags are suffixed with InterfaceKbn, so one settings file can hold a
                ' separate host, path and timeout for each interface.
                If xmlDoc.GetElementsByTagName("HostURI" & InterfaceKbn).Count > 0 Then HostURI = xmlDoc.GetElementsByTagName("HostURI" & InterfaceKbn).Item(0).InnerText        'ホストアドレス
                If xmlDoc.GetElementsByTagName("PostAddress" & InterfaceKbn).Count > 0 Then Me.PostAddress = xmlDoc.GetElementsByTagName("PostAddress" & InterfaceKbn).Item(0).InnerText
                If xmlDoc.GetElementsByTagName("TimeOut" & InterfaceKbn).Count > 0 Then Me._TimeOut = Integer.Parse(xmlDoc.GetElementsByTagName("TimeOut" & InterfaceKbn).Item(0).InnerText)
                If xmlDoc.GetElementsByTagName("Ninsho").Count > 0 Then
                    If (xmlDoc.GetElementsByTagName("Ninsho").Item(0).InnerText.Equals("1")) Then
                        _NinshoFlg = True
                    Else
                        _NinshoFlg = False
                    End If
                End If
                If xmlDoc.GetElementsByTagName("ResponseDmpFile").Count > 0 Then
                    If (xmlDoc.GetElementsByTagName("ResponseDmpFile").Item(0).InnerText.Equals("1")) Then
                        _ResDmpFlg = True
                    Else
                        _ResDmpFlg = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Busy-waits, querying the database clock on each pass, until the second-resolution stamp
    ''' differs from sTimeStamp, then stores the new stamp, so names built from it afterwards cannot
    ''' collide with this run's; it always returns 0.
    ''' </summary>
    Protected Function ShoriEnd() As Integer
        Dim ret As Integer = 0
        Do While True
            If sTimeStamp <> Me.GetNowDateTime().ToString("yyyyMMddHHmmss") Then
                sTimeStamp = Me.GetNowDateTime().ToString("yyyyMMddHHmmss")
                Exit Do
            End If
        Loop
        Return ret
    End Function
    ''' <summary>
    ''' Retry wrapper around _RequestPost: with _RetryCountHttp = 3 there can be one attempt plus
    ''' three retries, each retry confirmed by the user and preceded by a _SleepHttp-millisecond
    ''' pause; the final failure records a marker file and rethrows.
    ''' </summary>
    Protected Sub RequestPost()
        Dim RetryCountHttp_Count As Integer = 0

        Dim diErrTimeOut As New DirectoryInfo(SystemPath)
        ' Existing marker files are listed once before the loop; a successful send deletes exactly
        ' these.
        Dim fisTimeOut As FileInfo() = diErrTimeOut.GetFiles(_TimeOutFile & "_*.dat")
        Dim fisError03 As FileInfo() = diErrTimeOut.GetFiles(_Error03File & "_*.dat")
        Do While True
            Try
                Call _RequestPost()

                '送信完了時、タイムアウト情報ファイル、エラー情報ファイルがある場合は削除する
                For Each di As FileInfo In fisTimeOut
                    Utility.Core.DeleteFile(di.FullName)
                Next
                For Each di As FileInfo In fisError03
                    Utility.Core.DeleteFile(di.FullName)
                Next
            Catch ex As Exception
                ' While retries remain, the user is asked with message E0742019071; any answer but
                ' Yes sets the counter to the limit, so the check below treats this failure as the
                ' last one.
                If RetryCountHttp_Count < _RetryCountHttp Then
                    Dim msg As String = Utility.MessageManger.GetMessage("E0742019071", New String() {})
                    If MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                        RetryCountHttp_Count = _RetryCountHttp
                    End If
                End If
                ' On the final failure a marker dated with the run's day is created for a timeout
                ' or send error, but only when no marker of that kind exists yet.
                If RetryCountHttp_Count >= _RetryCountHttp Then
                    Dim sTimestamp_Nagemono_D As String = sTimeStamp.Substring(0, 8)
                    If _ErrFaise = IF_ERROR_TIMEOUT Then
                        If fisTimeOut.Length = 0 Then
                            Dim stMF As FileStream = File.Create(Path.Combine(SystemPath, _TimeOutFile & "_" & sTimestamp_Nagemono_D & ".dat"))
                            stMF.Close()
                            stMF.Dispose()
                        End If
                    ElseIf _ErrFaise = IF_ERROR_03 Then
                        If fisError03.Length = 0 Then
                            Dim stMF As FileStream = File.Create(Path.Combine(SystemPath, _Error03File & "_" & sTimestamp_Nagemono_D & ".dat"))
                            stMF.Close()
                            stMF.Dispose()
                        End If
                    End If
                    ' After the lists are refreshed, every existing timeout and send-error marker
                    ' is overwritten with the current code, so both kinds of file end up holding
                    ' the latest failure reason.
                    If _ErrFaise = IF_ERROR_TIMEOUT _
                    OrElse _ErrFaise = IF_ERROR_03 Then
                        fisTimeOut = diErrTimeOut.GetFiles(_TimeOutFile & "_*.dat")
                        For Each di As FileInfo In fisTimeOut
                            Dim sWriter As StreamWriter = New StreamWriter(di.FullName, False)
                            sWriter.WriteLine(_ErrFaise)
                            sWriter.Close()
                            sWriter.Dispose()
                        Next
                        fisError03 = diErrTimeOut.GetFiles(_Error03File & "_*.dat")
                        For Each di As FileInfo In fisError03
                            Dim sWriter As StreamWriter = New StreamWriter(di.FullName, False)
                            sWriter.WriteLine(_ErrFaise)
                            sWriter.Close()
                            sWriter.Dispose()
                        Next
                    End If
                    Throw ex
                End If
                ' Reached only when retries remain and the user chose Yes; the loop then repeats
                ' the whole send.
                RetryCountHttp_Count = RetryCountHttp_Count + 1
                Thread.Sleep(_SleepHttp)
                Continue Do
            End Try

            Exit Do
        Loop
    End Sub

    Private Sub _RequestPost()

        ' Any failure from here until an HTTP 200 is classed as a send error, unless the checks
        ' below detect a timeout.
        _ErrFaise = IF_ERROR_03

        ' When certificate checking is off, the process-wide ServicePointManager.CertificatePolicy
        ' is replaced by MyPolicy, and this method does not restore it.
        If _NinshoFlg = False Then
            ServicePointManager.CertificatePolicy = New MyPolicy
        End If

        Dim pos As Integer
        Dim bufCnt As Integer
        Dim fs As System.IO.FileStream
        Dim total As Integer
        Dim size As Integer
        Dim TemporaryData As Byte()
        Dim body As Byte()
        Dim hdrcount As Integer
        Dim fileName As String
        Dim ResponseBodyBuf As Byte()
        Dim ResponseBody As Byte()
        Dim ResponseBodyTemp As Byte()
        Dim fs2 As FileStream

        Dim headerBuf As String()

        Dim fsReqBodyStr As String
        Dim fsReqBody As FileStream
        Dim Res_index, Cnt, bodyleng As Integer
        Dim bufferLen As Integer

        Try

            Dim rReq As New RestSharp.RestRequest(Me.HostURI & Me.PostAddress)    '送信設定

            rReq.Credentials = New NetworkCredential(_UserName, _Password)               '基本認証ユーザー設定
            rReq.Method = RestSharp.Method.POST                                         'メソッド設定

            Dim sjText = System.Text.Encoding.UTF8

            '送信Byte設定

            Dim TotalByte() As Byte = Nothing  '本文

            ' The request XML is read in 4097-byte chunks (New Byte(4096) has 4097 slots); ReDim
            ' Preserve copies each chunk into a fresh array sized to the bytes read, so appending
            ' never aliases the reused read buffer.
            TemporaryData = New Byte(4096) {}
            fs = New FileStream(Path.Combine(Me.UploadFolder, reqXmlFile), FileMode.Open, FileAccess.Read)
            size = 0
            total = 0
            Do
                size = fs.Read(TemporaryData, 0, TemporaryData.Length) '整数相当分ファイルからバイナリデータを読み込む
                total = total + size

                ResponseBodyBuf = TemporaryData
                ReDim Preserve ResponseBodyBuf(size - 1)

                If size = 0 Then
                    Exit Do
                End If
                Call ArrayAdd(TotalByte, ResponseBodyBuf)

            Loop

            fs.Close()

            ' The whole request file is decoded as UTF-8 and sent as a parameter named BODY.
            rReq.AddParameter("BODY", sjText.GetString(TotalByte))
            Dim myContentTypeTemp As String = "application/octet-stream;application/zip"

            'ファイルを設置
            If Me.reqAttFile <> String.Empty Then
                ' Each comma-separated attachment name is added under the same BODY name and given
                ' the octet-stream/zip content type.
                Dim zipPath() As String = Me.reqAttFile.Split(",")
                For Cnt = 0 To zipPath.Length - 1
                    rReq.AddFile("BODY", Path.Combine(Me.UploadFolder, zipPath(Cnt)))
                    rReq.Files.Item(rReq.Files.Count - 1).ContentType = myContentTypeTemp
                Next
            End If

            '送信処理
            Dim RestClientTemp As New RestClient

            ' Setting 0 clears the process-wide default proxy and leaves the client proxy unset; 1
            ' and unknown values use the system default proxy; 2 uses _ProxyUrl.
            If Me._ProxySetting = 0 Then        '0：使用しない
                'システムデフォルトに関わらずプロキシを持たない。
                GlobalProxySelection.Select = GlobalProxySelection.GetEmptyWebProxy
            ElseIf Me._ProxySetting = 1 Then    '1：IEの設定
                'IE設定を参照する
                RestClientTemp.Proxy = WebRequest.DefaultWebProxy

            ElseIf Me._ProxySetting = 2 Then    '2:自分で設定
                'プロキシサーバーURLを参照する
                RestClientTemp.Proxy = New WebProxy(Me._ProxyUrl)
            Else                                '3：デフォルト
                RestClientTemp.Proxy = WebRequest.DefaultWebProxy
            End If

            ' Proxy credentials are attached only when enabled (values 1 and 2 behave the same), a
            ' user ID is given and a proxy object exists.
            If Not Me._ProxyCredentials = 0 Then
                'Credentials 使用指定中のとき
                'Userが空白でないとき
                If Me._ProxyUserID <> String.Empty AndAlso Not RestClientTemp.Proxy Is Nothing Then
                    RestClientTemp.Proxy.Credentials = New NetworkCredential(_ProxyUserID, _ProxyPassword)
                End If
            End If

            RestClientTemp.Timeout = _TimeOut

            Dim res As RestSharp.IRestResponse = Nothing
            ' A WebException is turned into a response object so the checks below handle thrown
            ' and returned failures the same way; without an HTTP response, the WebExceptionStatus
            ' value is cast into StatusCode.
            Try
                'ＨＴＴＰ通信 ＰＯＳＴリクエスト送信
                res = RestClientTemp.Execute(rReq)
            Catch wex As WebException
                '実行中の Web 例外を取得します。
                If wex.Response Is Nothing Then
                    '例外発生時のステータスコードを取得します。
                    Dim resstate As New RestSharp.RestResponse
                    resstate.StatusCode = CType(wex.Status, HttpStatusCode)
                    resstate.ErrorMessage = wex.Message
                    resstate.ErrorException = wex
                    res = resstate
                Else
                    res = ResponseOf(wex)
                End If
                If wex.Status = System.Net.WebExceptionStatus.Timeout Then
                    _ErrFaise = IF_ERROR_TIMEOUT
                End If

            End Try
            ' A timeout is recognised from RestSharp's ResponseStatus, from a WebException timeout
            ' in ErrorException, or from the catch above.
            If res.ResponseStatus = ResponseStatus.TimedOut Then
                _ErrFaise = IF_ERROR_TIMEOUT
            End If
            If Not res.ErrorException Is Nothing Then
                If TypeOf res.ErrorException Is WebException AndAlso CType(res.ErrorException, WebException).Status = WebExceptionStatus.Timeout Then
                    _ErrFaise = IF_ERROR_TIMEOUT
                End If
            End If
            ' Any status other than 200 is logged, optionally dumped to rowDataErr, and thrown,
            ' which RequestPost catches for its retry logic; _ErrFaise stays IF_ERROR_03 or
            ' IF_ERROR_TIMEOUT.
            If res.StatusCode <> HttpStatusCode.OK Then
                _StatusCode = CType(res.StatusCode, Integer)
                ' The empty Catch keeps a failure in these log calls, such as a missing
                ' InnerException, from replacing the status error thrown below.
                Try
                    Call Utility.WriteErrLog.WriteErrLog(res.ErrorException, False)
                    Call Utility.WriteTraceLog.WriteTraceLog("webres.ErrorMessage", res.ErrorMessage)
                    Call Utility.WriteTraceLog.WriteTraceLog(res.ErrorException.ToString, res.ErrorException.Message)
                    Call Utility.WriteTraceLog.WriteTraceLog(res.ErrorException.InnerException.ToString, res.ErrorException.InnerException.Message)
                    Call Utility.WriteTraceLog.WriteTraceLog("webres.StatusDescription", res.StatusDescription)
                Catch ex2 As Exception
                End Try

                If _ResDmpFlg And Not (res.RawBytes Is Nothing) Then
                    If res.RawBytes.Length > 0 Then
                        Dim rowBufErr() As Byte
                        rowBufErr = res.RawBytes
                        Dim rowFileStreamErr As FileStream = New FileStream(Path.Combine(Me.DownloadFolder, "rowDataErr"), FileMode.Create, FileAccess.Write)
                        For CntErr As Integer = 0 To rowBufErr.Length - 1
                            rowFileStreamErr.WriteByte(rowBufErr(CntErr))
                        Next
                        rowFileStreamErr.Close()
                    End If
                End If

                Throw New ApplicationException("ＨＴＴＰレスポンス ステータスコード エラー：" & res.StatusCode.ToString())
            Else
                ' From here on, failures are classed as errors in processing the received data.
                _ErrFaise = IF_ERROR_04
            End If
            Dim boundary As String = String.Empty       'バンダリー

            ' E.g. a Content-Type of multipart/mixed; boundary="abc" yields abc; a reply that is
            ' not multipart yields empty and is saved whole below.
            boundary = GetParam("boundary", res.ContentType)

            If _ResDmpFlg = True Then
                Dim rowBuffer() As Byte
                rowBuffer = res.RawBytes
                Dim rowFileStream As FileStream = New FileStream(Path.Combine(Me.DownloadFolder, "rowData"), FileMode.Create, FileAccess.Write)
                For Cnt = 0 To rowBuffer.Length - 1
                    rowFileStream.WriteByte(rowBuffer(Cnt))
                Next
                rowFileStream.Close()
            End If

            'パラメータ設定
            Dim startPosition As Integer = 0
            ' Walks the multipart body: each delimiter found from startPosition ends the current
            ' part, a delimiter sitting right at the cursor is skipped, and the bytes between
            ' delimiters are split into headers and body and written to DownloadFolder.
            If boundary <> String.Empty Then
                Do
                    pos = NextBoundary(res.RawBytes, startPosition, boundary, bufferLen)
                    ' When no delimiter remains the method returns here, so the whole-body
                    ' fallback below runs only for replies that are not multipart.
                    If pos = -1 Then Exit Sub
                    If pos = startPosition Then
                        startPosition = pos + bufferLen
                        Continue Do
                    End If

                    body = New Byte(pos - 1 - startPosition) {}
                    For bufCnt = 0 To (pos - startPosition - 1)
                        body(bufCnt) = res.RawBytes(startPosition + bufCnt)
                    Next

                    headerBuf = Nothing
                    ResponseBody = Nothing
                    hdrcount = GetHeaderBody(body, headerBuf, ResponseBody)

                    ' Path.GetFileName keeps only the last segment of the header's filename, so
                    ' the part is written directly inside DownloadFolder.
                    fileName = Path.GetFileName(GetFileName(headerBuf))
                    ' An unnamed text/xml part is stored as resXmlFile, the name OpenResXml later
                    ' reads.
                    If fileName = String.Empty AndAlso CheckFileType(headerBuf, "text/xml") = True Then
                        fileName = resXmlFile

                        'Postされるデータの最初にあるxml宣言のないHTTPから返されるXMLデータに、xml宣言があるかを判定し、ある場合は除去する必要があった
                        '（WebBrowserコントロールで閲覧する場合にxml宣言があると、以降のプロローグが存在しているXMLとして認識されなくなってしまうため）2015.04.03
                        Res_index = IndexOfByte(ResponseBody, 0, "<?xml")

                        ' Bytes before "<?xml" are dropped, e.g. if the declaration starts at byte
                        ' 3 after a three-byte UTF-8 BOM, those three bytes go; at index 0 or when
                        ' absent nothing changes.
                        If Res_index > 0 Then
                            bodyleng = ResponseBody.Length
                            ResponseBodyTemp = ResponseBody
                            ReDim ResponseBody(ResponseBodyTemp.Length - Res_index - 1)

                            For Cnt = 0 To ResponseBodyTemp.Length - Res_index - 1
                                ResponseBody(Cnt) = ResponseBodyTemp(Cnt + Res_index)
                            Next
                        End If
                    End If
                    ' Parts without a header/body separator or without a name are skipped.
                    If ResponseBody IsNot Nothing AndAlso fileName <> String.Empty Then
                        '本文の保持
                        fs2 = New FileStream(Path.Combine(Me.DownloadFolder, fileName), FileMode.Create, FileAccess.Write)
                        For Cnt = 0 To ResponseBody.Length - 1
                            fs2.WriteByte(ResponseBody(Cnt))
                        Next
                        fs2.Close()
                    End If

                    startPosition = pos + bufferLen
                Loop
            End If

            '2012.02.16.ヘッダーが付く（.rowdata参照）WebBrowserで参照するとエラーとなるため追加
            Res_index = IndexOfByte(res.RawBytes, 0, "<?xml")
            If Res_index = -1 Then
                Res_index = 0
            End If

            Dim fsResBody() As Byte
            ReDim fsResBody(res.RawBytes.Length - Res_index - 1)
            For Cnt = 0 To res.RawBytes.Length - Res_index - 1
                fsResBody(Cnt) = res.RawBytes(Cnt + Res_index)
            Next

            fsReqBodyStr = resXmlFile

            fsReqBody = New FileStream(Path.Combine(Me.DownloadFolder, fsReqBodyStr), FileMode.Create, FileAccess.Write)
            For Cnt = 0 To fsResBody.Length - 1
                fsReqBody.WriteByte(fsResBody(Cnt))
            Next
            fsReqBody.Close()

        Catch ex As Exception
            '通信時発生したエラーのため送信エラー
            Call Utility.WriteErrLog.WriteErrLog(ex, False)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The first call adopts addBuf itself as the result; later calls grow retBuf with Array.Resize
    ''' and copy addBuf onto its end.
    ''' </summary>
    Private Sub ArrayAdd(ByRef retBuf() As Byte, ByVal addBuf() As Byte)
        If retBuf Is Nothing Then
            retBuf = addBuf
        Else
            Dim last As Integer = retBuf.Length
            Array.Resize(retBuf, retBuf.Length + addBuf.Length)
            Array.Copy(addBuf, 0, retBuf, last, addBuf.Length)
        End If
    End Sub

    ''' <summary>
    ''' Always returns True; a missing or malformed file surfaces as an exception from Load rather
    ''' than as False.
    ''' </summary>
    Protected Function OpenSettingXml(ByVal XmlFilePath As String, ByRef argXmlDoc As XmlDocument) As Boolean
        Dim rtn As Boolean = False

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(XmlFilePath)
        argXmlDoc = xmlDoc
        rtn = True

        Return rtn
    End Function

    ''' <summary>
    ''' Creates the request file UploadFolder\reqXmlFile as tab-indented UTF-8; SetRequestInit must
    ''' have set both names, and the writer must be closed with CloseWriteReqXml before RequestPost
    ''' reads the file.
    ''' </summary>
    Protected Sub OpenWriteReqXml(ByRef argXmlWriter As XmlWriter)
        Dim sqlSettings As New XmlWriterSettings()
        Dim sjEnc = New System.Text.UTF8Encoding()

        sqlSettings.Encoding = sjEnc
        sqlSettings.Indent = True
        sqlSettings.IndentChars = ControlChars.Tab

        argXmlWriter = XmlWriter.Create(Path.Combine(UploadFolder, reqXmlFile), sqlSettings)
    End Sub

    Protected Sub CloseWriteReqXml(ByVal argXmlWriter As XmlWriter)
        argXmlWriter.Close()
    End Sub

    ''' <summary>
    ''' Writes the five common header elements, in this order, at the writer's current position, so
    ''' the caller must already have opened the enclosing element.
    ''' </summary>
    Protected Sub WriteXmlComReq(ByVal argXmlWriter As XmlWriter, ByVal argInterfaceCategory As String)
        Call WriteXmlParam(argXmlWriter, "InterfaceCategory", argInterfaceCategory)
        Call WriteXmlParam(argXmlWriter, "SoftCategory", SoftCategory)
        Call WriteXmlParam(argXmlWriter, "MemberNo", MemberNo)
        Call WriteXmlParam(argXmlWriter, "PCID", PCID)
        Call WriteXmlParam(argXmlWriter, "PCHanbetsuCD", PCHanbetsuCD)
    End Sub

    ''' <summary>
    ''' WriteValue escapes markup characters in the value, so element content needs no manual
    ''' escaping.
    ''' </summary>
    Protected Sub WriteXmlParam(ByVal argXmlWriter As XmlWriter, ByVal argElement As String, ByVal argValue As String)
        argXmlWriter.WriteStartElement(argElement)
        argXmlWriter.WriteValue(argValue)
        argXmlWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Returns False when the reply file is missing. Otherwise CenterSysDate, ReturnCD and
    ''' ErrorInfo are taken from their first occurrences and stored even when argNodeName, an XPath
    ''' for SelectNodes, matches nothing; a missing element among the three raises an exception
    ''' instead.
    ''' </summary>
    Protected Function OpenResXml(ByVal argNodeName As String, ByRef argXmlDoc As XmlDocument) As Boolean
        Dim rtn As Boolean = False
        Dim XmlFilePath As String = Path.Combine(Me.DownloadFolder, resXmlFile)
        Dim xmlDoc As New XmlDocument
        If (Not File.Exists(XmlFilePath)) Then
            Return rtn
        End If
        xmlDoc.Load(XmlFilePath)
        '電文戻り確認
        _CenterSysDate = xmlDoc.GetElementsByTagName("CenterSysDate").Item(0).InnerText       'センターシステム日付
        _ReturnCD = xmlDoc.GetElementsByTagName(RETURN_CD).Item(0).InnerText                  '返信コード
        _ErrorInfo = xmlDoc.GetElementsByTagName(ERROR_MSG).Item(0).InnerText                '返信メッセージ

        If xmlDoc.SelectNodes(argNodeName).Count > 0 Then
            argXmlDoc = xmlDoc
            rtn = True
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' True for two or more matching elements whatever their content, or for exactly one with
    ''' non-empty text; False for none or for one empty element.
    ''' </summary>
    Protected Function CheckXmlNode(ByVal argNodeName As String, ByVal argXmlDoc As XmlDocument) As Boolean
        Dim count As Integer = argXmlDoc.GetElementsByTagName(argNodeName).Count
        If count > 1 Then
            Return True
        ElseIf count = 1 Then
            If argXmlDoc.GetElementsByTagName(argNodeName).Item(0).InnerText = String.Empty Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>The status of the HTTP response a WebException carries, with the exception as the error.</summary>
    Protected Shared Function ResponseOf(ByVal wex As WebException) As RestResponse
        Dim res As New RestResponse
        Dim hRes As HttpWebResponse = TryCast(wex.Response, HttpWebResponse)
        ' A response that is not an HttpWebResponse leaves StatusCode and StatusDescription at
        ' their defaults.
        If Not hRes Is Nothing Then
            res.StatusCode = hRes.StatusCode
            res.StatusDescription = hRes.StatusDescription
        End If
        res.ErrorMessage = wex.Message
        res.ErrorException = wex
        Return res
    End Function

    ''' <summary>
    ''' Takes the text after the first "Key=" up to the next ";" and trims double quotes only, e.g.
    ''' filename="a.zip"; size=3 yields a.zip; returns empty when the key is absent.
    ''' </summary>
    Private Function GetParam(ByVal Key As String, ByVal Value As String) As String
        Dim rng As String = String.Empty
        Dim sKey As String = Key & "="
        Dim pos As Integer = Value.IndexOf(sKey)
        If pos >= 0 Then
            rng = Value.Substring(pos + sKey.Length).Split(";")(0).Trim(""""c)
        End If
        Return rng
    End Function

    ''' <summary>
    ''' Reads filename= from the first header line containing Content-Disposition; returns empty
    ''' when there is no such line or no filename.
    ''' </summary>
    Private Function GetFileName(ByVal hd() As String) As String
        Dim Name As String = String.Empty
        For buf As Integer = 0 To hd.Length - 1
            If hd(buf).IndexOf("Content-Disposition") >= 0 Then
                Name = GetParam("filename", hd(buf))
                Exit For
            End If
        Next
        Return Name
    End Function

    Private Function GetCenterSysDate(ByVal hd As IList(Of Parameter)) As String
        Dim sysDate As String = String.Empty
        For i As Integer = 0 To hd.Count - 1
            If hd.Item(i).ToString.IndexOf("Date") >= 0 Then
                sysDate = Date.Parse(GetParam("Date", hd.Item(i).ToString)).ToString("yyyyMMddHHmmss")
                Exit For
            End If
        Next


        Return sysDate
    End Function

    ''' <summary>
    ''' Only the first Content-Type line is examined, and filetype is matched as a substring, so
    ''' "text/xml; charset=utf-8" passes for "text/xml".
    ''' </summary>
    Private Function CheckFileType(ByVal hd() As String, ByVal filetype As String) As Boolean
        Dim rtn As Boolean = False
        For buf As Integer = 0 To hd.Length - 1
            If hd(buf).IndexOf("Content-Type") >= 0 Then
                If hd(buf).IndexOf(filetype) >= 0 Then
                    rtn = True
                End If
                Exit For
            End If
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Finds boundary from startpos and widens the match over adjacent CRLF and "--" pairs. For
    ''' bytes CR LF - - a b c - - CR LF at 0 and boundary "abc": found at 4, walking back gives pos
    ''' 0, walking forward gives length 11, the whole delimiter line; the backward walk never passes
    ''' startpos.
    ''' </summary>
    Private Function NextBoundary(ByVal dt() As Byte, ByVal startpos As Integer, ByVal boundary As String, ByRef boundaryLen As Integer) As Integer
        Dim pos As Integer = -1
        Dim bLen As Integer = 0

        pos = Me.IndexOfByte(dt, startpos, boundary)
        bLen = System.Text.Encoding.UTF8.GetBytes(boundary).Length
        If pos <> -1 Then
            Do While True
                If pos - 2 < startpos _
                OrElse (Me.IndexOfByte(dt, pos - 2, vbCrLf) <> pos - 2 And Me.IndexOfByte(dt, pos - 2, "--") <> pos - 2) Then
                    Exit Do
                End If
                pos = pos - 2
                bLen = bLen + 2
            Loop
            Do While True
                If Me.IndexOfByte(dt, pos + bLen, vbCrLf) <> pos + bLen And Me.IndexOfByte(dt, pos + bLen, "--") <> pos + bLen Then
                    Exit Do
                End If
                bLen = bLen + 2
            Loop
        End If
        boundaryLen = bLen
        Return pos
    End Function

    ''' <summary>
    ''' Splits a part at its first blank line: header lines are the UTF-8 text before it split on CR
    ''' (lines after the first keep a leading LF), body is everything after it. Without a blank line
    ''' the header is one empty string, body is Nothing and -1 is returned.
    ''' </summary>
    Private Function GetHeaderBody(ByVal dt() As Byte, ByRef header() As String, ByRef body() As Byte) As Integer
        Dim pos, hdPos As Integer
        Dim len As Integer = 0
        Dim buf() As Byte
        Dim chk As String = vbCrLf & vbCrLf
        Dim bufCnt As Integer

        pos = -1
        hdPos = 0
        pos = IndexOfByte(dt, hdPos, chk)
        If pos = -1 Then
            len = hdPos - 1
        Else
            len = pos - 1
        End If
        ReDim buf(len)
        For i As Integer = 0 To len
            buf(i) = dt(i)
        Next
        header = System.Text.Encoding.UTF8.GetString(buf).Split(vbCr)

        If pos <> -1 Then
            hdPos = pos + System.Text.Encoding.UTF8.GetBytes(chk).Length
            ReDim buf(dt.Length - hdPos - 1)
            For bufCnt = 0 To dt.Length - hdPos - 1
                buf(bufCnt) = dt(hdPos + bufCnt)
            Next
            body = buf
        Else
            body = Nothing
        End If

        Return pos
    End Function

    ''' <summary>
    ''' Plain byte-by-byte search for the UTF-8 bytes of str starting at startpos; returns -1 when
    ''' not found, when startpos leaves no room, or when str is empty.
    ''' </summary>
    Private Function IndexOfByte(ByVal dt() As Byte, ByVal startpos As Integer, ByVal str As String) As Integer
        Dim pos As Integer = -1
        Dim istr() As Byte = System.Text.Encoding.UTF8.GetBytes(str)
        Dim r As Boolean
        Dim i, j As Integer

        For i = startpos To dt.Length - istr.Length
            r = False
            For j = 0 To istr.Length - 1
                If dt(i + j) <> istr(j) Then
                    r = False
                    Exit For
                Else
                    r = True
                End If
            Next j
            If r Then
                pos = i
                Exit For
            End If
        Next i

        Return pos
    End Function

    ''' <summary>
    ''' When a file named by CenterIFMode exists in UploadFolderBase, every file directly in that
    ''' folder is deleted first; the per-run folder's files are then zipped, without a password,
    ''' under the first upload_…_&lt;category&gt;_NNNN.zip name not yet taken.
    ''' </summary>
    Protected Sub SetUploadZip(ByVal InterfaceCategory As String)
        Dim fileCount As Integer = -1
        Dim filenameList(0) As String
        Dim filenames As String

        '119.12.23 追加
        '前プロセスの残り物を消し込む
        If File.Exists(Path.Combine(UploadFolderBase, Configuration.SystemContext.CenterIFMode)) Then
            For Each filename As String In Directory.GetFiles(UploadFolderBase, "*")
                File.Delete(filename)
            Next
        End If

        For Each filenames In Directory.GetFiles(Me.UploadFolder, "*")
            fileCount = fileCount + 1

            ReDim Preserve filenameList(fileCount)
            filenameList(fileCount) = filenames
        Next

        If fileCount <> -1 Then
            Dim ZipFileName As String
            Do While True
                ZipFileName = "upload_" & MemberNo & "_" & PCID & "_" & InterfaceCategory & "_" & GetNumbering() & ".zip"
                If Not File.Exists(Path.Combine(UploadFolderBase, ZipFileName)) Then
                    Exit Do
                End If
            Loop
            Call CreateZip(Path.Combine(Me.UploadFolderBase, ZipFileName), filenameList, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Looks in DownloadFolderBase for a zip matching
    ''' download_&lt;Member&gt;_&lt;PC&gt;_*&lt;category&gt;*.zip and uses whichever GetFiles lists
    ''' first. It extracts that zip into a new Member_PC_stamp folder with _ZipPassword, then
    ''' repoints resZipFile, DownloadFolder and resXmlFile at it. When nothing matches the name is
    ''' empty, File.Exists fails and False is returned.
    ''' </summary>
    Protected Function SetDownloadFile(ByVal InterfaceCategory As String) As Boolean
        Dim resFolderName As String
        Dim oldResZipFile As String
        Dim strSearch As String
        Dim fi As FileInfo
        Dim di As DirectoryInfo
        Dim fileresult As Boolean = False
        Dim fsResZip As String


        strSearch = resZipFile.Split("_")(0) & "_" & resZipFile.Split("_")(1) & "_" & resZipFile.Split("_")(2) & "_*" & InterfaceCategory & "*.zip"
        oldResZipFile = String.Empty
        fileresult = False
        di = New DirectoryInfo(Me.DownloadFolderBase)      '検索フォルダ
        For Each fi In di.GetFiles(strSearch)              '検索ファイル名
            oldResZipFile = fi.Name
            Exit For
        Next fi
        If File.Exists(Path.Combine(Me.DownloadFolderBase, oldResZipFile)) Then

            resFolderName = resZipFile.Split("_")(1) & "_" & resZipFile.Split("_")(2) & "_" & sTimeStamp
            '解凍処理 未圧縮ファイルは解凍されない。しかもエラーは返ってこない。
            'フォルダを作成してから
            ExtractZip(Path.Combine(Me.DownloadFolderBase, oldResZipFile), Path.Combine(Me.DownloadFolderBase, resFolderName), _ZipPassword)
            resZipFile = oldResZipFile
            Me.DownloadFolder = Path.Combine(Me.DownloadFolderBase, resFolderName)
            For Each fsResZip In Directory.GetFiles(Me.DownloadFolder, "recv_*.xml")
                ' GetFiles returns a full path; Path.Combine returns a rooted second argument
                ' unchanged, so OpenResXml still opens this file.
                resXmlFile = fsResZip
                Exit For
            Next fsResZip
            fileresult = True
        End If

        Return fileresult
    End Function

    ''' <summary>
    ''' Returns the current counter zero-padded to four digits, then advances it: 0 gives "0000", 12
    ''' gives "0012"; values above 9999 keep all their digits.
    ''' </summary>
    Private Function GetNumbering() As String
        Dim renban As Integer = _Renban
        _Renban = _Renban + 1
        Return renban.ToString.PadLeft(4, "0"c)
    End Function

    '(2014.08 ここから
    Protected Function CheckRetry() As Boolean
        Dim bRet As Boolean = False
        If _ReturnCD <> String.Empty _
        AndAlso _ReturnCD.Substring(0, 1) = "4" Then
            ' 4で始まるレスポンスコード'このメソッドはOpenResXmlを先にCallしないとエラー時のレスポンス情報が返ってこない
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' When AdTsuutiFlg is "01", the named package from DownloadFolder is unpacked in a fresh work
    ''' folder under the ("22","1") path. Nested zips are expanded until none remain, and the
    ''' entries named by CONSTANT03 and CONSTANT04 are copied over the banner and notice files;
    ''' errors are logged, not raised.
    ''' </summary>
    Protected Sub CheckAdBannerAnnounce(doc As XmlDocument)
        Dim ouyouJKbn As String = doc.GetElementsByTagName("AdTsuutiFlg").Item(0).InnerText
        Dim filename As String
        If ouyouJKbn = "01" Then
            filename = doc.GetElementsByTagName("AdBannerAnnounceFile").Item(0).InnerText
            If (Not File.Exists(Path.Combine(Me.DownloadFolder, filename))) Then
                Exit Sub
            End If
            Dim sp As DataRow
            sp = Entity.T070SigStgMst.FindByPrimaryKey("22", "1")
            If sp Is Nothing Then
                Exit Sub
            End If
            Try
                Dim fpath As String
                fpath = Path.Combine(SystemPath, Utility.Core.ReplaceNullValueAsString(sp.Item("CONSTANT01"), String.Empty).Trim)
                ' When SQLType is 1, the configured relative folder is rooted at ApplicationDrive
                ' instead of the application folder.
                If Configuration.SystemContext.SysInfo.SQLType = 1 Then
                    '178.11.30
                    '国ＤＢインストールドライブ基準でフォルダを定める
                    fpath = Path.Combine(Configuration.SystemContext.SysInfo.ApplicationDrive, Utility.Core.ReplaceNullValueAsString(sp.Item("CONSTANT01"), String.Empty).Trim)
                End If
                Dim workdir As String
                workdir = Path.Combine(fpath, "work")
                Dim bannerf As String
                bannerf = Utility.Core.ReplaceNullValueAsString(sp("CONSTANT03"), String.Empty).Trim
                Dim oshiraseDir As String
                oshiraseDir = Utility.Core.ReplaceNullValueAsString(sp("CONSTANT04"), String.Empty).Trim
                If Directory.Exists(workdir) Then
                    Directory.Delete(workdir, True)
                End If
                Directory.CreateDirectory(workdir)

                Utility.Core.CopyFile(Path.Combine(Me.DownloadFolder, filename), Path.Combine(workdir, filename))

                ' The outer package is extracted under the current LineMode, so an online-wrapped
                ' package is unwrapped here; the nested zips below are extracted with LineMode
                ' forced offline, and the Finally restores the caller's mode even if extraction
                ' fails.
                ExtractZip(Path.Combine(workdir, filename), _ZipPassword)
                Utility.Core.DeleteFile(Path.Combine(workdir, filename))
                Dim tempLineMode As Integer = Me.LineMode
                LineMode = c_MODE_OFFLINE
                Dim BannerOsirase As DirectoryInfo = New DirectoryInfo(workdir)
                Dim zipfiles As FileInfo() = BannerOsirase.GetFiles
                Try
                Do While True
                    zipfiles = BannerOsirase.GetFiles("*.zip")
                    If zipfiles.Length = 0 Then
                        Exit Do
                    Else
                        For Each fi As FileInfo In zipfiles
                            ExtractZip(fi.FullName, _ZipPassword)
                            Utility.Core.DeleteFile(fi)
                        Next
                    End If
                Loop
                Finally
                LineMode = tempLineMode
                End Try

                zipfiles = BannerOsirase.GetFiles()
                For Each fi As FileInfo In zipfiles
                    ' Select Case takes the first matching name, so when CONSTANT03 and CONSTANT04
                    ' name the same entry it is copied only as the banner.
                    Select Case fi.Name
                        Case bannerf
                            If File.Exists(Path.Combine(fpath, BANNERFILE)) Then
                                Utility.Core.DeleteFile(Path.Combine(fpath, BANNERFILE))
                            End If
                            FileCopy(fi.FullName, Path.Combine(fpath, BANNERFILE))
                        Case oshiraseDir
                            If File.Exists(Path.Combine(fpath, OSHIRASEFILE)) Then
                                Utility.Core.DeleteFile(Path.Combine(fpath, OSHIRASEFILE))
                            End If
                            Utility.Core.CopyFile(fi.FullName, Path.Combine(fpath, OSHIRASEFILE))
                    End Select
                Next
                BannerOsirase.Delete(True)
            Catch ex As Exception
                Call Utility.WriteErrLog.WriteErrLog(ex, False)
            End Try
        End If
    End Sub
    '(2014.08 ここまで

    Protected Sub UpdateCenterLog(ByVal doc As XmlDocument, ByVal InterfaceCategory As String)
        Dim sqlBase As New StringBuilder()
        Dim sqlBaseDelete As New StringBuilder()
        Dim sqlBaseInsert As New StringBuilder()
        Dim q As PreparedQuery = Nothing
        Dim accessor As DataAccess = DataAccess.GetInstance()
        Dim nCOuntT070BoicsKBNs As Integer

        ' The next id is computed before row 0 is rewritten, from rows dated on or after the
        ' center's current day.
        nCOuntT070BoicsKBNs = GetCenterLogMaxId()

        If CheckCenterLog(0) Then
            'update
            sqlBase.Append(" UPDATE T070CenterLog SET ")
            sqlBase.Append("    InterfaceCategory = " & Utility.SqlHelper.GetSqlCharForString(InterfaceCategory))
            sqlBase.Append("   ,CenterSysDate = " & Utility.SqlHelper.GetSqlCharForString(Me._CenterSysDate))
            sqlBase.Append("   ,ReturnCD = " & Utility.SqlHelper.GetSqlCharForString(Me._ReturnCD))
            sqlBase.Append("   ,ErrorInfo = " & Utility.SqlHelper.GetSqlCharForString(Me._ErrorInfo))
            sqlBase.Append("   ,koshin_ymd = " & Utility.SqlHelper.ConvertSqlDate())
            sqlBase.Append("   ,koshin_login_group_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            sqlBase.Append("   ,koshin_login_user_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            sqlBase.Append(" WHERE id = 0")
        Else
            'insert
            sqlBase.Append(" INSERT INTO T070CenterLog (")
            sqlBase.Append("    id")
            sqlBase.Append("   ,InterfaceCategory ")
            sqlBase.Append("   ,CenterSysDate ")
            sqlBase.Append("   ,ReturnCD ")
            sqlBase.Append("   ,ErrorInfo ")
            sqlBase.Append("   ,toroku_ymd ")
            sqlBase.Append("   ,koshin_ymd ")
            sqlBase.Append("   ,koshin_login_group_id ")
            sqlBase.Append("   ,koshin_login_user_id ")
            sqlBase.Append(" ) VALUES (")
            sqlBase.Append("    0")
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(InterfaceCategory))
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(Me._CenterSysDate))
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(Me._ReturnCD))
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(Me._ErrorInfo))
            sqlBase.Append("   ," & Utility.SqlHelper.ConvertSqlDate())
            sqlBase.Append("   ," & Utility.SqlHelper.ConvertSqlDate())
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            sqlBase.Append("   ," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            sqlBase.Append(" )")
        End If
        sqlBaseDelete.Append(" DELETE FROM T070CenterLog")
        sqlBaseDelete.Append(" WHERE id <> 0 ")
        sqlBaseDelete.Append(" AND CenterSysDate < " & Utility.SqlHelper.GetSqlCharForString(Me._CenterSysDate.Substring(0, 8) & "000000"))
        sqlBaseInsert.Append(" INSERT INTO T070CenterLog(")
        sqlBaseInsert.Append("  id")
        sqlBaseInsert.Append(" ,InterfaceCategory")
        sqlBaseInsert.Append(" ,CenterSysDate")
        sqlBaseInsert.Append(" ,ReturnCD")
        sqlBaseInsert.Append(" ,ErrorInfo")
        sqlBaseInsert.Append(" ,toroku_ymd")
        sqlBaseInsert.Append(" ,koshin_ymd")
        sqlBaseInsert.Append(" ,koshin_login_group_id")
        sqlBaseInsert.Append(" ,koshin_login_user_id")
        sqlBaseInsert.Append(" ) SELECT")
        sqlBaseInsert.Append("  " & Utility.SqlHelper.GetSqlCharForNumber(nCOuntT070BoicsKBNs + 1))
        sqlBaseInsert.Append(" ,InterfaceCategory")
        sqlBaseInsert.Append(" ,CenterSysDate")
        sqlBaseInsert.Append(" ,ReturnCD")
        sqlBaseInsert.Append(" ,ErrorInfo")
        sqlBaseInsert.Append(" ,toroku_ymd")
        sqlBaseInsert.Append(" ,koshin_ymd")
        sqlBaseInsert.Append(" ,koshin_login_group_id")
        sqlBaseInsert.Append(" ,koshin_login_user_id")
        sqlBaseInsert.Append(" FROM T070CenterLog")
        sqlBaseInsert.Append(" WHERE id = 0")
        Try
            q = accessor.CreatePreparedQuery(sqlBase.ToString())
            q.ExecuteNoQuery()
            q.Dispose()

            q = accessor.CreatePreparedQuery(sqlBaseDelete.ToString())
            q.ExecuteNoQuery()
            q.Dispose()

            q = accessor.CreatePreparedQuery(sqlBaseInsert.ToString())
            q.ExecuteNoQuery()
            q.Dispose()

        Catch ex As Exception
        Finally
            '─ POINT ─────────────────────────────────────────
            ' 処理終了時に必ずDisposeを実行して下さい。
            '─────────────────────────────────────────────────
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Counts rows with id 0 to choose between updating and inserting the latest-result row; query
    ''' errors are rethrown.
    ''' </summary>
    Private Function CheckCenterLog(ByVal id As Integer) As Boolean
        Dim dt As New DataTable()
        Dim rtn As Boolean
        Dim q As PreparedQuery = Nothing
        Dim sql As New StringBuilder()
        rtn = False

        sql.Append(" SELECT COUNT(1) FROM T070CenterLog WHERE id = 0")

        Try
            q = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            q.Fill(dt)
            If Utility.Core.ReplaceNullValueAsLong(dt.Rows(0)(0), 0) > 0 Then
                rtn = True
            End If

        Catch ex As Exception
            Throw ex
        Finally
            '─ POINT ─────────────────────────────────────────
            ' 処理終了時に必ずDisposeを実行して下さい。
            '─────────────────────────────────────────────────
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Highest id among rows dated on or after the start of the center's current day, 0 when none;
    ''' query errors are rethrown.
    ''' </summary>
    Private Function GetCenterLogMaxId() As Integer
        Dim dt As New DataTable()
        Dim rtn As Integer
        Dim q As PreparedQuery = Nothing
        Dim sql As New StringBuilder()
        rtn = 0

        sql.Append(" SELECT MAX(id) FROM T070CenterLog")
        sql.Append(" WHERE CenterSysDate >= " & Utility.SqlHelper.GetSqlCharForString(Me._CenterSysDate.Substring(0, 8) & "000000"))
        Try
            q = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            q.Fill(dt)
            If dt.Rows.Count > 0 Then
                rtn = CType(Utility.Core.ReplaceNullValueAsLong(dt.Rows(0)(0), 0), Integer)
            End If

        Catch ex As Exception
            Throw ex
        Finally
            '─ POINT ─────────────────────────────────────────
            ' 処理終了時に必ずDisposeを実行して下さい。
            '─────────────────────────────────────────────────
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Offline, the files are zipped with the password. Online, the first zip is left unprotected
    ''' and then wrapped as the single entry of &lt;name&gt;_.zip carrying the password, and the
    ''' wrapper is copied back under the original name, so the file on disk is a zip inside a zip.
    ''' </summary>
    Protected Sub CreateZip(ByVal zipFile As String, ByVal FileList As String(), ByVal password As String)
        Dim f As New C1ZipFile
        f.Create(zipFile)
        If LineMode = c_MODE_OFFLINE And password <> String.Empty Then
            f.Password = password
        End If
        f.Entries.Add(FileList)
        f.Close()

        If LineMode = c_MODE_ONLINE Then
            Dim ff As String = Path.GetFileNameWithoutExtension(zipFile) & "_.zip"
            ff = Path.Combine(Path.GetDirectoryName(zipFile), ff)

            f = New C1ZipFile
            f.Create(ff)
            If password <> String.Empty Then
                f.Password = password
            End If
            f.Entries.Add(zipFile)
            f.Close()

            File.Delete(zipFile)
            File.Copy(ff, zipFile)
            File.Delete(ff)
        End If
    End Sub
    ''' <summary>
    ''' Same two-mode packing as the list overload, for a single file.
    ''' </summary>
    Protected Sub CreateZip(ByVal zipFile As String, ByVal FileName As String, ByVal password As String)
        Dim f As New C1ZipFile
        f.Create(zipFile)
        If LineMode = c_MODE_OFFLINE And password <> String.Empty Then
            f.Password = password
        End If
        f.Entries.Add(FileName)
        f.Close()

        If LineMode = c_MODE_ONLINE Then
            Dim ff As String = Path.GetFileNameWithoutExtension(zipFile) & "_.zip"
            ff = Path.Combine(Path.GetDirectoryName(zipFile), ff)

            f = New C1ZipFile
            f.Create(ff)
            If password <> String.Empty Then
                f.Password = password
            End If
            f.Entries.Add(zipFile)
            f.Close()

            File.Delete(zipFile)
            File.Copy(ff, zipFile)
            File.Delete(ff)
        End If
    End Sub

    ''' <summary>
    ''' Adds the folder recursively with the password when given; unlike the other overloads it
    ''' never wraps, whatever the LineMode.
    ''' </summary>
    Protected Sub CreateZip(ByVal zipFile As String, ByVal Folder As DirectoryInfo, ByVal password As String)
        Dim myZipFile As C1ZipFile
        myZipFile = New C1ZipFile()
        myZipFile.Create(zipFile)
        If password <> String.Empty Then
            myZipFile.Password = password
        End If
        myZipFile.Entries.AddFolder(Folder.FullName, "*.*", True)
        myZipFile.Close()
    End Sub

    ''' <summary>
    ''' Online, the file is first renamed to &lt;name&gt;_.zip, retrying up to 100 times 100 ms
    ''' apart (about ten seconds) while it is locked. The wrapper's entries are extracted,
    ''' recreating the inner zip under the original name, which is then opened and extracted.
    ''' Finally the inner zip is deleted and the wrapper is renamed back.
    ''' </summary>
    Protected Sub ExtractZip(ByVal zipFile As String, ByVal password As String)
        Dim tempZip As String = String.Empty
        Dim myZipFile As C1ZipFile
        If LineMode = c_MODE_ONLINE Then
            tempZip = zipFile
            zipFile = Path.GetFileNameWithoutExtension(tempZip) & "_.zip"
            zipFile = Path.Combine(Path.GetDirectoryName(tempZip), zipFile)

            Try
                Dim i As Integer = 1
                Do While True
                    Try
                        File.Move(tempZip, zipFile)
                        Exit Do
                    Catch ex As Exception
                        If i >= 100 Then
                            Call Utility.WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        Else
                            i = i + 1
                            Thread.Sleep(100)
                        End If
                    End Try
                Loop
            Catch outerEx As Exception
                Throw outerEx
            End Try

        End If

        myZipFile = New C1ZipFile()
        Try
        myZipFile.Open(zipFile)
        If password <> String.Empty Then
            myZipFile.Password = password
        End If
        ' Each entry is retried up to 100 times, 100 ms apart, before the error is logged and
        ' rethrown.
        For index As Integer = 0 To myZipFile.Entries.Count - 1
            Try
                Dim cnt As Integer = 1
                Do While True
                    Try
                        myZipFile.Entries.Extract(index)
                        Exit Do
                    Catch ex As Exception
                        If cnt >= 100 Then
                            Call Utility.WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        Else
                            cnt = cnt + 1
                            Thread.Sleep(100)
                        End If
                    End Try
                Loop
            Catch outerEx As Exception
                Throw outerEx
            End Try
        Next
        Catch
            myZipFile.Close()
            If LineMode = c_MODE_ONLINE AndAlso Not File.Exists(tempZip) Then File.Move(zipFile, tempZip)
            Throw
        End Try
        myZipFile.Close()

        If LineMode = c_MODE_ONLINE Then
            myZipFile = New C1ZipFile()
            myZipFile.Open(tempZip)
            If password <> String.Empty Then
                myZipFile.Password = password
            End If
            For index As Integer = 0 To myZipFile.Entries.Count - 1
                Try
                    Dim cnt As Integer = 1
                    Do While True
                        Try
                            myZipFile.Entries.Extract(index)
                            Exit Do
                        Catch ex As Exception
                            If cnt >= 100 Then
                                Call Utility.WriteErrLog.WriteErrLog(ex, False)
                                Throw ex
                            Else
                                cnt = cnt + 1
                                Thread.Sleep(100)
                            End If
                        End Try
                    Loop
                Catch outerEx As Exception
                    Throw outerEx
                End Try
            Next
            myZipFile.Close()
            File.Delete(tempZip)
            '圧縮解除後、戻す位置を違えた為に消し込むファイル名を見失っていた
            Try
                Dim cnt As Integer = 1
                Do While True
                    Try
                        File.Move(zipFile, tempZip)
                        Exit Do
                    Catch ex As Exception
                        If cnt >= 100 Then
                            Call Utility.WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        Else
                            cnt = cnt + 1
                            Thread.Sleep(100)
                        End If
                    End Try
                Loop
            Catch outerEx As Exception
                Throw outerEx
            End Try
            zipFile = tempZip
        End If

    End Sub
    ''' <summary>
    ''' Same rename-and-retry scheme as the two-argument overload, but the first archive opened is
    ''' extracted with ExtractFolder into outFolder; online, the original path is then opened, its
    ''' entries extracted, deleted, and the wrapper moved back under the original name.
    ''' </summary>
    Protected Sub ExtractZip(ByVal zipFile As String, ByVal outFolder As String, ByVal password As String)
        Dim tempZip As String = String.Empty
        Dim myZipFile As C1ZipFile
        If LineMode = c_MODE_ONLINE Then
            tempZip = zipFile
            zipFile = Path.GetFileNameWithoutExtension(tempZip) & "_.zip"
            zipFile = Path.Combine(Path.GetDirectoryName(tempZip), zipFile)

            Try
                Dim i As Integer = 1
                Do While True
                    Try
                        File.Move(tempZip, zipFile)
                        Exit Do
                    Catch ex As Exception
                        If i >= 100 Then
                            Call Utility.WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        Else
                            i = i + 1
                            Thread.Sleep(100)
                        End If
                    End Try
                Loop
            Catch outerEx As Exception
                Throw outerEx
            End Try
        End If

        myZipFile = New C1ZipFile()
        myZipFile.Open(zipFile)
        If password <> String.Empty Then
            myZipFile.Password = password
        End If
        Try
            Dim i As Integer = 1
            Do While True
                Try
                    myZipFile.Entries.ExtractFolder(outFolder)
                    Exit Do
                Catch ex As Exception
                    If i >= 100 Then
                        Call Utility.WriteErrLog.WriteErrLog(ex, False)
                        Throw ex
                    Else
                        i = i + 1
                        Thread.Sleep(100)
                    End If
                End Try
            Loop
        Catch outerEx As Exception
            myZipFile.Close()
            If LineMode = c_MODE_ONLINE AndAlso Not File.Exists(tempZip) Then File.Move(zipFile, tempZip)
            Throw outerEx
        End Try
        myZipFile.Close()

        If LineMode = c_MODE_ONLINE Then
            myZipFile = New C1ZipFile()
            myZipFile.Open(tempZip)
            If password <> String.Empty Then
                myZipFile.Password = password
            End If
            For index As Integer = 0 To myZipFile.Entries.Count - 1
                Try
                    Dim cnt As Integer = 1
                    Do While True
                        Try
                            myZipFile.Entries.Extract(index)
                            Exit Do
                        Catch ex As Exception
                            If cnt >= 100 Then
                                Call Utility.WriteErrLog.WriteErrLog(ex, False)
                                Throw ex
                            Else
                                cnt = cnt + 1
                                Thread.Sleep(100)
                            End If
                        End Try
                    Loop
                Catch outerEx As Exception
                    Throw outerEx
                End Try
            Next
            myZipFile.Close()
            File.Delete(tempZip)

            Try
                Dim cnt As Integer = 1
                Do While True
                    Try
                        File.Move(zipFile, tempZip)
                        Exit Do
                    Catch ex As Exception
                        If cnt >= 100 Then
                            Call Utility.WriteErrLog.WriteErrLog(ex, False)
                            Throw ex
                        Else
                            cnt = cnt + 1
                            Thread.Sleep(100)
                        End If
                    End Try
                Loop
            Catch outerEx As Exception
                Throw outerEx
            End Try
            zipFile = tempZip
        End If
    End Sub

    ''' <summary>
    ''' Returns False and sets sStream to Nothing when the entry is absent; otherwise sStream is the
    ''' entry's reader from OpenReader. No online unwrapping is done here.
    ''' </summary>
    Protected Function ReadFileInZip(ByVal zipFile As String, ByVal readFile As String, _
                                     ByVal password As String, ByRef sStream As System.IO.Stream) As Boolean
        Dim myZipFile As New C1ZipFile
        Dim index As Integer
        Dim rtn As Boolean = False

        sStream = Nothing

        myZipFile.Open(zipFile)
        If password <> String.Empty Then
            myZipFile.Password = password
        End If

        index = myZipFile.Entries.IndexOf(readFile)
        If index >= 0 Then
            sStream = myZipFile.Entries(index).OpenReader()
            rtn = True
        End If
        myZipFile.Close()

        Return rtn
    End Function
    ''' <summary>
    ''' Lists entry names in archive order; an empty archive yields a zero-length array.
    ''' </summary>
    Protected Function ReadFileNmInZip(ByVal zipFile As String, ByVal password As String) As String()
        Dim myZipFile As New C1ZipFile
        Dim ErEn As C1ZipEntry
        Dim retAry(-1) As String
        Dim aryc As Integer = 0

        myZipFile.Open(zipFile)
        If password <> String.Empty Then
            myZipFile.Password = password
        End If

        For Each ErEn In myZipFile.Entries
            ReDim Preserve retAry(aryc)
            retAry(aryc) = ErEn.FileName
            aryc = aryc + 1
        Next

        Return retAry
    End Function

    ''' <summary>
    ''' Measures display width in a two-byte-unit encoding: half-width units count 1, full-width 2,
    ''' BOM-like units 0, and a surrogate pair counts 2 while its second unit is skipped. In UTF-16
    ''' "Aあ" gives 1 + 2 = 3.
    ''' </summary>
    Protected Function LpcLength(ByVal enc As System.Text.Encoding, ByVal LpcString As String) As Integer
        Dim baseBt() As Byte = enc.GetBytes(LpcString)
        Dim retCou As Integer = 0
        Dim getLen As Integer = 0
        Dim chrLen As Integer
        Dim chrbt() As Byte
        getLen = 0

        While getLen < baseBt.Length
            chrLen = 2
            ReDim chrbt(1)
            Array.Copy(baseBt, getLen, chrbt, 0, 2)
            Select Case CheckUTF16(enc, chrbt)
                Case 0
                    '削除文字 GetBytesで?(63)に置き換えることを想定
                    chrLen = 0
                Case 1
                    '半角
                    chrLen = 1
                Case 2
                    '全角
                Case 4
                    '外国語
                    getLen = getLen + 2
                Case Else
            End Select

            retCou = retCou + chrLen
            getLen = getLen + 2
        End While

        Return retCou
    End Function
    ''' <summary>
    ''' Returns the text from display column startIndex to the end, e.g. "ABあC" from 2 gives "あC"; a
    ''' negative start or one at or past the width gives empty.
    ''' </summary>
    Protected Function substringB(ByVal enc As System.Text.Encoding, ByVal LpcString As String, ByVal startIndex As Integer) As String
        Dim baseLen As Integer = LpcLength(enc, LpcString)
        Dim retString() As Byte
        Dim srcBt() As Byte
        Dim lastDate As Integer
        Dim cnt As Integer


        If startIndex < 0 _
        Or startIndex > baseLen - 1 Then
            Return ""
        End If
        '一旦バイト配列にする
        srcBt = enc.GetBytes(LpcString)
        '開始位置を求める
        cnt = GetPos(enc, srcBt, startIndex)
        lastDate = srcBt.Length - 1
        ReDim retString(lastDate - cnt)
        For i As Integer = 0 To lastDate - cnt
            retString(i) = srcBt(cnt + i)
        Next
        Return enc.GetString(retString)
    End Function
    Protected Function substringB(ByVal enc As System.Text.Encoding, ByVal LpcString As String, ByVal startIndex As Integer, ByVal length As Integer) As String
        Dim srcBt() As Byte
        Dim baseLen As Integer = LpcLength(enc, LpcString)
        Dim retString() As Byte
        Dim tempBt() As Byte
        Dim cnt As Integer
        Dim lastDate As Integer
        Dim retStr As String = LpcString
        Dim startPos As Integer

        If startIndex < 0 _
        Or startIndex > baseLen - 1 Then
            Return ""
        End If
        ' PadRight counts characters, not width, so a string is padded with spaces only up to
        ' length characters.
        If length > baseLen Then
            '長さが足りないときは半角スペースを入れる（足りない半角分のみ）
            retStr = LpcString.PadRight(length, Convert.ToChar(" "))
        End If
        startPos = startIndex
        '一旦バイト配列にする
        srcBt = enc.GetBytes(retStr)
        '開始位置を求める
        cnt = GetPos(enc, srcBt, startIndex)
        lastDate = srcBt.Count - 1
        ReDim tempBt(lastDate - cnt)
        For i As Integer = 0 To lastDate - cnt
            tempBt(i) = srcBt(cnt + i)
        Next
        '終了位置を求める
        cnt = 0
        lastDate = GetPos(enc, tempBt, length) - 1
        ReDim retString(lastDate - cnt)
        For i As Integer = 0 To lastDate - cnt
            retString(i) = tempBt(cnt + i)
        Next
        '長さ分の文字列
        Return enc.GetString(retString)

    End Function
    ''' <summary>
    ''' Builds the code unit as first byte × 256 + second byte, after reversing the bytes when
    ''' EncodingName is "Unicode"; Array.Reverse acts on the caller's array, so callers pass a fresh
    ''' two-byte copy. 65279 and 65534 give 0; 32–125 and 8254 give 1; 65377–65439 give 1;
    ''' 55296–57343 give 4; everything else gives 2.
    ''' </summary>
    Protected Function CheckUTF16(ByVal Enc As System.Text.Encoding, ByVal Chrbt() As Byte) As Integer
        Dim CheckByte() As Byte
        Dim retLeng As Integer
        CheckByte = Chrbt
        If Enc.EncodingName = "Unicode" Then
            Array.Reverse(CheckByte)
        End If
        Dim chk As Integer
        chk = CheckByte(0) * 16 * 16 + CheckByte(1)

        Select Case chk
            Case 65279, 65534
                '削除文字
                retLeng = 0
                '半角
            Case 32 To 125, 8254
                retLeng = 1
            Case 65377 To 65439
                '半角
                retLeng = 1
            Case 55296 To 57343
                'サロゲート（0xD800 ～ 0xDFFF）
                retLeng = 4
                '全角
            Case Else
                retLeng = 2
        End Select
        Return retLeng
    End Function

    ''' <summary>
    ''' Converts a display column into a byte offset by walking two-byte units and subtracting each
    ''' unit's width. It stops early before a full-width or surrogate character that would
    ''' overshoot, so the offset never splits a character. pos is first clamped to the last byte
    ''' index.
    ''' </summary>
    Protected Function GetPos(ByVal Enc As System.Text.Encoding, ByVal bt() As Byte, ByVal pos As Integer) As Integer
        Dim cnt As Integer = 0
        Dim lastPos As Integer

        lastPos = pos
        If lastPos > bt.Count - 1 Then
            lastPos = bt.Count - 1
        End If
        Do While cnt < bt.Count - 1
            Dim chrbt(1) As Byte
            Array.Copy(bt, cnt, chrbt, 0, 2)
            If lastPos = 0 Then Exit Do
            Select Case CheckUTF16(Enc, chrbt)
                Case 0
                Case 1
                    '半角
                    lastPos = lastPos - 1
                Case 2
                    '全角
                    If lastPos < 2 Then Exit Do
                    lastPos = lastPos - 2
                Case 4
                    '外国語
                    If lastPos < 2 Then Exit Do
                    lastPos = lastPos - 2
                    cnt = cnt + 2
                Case Else
            End Select
            cnt = cnt + 2
        Loop
        Return cnt
    End Function

    ''' <summary>
    ''' CSVファイル読込
    ''' </summary>
    ''' <param name="CsvFilePath">CSVパス</param>
    ''' <param name="enc">文字コード</param>
    ''' <returns>ArrayList</returns>
    ''' <remarks></remarks>
    Protected Function GetCsvData(ByVal CsvFilePath As String, ByVal enc As System.Text.Encoding) As System.Collections.ArrayList
        Dim aryRet As System.Collections.ArrayList = New System.Collections.ArrayList()
        Dim objFile As New System.IO.StreamReader(CsvFilePath, enc)
        Dim strBuff As String
        Dim cnt As Integer
        Try
            strBuff = String.Empty
            cnt = 0
            Do While objFile.Peek() > -1
                Dim strTemp(1048575) As Char
                Dim readCount As Integer = objFile.ReadBlock(strTemp, 0, strTemp.Length)

                strBuff = strBuff & New String(strTemp, 0, readCount)
            Loop

            aryRet = CsvToArrayList1(strBuff)
        Catch ex As Exception
            aryRet = Nothing
        Finally
            objFile.Close()
        End Try

        Return aryRet
    End Function

    ''' <summary>
    ''' CSVファイル読込（検証）
    ''' </summary>
    ''' <param name="objFile">CSVファイル</param>
    ''' <returns>ArrayList</returns>
    ''' <remarks></remarks>
    Protected Function GetCsvData(ByRef objFile As System.IO.StreamReader) As System.Collections.ArrayList
        Dim aryRet As System.Collections.ArrayList = New System.Collections.ArrayList()
        Dim strBuff As String
        Dim cnt As Integer

        Try

            strBuff = String.Empty
            cnt = 0
            Do While objFile.Peek() > -1
                Dim strTemp As String = objFile.ReadLine
                strBuff = strBuff & strTemp & vbCrLf
                If CheckLine(strBuff) Then Exit Do
            Loop

            aryRet = CsvToArrayList1(strBuff)
        Catch ex As Exception
            aryRet = Nothing
        Finally
        End Try


        Return aryRet
    End Function
    ''' <summary>
    ''' True when the text holds an even number of double quotes; an escaped "" adds two, so it does
    ''' not change the parity.
    ''' </summary>
    Private Function CheckLine(ByVal buffer As String) As Boolean
        Dim strTemp As String
        Dim cntAr As Integer = 0

        For cnt As Integer = 0 To buffer.Length - 1
            strTemp = buffer.Substring(cnt, 1)
            If strTemp = """" Then
                cntAr = cntAr + 1
            End If
        Next
        If cntAr Mod 2 = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Splits text into rows of fields. Physical lines are joined while quotes are unbalanced,
    ''' which keeps line breaks inside quoted fields. A comma is appended so every field ends in
    ''' one, leading whitespace is dropped, and quoted fields lose their outer quotes with "" turned
    ''' into a single quote: a, "b,""c""" gives a and b,"c". Unquoted fields keep trailing spaces.
    ''' </summary>
    Private Function CsvToArrayList1(ByVal csvText As String) As ArrayList
        'ArrayListを作成する
        Dim csvData As ArrayList = New ArrayList()

        'データ全体の前後にある改行コードを削除
        csvText = csvText.Trim(New Char() {ControlChars.Cr, ControlChars.Lf})
        '1行分を読み取る正規表現
        Dim rgLine As New Regex("^.*(?:\n|$)", RegexOptions.Multiline)
        '1つの項目を表す正規表現
        '行末には必ず「,」があることが前提
        Dim rgCol As New Regex("\s*(""(?:[^""]|"""")*""|[^,]*)\s*,", RegexOptions.None)

        '行を検索する
        Dim mLine As Match = rgLine.Match(csvText)
        While mLine.Success

            Dim dataRow As String = mLine.Value
            '改行しているか調べる
            While CountString(dataRow, """") Mod 2 = 1
                '「"」の数が奇数ならば改行している
                '改行していれば次の行も取得
                mLine = mLine.NextMatch()
                ' A quoted field still open at the end of the text makes the whole parse fail with
                ' this exception.
                If mLine.Success = False Then
                    Throw New ApplicationException("不正なCSV")
                End If
                dataRow = dataRow & mLine.Value
            End While
            '行末の改行コードを削除
            dataRow = dataRow.TrimEnd(New Char() {ControlChars.Cr, ControlChars.Lf})
            '行の終端には必ず","があるようにする
            '※上記正規表現参照
            dataRow = dataRow & ","

            Dim col As ArrayList = New ArrayList()
            Dim mCol As Match = rgCol.Match(dataRow)
            While mCol.Success
                Dim value As String = mCol.Groups(1).Value
                value = value
                If value.StartsWith("""") And
                value.EndsWith("""") Then
                    '「"」で囲われているときは、前後の「"」を取り、
                    '「""」を「"」に置き換える
                    value = value.Substring(1, value.Length - 2)
                    value = value.Replace("""""", """")
                End If
                col.Add(value)
                mCol = mCol.NextMatch()
            End While
            col.TrimToSize()
            csvData.Add(col)
            mLine = mLine.NextMatch()
        End While
        csvData.TrimToSize()
        Return csvData
    End Function
    ''' <summary>
    ''' Counts occurrences of strFind, restarting one character after each hit, so overlapping
    ''' matches of a longer string are counted too.
    ''' </summary>
    Private Function CountString(ByVal strInput As String, ByVal strFind As String) As Integer
        Dim cnt As Integer = 0
        Dim index As Integer = strInput.IndexOf(strFind)
        Do While index > -1
            cnt = cnt + 1
            index = strInput.IndexOf(strFind, index + 1)
        Loop
        Return cnt
    End Function

    ''' <summary>
    ''' CSVデータエスケープ
    ''' </summary>
    ''' <param name="sData">対象項目</param>
    ''' <returns>項目</returns>
    ''' <remarks></remarks>
    Protected Function SetCsvParam(ByVal sData As String) As String
        Dim sRtn As String = sData
        Dim CsvDelimita As String = Chr(34)
        sRtn = sRtn.Replace(CsvDelimita, CsvDelimita & CsvDelimita)

        Return CsvDelimita & sRtn & CsvDelimita
    End Function
    ''' <summary>
    ''' MD5 of the UTF-8 bytes, returned as 32 lowercase hex characters; SetRequestInit derives the
    ''' default zip password with it.
    ''' </summary>
    Protected Function GetHashValue(ByVal strBuff As String) As String
        Dim hashBt() As Byte
        Dim srcBt() As Byte
        Dim md5 As MD5CryptoServiceProvider
        Dim sb As StringBuilder
        Dim retStr As String
        retStr = String.Empty

        srcBt = System.Text.Encoding.UTF8.GetBytes(strBuff)

        'MD5オブジェクトの作成
        md5 = New MD5CryptoServiceProvider()
        'ハッシュ値を計算する
        hashBt = md5.ComputeHash(srcBt)

        '適切な書式に整形して、ハッシュ値を表示する
        sb = New StringBuilder()
        For Each b As Byte In hashBt
            '"x2"は16進数値を2ケタで表すという書式指定
            '（英字は小文字になる）
            sb.Append(b.ToString("x2"))
        Next

        retStr = sb.ToString()

        Return retStr
    End Function
    ''' <summary>
    ''' A state of IF_ERROR_NONE with a center reply code other than "0000" is reported as
    ''' IF_ERROR_06, success with errors in the data; any other _ErrFaise is passed through
    ''' unchanged.
    ''' </summary>
    Protected Function SetErrMsg(ByVal argInterfaceCategory As String) As Hashtable
        If _ErrFaise = IF_ERROR_NONE _
        AndAlso _ReturnCD <> IF_ERROR_NONE Then
            _ErrFaise = IF_ERROR_06
        End If
        Return _SetErrMsg(argInterfaceCategory, _ErrFaise)
    End Function

    ''' <summary>
    ''' Returns a Hashtable keyed by RETURN_CD and ERROR_MSG. IF_ERROR_NONE gets an empty message
    ''' and IF_ERROR_01 a connection message; every other code gets a server-error message whose
    ''' detail depends on the code. _ReturnCD must be non-empty, since its first character is read.
    ''' </summary>
    Private Function _SetErrMsg(ByVal argInterfaceCategory As String, ByVal argErrCode As String) As Hashtable
        Dim rtn As New Hashtable

        '処理結果
        rtn.Clear()
        rtn.Add(RETURN_CD, argErrCode)                          '返信コード
        Dim ErrMsg As String = String.Empty                  'エラーメッセージ

        Select Case argErrCode
            Case IF_ERROR_NONE                  '0000    処理終了
            Case IF_ERROR_01                    '-1      処理終了
                ErrMsg = ErrMsg & "[" & argInterfaceCategory & "]"
                ErrMsg = ErrMsg & vbCrLf & "インターネットへの接続ができなかったので、通信処理を中断しました。"
                Dim recErrCD As String = "(エラーコード:" & argErrCode & ")"
                ErrMsg = ErrMsg & recErrCD
                ErrMsg = ErrMsg & vbCrLf & "ご利用の通信環境を確認してください。"

            Case Else
                ErrMsg = ErrMsg & "[" & argInterfaceCategory & "]"
                ErrMsg = ErrMsg & vbCrLf & "サーバとの通信処理中にエラーが発生しました。"
                ' A timeout is displayed as IF_ERROR_03, with the HTTP status appended, while the
                ' Hashtable's RETURN_CD entry still holds IF_ERROR_TIMEOUT.
                Dim recErrCd As String = "(エラーコード:" & IIf(argErrCode = IF_ERROR_TIMEOUT, IF_ERROR_03, argErrCode)
                Select Case argErrCode
                    Case IF_ERROR_03, IF_ERROR_TIMEOUT
                        recErrCd = recErrCd & "、ステータスコード:" & _StatusCode
                    Case IF_ERROR_06
                        recErrCd = recErrCd & "、詳細コード:" & _ReturnCD
                End Select
                recErrCd = recErrCd & ")"
                ErrMsg = ErrMsg & recErrCd
                Dim sBuf As String = String.Empty
                sBuf = _ReturnCD.ToString.Substring(0, 1)
                ' A reply code starting with "9" adds the notice that the program will start in
                ' offline mode until service is restored.
                If sBuf = "9" Then
                    '9で始まるレスポンスコードでオフラインモードで起動します。
                    ErrMsg = ErrMsg & vbCrLf & "復旧までの間、オフラインモードで起動します。"
                End If
                If argErrCode.Equals(IF_ERROR_06) Then
                    ErrMsg = ErrMsg & vbCrLf & "エラー内容:" & vbCrLf & vbCrLf & _ErrorInfo
                Else
                    ErrMsg = ErrMsg & vbCrLf & "通信処理を中断します。"
                End If

        End Select

        rtn.Add(ERROR_MSG, ErrMsg)
        Return rtn

    End Function
    ''' <summary>
    ''' Returns the database's current date and time from the ConvertSqlDate expression, falling
    ''' back to the PC clock only when the query returns no rows; query and parse errors propagate
    ''' to the caller.
    ''' </summary>
    Protected Function GetNowDateTime() As DateTime
        Dim rtn As DateTime = Now
        Dim sql As New StringBuilder()
        Dim q As PreparedQuery = Nothing
        Dim dt As New DataTable
        sql.Append(" SELECT " & Utility.SqlHelper.ConvertSqlDate())
        Try

            q = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            q.Fill(dt)
            If dt.Rows.Count > 0 Then
                rtn = DateTime.Parse(dt.Rows(0)(0).ToString)
            End If
        Catch ex As Exception
            Throw ex
        Finally
            '─ POINT ─────────────────────────────────────────
            ' 処理終了時に必ずDisposeを実行して下さい。
            '─────────────────────────────────────────────────
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

        Return rtn
    End Function

End Class
