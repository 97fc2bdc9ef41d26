Imports System.IO
Imports System.Xml
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' クライアントセットアップ要求：新しいクライアント版のセットアップファイルをセンターから受け取り（Request）、
''' プログラムフォルダへ反映する（Update）。版はバージョン情報（種別 06）の取得版・適用版に記録する。
''' </summary>
Public Class ClientSetUpReq
    Inherits BaseRequest

    ''' <summary>
    ''' Category code that identifies this exchange. It is passed to SetErrMsg, WriteXmlComReq,
    ''' UpdateCenterLog, SetUploadZip and SetDownloadFile.
    ''' </summary>
    Private Const c_InterfaceCategory As String = "133406H20I02"
    Private Const c_ResponceNode As String = "ClientSetUpResInfo"
    ''' <summary>クライアント版のバージョン種別</summary>
    Private Const c_VerSbt As String = "06"

    ''' <summary>受け取ったセットアップファイルの格納フォルダ</summary>
    Private upClientFolder As String = Path.Combine(My.Application.Info.DirectoryPath, "upClient")

    ''' <summary>sendData（PlatformCode, ClientVersionNo）の版のセットアップファイルを受け取る。</summary>
    Public Function Request(ByVal sendData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean
        Try
            Me.InterfaceKbn = "4"
            Me.SetRequestInit()

            If Me.LineMode = LineModes.Online Then
                If Not Me.GetIsNetworkAvailable() Then
                    Me._ErrFaise = IF_ERROR_01
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    Return False
                End If
                Me.SetRequest(sendData)
                ' The request file is written once and then posted up to _RetryCount times. The
                ' loop ends as soon as CheckRetry reports that no retry is needed.
                For i As Integer = 1 To Me._RetryCount
                    Me.RequestPost()
                    Me.GetResponce()
                    If Not Me.CheckRetry() Then Exit For
                Next
            Else
                ' In the offline modes the response is read before the request is written. A
                ' response that is already waiting is processed in the same call that writes the
                ' next request.
                Me.GetResponce()
                Me.SetRequest(sendData)
            End If

            centerSysDate = Me._CenterSysDate
            Me._ErrFaise = IF_ERROR_NONE
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            ' _ErrFaise still holds the step that was running when the exception occurred:
            ' IF_ERROR_02 from SetRequest or IF_ERROR_05 from GetResponce. errData therefore
            ' reports the failed step.
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return False
        Finally
            ' Runs on every path, including the early return when no network is available.
            Me.ShoriEnd()
        End Try
    End Function

    ''' <summary>受け取ったセットアップファイルをプログラムフォルダへ上書きし、取得版を適用版にする。</summary>
    Public Function Update(ByRef errData As Hashtable) As Boolean
        Try
            ' With no staged folder, nothing is copied and no version changes, yet the method
            ' still returns True.
            If Directory.Exists(upClientFolder) Then
                For Each file In Directory.GetFiles(upClientFolder, "*", SearchOption.AllDirectories)
                    ' The part of the path after the folder and its separator keeps subfolders.
                    ' For example, upClientFolder\bin\a.dll becomes SystemPath\bin\a.dll.
                    Core.CopyFile(file, Path.Combine(SystemPath, file.Substring(upClientFolder.Length + 1)))
                Next
                ' The staged folder is deleted only after every copy succeeds. If a copy throws,
                ' the folder and the version row stay as they were, so Update can run again.
                Directory.Delete(upClientFolder, True)
                Dim row = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, c_VerSbt, Space(1))
                ' The download_ver value that GetResponce stored is written back through UpdateVer
                ' with a last argument of 1. GetResponce makes the same call with 0.
                T070VerInf.UpdateVer(DataAccess.GetInstance(), DBHelper.GetString(row("download_ver")), New String() {c_VerSbt}, Space(1), 1)
            End If
            _ReturnCD = IF_ERROR_NONE
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            _ReturnCD = IF_ERROR_05
            _ErrorInfo = ex.Message
        End Try
        errData = New Hashtable From {{RETURN_CD, _ReturnCD}, {ERROR_MSG, _ErrorInfo}}
        Return _ReturnCD = IF_ERROR_NONE
    End Function

    Private Sub SetRequest(ByVal sendData As DataTable)
        Me._ErrFaise = IF_ERROR_02
        ' In RESPONSE_ONLY mode no request file is written.
        If Me.m_ExecMode = RESPONSE_ONLY Then Exit Sub

        Dim writer As XmlWriter = Nothing
        Me.OpenWriteReqXml(writer)
        writer.WriteStartElement("ClientSetUpReqInfo")
        Me.WriteXmlComReq(writer, c_InterfaceCategory)
        Me.WriteXmlParam(writer, "UserID", Me._UserID)
        ' Only the first row of sendData is read. If the table has no rows or lacks either column,
        ' this throws and Request returns False.
        Me.WriteXmlParam(writer, "PlatformCode", sendData.Rows(0)("PlatformCode").ToString)
        Me.WriteXmlParam(writer, "ClientVersionNo", sendData.Rows(0)("ClientVersionNo").ToString)
        writer.WriteEndElement()
        Me.CloseWriteReqXml(writer)

        ' In terminal-offline mode the request is packed for upload instead of being posted.
        If Me.LineMode = LineModes.TerminalOffLine Then Me.SetUploadZip(c_InterfaceCategory)
    End Sub

    Private Sub GetResponce()
        Me._ErrFaise = IF_ERROR_05
        If Me.m_ExecMode = REQUEST_ONLY Then Exit Sub
        ' Offline with no downloaded file, this exits quietly and Request still returns True.
        If Me.LineMode = LineModes.TerminalOffLine AndAlso Not Me.SetDownloadFile(c_InterfaceCategory) Then Exit Sub

        Dim resXmlDoc As New XmlDocument
        If Not Me.OpenResXml(c_ResponceNode, resXmlDoc) Then
            If Me.LineMode = LineModes.TerminalOffLine Then Directory.Delete(Me.DownloadFolder, True)
            Exit Sub
        End If
        If Me.LineMode = LineModes.TerminalOffLine Then File.Delete(Path.Combine(Me.DownloadFolderBase, Me.resZipFile))

        UpdateCenterLog(resXmlDoc, c_InterfaceCategory)
        ' When a retry is pending or the center returned an error, nothing is extracted and no
        ' version is recorded.
        If CheckRetry() OrElse Me._ReturnCD <> IF_ERROR_NONE Then Exit Sub
        CheckAdBannerAnnounce(resXmlDoc)

        'セットアップファイル（ZIP）を格納フォルダへ解凍する
        Dim setupFile As String = resXmlDoc.GetElementsByTagName("ClientSetUpFile").Item(0).InnerText
        ' The folder is cleared first so files left from an earlier download are not applied with
        ' the new ones.
        If Directory.Exists(upClientFolder) Then Directory.Delete(upClientFolder, True)
        Directory.CreateDirectory(upClientFolder)
        Core.CopyFile(Path.Combine(Me.DownloadFolder, setupFile), Path.Combine(upClientFolder, setupFile))
        Me.ExtractZip(Path.Combine(upClientFolder, setupFile), Me._ZipPassword)
        ' The ZIP is extracted in place and then deleted, so only the extracted files remain for
        ' Update to copy.
        Core.DeleteFile(Path.Combine(upClientFolder, setupFile))

        T070VerInf.UpdateVer(DataAccess.GetInstance(), resXmlDoc.GetElementsByTagName("ClientVersionNo").Item(0).InnerText, New String() {c_VerSbt}, Space(1), 0)
    End Sub

End Class
