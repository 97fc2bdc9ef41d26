' Asks the center for shipping-destination print data for a date range and rebuilds header, body
' and summary-header tables from the zipped reply. Request calls SetRequest and GetResponce in the
' same order as the other request classes: online, the request XML is built once and each retry
' posts and reads; offline, the waiting response is read before the new request is staged.
' GetResponce checks that the attachment name stays inside the download folder, unpacks it, then
' unpacks each matching outer zip and its per-table zips, and reads each table's XML into a
' DataSet. Rows found across several outer zips are merged into one table per slot.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient
Imports System.Xml
Imports System.IO

Public Class ShukkaSakiInjiSWInfoNewReq
    Inherits BaseRequest

    Private Const c_InterfaceCategory As String = "133406H20I06"
    Private Const c_ResponceNode As String = "ShukkaSakiInjiInfoSofNewResInfo"
    Private Const c_TableName1 As String = "T070DpcPlnTrxHer"
    Private Const c_TableName2 As String = "T070DpcPlnTrxBDw"
    Private Const c_TableName3 As String = ""

    ''' <summary>
    ''' c_FileID and c_InterfaceCategory together form the file pattern that GetResponce searches
    ''' for in the download folder.
    ''' </summary>
    Private Const c_FileID As String = "133406H20F12"
    Private Const c_FileID1 As String = "133406H30F09"
    Private Const c_FileID2 As String = "133406H30F09"
    Private Const c_FileID3 As String = "133406H30F09"

    Private sTable() As String = {c_TableName1, c_TableName2, c_TableName3}
    Private sFileID() As String = {c_FileID1, c_FileID2, c_FileID3}


    Public Function Request(ByVal sendData As DataTable, _
                            ByRef recHeader As DataTable, ByRef recBody As DataTable, ByRef recSyuyakuHeader As DataTable, _
                            ByRef centerSysDate As String, _
                            ByRef errData As Hashtable) As Boolean

        Dim zz As Integer
        Try
            ' The interface type here is the literal "8" instead of a named constant.
            InterfaceKbn = "8"


            ''# 初期処理
            SetRequestInit()

            If LineMode = c_MODE_ONLINE Then
                ''# ネットワーク接続可能チェック
                If GetIsNetworkAvailable() = False Then
                    _ErrFaise = IF_ERROR_01
                    errData = SetErrMsg(c_InterfaceCategory)
                    Return False
                End If

                ''# 要求処理セット
                SetRequest(sendData)

                ' Each round overwrites the ByRef tables through GetResponce, so the caller sees
                ' only the last round's result.
                For I As Integer = 1 To _RetryCount
                    ''# 要求送信処理
                    RequestPost()
                    ''# 応答処理
                    GetResponce(recHeader, recBody, recSyuyakuHeader, centerSysDate)

                    ''# リトライ要否チェック
                    If CheckRetry() = False Then
                        Exit For
                    End If
                Next
            Else
                ''# 応答処理 2次処理
                GetResponce(recHeader, recBody, recSyuyakuHeader, centerSysDate)
                ''# 要求処理 2次処理
                SetRequest(sendData)
            End If

            ''# 戻り値セット
            centerSysDate = _CenterSysDate
            _ErrFaise = IF_ERROR_NONE
            errData = SetErrMsg(c_InterfaceCategory)
            Return True
        Catch expt As Exception
            ''# 例外処理発生
            Utility.WriteErrLog.WriteErrLog(expt, False)
            ' An exception in any phase, including a missing ShukkaSakiInjiInfo element, ends here
            ' with False; ShoriEnd still runs.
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
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub SetRequest(ByVal sendData As DataTable)

        ' Set before the RESPONSE_ONLY exit, so an exception while building the request is
        ' reported with this phase code.
        _ErrFaise = IF_ERROR_02

        If m_ExecMode = RESPONSE_ONLY Then Exit Sub

        '■要求XML生成
        CreateReqXmlData(sendData)

        ''#履歴サーバなしの場合
        If LineMode = c_MODE_OFFLINE Then
            ' Offline, the request XML is staged for later upload instead of being posted.
            SetUploadZip(c_InterfaceCategory)
        End If


    End Sub

    ''' <summary>
    ''' 応答処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub GetResponce(ByRef recHeader As DataTable, ByRef recBody As DataTable, ByRef recSyuyakuHeader As DataTable, ByRef centerSysDate As String)
        Dim resXml As XmlDocument
        ' From here on, a failure is reported with the response-phase code.
        _ErrFaise = IF_ERROR_05

        If m_ExecMode = REQUEST_ONLY Then Exit Sub

        ''#添付ファイルの格納先を取得します
        If LineMode = c_MODE_OFFLINE Then
            ' Offline with no downloaded reply, the method exits and the ByRef tables stay as the
            ' caller passed them.
            If SetDownloadFile(c_InterfaceCategory) = False Then
                Exit Sub
            End If
        End If

        ''# 応答XML取得
        resXml = New XmlDocument
        ' On a missing response node, offline mode removes the download folder recursively before
        ' exiting.
        If OpenResXml(c_ResponceNode, resXml) = False Then
            If LineMode = c_MODE_OFFLINE Then
                Directory.Delete(DownloadFolder, True)
            End If
            ''# 次の処理の前処理
            Exit Sub
        End If

        ' The downloaded zip is deleted only after the response XML has opened.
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

        ''# result以外がある場合、Exit
        If _ReturnCD <> IF_ERROR_NONE Then Exit Sub


        ''# データファイル名取得
        Dim sDataFileName As String
        ' If the element is missing, Item(0) returns Nothing and reading InnerText throws; that
        ' exception goes up to Request's Catch.
        sDataFileName = resXml.GetElementsByTagName("ShukkaSakiInjiInfo").Item(0).InnerText
        If sDataFileName.Trim = String.Empty Then Exit Sub
        ' The name comes from the server, so it is rejected if it resolves outside DownloadFolder,
        ' for example through "..\".
        If IsInsideFolder(DownloadFolder, sDataFileName) = False Then Exit Sub

        '■添付ファイル格納先のダウンロードデータ解凍
        ExtractZip(IO.Path.Combine(DownloadFolder, sDataFileName), _ZipPassword)

        Dim I As Integer
        Dim sAttFileName As String
        ' The output tables are cleared only once a usable attachment exists; if no outer zip
        ' matches, all three are returned as Nothing.
        recHeader = Nothing
        recBody = Nothing
        recSyuyakuHeader = Nothing
        Dim DI As New DirectoryInfo(DownloadFolder)
        ' Each outer zip is named "<x>_<y>_133406H20F12_133406H20I06.zip" and is extracted into
        ' the same folder as its inner zips.
        For Each FI As FileInfo In DI.GetFiles("*_*_133406H20F12_133406H20I06.zip")
            '■zipを解凍
            ExtractZip(IO.Path.Combine(DownloadFolder, FI.Name), _ZipPassword)

            For I = 0 To sTable.Length - 1
                sAttFileName = sFileID(I) & "_" & sTable(I) & ".zip"
                If File.Exists(IO.Path.Combine(DownloadFolder, sAttFileName)) = True Then
                    '■zipを解凍
                    ExtractZip(IO.Path.Combine(DownloadFolder, sAttFileName), _ZipPassword)
                    Dim tmpDt As New DataTable
                    Dim ds As New DataSet("HassoDataSet")
                    ' ReadXml infers the schema from the file, so the first table in the DataSet
                    ' is the one named after the XML row elements.
                    ds.ReadXml(IO.Path.Combine(DownloadFolder, sTable(I) & ".xml"))

                    If ds.Tables.Count > 0 Then
                        tmpDt = ds.Tables(0)

                        Select Case I
                            Case 0
                                ' The first file found for a slot becomes the output table; later
                                ' files add their rows with ImportRow.
                                If recHeader Is Nothing Then
                                    recHeader = tmpDt
                                Else
                                    For Each row As DataRow In tmpDt.Rows
                                        recHeader.ImportRow(row)
                                    Next
                                End If
                            Case 1
                                If recBody Is Nothing Then
                                    recBody = tmpDt
                                Else
                                    For Each row As DataRow In tmpDt.Rows
                                        recBody.ImportRow(row)
                                    Next
                                End If
                            Case 2
                                If recSyuyakuHeader Is Nothing Then
                                    recSyuyakuHeader = tmpDt
                                Else
                                    For Each row As DataRow In tmpDt.Rows
                                        recSyuyakuHeader.ImportRow(row)
                                    Next
                                End If
                        End Select
                    End If
                    ' The inner zip and its XML are deleted after each read, so a later outer zip
                    ' cannot reread stale files of the same name.
                    File.Delete(IO.Path.Combine(DownloadFolder, sAttFileName))
                    File.Delete(IO.Path.Combine(DownloadFolder, sTable(I) & ".xml"))
                End If
            Next
            File.Delete(IO.Path.Combine(DownloadFolder, FI.Name))
        Next

    End Sub

    ''' <summary>
    ''' 要求XMLデータ作成
    ''' </summary>
    ''' <param name="sendData">中継サーバーへの送信用データテーブル</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub CreateReqXmlData(ByVal sendData As DataTable)
        ' Writes the request XML: common header and user ID, then a ShukkaSakiInjiInfo element
        ' holding the first row's DateFrom and DateTo.
        Dim xmlWrite As XmlWriter = Nothing

        '要求XMLファイルオープン
        OpenWriteReqXml(xmlWrite)

        xmlWrite.WriteStartElement("ShukkaSakiInjiInfoSofNewReqInfo")
        '## response共通部
        WriteXmlComReq(xmlWrite, c_InterfaceCategory)
        '## ユーザID
        WriteXmlParam(xmlWrite, "UserID", _UserID)
        xmlWrite.WriteStartElement("ShukkaSakiInjiInfo")
        '## 开始日期
        WriteXmlParam(xmlWrite, "DateFrom", sendData.Rows(0).Item("DateFrom").ToString)
        '## 结束日期
        WriteXmlParam(xmlWrite, "DateTo", sendData.Rows(0).Item("DateTo").ToString)
        xmlWrite.WriteEndElement()
        xmlWrite.WriteEndElement()
        '要求XMLファイルに書き込み
        CloseWriteReqXml(xmlWrite)

    End Sub

    ''' <summary>
    ''' Both paths are made absolute, and the base gets a trailing separator so that a sibling such
    ''' as "dl2" does not pass as inside "dl"; for example, base "C:\dl" with file "..\x.zip"
    ''' resolves to "C:\x.zip", which does not start with "C:\dl\", so the result is False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseFolder As String, ByVal fileName As String) As Boolean
        ' An empty or null base folder resolves against the current directory.
        Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            baseFull &= Path.DirectorySeparatorChar
        End If
        Dim targetFull As String = Path.GetFullPath(Path.Combine(baseFull, fileName))
        Return targetFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Builds an empty DataTable whose column names are the inner texts of the first TableName
    ''' element's children in TableColumn.xml next to the executable; a missing element throws.
    ''' </summary>
    Private Function CreateTable(ByVal TableName As String) As System.Data.DataTable
        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument
        xmlDoc.Load(IO.Path.Combine(My.Application.Info.DirectoryPath, "TableColumn.xml"))
        Dim dt As New DataTable("")
        Dim count As Integer
        count = xmlDoc.GetElementsByTagName(TableName).Item(0).ChildNodes.Count

        Dim j As Integer
        For j = 0 To count - 1
            dt.Columns.Add(xmlDoc.GetElementsByTagName(TableName).Item(0).ChildNodes.Item(j).InnerText)
        Next j

        Return dt
    End Function

End Class
