Imports System.IO
Imports System.Xml
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' 追跡一括送金連絡更新要求：指定日時以降の代引送金（入金）情報をセンターから受け取る。
''' </summary>
Public Class CollectSeisanInfoNewReq
    Inherits BaseRequest

    Private Const c_InterfaceCategory As String = "133406H20I05"
    Private Const c_ResponceNode As String = "CollectSeisanInfoNewResInfo"
    Private Const c_ResultNode As String = "CollectSeisanInfoResultInfo"

    ''' <summary>rangeDateFrom 以降の送金情報を resultData に受け取る。errData は常に設定する。</summary>
    Public Function Request(ByVal rangeDateFrom As String,
            ByRef resultData As DataTable, ByRef centerSysDate As String, ByRef errData As Hashtable) As Boolean
        Try
            Me.InterfaceKbn = "7"
            Me.SetRequestInit()

            If Me.LineMode = LineModes.Online Then
                If Me.GetIsNetworkAvailable() = False Then
                    Me._ErrFaise = Me.IF_ERROR_01
                    errData = Me.SetErrMsg(c_InterfaceCategory)
                    Return False
                End If
                Me.SetRequest(rangeDateFrom)
                ' Same retry pattern as the other requests: post, read, and stop once CheckRetry
                ' is False. A _RetryCount of zero posts nothing.
                For i As Integer = 1 To Me._RetryCount
                    Me.RequestPost()
                    Me.GetResponce(resultData)
                    If Not Me.CheckRetry() Then Exit For
                Next
            Else
                ' Offline modes read any waiting response before writing the new request file.
                Me.GetResponce(resultData)
                Me.SetRequest(rangeDateFrom)
            End If

            centerSysDate = Me._CenterSysDate
            Me._ErrFaise = Me.IF_ERROR_NONE
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            errData = Me.SetErrMsg(c_InterfaceCategory)
            Return False
        Finally
            ' Runs on every exit path, including the early network failure.
            Me.ShoriEnd()
        End Try
    End Function

    Private Sub SetRequest(ByVal rangeDateFrom As String)
        Me._ErrFaise = Me.IF_ERROR_02
        If Me.m_ExecMode = Me.RESPONSE_ONLY Then Exit Sub

        Dim xmlWriter As XmlWriter = Nothing
        OpenWriteReqXml(xmlWriter)
        xmlWriter.WriteStartElement("CollectSeisanInfoNewReqInfo")
        WriteXmlComReq(xmlWriter, c_InterfaceCategory)
        WriteXmlParam(xmlWriter, "UserID", _UserID)
        xmlWriter.WriteStartElement("CollectSeisanInfo")
        ' The start date is sent exactly as given, nested inside a CollectSeisanInfo element.
        WriteXmlParam(xmlWriter, "RangeDateFrom", rangeDateFrom)
        xmlWriter.WriteEndElement()
        xmlWriter.WriteEndElement()
        CloseWriteReqXml(xmlWriter)

        If Me.LineMode = LineModes.TerminalOffLine Then Me.SetUploadZip(c_InterfaceCategory)
    End Sub

    Private Sub GetResponce(ByRef dt As DataTable)
        Me._ErrFaise = Me.IF_ERROR_05
        If Me.m_ExecMode = Me.REQUEST_ONLY Then Exit Sub
        ' Offline with no downloaded file, resultData is left unchanged, which may be Nothing,
        ' while Request still returns True.
        If Me.LineMode = LineModes.TerminalOffLine AndAlso Not SetDownloadFile(c_InterfaceCategory) Then Exit Sub

        Dim xmlDoc As New XmlDocument()
        If Not OpenResXml(c_ResponceNode, xmlDoc) Then
            If Me.LineMode = LineModes.TerminalOffLine Then Directory.Delete(Me.DownloadFolder, True)
            Exit Sub
        End If
        If Me.LineMode = LineModes.TerminalOffLine Then File.Delete(Path.Combine(Me.DownloadFolderBase, resZipFile))

        UpdateCenterLog(xmlDoc, c_InterfaceCategory)
        ' On a retry or a center error, dt is not replaced, so the caller keeps whatever it passed
        ' in.
        If CheckRetry() OrElse Me._ReturnCD <> Me.IF_ERROR_NONE Then Exit Sub
        CheckAdBannerAnnounce(xmlDoc)

        '送金情報（追跡番号・入金ステータスほか、応答の項目のまま）
        dt = New DataTable("")
        ' With no result nodes, the caller still gets an empty table with these two columns.
        dt.Columns.Add("TsuisekiNo", GetType(String))
        dt.Columns.Add("NyukinStatus", GetType(String))
        If xmlDoc.GetElementsByTagName(c_ResultNode).Count > 0 Then
            Using ds As New DataSet(c_ResponceNode)
                ' The response file is read again as a DataSet. The result table is then copied,
                ' so it outlives the disposed DataSet and takes the columns the response supplies
                ' instead of the two above.
                ds.ReadXml(Path.Combine(Me.DownloadFolder, Me.resXmlFile))
                If ds.Tables(c_ResultNode) IsNot Nothing Then dt = ds.Tables(c_ResultNode).Copy()
            End Using
        End If
    End Sub

End Class
