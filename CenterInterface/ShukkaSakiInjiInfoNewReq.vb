' Packs shipping-destination header and body rows into password-protected zips, sends a request
' XML describing the outer zip to the center, and reads back the response. Request is the entry
' point and controls the order of calls: online, SetRequest builds the files once and then each
' retry round posts and reads the response through GetResponce; offline, the pending response is
' read first and the new request is then staged for upload. SetRequest writes one XML per named
' table, zips each with a hash built from the address-book number, bundles those zips into one
' outer zip, and hands its name and size to CreateReqXmlData.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient
Imports System.Xml
Imports System.IO

Public Class ShukkaSakiInjiInfoNewReq
    Inherits BaseRequest

    ''' <summary>
    ''' Interface code used for error messages, center-log updates, upload/download staging and the
    ''' outer zip name.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H30I05"
    Private Const c_ResponceNode As String = "ShukkaSakiInjiInfoWebNewResInfo"

    Private Const c_TableName1 As String = "T070DpcPlnTrxHer"
    Private Const c_TableName2 As String = "T070DpcPlnTrxBDw"
    ''' <summary>
    ''' An empty name makes SetRequest skip the third slot, so sendSyuyakuHeader is accepted but
    ''' never written to a file.
    ''' </summary>
    Private Const c_TableName3 As String = ""

    Private Const c_FileID As String = "133406H30F09"
    Private Const c_FileID1 As String = "133406H30F09"
    Private Const c_FileID2 As String = "133406H30F09"
    Private Const c_FileID3 As String = "133406H30F09"

    Private sTable() As String = {c_TableName1, c_TableName2, c_TableName3}
    Private sFileID() As String = {c_FileID1, c_FileID2, c_FileID3}

    Private _kbn As String

    Public Function Request(ByVal sendData As DataTable, _
                            ByVal sendHeader As DataTable, ByVal sendBody As DataTable, ByVal sendSyuyakuHeader As DataTable, _
                            ByRef centerSysDate As String, _
                            ByRef errData As Hashtable) As Boolean

        Dim zz As Integer
        Try
            InterfaceKbn = IFKBN_133406H30I05
            ' Only the first row of sendData is read; a null kbn becomes an empty string.
            _kbn = Utility.Core.ReplaceNullValueAsString(sendData.Rows(0).Item("kbn"), String.Empty)
            ''# 初期処理
            SetRequestInit()

            ' Offline runs the same two steps in reverse order: the earlier response is read
            ' before the new request is staged.
            If LineMode = c_MODE_ONLINE Then
                ''# ネットワーク接続可能チェック
                If GetIsNetworkAvailable() = False Then
                    _ErrFaise = IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                ''# 要求処理セット
                SetRequest(sendData, sendHeader, sendBody, sendSyuyakuHeader)

                ' SetRequest runs once before this loop, so every retry posts the same files; if
                ' _RetryCount is below 1, nothing is posted.
                For I As Integer = 1 To _RetryCount
                    ''# 要求送信処理
                    RequestPost()

                    ''# 応答処理
                    GetResponce()

                    ''# リトライ要否チェック
                    If CheckRetry() = False Then
                        Exit For
                    End If
                Next
            Else
                ''# 応答処理 2次処理
                GetResponce()
                ''# 要求処理 2次処理
                SetRequest(sendData, sendHeader, sendBody, sendSyuyakuHeader)
            End If

            ''# 戻り値セット
            centerSysDate = _CenterSysDate
            ' Every path that reaches this point reports success, including offline runs and runs
            ' that used up all retries.
            _ErrFaise = IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True
        Catch expt As Exception
            ''# 例外処理発生
            Utility.WriteErrLog.WriteErrLog(expt, False)
            ' _ErrFaise is not reset here, so the error message reflects the phase code (02 or 05)
            ' set by the phase that threw; Finally still runs ShoriEnd.
            errData = SetErrMsg(c_InterfaceCategory)
            Return False
        Finally
            ''# 終了処理
            zz = ShoriEnd()
        End Try
    End Function

    ''' <summary>
    ''' 要求処理
    ''' </summary>
    ''' <param name="sendData">中継サーバーへの送信用データテーブル</param>
    ''' <param name="sendHeader"></param>
    ''' <param name="sendBody"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub SetRequest(ByVal sendData As DataTable, _
                           ByVal sendHeader As DataTable, ByVal sendBody As DataTable, ByVal sendSyuyakuHeader As DataTable)
        Dim I, J, K As Integer
        Dim sAttFileName As String
        Dim sAttFiles() As String
        Dim sZipFileName As String
        Dim hash As String
        Dim hashbase As String
        Dim FI As FileInfo
        Dim lZipFileByte As Long

        ' The phase code is set before any early exit, so an exception later in this method is
        ' reported as a request-build error.
        _ErrFaise = IF_ERROR_02

        If m_ExecMode = RESPONSE_ONLY Then Exit Sub
        ' The header row count is checked before sendData is checked for Nothing, so a null
        ' sendHeader throws rather than exits.
        If sendHeader.Rows.Count = 0 Then Exit Sub
        If sendData Is Nothing Then Exit Sub
        If sendData.Rows.Count = 0 Then Exit Sub

        ' hash 1
        hashbase = String.Empty
        ' The first row's AddressMemberNo is concatenated four times before hashing; for example
        ' "12" becomes "12121212".
        For I = 0 To 3
            hashbase += sendData.Rows(0).Item("AddressMemberNo").ToString
        Next
        hash = GetHashValue(hashbase)

        ' The list starts with one empty slot and grows with ReDim Preserve to the last table
        ' index written; with two named tables it ends at length 2.
        ReDim sAttFiles(0)
        For I = 0 To sTable.Length - 1
            Dim dt As DataTable = New DataTable
            Select Case I
                Case 0 : dt = sendHeader
                Case 1 : dt = sendBody
                Case 2 : dt = sendSyuyakuHeader
            End Select
            ' Only slots with a table name produce a file; the DataTable is renamed to that name
            ' and placed in a new DataSet.
            If sTable(I) <> String.Empty Then

                Dim ds As DataSet = New DataSet("HassoDataSet")

                ds.Tables.Clear()
                dt.TableName = sTable(I)
                ds.Tables.Add(dt)

                Dim writer As System.Xml.XmlWriter = Nothing

                Dim settings As New System.Xml.XmlWriterSettings()
                Dim enc As System.Text.Encoding
                enc = New System.Text.UTF8Encoding()
                settings.Encoding = enc
                settings.Indent = True
                settings.IndentChars = ControlChars.Tab

                ' Each table is written as UTF-8, tab-indented XML to UploadFolder; the
                ' primary_key column is left out, and each row becomes one element named after the
                ' table.
                writer = System.Xml.XmlWriter.Create(IO.Path.Combine(UploadFolder, sTable(I) & ".xml"), settings)

                Try
                    writer.WriteStartElement("HassoDataSet")
                    For J = 0 To dt.Rows.Count - 1
                        writer.WriteStartElement(sTable(I))
                        For K = 0 To dt.Columns.Count - 1
                            If dt.Columns(K).ColumnName <> "primary_key" Then
                                WriteXmlParam(writer, dt.Columns(K).ColumnName, dt.Rows(J).Item(K).ToString)
                            End If
                        Next
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.Close()
                Catch
                    writer.Close()
                    File.Delete(IO.Path.Combine(UploadFolder, sTable(I) & ".xml"))
                    Throw
                End Try

                ' For slot 0 this gives "133406H30F09_T070DpcPlnTrxHer.zip", the same name the
                ' receiving side searches for.
                sAttFileName = sFileID(I) & "_" & sTable(I) & ".zip"

                ' The plain XML is deleted once zipped, so only the per-table zip stays in
                ' UploadFolder.
                CreateZip(IO.Path.Combine(UploadFolder, sAttFileName), IO.Path.Combine(UploadFolder, sTable(I) & ".xml"), hash)
                File.Delete(IO.Path.Combine(UploadFolder, sTable(I) & ".xml"))
                ReDim Preserve sAttFiles(I)
                sAttFiles(I) = IO.Path.Combine(UploadFolder, sAttFileName)

            End If
        Next

        ' The outer zip is named "133406H30F09_133406H30I05.zip" and is built with _ZipPassword
        ' instead of the per-table hash.
        sZipFileName = c_FileID & "_" & c_InterfaceCategory & ".zip"

        '添付するファイルをzip化します
        CreateZip(IO.Path.Combine(UploadFolder, sZipFileName), sAttFiles, _ZipPassword)
        ' The per-table zips are removed once they are inside the outer zip.
        For J = 0 To sAttFiles.Length - 1
            File.Delete(sAttFiles(J))
        Next

        ' The size of the finished zip is recorded in the request XML together with its name.
        FI = New FileInfo(IO.Path.Combine(UploadFolder, sZipFileName))
        lZipFileByte = FI.Length

        reqAttFile = sZipFileName
        CreateReqXmlData(sendData, sZipFileName, lZipFileByte)

        ' Only offline mode stages the zip through SetUploadZip; online, RequestPost sends it
        ' later.
        If LineMode = c_MODE_OFFLINE Then
            SetUploadZip(c_InterfaceCategory)
        End If
    End Sub


    ''' <summary>
    ''' 応答処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub GetResponce()
        Dim resXml As XmlDocument

        ' A failure from here on is reported with the response-phase code.
        _ErrFaise = IF_ERROR_05

        If m_ExecMode = REQUEST_ONLY Then Exit Sub

        ''#添付ファイルの格納先を取得します
        If LineMode = c_MODE_OFFLINE Then
            ' Offline, a missing download ends the step quietly without an error.
            If SetDownloadFile(c_InterfaceCategory) = False Then
                Exit Sub
            End If
        End If

        ''# 応答XML取得
        resXml = New XmlDocument
        ' If the response node is missing, offline mode removes the whole download folder so no
        ' stale files are left for the next run.
        If OpenResXml(c_ResponceNode, resXml) = False Then
            If LineMode = c_MODE_OFFLINE Then
                Directory.Delete(DownloadFolder, True)
            End If
            Exit Sub
        End If

        ' The downloaded zip is deleted only once the response XML has opened.
        If LineMode = c_MODE_OFFLINE Then
            ''# zipファイル削除
            File.Delete(IO.Path.Combine(DownloadFolderBase, resZipFile))
        End If

        ''# 管理テーブルUPDATE
        UpdateCenterLog(resXml, c_InterfaceCategory)

        ''# 再実行の場合、Exit
        If CheckRetry() = True Then Exit Sub

        ''# 広告表示 添付ファイル保存
        CheckAdBannerAnnounce(resXml)

    End Sub

    ''' <summary>
    ''' 要求XMLデータ作成
    ''' </summary>
    ''' <param name="sendData">中継サーバーへの送信用データテーブル</param>
    ''' <param name="sZipFile">添付ファイル名</param>
    ''' <param name="lZipFileByte">添付ファイルサイズ</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable, ByVal sZipFile As String, ByVal lZipFileByte As Long)
        ' Writes the request XML: the common header, user ID, the first row's address-book number
        ' and PC ID, plus the outer zip's name and byte size.
        Dim xmlWrite As XmlWriter = Nothing

        '要求XMLファイルオープン
        OpenWriteReqXml(xmlWrite)

        xmlWrite.WriteStartElement("ShukkaSakiInjiInfoWebNewReqInfo")  '### 235 ADD
        '## response共通部
        WriteXmlComReq(xmlWrite, c_InterfaceCategory)
        '## ユーザID
        WriteXmlParam(xmlWrite, "UserID", _UserID)
        '## 住所録No.
        WriteXmlParam(xmlWrite, "AddressMemberNo", sendData.Rows(0).Item("AddressMemberNo").ToString)
        '## アドレス帳端末識別コード
        WriteXmlParam(xmlWrite, "AddressPCID", sendData.Rows(0).Item("AddressPCID").ToString)
        '## 梱包ラベル・宛名ラベルリスト情報 
        WriteXmlParam(xmlWrite, "ReceiverInfo", sZipFile)
        '## 梱包ラベル・宛名ラベルリスト情報 Zip圧縮後ファイルサイズ
        WriteXmlParam(xmlWrite, "ReceiverZipFileByte", lZipFileByte.ToString)
        xmlWrite.WriteEndElement()  '## ### 235 ADD
        '要求XMLファイルに書き込み
        CloseWriteReqXml(xmlWrite)

    End Sub

End Class
