' Runs the client's exchanges with the center through CenterInterface request objects and applies
' the replies to local T070 tables. Each request fills a Hashtable whose ReturnCD must equal
' RETURN_VALUE_OK; the Functions return its ErrorInfo text on failure and an empty string on
' success, while the Subs show a MessageBox instead. ExecuteCenterLinkageAction drives the batch
' path: GetSosinData sends partner data, GetJusinData stores received rows through SetHeadData and
' SetBodyData, and _SendData uploads pending rows in chunks. Version methods compare T070VerInf
' rows with the center's list, and the AA and AB rows bound the tracking-status and remittance
' queries.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports Byd.Connection
Imports System.Windows.Forms

''' <summary>
''' All members are Shared, so the private m_ fields below exist once per process and are seen by
''' every caller; methods that read them depend on the calls that set them having run first, as
''' noted on each field.
''' </summary>
Public Class CenterServiceAction

    ''' <summary>
    ''' Success code that every center reply is checked against through resultInfo("ReturnCD"); any
    ''' other value sends the method down its failure path, where resultInfo("ErrorInfo") supplies
    ''' the message handed back to the caller.
    ''' </summary>
    Private Const RETURN_VALUE_OK As String = "0000"

    ''' <summary>
    ''' Switches read by ExecuteCenterLinkageAction to choose which exchanges run in one batch; a
    ''' new instance runs nothing until the caller sets the wanted properties to True.
    ''' </summary>
    Public Class ExecuteFlg
        Private _SYUKKASAKI_RENKEI_MOTO_SEND As Boolean
        Private _SYUKKASAKI_RENKEI_SAKI_SEND As Boolean
        Private _SYUKKASAKI_RENKEI_RECV As Boolean
        Private _YUPAC_YOYAKU As Boolean
        Private _YUBIN_YOYAKU As Boolean
        Private _SHITEN_RENKEI As Boolean
        Private _MAIL_RENKEI As Boolean

        ''' <summary>
        '''出荷先印字情報要求対象
        ''' </summary>
        Public Property SYUKKASAKI_RENKEI_MOTO_SEND() As Boolean
            Get
                ' When True, ExecuteCenterLinkageAction passes each row of GetSyukkaSakiData2 to
                ' GetSosinData with kubun "1", using the syu_com_member_id, syu_com_pc_id and
                ' syu_login_user_id columns as the partner identity.
                Return Me._SYUKKASAKI_RENKEI_MOTO_SEND
            End Get
            Set(ByVal value As Boolean)
                Me._SYUKKASAKI_RENKEI_MOTO_SEND = value
            End Set
        End Property

        ''' <summary>
        '''出荷先印字情報要求対象
        ''' </summary>
        Public Property SYUKKASAKI_RENKEI_SAKI_SEND() As Boolean
            Get
                ' When True, ExecuteCenterLinkageAction runs the kubun "0" send over the rows of
                ' GetSyukkaSakiData before any other step; a failure there makes every later step
                ' do nothing.
                Return Me._SYUKKASAKI_RENKEI_SAKI_SEND
            End Get
            Set(ByVal value As Boolean)
                Me._SYUKKASAKI_RENKEI_SAKI_SEND = value
            End Set
        End Property


        ''' <summary>
        ''' 出荷先印字情報受信
        ''' </summary>
        Public Property SYUKKASAKI_RENKEI_RECV() As Boolean
            Get
                ' When True, ExecuteCenterLinkageAction calls GetJusinData after both send steps,
                ' so received rows are stored only after this PC's own pending rows have gone out.
                Return Me._SYUKKASAKI_RENKEI_RECV
            End Get
            Set(ByVal value As Boolean)
                Me._SYUKKASAKI_RENKEI_RECV = value
            End Set
        End Property

        ''' <summary>
        '''ユーパック予約配信
        ''' </summary>
        Public Property YUPAC_YOYAKU() As Boolean
            Get
                ' Sends kind "1" through SendData, but only when the member's ReservOptUtlPbyFlg
                ' is "1"; with any other value this switch has no effect.
                Return Me._YUPAC_YOYAKU
            End Get
            Set(ByVal value As Boolean)
                Me._YUPAC_YOYAKU = value
            End Set
        End Property

        ''' <summary>
        ''' 郵便予約配信
        ''' </summary>
        Public Property YUBIN_YOYAKU() As Boolean
            Get
                ' Same reservation gate as YUPAC_YOYAKU; it runs after that step and sends kind
                ' "3".
                Return Me._YUBIN_YOYAKU
            End Get
            Set(ByVal value As Boolean)
                Me._YUBIN_YOYAKU = value
            End Set
        End Property

        ''' <summary>
        ''' 支店連携
        ''' </summary>
        Public Property SHITEN_RENKEI() As Boolean
            Get
                ' Runs the kind "4" SendData step, the only upload that does not depend on
                ' ReservOptUtlPbyFlg; it is still skipped when an earlier step failed.
                Return Me._SHITEN_RENKEI
            End Get
            Set(ByVal value As Boolean)
                Me._SHITEN_RENKEI = value
            End Set
        End Property

        ''' <summary>
        ''' メールサービス連携
        ''' </summary>
        Public Property MAIL_RENKEI() As Boolean
            Get
                ' Sends kind "5" after the two reservation uploads, under the same
                ' ReservOptUtlPbyFlg gate.
                Return Me._MAIL_RENKEI
            End Get
            Set(ByVal value As Boolean)
                Me._MAIL_RENKEI = value
            End Set
        End Property

        ''' <summary>
        ''' _MAIL_RENKEI is not assigned here, but a Boolean field starts as False, so every switch
        ''' begins off.
        ''' </summary>
        Public Sub New()
            _SYUKKASAKI_RENKEI_SAKI_SEND = False
            _SYUKKASAKI_RENKEI_MOTO_SEND = False
            _SYUKKASAKI_RENKEI_RECV = False
            _YUPAC_YOYAKU = False
            _YUBIN_YOYAKU = False
            _SHITEN_RENKEI = False
        End Sub

    End Class
    ''' <summary>
    ''' Matome-use setting reloaded from T070PodStg on each CollectSeisanInfo call; when False that
    ''' method returns success without contacting the center.
    ''' </summary>
    Private Shared m_matomeuse As Boolean = False
    ''' <summary>
    ''' Link-data kind of the latest GetJusinData reply: "0" by default, "1" when the reply has no
    ''' yoyaku_shikibetsu_cd column. SetHeadData reads it to know whether the reservation and CVS
    ''' columns exist, so GetJusinData must set it for the current reply before SetHeadData runs.
    ''' </summary>
    Private Shared m_SyukkaRenkeiDatakbn As String = "0"
    ''' <summary>
    ''' Set True by GetJusinData when a received deletion removed local rows that were still
    ''' unprinted; only ExecuteCenterLinkageAction resets it, so after other callers it keeps any
    ''' True from earlier calls.
    ''' </summary>
    Private Shared m_DeleteExist As Boolean = False
    ''' <summary>
    ''' Row count of the latest GetJusinData reply; that method resets it to 0 first, so it stays 0
    ''' when the request fails.
    ''' </summary>
    Private Shared m_SyukaDataRcvCnt As Integer = 0

    ''' <summary>
    ''' Lets the screen decide whether to warn that the last batch deleted unprinted local records
    ''' on the center's instruction.
    ''' </summary>
    Public Shared ReadOnly Property DeleteExist() As Boolean
        Get
            Return m_DeleteExist
        End Get
    End Property

    ''' <summary>取得した集荷予定データ件数</summary>
    Public Shared ReadOnly Property SyukaDataRcvCnt() As Integer
        Get
            Return m_SyukaDataRcvCnt
        End Get
    End Property

    ''' <summary>
    ''' プログラムアップデート処理関連要求更新処理を実行します。
    ''' </summary>
    Public Shared Function UpdataProgram() As String
        ' The Boolean from Update is not inspected; success is judged only by ReturnCD, and an
        ' empty return string means the update request was accepted.
        Dim resultInfo As New System.Collections.Hashtable
        Dim resultBl As Boolean = False

        Dim clientSetUpReq As New CenterInterface.ClientSetUpReq()
        resultBl = clientSetUpReq.Update(resultInfo)

        ' On failure the center's ErrorInfo text is returned as it is, so the caller shows the
        ' center's own wording.
        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Builds the request tables that MasterDownload and ClientSetupDownload later send.
    ''' masterReqSendData is reset to Nothing and stays Nothing when no master is newer on the
    ''' center, while clientSetUpReqSendData is replaced only when the center reports a newer
    ''' client, so callers that test it should pass Nothing in. On a failed request the error text
    ''' is returned and masterReqSendData is left as passed in.
    ''' </summary>
    Public Shared Function VersionCheck(ByRef masterReqSendData As DataTable, _
                                       ByRef clientSetUpReqSendData As DataTable, _
                                       ByRef centerSysDate As String) As String

        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable

        '既存マスタ更新情報を取得する
        Dim verInfTable As System.Data.DataTable = T070VerInf.GetMasterVer(New String() {"01", "02", "06"}, String.Empty)
        ' Local versions are loaded before the request for categories "01", "02" and "06", the
        ' only categories the loop below acts on.
        Dim vInfo As System.Data.DataTable
        Dim versionInfoNewReq As CenterInterface.VersionInfoNewReq

        '差異あるかをチェックする
        vInfo = New DataTable
        versionInfoNewReq = New CenterInterface.VersionInfoNewReq

        ' Three masters that are requested together while the local clock is before
        ' diffClientVersion: if one of them is newer on the center, the others that are current
        ' locally are added after the loop with an empty BeforeCheckDate.
        Dim diffMaster() As String = {"T021Office", "T021PostalCodeList", "T021SortNo"}
        Dim diffMasterFlag As Boolean = False
        ' Compared as a 14-character string against sysMasterDateStr; both are in yyyyMMddHHmmss
        ' form, so string order matches time order.
        Dim diffClientVersion As String = "20140301000000"
        ' Maps a diffMaster table name to the center's NewMasterUpdate for tables that are not
        ' newer; it is used only when diffMasterFlag ends up True.
        Dim diffMasterHash As New Hashtable

        ' The local time from SqlHelper, not the center date, decides whether the diffMaster
        ' handling applies.
        Dim sysMasterDate As DateTime = SqlHelper.GetNowDateTime()
        Dim sysMasterDateStr As String = sysMasterDate.ToString("yyyyMMddHHmmss")

        ' Fills vInfo with the center's version list; the loop reads VersionInfoCategory,
        ' VersionKanriTekiyoTaishoID, NewMasterUpdate and NewVersionClientNo from each row.
        ' centerSysDate is passed ByRef to the request.
        resultBl = versionInfoNewReq.Request(vInfo, Nothing, centerSysDate, resultInfo)

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        Else

            '新マスタのバージョン管理対象とのバージョンを比べ、既存のものより新しい場合、
            'マスタ更新要求対象としてマスタ更新処理を行う
            '新クライアントバージョンは等号あるいは大きいのならば、
            'クライアントセットアップ要求処理を行う、該当処理はクライアントセットアップ要求となる
            Dim localRow As DataRow

            ' Reset so that Nothing on return means no master update is needed; the table is only
            ' created at the first newer master.
            masterReqSendData = Nothing

            For Each newVerInfo As DataRow In vInfo.Rows

                '処理種別の値に応じて、行うべき更新確認の処理を決める
                '処理種別は01、02の場合（マスタの場合)
                Select Case DBHelper.GetString(newVerInfo("VersionInfoCategory"))

                    ' Categories "01" and "02" are master tables matched by ver_sbt and
                    ' table_name; category "06" is the client program version. Rows of any other
                    ' category are ignored.
                    Case "01", "02"

                        '処理種別を01、02のマスタ更新対象が存在するかないか確認する
                        localRow = Nothing
                        Dim localMasterFilter As String = String.Empty

                        ' DataTable.Select filter over the local T070VerInf rows; the values come
                        ' straight from the center reply and are wrapped in single quotes.
                        localMasterFilter = localMasterFilter & "ver_sbt = '" & DBHelper.GetString(newVerInfo("VersionInfoCategory")) & "'"
                        localMasterFilter = localMasterFilter & " AND table_name = '" & DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID")) & "'"

                        ' Only the first match is used. A master with no local row is skipped
                        ' entirely, so a table unknown locally is never requested here.
                        For Each masterLRow As DataRow In verInfTable.Select(localMasterFilter)

                            localRow = masterLRow
                            Exit For

                        Next

                        If localRow Is Nothing = False Then

                            '初期は「19700101090000」とする
                            Dim nullDate As String = "19700101090000"

                            ' Tables whose ID starts with "T030" get their local update_ver set to
                            ' the initial stamp on the in-memory row, so any later center stamp
                            ' compares greater and they are requested on every check, also
                            ' receiving that initial stamp as BeforeCheckDate below.
                            If DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID")).Substring(0, 4).Equals("T030") Then
                                localRow("update_ver") = nullDate
                            End If

                            ' Ordinal comparison of two 14-digit stamps: a local value ending
                            ' "090000" against a center value of the same day ending "100000" is
                            ' smaller, so the master is requested; an equal or larger local value
                            ' goes to the Else branch.
                            If DBHelper.GetString(localRow("update_ver")) < DBHelper.GetString(newVerInfo("NewMasterUpdate")) Then
                                '送付するバージョンが更新する場合

                                If masterReqSendData Is Nothing = True Then
                                    ' Created at the first newer master; the three columns are the
                                    ' ones MasterDownload passes to MasterReq.Request.
                                    masterReqSendData = New DataTable
                                    '作成情報
                                    masterReqSendData.Columns.Add("MasterCategory", System.Type.GetType("System.String"))
                                    masterReqSendData.Columns.Add("MasterVersion", System.Type.GetType("System.String"))
                                    masterReqSendData.Columns.Add("BeforeCheckDate", System.Type.GetType("System.String"))
                                End If

                                Dim newRow As DataRow
                                newRow = masterReqSendData.NewRow()
                                newRow("MasterCategory") = DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID"))
                                newRow("MasterVersion") = DBHelper.GetString(newVerInfo("NewMasterUpdate"))
                                ' BeforeCheckDate normally carries the local before_check_date,
                                ' but a master whose update_ver still holds the initial stamp,
                                ' including every T030 table, sends that stamp instead, which the
                                ' reset loop after the main loop leaves untouched.
                                newRow("BeforeCheckDate") = DBHelper.GetString(localRow("before_check_date"))

                                If DBHelper.GetString(localRow("update_ver")).Equals(nullDate) Then
                                    '初回時取得した時間が19700101090000の場合
                                    newRow("BeforeCheckDate") = nullDate
                                End If

                                masterReqSendData.Rows.Add(newRow)

                                If Not sysMasterDateStr = String.Empty Then

                                    ' Only while the local clock string is before
                                    ' diffClientVersion does a newer diffMaster table raise
                                    ' diffMasterFlag, which later pulls in the other diffMaster
                                    ' tables.
                                    If sysMasterDateStr < diffClientVersion Then
                                        'マスタのファイル情報が異なりの場合
                                        Dim i As Integer = 0
                                        For i = 0 To diffMaster.Length - 1
                                            If diffMaster(i).Equals(DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID"))) Then
                                                diffMasterFlag = True
                                            End If
                                        Next i
                                    End If

                                End If
                            Else
                                'すでに存在する場合
                                If Not sysMasterDateStr = String.Empty Then
                                    If sysMasterDateStr < diffClientVersion Then
                                        Dim i As Integer = 0
                                        For i = 0 To diffMaster.Length - 1
                                            ' Records diffMaster tables that are not newer;
                                            ' Hashtable.Add throws if the same table ID appears
                                            ' twice in the reply on this branch.
                                            If diffMaster(i).Equals(DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID"))) Then
                                                'マスタのファイル情報が異なりの場合
                                                diffMasterHash.Add(diffMaster(i), DBHelper.GetString(newVerInfo("NewMasterUpdate")))
                                            End If
                                        Next i
                                    End If
                                End If
                            End If
                        End If

                    ' Client version handling: only the first local category "06" row is compared,
                    ' whatever its table_name.
                    Case "06"

                        '処理種別を06のクライアントバージョン情報対象が存在するかないか確認する
                        Dim localclientData As Data.DataRow = Nothing

                        Dim localClientFilter As String = String.Empty

                        localClientFilter = localClientFilter & "ver_sbt = '" & DBHelper.GetString(newVerInfo("VersionInfoCategory")) & "'"

                        For Each clientInfoRow As DataRow In verInfTable.Select(localClientFilter)

                            localclientData = clientInfoRow
                            Exit For

                        Next

                        If localclientData Is Nothing = False Then
                            ' VersionComp(local, center) below zero means the center client is
                            ' newer; dotted three-part versions compare numerically, so a local
                            ' "1.9.5" against a center "1.10.0" gives -1 and a setup request is
                            ' built.
                            If VersionComp(DBHelper.GetString(localclientData("update_ver")), DBHelper.GetString(newVerInfo("NewVersionClientNo"))) < 0 Then
                                '送付するバージョンが更新する場合

                                clientSetUpReqSendData = New DataTable
                                ' A new one-row table replaces clientSetUpReqSendData each time a
                                ' newer client is found, so if the reply held several category
                                ' "06" rows the last newer one wins.
                                clientSetUpReqSendData.Columns.Add("PlatformCode", System.Type.GetType("System.String"))
                                clientSetUpReqSendData.Columns.Add("ClientVersionNo", System.Type.GetType("System.String"))
                                Dim newRow As DataRow
                                newRow = clientSetUpReqSendData.NewRow()

                                ' PlatformCode comes from the code master entry under the given
                                ' key; when that entry is absent an empty code is sent rather than
                                ' failing.
                                Dim codMstRow As Data.DataRow = T070CodMst.FindByPrimaryKey("プラットフォームコード", "1")

                                If codMstRow Is Nothing = False Then
                                    newRow("PlatformCode") = DBHelper.GetString(codMstRow("syscode_nm"))
                                Else
                                    newRow("PlatformCode") = String.Empty
                                End If

                                newRow("ClientVersionNo") = DBHelper.GetString(newVerInfo("NewVersionClientNo"))
                                clientSetUpReqSendData.Rows.Add(newRow)

                            End If
                        End If

                End Select

            Next

            '差異あるの場合
            If Not sysMasterDateStr = String.Empty Then
                '差異あるの場合
                If diffMasterFlag Then

                    Dim i As Integer = 0
                    ' Runs only when diffMasterFlag is True, which is set only after a row was
                    ' added, so masterReqSendData exists here. A Hashtable's Keys and Values
                    ' enumerate in matching order, so index i pairs each table name with its
                    ' version.
                    For i = 0 To diffMasterHash.Count - 1

                        Dim newRow As DataRow
                        newRow = masterReqSendData.NewRow()
                        newRow("MasterCategory") = diffMasterHash.Keys.Cast(Of Object).ElementAt(i).ToString
                        newRow("MasterVersion") = diffMasterHash.Values.Cast(Of Object).ElementAt(i).ToString
                        ' Rows added this way have no local before_check_date; the reset loop
                        ' below gives them the fixed reset stamp.
                        newRow("BeforeCheckDate") = String.Empty

                        masterReqSendData.Rows.Add(newRow)

                    Next i

                    ' Every row whose BeforeCheckDate is not the initial stamp, including the rows
                    ' just added, receives the fixed reset stamp; rows carrying the initial stamp
                    ' keep it.
                    For i = 0 To masterReqSendData.Rows.Count - 1
                        '20000101090000にゼロリセット
                        If Not DBHelper.GetString(masterReqSendData.Rows(i)("BeforeCheckDate")).Equals("19700101090000") Then
                            masterReqSendData.Rows(i)("BeforeCheckDate") = "20000101090000"
                        End If
                    Next i

                    ' AcceptChanges marks every row Unchanged, so the table is handed back with no
                    ' pending row state.
                    masterReqSendData.AcceptChanges()

                End If
            End If

        End If

        ' Empty string means success whether or not any request table was built; callers inspect
        ' masterReqSendData and clientSetUpReqSendData to see whether there is work.
        Return ""

    End Function

    ''' <summary>
    ''' PC版判別コード要求処理を実行します。
    ''' </summary>
    Public Shared Function SendPcHanbetsuCD() As String
        ' Requests the PC identification code from the center with a password derived from the
        ' member ID, returning the ErrorInfo text when ReturnCD is not the success code.
        Dim centerSysDate As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim resultBl As Boolean = False

        'PC版判別コード要求する
        Dim pcHanbetsuCDNewReq As New CenterInterface.PCHanbetsuCDNewReq()
        Dim comMemberID As String = SystemContext.ComMemberID
        ' The seed is the MD5 hex digest of SystemContext.ComMemberID repeated four times, so the
        ' same member always yields the same password.
        Dim md5Seed As String = GetHashValue(comMemberID & comMemberID & comMemberID & comMemberID)
        ' The password is a two-character literal prefix plus the first eight lowercase hex
        ' characters of the digest, ten characters in all.
        Dim password As String = "ro" & md5Seed.Substring(0, 8)

        resultBl = pcHanbetsuCDNewReq.Request(password, centerSysDate, resultInfo)

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        End If

        Return ""

    End Function

    ''' <summary>
    ''' 文字列のハッシュ値を取得する
    ''' </summary>
    ''' <param name="strBuff">対象の文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetHashValue(ByVal strBuff As String) As String
        Dim returnValue As String = String.Empty
        ' The string is hashed as UTF-8 bytes, so non-ASCII input gives a digest that depends on
        ' that encoding.
        Dim buff() As Byte = System.Text.Encoding.UTF8.GetBytes(strBuff)
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        ' ComputeHash returns the 16-byte MD5 digest of the whole buffer.
        Dim hash() As Byte = md5.ComputeHash(buff)
        Dim strBuilder As New System.Text.StringBuilder
        For Each hashBuff As Byte In hash
            ' "x2" writes each byte as two lowercase hex digits with a leading zero, so the
            ' 16-byte digest always becomes a 32-character string.
            strBuilder.Append(hashBuff.ToString("x2"))
        Next
        returnValue = strBuilder.ToString
        Return returnValue
    End Function

    ''' <summary>
    ''' 追跡番号状況を集約
    ''' </summary>
    Public Shared Function TsuisekiNoCheck() As String

        '全てのデータ件数に対して、残件数が指定の閾値未満かチェックし、条件にあう場合は集約を行う

        Dim centerSysDate As String = String.Empty
        ' Walks every local tracking-number allotment and asks the center for more numbers for
        ' each one whose unused share has fallen below the percentage held in the code master; the
        ' first failed request stops the walk and its message is returned.
        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable

        Dim tuisekiNoWakuTable As DataTable = T070MemberTuisekiNoWaku.GetTuisekiNoData()

        Dim TuisekiMaisuKanshiti As Decimal = 0
        ' The threshold is a percentage; when the code master row is absent it stays 0, and then
        ' no allotment with a non-negative remaining count qualifies.
        Dim T070CodMstMaisu As Data.DataRow = T070CodMst.FindByPrimaryKey("追跡番号取得未使用率閾値", "1")

        If T070CodMstMaisu Is Nothing = False Then
            TuisekiMaisuKanshiti = DBHelper.GetDecimal(T070CodMstMaisu("syscode_nm"))
        End If
        Dim ErrMsg As String = ""

        Try
            For Each T070MemberTuisekiNoWakuRow As Data.DataRow In tuisekiNoWakuTable.Rows

                ' AndAlso skips allotments whose total tsuiseki_no_kosu is 0 before the division
                ' runs. Example: 150 remaining out of 1000 gives 15; with a threshold of 20 the
                ' allotment is replenished, with 10 it is not.
                If DBHelper.GetDecimal(T070MemberTuisekiNoWakuRow("tsuiseki_no_kosu")) > 0 AndAlso DBHelper.GetDecimal(T070MemberTuisekiNoWakuRow("ZAN_MAISU")) / DBHelper.GetDecimal(T070MemberTuisekiNoWakuRow("tsuiseki_no_kosu")) * 100 < TuisekiMaisuKanshiti Then

                    Dim TsuisekiNoShukeiReq As New CenterInterface.TsuisekiNoNewReq
                    ' A fresh one-row table per allotment, so each KamotsuRequest carries exactly
                    ' one TsuisekiNoShikibetsuCD and KamotsuShohinCD pair.
                    Dim T070MemberTuisekiNoWaku2 As New DataTable

                    T070MemberTuisekiNoWaku2.Columns.Add("TsuisekiNoShikibetsuCD", System.Type.GetType("System.String"))
                    T070MemberTuisekiNoWaku2.Columns.Add("KamotsuShohinCD", System.Type.GetType("System.String"))

                    Dim newRow As DataRow
                    newRow = T070MemberTuisekiNoWaku2.NewRow()

                    newRow("TsuisekiNoShikibetsuCD") = DBHelper.GetString(T070MemberTuisekiNoWakuRow("TsuisekiNoShikibetsuCD"))
                    newRow("KamotsuShohinCD") = DBHelper.GetString(T070MemberTuisekiNoWakuRow("KamotsuShohinCD"))

                    T070MemberTuisekiNoWaku2.Rows.Add(newRow)

                    ' Requests already made for earlier allotments stand when a later one fails;
                    ' only the walk stops.
                    resultBl = TsuisekiNoShukeiReq.KamotsuRequest(T070MemberTuisekiNoWaku2, Nothing, centerSysDate, resultInfo)

                    If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                        ErrMsg = resultInfo("ErrorInfo").ToString
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception, including a conversion failure in the ratio check, ends the walk and
            ' its message is returned in the same way as a center error.
            ErrMsg = ex.Message
        End Try

        If ErrMsg <> "" Then
            Return ErrMsg
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' 追跡情報状況更新通知し、該当の情報に更新する処理を実行します。
    ''' </summary>
    Public Shared Function TsuisekiInfoStatus(ByVal dAccess As DataAccess, ByRef centerSysDate As String) As String

        '追跡状況更新通知要求には基本印字情報更新要求情報を統合するので
        '払出のみ扱う開局ユーザーの場合、基本印字情報更新には振り替えられないと判断し
        '更新を行わないもの扱いとする
        Dim memberDicRow As Data.DataRow = T070MemberDic.GetCurrentComMemberInfo()
        ' Receives tracking-status changes since the AA version stamp and applies them to local
        ' rows found by tracking number; returns "" on success, otherwise the center's ErrorInfo
        ' or the exception message. The caller owns the transaction on dAccess.
        Dim acd_status_lbk_xst As String = DBHelper.GetString(memberDicRow("acd_status_lbk_xst"))

        ' Members with acd_status_lbk_xst "1" skip the exchange entirely and are told it
        ' succeeded.
        If acd_status_lbk_xst = "1" Then
            Return ""
        End If

        Dim resultBl As Boolean = False
        '変更なければ、返すのは0件だけ、基本印字情報に関連し、追跡情報状況更新対象件数ないと基本印字情報更新をしないことになる
        Dim resultInfo As New System.Collections.Hashtable
        Dim aBVerSysDate As String
        ' The AA row records when tracking status was last received; when it is absent an empty
        ' since-date is sent.
        Dim verInfRow As Data.DataRow = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, "AA", Space(1))
        Dim TSysDate As String
        Dim TempSysDate As String
        Dim limitSysDate As String
        aBVerSysDate = String.Empty
        If Not verInfRow Is Nothing Then

            TSysDate = SystemContext.centerSysDate
            ' Starts one day before the stored stamp so changes near that boundary are asked for
            ' again; the stamp must parse as yyyyMMddHHmmss or ParseExact throws.
            TempSysDate = DateAdd(DateInterval.Day, -1, DateTime.ParseExact(DBHelper.GetString(verInfRow("update_ver")), "yyyyMMddHHmmss", Nothing)).ToString("yyyyMMddHHmmss")
            ' Floor at midnight 50 days before SystemContext.centerSysDate, which LoginInfoSend
            ' sets and whose first eight characters must be yyyyMMdd. Example: a stamp 70 days old
            ' gives a start 71 days back, so the floor wins; a stamp 3 days old gives a start 4
            ' days back, which is used.
            limitSysDate = DateAdd(DateInterval.Day, -50, DateTime.ParseExact(TSysDate.Substring(0, 8), "yyyyMMdd", Nothing)).ToString("yyyyMMdd") & "000000"
            ' Both values are 14-digit strings, so the larger string is the later time and the
            ' query never reaches back past the floor.
            If limitSysDate > TempSysDate Then
                aBVerSysDate = limitSysDate
            Else
                aBVerSysDate = TempSysDate
            End If

        End If

        Dim tsuisekiInfoStatusReq As CenterInterface.TsuisekiInfoStatusNewReq
        Dim tsuisekiInfoStatusRcvData As DataTable


        Try
            '追跡情報状況更新通知を要求する
            tsuisekiInfoStatusReq = New CenterInterface.TsuisekiInfoStatusNewReq()
            tsuisekiInfoStatusRcvData = New DataTable
            ' centerSysDate is ByRef; its value after this request is what the AA stamp is
            ' advanced to.
            resultBl = tsuisekiInfoStatusReq.Request(aBVerSysDate, tsuisekiInfoStatusRcvData, centerSysDate, resultInfo)

            ' Only after a success code is the AA stamp advanced, so the next call starts one day
            ' before this one; the stamp is written before the rows are applied, and if an
            ' exception follows, only the caller's rollback undoes it.
            If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                Return resultInfo("ErrorInfo").ToString
            End If

            'バージョン情報更新
            T070VerInf.UpdateVer(dAccess, centerSysDate, New String() {"AA"}, Space(1), 1)

            '変更なければ、返すのは0件だけ、基本印字情報に関連し、追跡情報状況更新対象件数ある場合

            'ハッシュテーブルの初期化
            T070MemberHndlngPlcLnkageDic.TableInit()

            ' BizEx is set on the type itself, so it is shared state; it is cleared to Nothing
            ' before any row is applied.
            T070DpcPlnTrxHer.BizEx = Nothing

            For Each tsuisekiRow As Data.DataRow In tsuisekiInfoStatusRcvData.Rows

                ' Rows whose tracking number has no local kanri_no are skipped without error.
                Dim kanriNo As String = T070DpcPlnTrxHer.GetKanNoByTsuisekiNo(DBHelper.GetString(tsuisekiRow("TsuisekiNo")))

                If Not String.IsNullOrEmpty(kanriNo) Then

                    Select Case DBHelper.GetString(tsuisekiRow("ShukkaStatusKbn"))

                        ' Status "1" writes the tracking number and set-product data from the
                        ' reply row into the local record through UpdateTsuisekiNo.
                        Case "1"
                            '取得時点状況　
                            '出荷状況区分＝1　（出荷取消なし）の場合

                            '追跡番号・セット商品区分を更新する

                            T070DpcPlnTrxHer.UpdateTsuisekiNo(dAccess, kanriNo, tsuisekiRow, acd_status_lbk_xst)

                        Case "2"
                            '出荷状況区分＝ 2　（出荷取消あり）の場合、

                            '以下すべて満たす場合、取消を行う
                            If acd_status_lbk_xst = "1" _
                            And DBHelper.GetString(tsuisekiRow("JikoKbn")) = "1" Then

                                T070DpcPlnTrxHer.ClearTsuisekiNo(dAccess, kanriNo, tsuisekiRow)

                            End If

                    End Select

                End If

            Next tsuisekiRow

        Catch ex As Exception

            ' The exception is logged and only its message returned, leaving the caller to roll
            ' back the AA stamp and any rows already changed.
            WriteErrLog.WriteErrLog(ex, False)
            Return ex.Message

        End Try


        Return ""

    End Function


    ''' <summary>
    ''' 一括送金連絡情報を取得し、該当の情報に更新する処理を実行します。
    ''' </summary>
    Public Shared Function CollectSeisanInfo(ByVal dAccess As DataAccess, ByRef centerSysDate As String) As String

        '追跡一括送金連絡更新要求には基本印字情報更新要求情報を統合するので
        '払出のみ扱う開局ユーザーの場合、基本印字情報更新には振り替えられないと判断し
        '更新を行わないもの扱いとする
        Dim memberDicRow As Data.DataRow = T070MemberDic.GetCurrentComMemberInfo()
        ' Works like TsuisekiInfoStatus for bulk remittance notices, using the AB version row as
        ' the since-stamp and applying only paid rows; it also reloads m_matomeuse on every call.
        Dim acd_status_lbk_xst As String = DBHelper.GetString(memberDicRow("acd_status_lbk_xst"))
        m_matomeuse = T070PodStg.GetMatomeUse()

        ' Reports success without a request both for members with acd_status_lbk_xst "1" and when
        ' matome use is off.
        If acd_status_lbk_xst = "1" Or Not m_matomeuse Then
            Return ""
        End If

        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable
        Dim aBVerSysDate As String
        Dim verInfRow As Data.DataRow = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, "AB", Space(1))
        Dim TSysDate As String
        Dim TempSysDate As String
        Dim limitSysDate As String
        aBVerSysDate = String.Empty
        If Not verInfRow Is Nothing Then

            TSysDate = SystemContext.centerSysDate
            ' Same window as TsuisekiInfoStatus: one day before the AB stamp, but never earlier
            ' than midnight 50 days before SystemContext.centerSysDate.
            TempSysDate = DateAdd(DateInterval.Day, -1, DateTime.ParseExact(DBHelper.GetString(verInfRow("update_ver")), "yyyyMMddHHmmss", Nothing)).ToString("yyyyMMddHHmmss")
            limitSysDate = DateAdd(DateInterval.Day, -50, DateTime.ParseExact(TSysDate.Substring(0, 8), "yyyyMMdd", Nothing)).ToString("yyyyMMdd") & "000000"
            If limitSysDate > TempSysDate Then
                aBVerSysDate = limitSysDate
            Else
                aBVerSysDate = TempSysDate
            End If

        End If

        Dim CollectSeisanInfoNewReq As CenterInterface.CollectSeisanInfoNewReq
        Dim CollectSeisanInfoRcvData As DataTable


        Try
            '追跡一括送金連絡更新要求を要求する
            CollectSeisanInfoNewReq = New CenterInterface.CollectSeisanInfoNewReq()
            CollectSeisanInfoRcvData = New DataTable
            ' Reply rows must carry TsuisekiNo and NyukinStatus; centerSysDate is ByRef and its
            ' value afterwards becomes the new AB stamp.
            resultBl = CollectSeisanInfoNewReq.Request(aBVerSysDate, CollectSeisanInfoRcvData, centerSysDate, resultInfo)

            If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                Return resultInfo("ErrorInfo").ToString
            End If

            'バージョン情報更新
            T070VerInf.UpdateVer(dAccess, centerSysDate, New String() {"AB"}, Space(1), 1)


            For Each tsuisekiRow As Data.DataRow In CollectSeisanInfoRcvData.Rows

                ' Notices whose tracking number matches no local kanri_no are skipped.
                Dim kanriNo As String = T070DpcPlnTrxHer.GetKanNoByTsuisekiNo(DBHelper.GetString(tsuisekiRow("TsuisekiNo")))

                If Not String.IsNullOrEmpty(kanriNo) Then

                    ' Only NyukinStatus "1" rows are passed to UpdDaibikiSokinJyoho; other
                    ' statuses leave the local record as it is.
                    If tsuisekiRow("NyukinStatus").ToString = "1" Then
                        '入金済みの場合

                        T070DpcPlnTrxHer.UpdDaibikiSokinJyoho(dAccess, kanriNo, tsuisekiRow)

                    End If

                End If

            Next tsuisekiRow

        Catch ex As Exception

            ' The exception is returned as its message without being logged here.
            Return ex.Message

        End Try


        Return ""

    End Function


    ''' <summary>
    ''' 出荷先印字情報要求、受信処理を実行します。
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <returns></returns>
    Public Shared Function ShukkaSakiInjiInfo(ByVal dAccess As DataAccess) As String

        ' Receives first, then sends: GetJusinData stores the center's rows, and only when that
        ' succeeds are the kubun "0" and kubun "1" partner lists sent one partner at a time; the
        ' first failing step's message is returned and later partners are not sent.
        Dim centerSysDate As String = String.Empty
        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable

        ' The receive request goes out with an empty UserID column.
        Dim rtnStr As String = GetJusinData(dAccess, "0", String.Empty)

        If rtnStr <> String.Empty Then
            '出荷先印字情報要求、受信処理にてエラーが発生した場合
            '通信エラーメッセージを返す
            Return rtnStr
        End If

        '送信データ取得 市内
        Dim syuDt As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData

        For Each syuRow As DataRow In syuDt.Rows
            ' For kubun "0" the row's syu_login_user_id is this PC's own login user, and
            ' com_member_id, com_pc_id and login_user_id identify the partner.
            Dim str As String = GetSosinData(dAccess, _
                                   "0", _
                                   DBHelper.GetString(syuRow("syu_login_user_id")), _
                                   DBHelper.GetString(syuRow("com_member_id")), _
                                   DBHelper.GetString(syuRow("com_pc_id")), _
                                   DBHelper.GetString(syuRow("login_user_id")), _
                                   String.Empty)

            If str <> String.Empty Then
                '出荷先印字情報要求、受信処理にてエラーが発生した場合
                '通信エラーメッセージを返す
                Return str
            End If

        Next

        '送信データ取得 市外
        Dim syuDt2 As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData2

        For Each syuRow As DataRow In syuDt2.Rows
            ' For kubun "1" the columns swap roles: login_user_id is this PC's user and the syu_
            ' columns identify the partner.
            Dim str As String = GetSosinData(dAccess, _
                                   "1", _
                                   DBHelper.GetString(syuRow("login_user_id")), _
                                   DBHelper.GetString(syuRow("syu_com_member_id")), _
                                   DBHelper.GetString(syuRow("syu_com_pc_id")), _
                                   DBHelper.GetString(syuRow("syu_login_user_id")), _
                                   String.Empty)

            If str <> String.Empty Then
                '出荷先印字情報要求、受信処理にてエラーが発生した場合
                '通信エラーメッセージを返す
                Return str
            End If

        Next

        ' Reached only when the receive step and every partner send succeeded.
        Return ""

    End Function

    ''' <summary>
    ''' 出荷先印字情報要求、受信処理を実行します。（一部）
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <returns></returns>
    Public Shared Function ShukkaSakiInjiInfoKaishi(ByVal dAccess As DataAccess) As String

        ' Body matches ShukkaSakiInjiInfo step for step, including an empty ProcessID, so every
        ' pending row of each partner is considered rather than a work-table selection.
        Dim centerSysDate As String = String.Empty
        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable

        ' Receive runs before the sends, as in ShukkaSakiInjiInfo, and its error ends the method
        ' before anything is sent.
        Dim rtnStr As String = GetJusinData(dAccess, "0", String.Empty)

        If rtnStr <> String.Empty Then
            '出荷先印字情報要求、受信処理にてエラーが発生した場合
            '通信エラーメッセージを返す
            Return rtnStr
        End If

        '送信データ取得 市内
        Dim syuDt As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData

        ' Partner rows are processed in the order GetSyukkaSakiData returns them; the first error
        ' stops the loop.
        For Each syuRow As DataRow In syuDt.Rows
            Dim str As String = GetSosinData(dAccess, _
                                   "0", _
                                   DBHelper.GetString(syuRow("syu_login_user_id")), _
                                   DBHelper.GetString(syuRow("com_member_id")), _
                                   DBHelper.GetString(syuRow("com_pc_id")), _
                                   DBHelper.GetString(syuRow("login_user_id")), _
                                   String.Empty)

            If str <> String.Empty Then
                '出荷先印字情報要求、受信処理にてエラーが発生した場合
                '通信エラーメッセージを返す
                Return str
            End If

        Next

        '送信データ取得 市外
        Dim syuDt2 As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData2

        ' kubun "1" partners are sent only after every kubun "0" partner succeeded.
        For Each syuRow As DataRow In syuDt2.Rows
            Dim str As String = GetSosinData(dAccess, _
                                   "1", _
                                   DBHelper.GetString(syuRow("login_user_id")), _
                                   DBHelper.GetString(syuRow("syu_com_member_id")), _
                                   DBHelper.GetString(syuRow("syu_com_pc_id")), _
                                   DBHelper.GetString(syuRow("syu_login_user_id")), _
                                   String.Empty)

            If str <> String.Empty Then
                '出荷先印字情報要求、受信処理にてエラーが発生した場合
                '通信エラーメッセージを返す
                Return str
            End If

        Next

        Return ""

    End Function

    ''' <summary>
    ''' 出荷先印字情報要求、受信処理を実行します。
    ''' </summary>
    ''' <param name="kubun"></param>
    ''' <param name="com_member_id"></param>
    ''' <param name="com_pc_id"></param>
    ''' <param name="login_user_id"></param>
    ''' <returns></returns>
    Private Shared Function GetSosinData(ByVal dAccess As DataAccess, ByVal kubun As String, ByVal syu_login_user_id As String, ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_user_id As String, ByVal ProcessID As String) As String
        ' Collects this PC's pending rows for one partner from the three T070DpcPlnTrxHer queries
        ' and the detail table, sends them through ShukkaSakiInjiInfoNewReq, and on success stamps
        ' each row's link-send date so it is not sent again. The WHERE fragment in sb is shared by
        ' all three queries, and a non-empty ProcessID limits rows to kanri_no values stored in
        ' T070WrkTblFwdDat for this machine.
        Dim sendData As DataTable
        Dim herData2 As DataTable
        Dim herData3 As DataTable
        Dim rcvData As DataTable
        Dim sb As New System.Text.StringBuilder
        Dim resultBl As Boolean = False
        Dim centerSysDate As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable

        ' Every query is limited to this PC's member and PC IDs and to syu_login_user_id as the
        ' owning login user.
        sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " & SqlHelper.GetSqlCharForString(syu_login_user_id))

        ' kubun "0" matches rows whose moto_ identity is the partner; kubun "1" matches rows whose
        ' saki_ identity is the partner.
        If kubun = "0" Then
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.moto_commember_id = " & SqlHelper.GetSqlCharForString(com_member_id))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.moto_pc_id = " & SqlHelper.GetSqlCharForString(com_pc_id))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.moto_login_user_id = " & SqlHelper.GetSqlCharForString(login_user_id))
            ' Rows already stamped with saki_renkeisoshin_ymd were sent before and are excluded.
            sb.AppendLine(" AND  T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd IS NULL ")
        Else
            sb.AppendLine(" AND T070DpcPlnTrxHer_2.saki_com_member_id = " & SqlHelper.GetSqlCharForString(com_member_id))
            sb.AppendLine(" AND T070DpcPlnTrxHer_2.saki_com_pc_id = " & SqlHelper.GetSqlCharForString(com_pc_id))
            sb.AppendLine(" AND T070DpcPlnTrxHer_2.saki_login_user_id = " & SqlHelper.GetSqlCharForString(login_user_id))

            ' For kubun "1", a ProcessID selects unprinted rows with del_kbn "0"; without one,
            ' only rows received from the center and not yet sent back are taken.
            If ProcessID <> String.Empty Then
                sb.AppendLine(" AND T070DpcPlnTrxHer_3.okuriprint_ymd IS NULL ")
                sb.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
            Else
                sb.AppendLine(" AND T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd IS NULL ")
                sb.AppendLine(" AND T070DpcPlnTrxHer_3.saki_renkeijushin_ymd IS NOT NULL ")
                ' 'DUMMY' <> 'DUMMY' is always false, so as built this keeps only del_kbn "1"
                ' rows; after the first fetch the placeholder may be replaced by the consolidation
                ' filter from SetWorkData, letting del_kbn "0" rows that share a consolidation
                ' number with a fetched row join the send.
                sb.AppendLine(" AND (T070DpcPlnTrxHer_3.del_kbn = '1' OR (T070DpcPlnTrxHer_3.del_kbn = '0' AND ('DUMMY' <> 'DUMMY'))) ")
            End If

        End If

        ' Applied for both kubun values, so a row that has a link-send date is never resent.
        sb.AppendLine(" AND T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd IS NULL ")

        If ProcessID <> String.Empty Then
            ' The work table, keyed by the current MachineId and ProcessID, lists the kanri_no
            ' values the caller selected.
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no IN ( ")
            sb.AppendLine("     SELECT value01 FROM T070WrkTblFwdDat ")
            sb.AppendLine("     WHERE machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sb.AppendLine("     AND   process_id = " & SqlHelper.GetSqlCharForString(ProcessID))
            sb.AppendLine(" ) ")
        End If

        'SQL文からデータ取得
        sendData = New DataTable
        herData2 = New DataTable
        herData3 = New DataTable
        ' The three reads share one filter and are merged on primary_key below, so each sendData
        ' row ends up with the columns of all three tables.
        sendData = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData1(dAccess, sb.ToString, String.Empty)
        herData2 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData2(dAccess, sb.ToString, String.Empty)
        herData3 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(dAccess, sb.ToString, String.Empty)

        ' PrimaryKey is set on all three tables before Merge so rows with the same primary_key are
        ' combined into one row; without a key Merge would append them as separate rows.
        If sendData.Rows.Count > 0 Then
            sendData.PrimaryKey = New DataColumn() {sendData.Columns("primary_key")}
            sendData.AcceptChanges()
            herData2.PrimaryKey = New DataColumn() {herData2.Columns("primary_key")}
            herData2.AcceptChanges()
            herData3.PrimaryKey = New DataColumn() {herData3.Columns("primary_key")}
            herData3.AcceptChanges()
            sendData.Merge(herData2)
            sendData.AcceptChanges()
            sendData.Merge(herData3)
            sendData.AcceptChanges()
        End If

        If sendData.Rows.Count > 0 Then

            ' The consolidation pass runs only for kubun "1" without a ProcessID, the only case
            ' whose filter contains the placeholder.
            If kubun = "1" AndAlso ProcessID = String.Empty Then

                Dim wheresb7 As String = String.Empty
                Dim wheresb8 As String = String.Empty

                '出荷元
                Dim dv As System.Data.DataView = New System.Data.DataView(sendData, "not syuyaku_kanri_no is null", "kanri_no", System.Data.DataViewRowState.CurrentRows)
                ' SetWorkData stores the consolidation numbers in the work table and returns an IN
                ' filter on them, or "" when there are none. " OR " is inserted only when both
                ' filters are non-empty.
                wheresb7 = wheresb7 & SetWorkData("syuyaku_kanri_no", dv.ToTable(True, New String() {"syuyaku_kanri_no"}))

                ' wheresb8 becomes " OR " only when the first filter is non-empty, so no leading
                ' OR is produced.
                If Not wheresb7.Equals(String.Empty) Then
                    wheresb8 = " OR "
                End If

                '手入力出荷元
                dv = New System.Data.DataView(sendData, "syuyaku_kanri_no is null and not yuso_kosu_syuyaku_no is null", "kanri_no", System.Data.DataViewRowState.CurrentRows)
                ' Rows with no syuyaku_kanri_no but a yuso_kosu_syuyaku_no add a second IN filter.
                ' Example: both filters present gives "A OR B"; only the second gives "B"; an
                ' empty view adds nothing.
                wheresb7 = wheresb7 & If(dv.Count = 0, String.Empty, wheresb8) & SetWorkData("yuso_kosu_syuyaku_no", dv.ToTable(True, New String() {"yuso_kosu_syuyaku_no"}))

                If Not wheresb7.Equals(String.Empty) Then

                    ' Parenthesised so the OR stays inside the del_kbn = '0' branch where the
                    ' placeholder sits.
                    wheresb7 = "(" & wheresb7 & ")"

                    'sendData再取得
                    Dim wheresb9 As String = sb.ToString.Replace("'DUMMY' <> 'DUMMY'", wheresb7)
                    ' The refetch replaces all three tables using the filter with the placeholder
                    ' swapped for the IN filters; the del_kbn "1" rows still match and are
                    ' returned together with the newly joined rows.
                    sendData = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData1(dAccess, wheresb9, String.Empty)
                    herData2 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData2(dAccess, wheresb9, String.Empty)
                    herData3 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(dAccess, wheresb9, String.Empty)

                End If

            End If

            ' Merges again after the refetch; when nothing comes back the empty tables are left as
            ' they are and nothing is sent.
            If sendData.Rows.Count > 0 Then
                sendData.PrimaryKey = New DataColumn() {sendData.Columns("primary_key")}
                sendData.AcceptChanges()
                herData2.PrimaryKey = New DataColumn() {herData2.Columns("primary_key")}
                herData2.AcceptChanges()
                herData3.PrimaryKey = New DataColumn() {herData3.Columns("primary_key")}
                herData3.AcceptChanges()
                sendData.Merge(herData2)
                sendData.AcceptChanges()
                sendData.Merge(herData3)
                sendData.AcceptChanges()
            End If

        End If

        ' Detail rows for every header to be sent are gathered here by repeated Merge; the empty
        ' table takes its schema from the first merged result.
        Dim T070DpcPlnTrxBDw2 As New DataTable

        For Each dr As Data.DataRow In sendData.Rows

            sb = New System.Text.StringBuilder

            ' One detail query per header row, filtered by that row's local kanri_no.
            sb.AppendLine(" AND T070DpcPlnTrxBDw.kanri_no = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(dr("kanri_no"))))

            'SQL文からデータ取得
            T070DpcPlnTrxBDw2.Merge(T070DpcPlnTrxBDw.GetT070DpcPlnTrxBDwData(dAccess, sb.ToString, String.Empty))
            T070DpcPlnTrxBDw2.AcceptChanges()

        Next

        rcvData = New DataTable
        ' rcvData is the table the request fills with the center's answer.
        Dim send As New ShukkaSakiInjiInfoNewReq

        '送り状送信データ（ヘッド）
        Dim sendData1 As New DataTable
        ' Head table of the request: a single row naming the kubun and the partner's member and PC
        ' IDs.
        sendData1.Columns.Add("kbn", System.Type.GetType("System.String"))
        sendData1.Columns.Add("AddressMemberNo", System.Type.GetType("System.String"))
        sendData1.Columns.Add("AddressPCID", System.Type.GetType("System.String"))

        Dim sendDataRow As DataRow
        sendDataRow = sendData1.NewRow
        sendDataRow("kbn") = kubun
        sendDataRow("AddressMemberNo") = com_member_id
        sendDataRow("AddressPCID") = com_pc_id
        sendData1.Rows.Add(sendDataRow)

        ' When no rows remain nothing is sent and the method reports success.
        If sendData.Rows.Count > 0 Then

            If kubun = "0" Then

                '市外（発送者払い）の場合、T070DpcPlnTrxHerの自IDと発送者会員情報不一致の場合、発送者払いとする。
                For r As Integer = 0 To sendData.Rows.Count - 1
                    Dim moto_commember_id As String = DBHelper.GetString(sendData.Rows(r)("moto_commember_id"))
                    Dim moto_pc_id As String = DBHelper.GetString(sendData.Rows(r)("moto_pc_id"))
                    Dim moto_login_user_id As String = DBHelper.GetString(sendData.Rows(r)("moto_login_user_id"))
                    Dim saki_com_member_id As String = DBHelper.GetString(sendData.Rows(r)("saki_com_member_id"))
                    Dim saki_com_pc_id As String = DBHelper.GetString(sendData.Rows(r)("saki_com_pc_id"))
                    Dim saki_login_user_id As String = DBHelper.GetString(sendData.Rows(r)("saki_login_user_id"))
                    ' CheckPaySaki is asked with "1" and both identities of the row; when it
                    ' returns True every charge column is set to 0 in the in-memory row, so the
                    ' partner receives it without amounts.
                    If (T070MemberHndlngPlcLnkageDic.CheckPaySaki("1", moto_commember_id, moto_pc_id, moto_login_user_id, saki_com_member_id, saki_com_pc_id, saki_login_user_id)) Then
                        sendData.Rows(r)("unchin_amn") = 0
                        sendData.Rows(r)("fukurounchin_amn") = 0
                        sendData.Rows(r)("warimashi_amn") = 0
                        sendData.Rows(r)("waribiki_amn") = 0
                        sendData.Rows(r)("daibiki_hikikae_amn") = 0
                        sendData.Rows(r)("chosei_amn") = 0
                        sendData.Rows(r)("ryosyu_amn") = 0
                        sendData.Rows(r)("unchinshohizei_amn") = 0
                    End If
                Next r

            End If
            '(送信用)
            Dim work1 As DataTable = sendData.Copy()

            ' work1 is a copy, so the kanri_no rewrite below changes only what is sent; sendData
            ' keeps the local kanri_no for the stamping loop after the request.
            For r As Integer = 0 To work1.Rows.Count - 1

                '管理番号の9桁目からの位置に追跡通信用の「0000」を連結します。
                Dim tsuisekiRenkeiKanriNo As String = Core.ReplaceNullValueAsString(work1.Rows(r)("kanri_no"), String.Empty)
                ' Characters 9 to 12 of the 24-character kanri_no become "0000": "12345678" +
                ' "AB12" + "987654321098" is sent as "12345678" + "0000" + "987654321098".
                ' GetJusinData writes moto_pc_id back into that slot on receipt. A kanri_no
                ' shorter than 24 characters makes Substring throw.
                work1.Rows(r)("kanri_no") = tsuisekiRenkeiKanriNo.Substring(0, 8) & "0000" & tsuisekiRenkeiKanriNo.Substring(12, 12)

            Next

            ' Detail rows get the same rewrite so they still match their headers on the center
            ' side.
            Dim work2 As DataTable = T070DpcPlnTrxBDw2.Copy()

            For r As Integer = 0 To work2.Rows.Count - 1

                '管理番号の9桁目からの位置に追跡通信用の「0000」を連結します。
                Dim tsuisekiRenkeiKanriNo As String = Core.ReplaceNullValueAsString(work2.Rows(r)("kanri_no"), String.Empty)
                work2.Rows(r)("kanri_no") = tsuisekiRenkeiKanriNo.Substring(0, 8) & "0000" & tsuisekiRenkeiKanriNo.Substring(12, 12)

            Next

            ' work1 and work2 go to the center; the Boolean result is not used, only ReturnCD
            ' decides.
            resultBl = send.Request(sendData1, _
                                            work1, _
                                            work2, _
                                            rcvData, _
                                            centerSysDate, _
                                            resultInfo)

            ' On failure no send date is stamped, so the same rows are selected again on the next
            ' run.
            If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                Return resultInfo("ErrorInfo").ToString
            End If

            '連携送信日時を更新する
            For Each dr As Data.DataRow In sendData.Rows
                ' Stamping saki_renkeisoshin_ymd is what keeps these rows out of later calls
                ' through the IS NULL conditions above.
                T070DpcPlnTrxHer.UpdateRenkeisosinYMD(dAccess, _
                                                      DBHelper.GetString(dr("kanri_no")))

            Next

        End If


        Return ""
    End Function

    ''' <summary>
    ''' '出荷元と手入力出荷元に対してWorkテーブルにデータをセットする
    ''' </summary>
    ''' <param name="fieldname"></param>
    ''' <param name="dtData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function SetWorkData(ByVal fieldname As String, ByVal dtData As DataTable) As String

        ' Writes the non-blank values of one column to T070WrkTblFwdDat under process_id "if_"
        ' plus the column name, and returns an IN filter that reads them back, or "" when the
        ' input table has no rows.
        Dim sb As New System.Text.StringBuilder

        '出荷元と手入力出荷元に対してWorkテーブルにデータをセットする
        '出荷元をワークテーブルに入れる
        If dtData.Rows.Count > 0 Then
            Dim dtWork As New DataTable
            Dim sort_seq As Integer = 0
            ' The two columns are added without a type, so they default to String.
            dtWork.Columns.Add("sort_seq")
            dtWork.Columns.Add("value01")

            For Each row As DataRow In dtData.Rows
                ' Null or blank values are skipped and do not consume a sort_seq, so sort_seq runs
                ' 0, 1, 2 over the kept values only.
                Dim syuyaku_kanri_no As String = Core.ReplaceNullValueAsString(row(fieldname), String.Empty).Trim
                If Not syuyaku_kanri_no.Equals(String.Empty) Then
                    ' The stored value is the untrimmed string, while the blank test used the
                    ' trimmed one.
                    dtWork.Rows.Add(New Object() {sort_seq, DBHelper.GetString(row(fieldname))})
                    sort_seq = sort_seq + 1
                End If
            Next

            '出荷元の更新
            T070WrkTblFwdDat.UpdateT070WrkTblFwdDat(dtWork, "if_" & fieldname)

            ' The column name goes into the SQL unquoted, so it must be a column the outer query
            ' can see, here syuyaku_kanri_no or yuso_kosu_syuyaku_no.
            sb.AppendLine(" " & fieldname & " IN (")
            sb.AppendLine("     SELECT value01 FROM T070WrkTblFwdDat ")
            sb.AppendLine("     WHERE machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sb.AppendLine("     AND   process_id = " & SqlHelper.GetSqlCharForString("if_" & fieldname))
            sb.AppendLine(" ) ")
        End If
        ' Callers append this text directly into a larger WHERE expression, so it carries no
        ' leading AND or OR.
        Return sb.ToString

    End Function

    ''' <summary>
    ''' Downloads the shipment rows the center holds for this PC over the last 30 days and stores
    ''' each locally: new rows are inserted, existing rows updated, and rows marked deleted removed
    ''' when still unprinted. Ownership columns are rewritten to this PC's saki_ identity when it is
    ''' the destination and to the moto_ identity otherwise, and detail rows from Files are upserted
    ''' with the same identity. Sets m_SyukaDataRcvCnt, m_SyukkaRenkeiDatakbn and m_DeleteExist.
    ''' </summary>
    Private Shared Function GetJusinData(ByVal dAccess As DataAccess, ByVal kubun As String, ByVal syu_login_user_id As String) As String
        ''受信日時
        Dim TsuisekiDataRcvTime As DateTime
        Dim trxHer As T070DpcPlnTrxHer
        Dim resultBL As Boolean = False
        Dim resultStr As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim houjiDays As Integer

        Dim dr1() As Data.DataRow

        ' Both shared values are reset first, so a failed request leaves a count of 0 and kind
        ' "0".
        m_SyukaDataRcvCnt = 0 '取得した集荷予定データ件数
        m_SyukkaRenkeiDatakbn = "0"  '連携区分の初期化 

        houjiDays = T070SysControl.GetHoujiDays()
        ' The receive time comes from SqlHelper, not from the center, and is written as
        ' saki_renkeijushin_ymd on every stored row.
        TsuisekiDataRcvTime = SqlHelper.GetNowDateTime()
        Dim ShukkaSakiInjiSWInfoNewReq As New CenterInterface.ShukkaSakiInjiSWInfoNewReq()
        Dim sendData As New DataTable
        Dim rcvData As New DataTable
        Dim Files As New DataTable
        Dim ConfirmData As New DataTable

        sendData.Columns.Add("UserID", System.Type.GetType("System.String"))
        sendData.Columns.Add("DateFrom", System.Type.GetType("System.String"))
        sendData.Columns.Add("DateTo", System.Type.GetType("System.String"))
        Dim sendDataRow As DataRow
        sendDataRow = sendData.NewRow
        sendDataRow("UserID") = syu_login_user_id
        ' The window runs from midnight 30 days before the receive time to 23:59:59 of the receive
        ' day, both as yyyyMMddHHmmss strings.
        sendDataRow("DateFrom") = TsuisekiDataRcvTime.AddDays(-30).ToString("yyyyMMdd") & "000000"
        sendDataRow("DateTo") = TsuisekiDataRcvTime.ToString("yyyyMMdd") & "235959"
        sendData.Rows.Add(sendDataRow)

        '送り状印字情報を要求する
        resultBL = ShukkaSakiInjiSWInfoNewReq.Request(sendData, rcvData, Files, ConfirmData, resultStr, resultInfo)

        ' On failure the error text is returned before any local table is touched.
        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        End If

        ''集荷予定データ件数を取得
        m_SyukaDataRcvCnt = rcvData.Rows.Count

        ' A reply without this column makes SetHeadData skip the reservation, CVS and field_yobi
        ' columns, which reading from the DataRow would otherwise reject as absent; the same kind
        ' value is passed to the third header insert or update.
        If Not rcvData.Columns.Contains("yoyaku_shikibetsu_cd") Then
            '予約識別コードがない場合、旧連携データとみなして
            '連携区分に"1"を設定する
            m_SyukkaRenkeiDatakbn = "1"
        End If

        ' One T070DpcPlnTrxHer instance performs every header insert, update and delete for this
        ' reply.
        trxHer = New T070DpcPlnTrxHer

        Dim com_member_id As String
        Dim com_pc_id As String
        Dim login_group_id As String
        Dim login_user_id As String
        Dim del_kbn_Flag As Boolean

        For Each dr As Data.DataRow In rcvData.Rows

            '最終更新ユーザーID(発払)
            com_member_id = DBHelper.GetString(dr("com_member_id"))
            ' The identity the center sent is saved before the row is overwritten below, because
            ' Files rows still carry it and are selected with these saved values.
            com_pc_id = DBHelper.GetString(dr("com_pc_id"))
            login_group_id = DBHelper.GetString(dr("login_group_id"))
            login_user_id = DBHelper.GetString(dr("login_user_id"))
            ' del_kbn is honoured only when this PC is the destination; rows stored under the
            ' moto_ identity are never deleted here.
            del_kbn_Flag = False

            'すべてのデータはにおいて論理削除するかというフラグです。
            If SystemContext.ComMemberID = DBHelper.GetString(dr("saki_com_member_id")) And SystemContext.ComPcID = DBHelper.GetString(dr("saki_com_pc_id")) Then

                ' This PC is the destination, so the row is stored under the saki_ identity.
                dr("com_member_id") = dr("saki_com_member_id")
                dr("com_pc_id") = dr("saki_com_pc_id")
                dr("login_group_id") = dr("saki_login_group_id")
                dr("login_user_id") = dr("saki_login_user_id")

                Dim del_kbnAsString As String = DBHelper.GetString(dr("del_kbn"))
                If del_kbnAsString.Equals("1") Then
                    del_kbn_Flag = True
                End If
            Else
                ' Otherwise the row is stored under the sender's moto_ identity.
                dr("com_member_id") = dr("moto_commember_id")
                dr("com_pc_id") = dr("moto_pc_id")
                dr("login_group_id") = dr("moto_login_group_id")
                dr("login_user_id") = dr("moto_login_user_id")
            End If

            If Not DBHelper.GetString(dr("moto_commember_id")).Equals(String.Empty) Then
                ' Restores the sender's PC ID into characters 9 to 12 of kanri_no, the slot
                ' GetSosinData fills with "0000". Example: "12345678" + "0000" + "987654321098"
                ' with moto_pc_id "AB12" becomes "12345678" + "AB12" + "987654321098". Rows
                ' without moto_commember_id keep their numbers unchanged.
                If DBHelper.GetString(dr("kanri_no")).Substring(8, 4) <> DBHelper.GetString(dr("moto_pc_id")) Then
                    dr("kanri_no") = DBHelper.GetString(dr("kanri_no")).Substring(0, 8) & DBHelper.GetString(dr("moto_pc_id")) & DBHelper.GetString(dr("kanri_no")).Substring(12, 12)
                End If
                ' The two consolidation numbers get the same rewrite when present, so they keep
                ' matching the rewritten kanri_no values.
                If Not DBHelper.GetString(dr("syuyaku_kanri_no")).Equals(String.Empty) Then
                    If DBHelper.GetString(dr("syuyaku_kanri_no")).Substring(8, 4) <> DBHelper.GetString(dr("moto_pc_id")) Then
                        dr("syuyaku_kanri_no") = DBHelper.GetString(dr("syuyaku_kanri_no")).Substring(0, 8) & DBHelper.GetString(dr("moto_pc_id")) & DBHelper.GetString(dr("syuyaku_kanri_no")).Substring(12, 12)
                    End If
                End If
                If Not DBHelper.GetString(dr("yuso_kosu_syuyaku_no")).Equals(String.Empty) Then
                    If DBHelper.GetString(dr("yuso_kosu_syuyaku_no")).Substring(8, 4) <> DBHelper.GetString(dr("moto_pc_id")) Then
                        dr("yuso_kosu_syuyaku_no") = DBHelper.GetString(dr("yuso_kosu_syuyaku_no")).Substring(0, 8) & DBHelper.GetString(dr("moto_pc_id")) & DBHelper.GetString(dr("yuso_kosu_syuyaku_no")).Substring(12, 12)
                    End If
                End If
            End If

            'ログイングループID
            If DBHelper.GetString(dr("login_group_id")) = String.Empty Then
                ' An empty login group is looked up from T070UsrLinMst for the identity chosen
                ' above.
                Dim groupid As String = T070UsrLinMst.GetLoginGroupCD(DBHelper.GetString(dr("com_member_id")), _
                                                                      DBHelper.GetString(dr("com_pc_id")), DBHelper.GetString(dr("login_user_id")))
                dr("login_group_id") = groupid
            End If

            Dim sb As New System.Text.StringBuilder
            Dim sendData1 As DataTable
            Dim sendData2 As DataTable


            '市内 
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(dr("com_member_id")))
            ' The existence check uses the full key of identity, kanri_no, meisai_no and
            ' meisai_eda_no; CLng throws when either number is null or not numeric.
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = " & SqlHelper.GetSqlCharForString(dr("com_pc_id")))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = " & SqlHelper.GetSqlCharForString(dr("login_group_id")))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " & SqlHelper.GetSqlCharForString(dr("login_user_id")))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = " & SqlHelper.GetSqlCharForString(dr("kanri_no")))
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = " & CLng(dr("meisai_no")).ToString)
            sb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = " & CLng(dr("meisai_eda_no")).ToString)

            ' A match here decides between update and insert for this received row.
            sendData1 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(dAccess, sb.ToString, String.Empty)

            If sendData1.Rows.Count > 0 Then

                ' As destination the link-send date is cleared; otherwise the locally stored send
                ' date is kept, so a row already sent back is not offered again.
                If SystemContext.ComMemberID = DBHelper.GetString(dr("saki_com_member_id")) And _
                SystemContext.ComPcID = DBHelper.GetString(dr("saki_com_pc_id")) Then
                    '送信元
                    dr("saki_renkeisoshin_ymd") = ""
                    dr("saki_renkeijushin_ymd") = TsuisekiDataRcvTime
                Else
                    dr("saki_renkeisoshin_ymd") = DBHelper.GetString(sendData1.Rows(0)("saki_renkeisoshin_ymd"))
                    dr("saki_renkeijushin_ymd") = TsuisekiDataRcvTime
                End If

                Dim HeadData As T070DpcPlnTrxHer.HeadRow = SetHeadData(dr)
                ' A deletion removes the header rows from all three tables and the detail rows,
                ' but only while the row is unprinted; a printed row is left unchanged and its
                ' detail rows are still processed below.
                If del_kbn_Flag = True Then
                    '送付状の手動論理削除
                    sb.AppendLine(" AND T070DpcPlnTrxHer_3.okuriprint_ymd IS NULL ")
                    sendData1 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(dAccess, sb.ToString, String.Empty)
                    If sendData1.Rows.Count > 0 Then
                        ' Read through DeleteExist so the screen can warn the user.
                        m_DeleteExist = True
                        ' The Continue For below skips the detail upsert, which would otherwise
                        ' recreate detail rows for the header just deleted.
                        trxHer.DeleteTableData(dAccess, DBHelper.GetString(dr("kanri_no")), "T070DpcPlnTrxHer_1")
                        trxHer.DeleteTableData(dAccess, DBHelper.GetString(dr("kanri_no")), "T070DpcPlnTrxHer_2")
                        trxHer.DeleteTableData(dAccess, DBHelper.GetString(dr("kanri_no")), "T070DpcPlnTrxHer_3")
                        trxHer.DeleteTableData(dAccess, DBHelper.GetString(dr("kanri_no")), "T070DpcPlnTrxBDw")
                        '画面では警告表示
                        Continue For
                    End If

                Else
                    '更新
                    trxHer.UpdateHeadData_1(dAccess, HeadData)
                    ' Update runs over all three header tables in the same order as the insert
                    ' path; the third also receives m_SyukkaRenkeiDatakbn.
                    trxHer.UpdateHeadData_2(dAccess, HeadData)
                    trxHer.UpdateHeadData_3_SyukkaRenkeiData(dAccess, HeadData, m_SyukkaRenkeiDatakbn, False)
                End If
            Else
                '登録
                dr("saki_renkeisoshin_ymd") = ""
                ' A new row has never been sent back, so its link-send date starts empty.
                dr("saki_renkeijushin_ymd") = TsuisekiDataRcvTime
                Dim HeadData As T070DpcPlnTrxHer.HeadRow = SetHeadData(dr)

                ' Inserts follow the three header tables in order; the third also records
                ' m_SyukkaRenkeiDatakbn.
                trxHer.InsertHeadData_1(dAccess, HeadData)
                trxHer.InsertHeadData_2(dAccess, HeadData)
                trxHer.InsertHeadData_3_SyukkaRenkeiData(dAccess, HeadData, m_SyukkaRenkeiDatakbn)
            End If

            ' Detail rows are processed for every received header that was not just deleted.
            If Files Is Nothing = False Then

                ' Detail rows are matched on the identity the center sent, held in the saved
                ' variables, not on the rewritten header columns.
                dr1 = Files.Select(" com_member_id = '" & com_member_id & "' and com_pc_id = '" & com_pc_id & "' and login_group_id = '" & login_group_id & "' and login_user_id = '" & login_user_id & "'")

                Dim locT070DpcPlnTrxBDw As New T070DpcPlnTrxBDw

                ' Each matching detail row gets the same identity choice and kanri_no rewrite as
                ' its header; the rewrite starts from the detail row's own kanri_no.
                For Each dr2 As Data.DataRow In dr1

                    '（UNIQUE制約如下）
                    'COM会員ID
                    'COM会員PCID
                    'ログイングループID
                    'ログインユーザーID

                    If SystemContext.ComMemberID = DBHelper.GetString(dr("saki_com_member_id")) And SystemContext.ComPcID = DBHelper.GetString(dr("saki_com_pc_id")) Then
                        dr2("com_member_id") = dr("saki_com_member_id")
                        dr2("com_pc_id") = dr("saki_com_pc_id")
                        dr2("login_group_id") = dr("saki_login_group_id")
                        dr2("login_user_id") = dr("saki_login_user_id")
                    Else
                        dr2("com_member_id") = dr("moto_commember_id")
                        dr2("com_pc_id") = dr("moto_pc_id")
                        dr2("login_group_id") = dr("moto_login_group_id")
                        dr2("login_user_id") = dr("moto_login_user_id")
                    End If

                    If Not DBHelper.GetString(dr("moto_commember_id")).Equals(String.Empty) Then
                        If DBHelper.GetString(dr2("kanri_no")).Substring(8, 4) <> DBHelper.GetString(dr("moto_pc_id")) Then
                            dr2("kanri_no") = DBHelper.GetString(dr2("kanri_no")).Substring(0, 8) & DBHelper.GetString(dr("moto_pc_id")) & DBHelper.GetString(dr2("kanri_no")).Substring(12, 12)
                        End If
                    End If

                    'ログイングループID
                    If DBHelper.GetString(dr2("login_group_id")) = String.Empty Then
                        Dim groupid As String = T070UsrLinMst.GetLoginGroupCD(DBHelper.GetString(dr2("com_member_id")), _
                                                                              DBHelper.GetString(dr2("com_pc_id")), DBHelper.GetString(dr2("login_user_id")))
                        dr2("login_group_id") = groupid
                    End If

                    Dim sb2 As New System.Text.StringBuilder

                    ' Detail key is identity, kanri_no and meisai_no; an existing row is updated,
                    ' otherwise one is inserted.
                    sb2.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(dr2("com_member_id")))
                    sb2.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(dr2("com_pc_id")))
                    sb2.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(dr2("login_group_id")))
                    sb2.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(dr2("login_user_id")))
                    sb2.AppendLine(" AND kanri_no = " & SqlHelper.GetSqlCharForString(dr2("kanri_no").ToString))
                    sb2.AppendLine(" AND meisai_no = " & CLng(dr2("meisai_no")).ToString)

                    sendData2 = T070DpcPlnTrxBDw.GetT070DpcPlnTrxBDwData(dAccess, sb2.ToString, String.Empty)

                    ' SetBodyData reads every detail column except the optional tax_rate_kbn, so
                    ' the Files table must carry them.
                    Dim BodyDate As T070DpcPlnTrxBDw.DetailRow = SetBodyData(dr2)

                    If sendData2.Rows.Count > 0 Then
                        locT070DpcPlnTrxBDw.UpdateDetailData(dAccess, BodyDate)
                    Else
                        locT070DpcPlnTrxBDw.InsertDetailData(dAccess, BodyDate)
                    End If

                Next

            End If

        Next



        ' Returns "" even when rows were deleted; callers check DeleteExist for that.
        Return ""
    End Function

    ''' <summary>
    ''' Copies the received row column by column into a HeadRow through DBHelper.GetString; every
    ''' listed column must exist in the row. The trailing reservation, CVS and field_yobi block is
    ''' read only when m_SyukkaRenkeiDatakbn is not "1", so the result depends on GetJusinData
    ''' having set that field for the current reply.
    ''' </summary>
    Private Shared Function SetHeadData(ByVal headDr As DataRow) As T070DpcPlnTrxHer.HeadRow

        Dim Data As New T070DpcPlnTrxHer.HeadRow
        Data.com_member_id = DBHelper.GetString(headDr("com_member_id"))
        Data.com_pc_id = DBHelper.GetString(headDr("com_pc_id"))
        Data.login_group_id = DBHelper.GetString(headDr("login_group_id"))
        Data.login_user_id = DBHelper.GetString(headDr("login_user_id"))
        Data.kanri_no = DBHelper.GetString(headDr("kanri_no"))
        Data.meisai_no = DBHelper.GetString(headDr("meisai_no"))
        Data.meisai_eda_no = DBHelper.GetString(headDr("meisai_eda_no"))
        Data.syuyaku_kanri_no = DBHelper.GetString(headDr("syuyaku_kanri_no"))
        Data.moto_commember_id = DBHelper.GetString(headDr("moto_commember_id"))
        Data.moto_pc_id = DBHelper.GetString(headDr("moto_pc_id"))
        Data.moto_login_group_id = DBHelper.GetString(headDr("moto_login_group_id"))
        Data.moto_login_user_id = DBHelper.GetString(headDr("moto_login_user_id"))
        Data.moto_login_group_nm = DBHelper.GetString(headDr("moto_login_group_nm"))
        Data.moto_login_user_nm = DBHelper.GetString(headDr("moto_login_user_nm"))
        Data.moto_zip = DBHelper.GetString(headDr("moto_zip"))
        Data.moto_tel = DBHelper.GetString(headDr("moto_tel"))
        Data.moto_jis = DBHelper.GetString(headDr("moto_jis"))
        Data.moto_adr_banchi = DBHelper.GetString(headDr("moto_adr_banchi"))
        Data.moto_adr_gou = DBHelper.GetString(headDr("moto_adr_gou"))
        Data.moto_adr_biru = DBHelper.GetString(headDr("moto_adr_biru"))
        Data.template_no = DBHelper.GetString(headDr("template_no"))
        Data.todoke_group_cd = DBHelper.GetString(headDr("todoke_group_cd"))
        Data.todoke_group_bat_no = DBHelper.GetString(headDr("todoke_group_bat_no"))
        Data.syori_no = DBHelper.GetString(headDr("syori_no"))
        Data.okyakusama_kanri_no = DBHelper.GetString(headDr("okyakusama_kanri_no"))
        Data.tsuiseki_no = DBHelper.GetString(headDr("tsuiseki_no"))
        Data.daihyo_tsuiseki_no = DBHelper.GetString(headDr("daihyo_tsuiseki_no"))
        Data.uketsuke_ymd = DBHelper.GetString(headDr("uketsuke_ymd"))
        Data.haisoyoteidd_ymd = DBHelper.GetString(headDr("haisoyoteidd_ymd"))
        Data.haisoyoteitime_kbn = DBHelper.GetString(headDr("haisoyoteitime_kbn"))
        Data.hassou_ymd = DBHelper.GetString(headDr("hassou_ymd"))
        Data.syukka_kigen_ymd = DBHelper.GetString(headDr("syukka_kigen_ymd"))
        Data.tochaku_kigen_ymd = DBHelper.GetString(headDr("tochaku_kigen_ymd"))
        Data.yubin_sbt = DBHelper.GetString(headDr("yubin_sbt"))
        Data.horei_sbt = DBHelper.GetString(headDr("horei_sbt"))
        Data.motochaku_sbt = DBHelper.GetString(headDr("motochaku_sbt"))
        Data.daibiki_sbt = DBHelper.GetString(headDr("daibiki_sbt"))
        Data.kakitome_security_sbt = DBHelper.GetString(headDr("kakitome_security_sbt"))
        Data.haitatsu_zon_shiteiyubin_sbt = DBHelper.GetString(headDr("haitatsu_zon_shiteiyubin_sbt"))
        Data.print_no = DBHelper.GetString(headDr("print_no"))
        Data.todoke_kokyaku_key_cd = DBHelper.GetString(headDr("todoke_kokyaku_key_cd"))
        Data.todoke_kokyaku_zip = DBHelper.GetString(headDr("todoke_kokyaku_zip"))
        Data.todoke_kokyaku_adr1 = DBHelper.GetString(headDr("todoke_kokyaku_adr1"))
        Data.todoke_kokyaku_adr2 = DBHelper.GetString(headDr("todoke_kokyaku_adr2"))
        Data.todoke_kokyaku_adr3 = DBHelper.GetString(headDr("todoke_kokyaku_adr3"))
        Data.todoke_kokyaku1_nm = DBHelper.GetString(headDr("todoke_kokyaku1_nm"))
        Data.todoke_kokyaku2_nm = DBHelper.GetString(headDr("todoke_kokyaku2_nm"))
        Data.todoke_kokyakukana1_kn = DBHelper.GetString(headDr("todoke_kokyakukana1_kn"))
        Data.todoke_kokyakukana2_kn = DBHelper.GetString(headDr("todoke_kokyakukana2_kn"))
        Data.todoke_keisho_kbn = DBHelper.GetString(headDr("todoke_keisho_kbn"))
        Data.todoke_kokyaku_tel = DBHelper.GetString(headDr("todoke_kokyaku_tel"))
        Data.todoke_mail1_adr = DBHelper.GetString(headDr("todoke_mail1_adr"))
        Data.todoke_mail1_sbt = DBHelper.GetString(headDr("todoke_mail1_sbt"))
        Data.todoke_mail2_adr = DBHelper.GetString(headDr("todoke_mail2_adr"))
        Data.todoke_mail2_sbt = DBHelper.GetString(headDr("todoke_mail2_sbt"))
        Data.todoke_kyokudome_kbn = DBHelper.GetString(headDr("todoke_kyokudome_kbn"))
        Data.todoke_kyokudome_zip = DBHelper.GetString(headDr("todoke_kyokudome_zip"))
        Data.todoke_kyokudome_shiten_nm = DBHelper.GetString(headDr("todoke_kyokudome_shiten_nm"))
        Data.todoke_kyokudome_adr = DBHelper.GetString(headDr("todoke_kyokudome_adr"))
        Data.todoke_kyokudomemail_kbn = DBHelper.GetString(headDr("todoke_kyokudomemail_kbn"))
        Data.todoke_haitatsumail_kbn = DBHelper.GetString(headDr("todoke_haitatsumail_kbn"))
        Data.todoke_saihaitatsumail_kbn = DBHelper.GetString(headDr("todoke_saihaitatsumail_kbn"))
        Data.todoke_kokyaku_jis = DBHelper.GetString(headDr("todoke_kokyaku_jis"))
        Data.todoke_customerbar_cd = DBHelper.GetString(headDr("todoke_customerbar_cd"))
        Data.goirai_kokyaku_key_cd = DBHelper.GetString(headDr("goirai_kokyaku_key_cd"))
        Data.goirai_riyo_doitsu_kbn = DBHelper.GetString(headDr("goirai_riyo_doitsu_kbn"))
        Data.goirai_syuka_doitsu_kbn = DBHelper.GetString(headDr("goirai_syuka_doitsu_kbn"))
        Data.goirai_kokyaku_zip = DBHelper.GetString(headDr("goirai_kokyaku_zip"))
        Data.goirai_kokyaku_adr1 = DBHelper.GetString(headDr("goirai_kokyaku_adr1"))
        Data.goirai_kokyaku_adr2 = DBHelper.GetString(headDr("goirai_kokyaku_adr2"))
        Data.goirai_kokyaku_adr3 = DBHelper.GetString(headDr("goirai_kokyaku_adr3"))
        Data.goirai_kokyaku1_nm = DBHelper.GetString(headDr("goirai_kokyaku1_nm"))
        Data.goirai_kokyaku2_nm = DBHelper.GetString(headDr("goirai_kokyaku2_nm"))
        Data.goirai_kokyakukana1_kn = DBHelper.GetString(headDr("goirai_kokyakukana1_kn"))
        Data.goirai_kokyakukana2_kn = DBHelper.GetString(headDr("goirai_kokyakukana2_kn"))
        Data.goirai_keisho_kbn = DBHelper.GetString(headDr("goirai_keisho_kbn"))
        Data.goirai_kokyaku_tel = DBHelper.GetString(headDr("goirai_kokyaku_tel"))
        Data.goirai_mail1_adr = DBHelper.GetString(headDr("goirai_mail1_adr"))
        Data.goirai_mail1_sbt = DBHelper.GetString(headDr("goirai_mail1_sbt"))
        Data.goirai_mail2_adr = DBHelper.GetString(headDr("goirai_mail2_adr"))
        Data.goirai_mail2_sbt = DBHelper.GetString(headDr("goirai_mail2_sbt"))
        Data.goirai_niokurishiji_kbn = DBHelper.GetString(headDr("goirai_niokurishiji_kbn"))
        Data.goirai_todokemail_kbn = DBHelper.GetString(headDr("goirai_todokemail_kbn"))
        Data.goirai_todokehagaki_kbn = DBHelper.GetString(headDr("goirai_todokehagaki_kbn"))
        Data.goirai_kokyaku_jis = DBHelper.GetString(headDr("goirai_kokyaku_jis"))
        Data.goirai_customerbar_cd = DBHelper.GetString(headDr("goirai_customerbar_cd"))
        Data.goirai_mailriyo_kbn = DBHelper.GetString(headDr("goirai_mailriyo_kbn"))
        Data.syuka_kokyaku_key_cd = DBHelper.GetString(headDr("syuka_kokyaku_key_cd"))
        Data.syuka_renkei_kbn = DBHelper.GetString(headDr("syuka_renkei_kbn"))
        Data.lin_shop_cop_cd = DBHelper.GetString(headDr("lin_shop_cop_cd"))
        Data.syuka_iraisaki_tensho_cd = DBHelper.GetString(headDr("syuka_iraisaki_tensho_cd"))
        Data.lin_shop_nm = DBHelper.GetString(headDr("lin_shop_nm"))
        Data.syuka_kokyaku_zip = DBHelper.GetString(headDr("syuka_kokyaku_zip"))
        Data.syuka_kokyaku_adr1 = DBHelper.GetString(headDr("syuka_kokyaku_adr1"))
        Data.syuka_kokyaku_adr2 = DBHelper.GetString(headDr("syuka_kokyaku_adr2"))
        Data.syuka_kokyaku_adr3 = DBHelper.GetString(headDr("syuka_kokyaku_adr3"))
        Data.syuka_kokyaku1_nm = DBHelper.GetString(headDr("syuka_kokyaku1_nm"))
        Data.syuka_kokyaku2_nm = DBHelper.GetString(headDr("syuka_kokyaku2_nm"))
        Data.syuka_kokyakukana1_kn = DBHelper.GetString(headDr("syuka_kokyakukana1_kn"))
        Data.syuka_kokyakukana2_kn = DBHelper.GetString(headDr("syuka_kokyakukana2_kn"))
        Data.syuka_keisho_kbn = DBHelper.GetString(headDr("syuka_keisho_kbn"))
        Data.syuka_kokyaku_tel = DBHelper.GetString(headDr("syuka_kokyaku_tel"))
        Data.syuka_kokyaku_jis = DBHelper.GetString(headDr("syuka_kokyaku_jis"))
        Data.jyuchu_no = DBHelper.GetString(headDr("jyuchu_no"))
        Data.waremono_kbn = DBHelper.GetString(headDr("waremono_kbn"))
        Data.namamono_kbn = DBHelper.GetString(headDr("namamono_kbn"))
        Data.binrui_kbn = DBHelper.GetString(headDr("binrui_kbn"))
        Data.sakasama_ng_kbn = DBHelper.GetString(headDr("sakasama_ng_kbn"))
        Data.shitadumi_ng_kbn = DBHelper.GetString(headDr("shitadumi_ng_kbn"))
        Data.size_kbn = DBHelper.GetString(headDr("size_kbn"))
        Data.shohin_jyuryo_amn = DBHelper.GetString(headDr("shohin_jyuryo_amn"))
        Data.shikii_jyuryo = DBHelper.GetString(headDr("shikii_jyuryo"))
        Data.over_25kg_kbn = DBHelper.GetString(headDr("over_25kg_kbn"))
        Data.nimotsu_amn = DBHelper.GetString(headDr("nimotsu_amn"))
        Data.songaiyosyo_amn = DBHelper.GetString(headDr("songaiyosyo_amn"))
        Data.haitatsushitei_sbt = DBHelper.GetString(headDr("haitatsushitei_sbt"))
        Data.haitatsushitei_ymd = DBHelper.GetString(headDr("haitatsushitei_ymd"))
        Data.haitatsushitei_yobi_sbt = DBHelper.GetString(headDr("haitatsushitei_yobi_sbt"))
        Data.haitatsushitei_zon_kbn = DBHelper.GetString(headDr("haitatsushitei_zon_kbn"))
        Data.sashidashi_kbn = DBHelper.GetString(headDr("sashidashi_kbn"))
        Data.yupack_oufukuwari_kbn = DBHelper.GetString(headDr("yupack_oufukuwari_kbn"))
        Data.yupack_suryowari_kbn = DBHelper.GetString(headDr("yupack_suryowari_kbn"))
        Data.yupack_fukusuwari_kbn = DBHelper.GetString(headDr("yupack_fukusuwari_kbn"))
        Data.yupack_doitsuwari_kbn = DBHelper.GetString(headDr("yupack_doitsuwari_kbn"))
        Data.yupack_seisakuwari_kbn = DBHelper.GetString(headDr("yupack_seisakuwari_kbn"))
        Data.setshohin_cd = DBHelper.GetString(headDr("setshohin_cd"))
        Data.setshohin_kbn = DBHelper.GetString(headDr("setshohin_kbn"))
        Data.sou_kosu = DBHelper.GetString(headDr("sou_kosu"))
        Data.yuso_kosu = DBHelper.GetString(headDr("yuso_kosu"))
        Data.yuso_kosu_eda_no = DBHelper.GetString(headDr("yuso_kosu_eda_no"))
        Data.yuso_kosu_syuyaku_no = DBHelper.GetString(headDr("yuso_kosu_syuyaku_no"))
        Data.kiji1_nm = DBHelper.GetString(headDr("kiji1_nm"))
        Data.kiji2_nm = DBHelper.GetString(headDr("kiji2_nm"))
        Data.free_biko01 = DBHelper.GetString(headDr("free_biko01"))
        Data.free_biko02 = DBHelper.GetString(headDr("free_biko02"))
        Data.free_biko03 = DBHelper.GetString(headDr("free_biko03"))
        Data.free_biko04 = DBHelper.GetString(headDr("free_biko04"))
        Data.free_biko05 = DBHelper.GetString(headDr("free_biko05"))
        Data.free_biko06 = DBHelper.GetString(headDr("free_biko06"))
        Data.free_biko07 = DBHelper.GetString(headDr("free_biko07"))
        Data.free_biko08 = DBHelper.GetString(headDr("free_biko08"))
        Data.free_biko09 = DBHelper.GetString(headDr("free_biko09"))
        Data.free_biko10 = DBHelper.GetString(headDr("free_biko10"))
        Data.kukoriyo_kbn = DBHelper.GetString(headDr("kukoriyo_kbn"))
        Data.kuko_delvrydaynumutlmapIds = DBHelper.GetString(headDr("kuko_delvrydaynumutlmapIds"))
        Data.kuko_delvrydaynumpslnum = DBHelper.GetString(headDr("kuko_delvrydaynumpslnum"))
        Data.kuko_delvrydaynumobscod = DBHelper.GetString(headDr("kuko_delvrydaynumobscod"))
        Data.kokusya_nm = DBHelper.GetString(headDr("kokusya_nm"))
        Data.riyobin_nm = DBHelper.GetString(headDr("riyobin_nm"))
        Data.leisure_kbn = DBHelper.GetString(headDr("leisure_kbn"))
        Data.play_ymd = DBHelper.GetString(headDr("play_ymd"))
        Data.play_hh = DBHelper.GetString(headDr("play_hh"))
        Data.club_honsu = DBHelper.GetString(headDr("club_honsu"))
        Data.fukurosyuka_ymd = DBHelper.GetString(headDr("fukurosyuka_ymd"))
        Data.okurijyo_place_kbn = DBHelper.GetString(headDr("okurijyo_place_kbn"))
        Data.saki_com_member_id = DBHelper.GetString(headDr("saki_com_member_id"))
        Data.saki_com_pc_id = DBHelper.GetString(headDr("saki_com_pc_id"))
        Data.saki_login_group_id = DBHelper.GetString(headDr("saki_login_group_id"))
        Data.saki_login_user_id = DBHelper.GetString(headDr("saki_login_user_id"))
        Data.saki_login_group_nm = DBHelper.GetString(headDr("saki_login_group_nm"))
        Data.saki_login_user_nm = DBHelper.GetString(headDr("saki_login_user_nm"))
        Data.saki_zip = DBHelper.GetString(headDr("saki_zip"))
        Data.saki_tel = DBHelper.GetString(headDr("saki_tel"))
        Data.saki_jis = DBHelper.GetString(headDr("saki_jis"))
        Data.saki_adr_banchi = DBHelper.GetString(headDr("saki_adr_banchi"))
        Data.saki_adr_gou = DBHelper.GetString(headDr("saki_adr_gou"))
        Data.saki_adr_biru = DBHelper.GetString(headDr("saki_adr_biru"))
        Data.saki_okuri_inf_kbn = DBHelper.GetString(headDr("saki_okuri_inf_kbn"))
        Data.saki_okuri_inf_mail_adr = DBHelper.GetString(headDr("saki_okuri_inf_mail_adr"))
        Data.syuka_kibou_kbn = DBHelper.GetString(headDr("syuka_kibou_kbn"))
        Data.syuka_ymd = DBHelper.GetString(headDr("syuka_ymd"))
        Data.syuka_zon_kbn = DBHelper.GetString(headDr("syuka_zon_kbn"))
        Data.shiten_renkei_kbn = DBHelper.GetString(headDr("shiten_renkei_kbn"))
        Data.daibiki_shinadai_kingaku = DBHelper.GetString(headDr("daibiki_shinadai_kingaku"))
        Data.daibiki_shinashohizei_kingaku = DBHelper.GetString(headDr("daibiki_shinashohizei_kingaku"))
        Data.daibiki_shinakazei_kingaku = DBHelper.GetString(headDr("daibiki_shinakazei_kingaku"))
        Data.daibiki_shinainshizei_kingaku = DBHelper.GetString(headDr("daibiki_shinainshizei_kingaku"))
        Data.daibiki_shinasokin_amn = DBHelper.GetString(headDr("daibiki_shinasokin_amn"))
        Data.daibiki_shinasokin_kingaku = DBHelper.GetString(headDr("daibiki_shinasokin_kingaku"))
        Data.daibiki_matome_kbn = DBHelper.GetString(headDr("daibiki_matome_kbn"))
        Data.daibiki_sokin_kbn = DBHelper.GetString(headDr("daibiki_sokin_kbn"))
        Data.unchin_amn = DBHelper.GetString(headDr("unchin_amn"))
        Data.fukurounchin_amn = DBHelper.GetString(headDr("fukurounchin_amn"))
        Data.kihonryokin_amn = DBHelper.GetString(headDr("kihonryokin_amn"))
        Data.warimashi_amn = DBHelper.GetString(headDr("warimashi_amn"))
        Data.sokutatsushitei_amn = DBHelper.GetString(headDr("sokutatsushitei_amn"))
        Data.horei_amn = DBHelper.GetString(headDr("horei_amn"))
        Data.waribiki_amn = DBHelper.GetString(headDr("waribiki_amn"))
        Data.yuubinsyokei_amn = DBHelper.GetString(headDr("yuubinsyokei_amn"))
        Data.kakitome_amn = DBHelper.GetString(headDr("kakitome_amn"))
        Data.shizai_amn = DBHelper.GetString(headDr("shizai_amn"))
        Data.daibiki_hikikae_amn = DBHelper.GetString(headDr("daibiki_hikikae_amn"))
        Data.chosei_amn = DBHelper.GetString(headDr("chosei_amn"))
        Data.sonota_amn = DBHelper.GetString(headDr("sonota_amn"))
        Data.unchinshohizei_amn = DBHelper.GetString(headDr("unchinshohizei_amn"))
        Data.ryosyu_amn = DBHelper.GetString(headDr("ryosyu_amn"))
        Data.tomeoki_kikan = DBHelper.GetString(headDr("tomeoki_kikan"))
        Data.zip_error_kbn = DBHelper.GetString(headDr("zip_error_kbn"))
        Data.comgyoshu_kbn = DBHelper.GetString(headDr("comgyoshu_kbn"))
        Data.kamotsushohin_cd = DBHelper.GetString(headDr("kamotsushohin_cd"))
        Data.tokushuyuso_kbn = DBHelper.GetString(headDr("tokushuyuso_kbn"))
        Data.shiwake_no = DBHelper.GetString(headDr("shiwake_no"))
        Data.haiten_cd = DBHelper.GetString(headDr("haiten_cd"))
        Data.jigyoshoshishobako_kbn = DBHelper.GetString(headDr("jigyoshoshishobako_kbn"))
        Data.chakuunchin_cd = DBHelper.GetString(headDr("chakuunchin_cd"))
        Data.shiharai_kbn = DBHelper.GetString(headDr("shiharai_kbn"))
        Data.tokuryokin_sbt = DBHelper.GetString(headDr("tokuryokin_sbt"))
        Data.ryokin_taikei_kbn = DBHelper.GetString(headDr("ryokin_taikei_kbn"))
        Data.ryokin_sizeorjyuryo = DBHelper.GetString(headDr("ryokin_sizeorjyuryo"))
        Data.ryokin_calc_kbn = DBHelper.GetString(headDr("ryokin_calc_kbn"))
        Data.ryokin_calc_error_kbn = DBHelper.GetString(headDr("ryokin_calc_error_kbn"))
        Data.shohizei_bear_kbn = DBHelper.GetString(headDr("shohizei_bear_kbn"))
        Data.shohizei_calc_kbn = DBHelper.GetString(headDr("shohizei_calc_kbn"))
        Data.hikikaekin_calc_sbt = DBHelper.GetString(headDr("hikikaekin_calc_sbt"))
        Data.sashidashi_zip = DBHelper.GetString(headDr("sashidashi_zip"))
        Data.sashidashi_ken_jis = DBHelper.GetString(headDr("sashidashi_ken_jis"))
        Data.sashidashi_shiku_jis = DBHelper.GetString(headDr("sashidashi_shiku_jis"))
        Data.chitai_kbn = DBHelper.GetString(headDr("chitai_kbn"))
        Data.kofu_sbt = DBHelper.GetString(headDr("kofu_sbt"))
        Data.kanyusya_nm = DBHelper.GetString(headDr("kanyusya_nm"))
        Data.furikae_account = DBHelper.GetString(headDr("furikae_account"))
        Data.sogo_account = DBHelper.GetString(headDr("sogo_account"))
        Data.matome_sokin_amn = DBHelper.GetString(headDr("matome_sokin_amn"))
        Data.matome_sokin_kingaku = DBHelper.GetString(headDr("matome_sokin_kingaku"))
        Data.matome_kakikomi_ymd = DBHelper.GetString(headDr("matome_kakikomi_ymd"))
        Data.matome_nyukin_ymd = DBHelper.GetString(headDr("matome_nyukin_ymd"))
        Data.matome_keiri_ymd = DBHelper.GetString(headDr("matome_keiri_ymd"))
        Data.matome_kessai_sbt = DBHelper.GetString(headDr("matome_kessai_sbt"))
        Data.torikomi_ymd = DBHelper.GetString(headDr("torikomi_ymd"))
        Data.saki_renkeijushin_ymd = DBHelper.GetString(headDr("saki_renkeijushin_ymd"))
        Data.syuyaku_ymd = DBHelper.GetString(headDr("syuyaku_ymd"))
        Data.saki_renkeisoshin_ymd = DBHelper.GetString(headDr("saki_renkeisoshin_ymd"))
        Data.okuriprint_ymd = DBHelper.GetString(headDr("okuriprint_ymd"))
        Data.hikaeprint_ymd = DBHelper.GetString(headDr("hikaeprint_ymd"))
        Data.yoyakumake_ymd = DBHelper.GetString(headDr("yoyakumake_ymd"))
        Data.khikiukemake_ymd = DBHelper.GetString(headDr("khikiukemake_ymd"))
        Data.tsuiseki_no_ymd = DBHelper.GetString(headDr("tsuiseki_no_ymd"))
        Data.unchincalc_ymd = DBHelper.GetString(headDr("unchincalc_ymd"))
        Data.todoke_mailmake_ymd = DBHelper.GetString(headDr("todoke_mailmake_ymd"))
        Data.goirai_mailsoshin_ymd = DBHelper.GetString(headDr("goirai_mailsoshin_ymd"))
        Data.sashidashiprint_ymd = DBHelper.GetString(headDr("sashidashiprint_ymd"))
        Data.juryosyoprint_ymd = DBHelper.GetString(headDr("juryosyoprint_ymd"))
        Data.oguchifdmake_ymd = DBHelper.GetString(headDr("oguchifdmake_ymd"))
        Data.okuripreprint_ymd = DBHelper.GetString(headDr("okuripreprint_ymd"))
        Data.khikiuke_sagyo_ymd = DBHelper.GetString(headDr("khikiuke_sagyo_ymd"))
        Data.haikan_sagyo_ymd = DBHelper.GetString(headDr("haikan_sagyo_ymd"))
        Data.jiko_sagyo_ymd = DBHelper.GetString(headDr("jiko_sagyo_ymd"))
        Data.daibikisokin_sagyo_ymd = DBHelper.GetString(headDr("daibikisokin_sagyo_ymd"))
        Data.hai_statussyuyaku_cd = DBHelper.GetString(headDr("hai_statussyuyaku_cd"))
        Data.hai_statusmeisai_cd = DBHelper.GetString(headDr("hai_statusmeisai_cd"))
        Data.syukkamotosaki_kbn = DBHelper.GetString(headDr("syukkamotosaki_kbn"))
        Data.input_kbn = DBHelper.GetString(headDr("input_kbn"))
        Data.input_hojo_kbn = DBHelper.GetString(headDr("input_hojo_kbn"))
        Data.unchin_siyo_kbn = DBHelper.GetString(headDr("unchin_siyo_kbn"))
        Data.yumail_spsiyo_kbn = DBHelper.GetString(headDr("yumail_spsiyo_kbn"))
        Data.trans_sokosu_suryo = DBHelper.GetString(headDr("trans_sokosu_suryo"))
        Data.trans_fukusuko_suryo = DBHelper.GetString(headDr("trans_fukusuko_suryo"))
        Data.trans_daibiki_shinadai_kingaku = DBHelper.GetString(headDr("trans_daibiki_shinadai_kingaku"))
        Data.trans_daibiki_shinashohizei_kingaku = DBHelper.GetString(headDr("trans_daibiki_shinashohizei_kingaku"))
        Data.trans_kamotsu_amn = DBHelper.GetString(headDr("trans_kamotsu_amn"))
        Data.trans_shohin_jyuryo = DBHelper.GetString(headDr("trans_shohin_jyuryo"))
        Data.trans_shikii_jyuryo = DBHelper.GetString(headDr("trans_shikii_jyuryo"))
        Data.trans_songaiyosyo_amn = DBHelper.GetString(headDr("trans_songaiyosyo_amn"))
        Data.del_kbn = DBHelper.GetString(headDr("del_kbn"))
        Data.toroku_ymd = DBHelper.GetString(headDr("toroku_ymd"))
        Data.koshin_ymd = DBHelper.GetString(headDr("koshin_ymd"))
        Data.koshin_login_group_id = DBHelper.GetString(headDr("koshin_login_group_id"))
        Data.koshin_login_user_id = DBHelper.GetString(headDr("koshin_login_user_id"))

        ' With kind "1" these properties keep whatever a new HeadRow holds.
        If m_SyukkaRenkeiDatakbn <> "1" Then

            Data.yoyaku_shikibetsu_cd = DBHelper.GetString(headDr("yoyaku_shikibetsu_cd"))
            Data.cvs_hanbetsu_cd = DBHelper.GetString(headDr("cvs_hanbetsu_cd"))
            Data.cvs_gyosya_cd = DBHelper.GetString(headDr("cvs_gyosya_cd"))
            Data.cvs_cvs_cd = DBHelper.GetString(headDr("cvs_cvs_cd"))
            Data.cvs_cvs_nm = DBHelper.GetString(headDr("cvs_cvs_nm"))
            Data.cvs_tenpo_cd = DBHelper.GetString(headDr("cvs_tenpo_cd"))
            Data.cvs_tenpo_nm = DBHelper.GetString(headDr("cvs_tenpo_nm"))
            Data.cvs_ninsho_no = DBHelper.GetString(headDr("cvs_ninsho_no"))
            Data.matome_shinadai_kingaku = DBHelper.GetString(headDr("matome_shinadai_kingaku"))
            Data.matome_shinashohizei_kingaku = DBHelper.GetString(headDr("matome_shinashohizei_kingaku"))
            Data.matome_shinainshizei_kingaku = DBHelper.GetString(headDr("matome_shinainshizei_kingaku"))
            Data.matome_shinakazei_kingaku = DBHelper.GetString(headDr("matome_shinakazei_kingaku"))
            Data.field_yobi01 = DBHelper.GetString(headDr("field_yobi01"))
            Data.field_yobi02 = DBHelper.GetString(headDr("field_yobi02"))
            Data.field_yobi03 = DBHelper.GetString(headDr("field_yobi03"))
            Data.field_yobi04 = DBHelper.GetString(headDr("field_yobi04"))
            Data.field_yobi05 = DBHelper.GetString(headDr("field_yobi05"))
            Data.field_yobi06 = DBHelper.GetString(headDr("field_yobi06"))
            Data.field_yobi07 = DBHelper.GetString(headDr("field_yobi07"))
            Data.field_yobi08 = DBHelper.GetString(headDr("field_yobi08"))
            Data.field_yobi09 = DBHelper.GetString(headDr("field_yobi09"))
            Data.field_yobi10 = DBHelper.GetString(headDr("field_yobi10"))

        End If

        Return Data

    End Function


    ''' <summary>
    ''' Copies one detail row into a DetailRow; every listed column is required except tax_rate_kbn.
    ''' </summary>
    Private Shared Function SetBodyData(ByVal bodyDr As DataRow) As T070DpcPlnTrxBDw.DetailRow

        Dim Data As New T070DpcPlnTrxBDw.DetailRow
        Data.com_member_id = DBHelper.GetString(bodyDr("com_member_id"))
        Data.com_pc_id = DBHelper.GetString(bodyDr("com_pc_id"))
        Data.login_group_id = DBHelper.GetString(bodyDr("login_group_id"))
        Data.login_user_id = DBHelper.GetString(bodyDr("login_user_id"))
        Data.kanri_no = DBHelper.GetString(bodyDr("kanri_no"))
        Data.meisai_no = DBHelper.GetString(bodyDr("meisai_no"))
        Data.syuyaku_kanri_no = DBHelper.GetString(bodyDr("syuyaku_kanri_no"))
        Data.shohin_cd = DBHelper.GetString(bodyDr("shohin_cd"))
        Data.shohin_nm = DBHelper.GetString(bodyDr("shohin_nm"))
        Data.shohin_suryo = DBHelper.GetString(bodyDr("shohin_suryo"))
        Data.shohin_jyuryo = DBHelper.GetString(bodyDr("shohin_jyuryo"))
        Data.shohin_tanka = DBHelper.GetString(bodyDr("shohin_tanka"))
        Data.shohin_kingaku = DBHelper.GetString(bodyDr("shohin_kingaku"))
        Data.shohin_biko01 = DBHelper.GetString(bodyDr("shohin_biko01"))
        Data.shohin_biko02 = DBHelper.GetString(bodyDr("shohin_biko02"))
        Data.shohin_biko03 = DBHelper.GetString(bodyDr("shohin_biko03"))
        Data.shohin_biko04 = DBHelper.GetString(bodyDr("shohin_biko04"))
        Data.shohin_biko05 = DBHelper.GetString(bodyDr("shohin_biko05"))
        Data.shohin_biko06 = DBHelper.GetString(bodyDr("shohin_biko06"))
        Data.shohin_biko07 = DBHelper.GetString(bodyDr("shohin_biko07"))
        Data.shohin_biko08 = DBHelper.GetString(bodyDr("shohin_biko08"))
        Data.shohin_biko09 = DBHelper.GetString(bodyDr("shohin_biko09"))
        Data.shohin_biko10 = DBHelper.GetString(bodyDr("shohin_biko10"))
        Data.torikomi_syori_kbn = DBHelper.GetString(bodyDr("torikomi_syori_kbn"))
        Data.toroku_ymd = DBHelper.GetString(bodyDr("toroku_ymd"))
        Data.koshin_ymd = DBHelper.GetString(bodyDr("koshin_ymd"))
        Data.koshin_login_group_id = DBHelper.GetString(bodyDr("koshin_login_group_id"))
        Data.koshin_login_user_id = DBHelper.GetString(bodyDr("koshin_login_user_id"))
        ' Replies without tax_rate_kbn store an empty string instead of failing on the absent
        ' column.
        If bodyDr.Table.Columns.IndexOf("tax_rate_kbn") > -1 Then
            Data.tax_rate_kbn = DBHelper.GetString(bodyDr("tax_rate_kbn"))
        Else
            Data.tax_rate_kbn = ""
        End If

        Return Data

    End Function


    ''' <summary>
    ''' データ送信要求処理を実行します。
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <returns>メッセージ</returns>
    ''' <remarks></remarks>
    Public Shared Function DataSosin(ByVal dAccess As DataAccess) As String

        ' Uploads kinds "1", "3" and "5" in that order, each through SendData with no user or
        ' process filter, stopping at the first error; a member whose ReservOptUtlPbyFlg is "0" or
        ' unset uploads nothing and gets success.
        Dim rtnStr As String = String.Empty
        Dim centerSysDate As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable

        Dim linshop As Boolean = T070MemberFarDic.GetOptfixDatKbn()

        Dim memberDicRow As Data.DataRow = T070MemberDic.GetCurrentComMemberInfo()

        Dim ReservOptUtlPbyFlg As String = "0"

        ' An absent member row or a null flag counts as "0".
        If Not memberDicRow Is Nothing Then
            ReservOptUtlPbyFlg = Core.ReplaceNullValueAsString(memberDicRow("ReservOptUtlPbyFlg"), "0")
        End If

        If ReservOptUtlPbyFlg = "0" Then
            Return rtnStr
        End If

        ' SendData commits and reopens transactions on dAccess per chunk, so the caller's
        ' transaction does not span the three uploads.
        rtnStr = SendData(dAccess, "1", String.Empty)

        '送信処理にてエラーが発生した場合
        '通信エラーメッセージを返す
        If rtnStr <> String.Empty Then

            Return rtnStr
        End If

        rtnStr = SendData(dAccess, "3", String.Empty)

        '送信処理にてエラーが発生した場合
        '通信エラーメッセージを返す
        If rtnStr <> String.Empty Then
            Return rtnStr
        End If

        rtnStr = SendData(dAccess, "5", String.Empty)

        '送信処理にてエラーが発生した場合
        '通信エラーメッセージを返す
        If rtnStr <> String.Empty Then
            Return rtnStr
        End If


        Return ""

    End Function

    ''' <summary>
    ''' データ送信要求処理を実行します。
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="kubun">処理区分</param>
    ''' <param name="login_user_id">ログインユーザーID</param>
    ''' <returns>メッセージ</returns>
    Public Shared Function SendData(ByVal dAccess As DataAccess, ByVal kubun As String, ByVal login_user_id As String) As String

        ' Overload without a process: an empty ProcessID sends every pending row of the kind, and
        ' the row count is discarded.
        Dim ProcessID As String = String.Empty
        Dim SendDataCount As Integer = 0
        Return _SendData(dAccess, kubun, login_user_id, ProcessID, SendDataCount)

    End Function

    ''' <summary>
    ''' データ送信要求処理を実行します。
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="kubun">処理区分</param>
    ''' <param name="login_user_id">ログインユーザーID</param>
    ''' <param name="ProcessID">処理ID</param>
    ''' <param name="SendDataCount">送信データ数</param>
    ''' <returns>メッセージ</returns>
    Public Shared Function SendData(ByVal dAccess As DataAccess, ByVal kubun As String, ByVal login_user_id As String, ByVal ProcessID As String, ByRef SendDataCount As Integer) As String

        ' Overload used by ExecuteCenterLinkageAction; SendDataCount returns the number of
        ' meisai_no 1 rows found for this kind.
        Return _SendData(dAccess, kubun, login_user_id, ProcessID, SendDataCount)

    End Function

    ''' <summary>
    ''' データ送信要求処理を実行します。(本体)
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="kubun">処理区分</param>
    ''' <param name="login_user_id">ログインユーザーID</param>
    ''' <param name="ProcessID">処理ID</param>
    ''' <param name="SendDataCount">送信データ数</param>
    ''' <returns>メッセージ</returns>
    Private Shared Function _SendData(ByVal dAccess As DataAccess, ByVal kubun As String, ByVal login_user_id As String, ByVal ProcessID As String, ByRef SendDataCount As Integer) As String

        ' Reads the pending rows of one kind, commits the caller's work, then sends them in chunks
        ' of about 3000 rows, each stamped in its own transaction: success stamps a per-kind date
        ' on every row sent, failure marks reservation rows and returns the center's message. A
        ' chunk is never cut between rows of one kanri_no or before continuation rows whose
        ' yuso_kosu_eda_no exceeds 1.
        Dim kind As SendKind
        Dim rtnStr As String
        Dim centerSysDate As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim trxHer As New T070DpcPlnTrxHer
        Dim sendData As New DataTable
        Dim putData As DataTable
        Dim denReq As New DENFDReq
        Dim resultBL As Boolean = False
        Dim rcds As Integer
        Dim countstart As Integer
        Dim countend As Integer

        ' Reset first so the ByRef count is 0 when nothing is pending.
        SendDataCount = 0
        sendData = trxHer.GetSosinData(dAccess, kubun, ProcessID, False)


        If sendData.Rows.Count = 0 Then
            Return ""
        End If

        ' Counts only rows whose meisai_no is 1, one per record rather than one per detail line.
        SendDataCount = sendData.Select("meisai_no =1").Length

        ' Commits whatever the caller has done on dAccess before the first chunk; from here each
        ' chunk commits or rolls back on its own.
        dAccess.Commit()

        '件数判断
        'sendDataの中身をコピーする
        putData = sendData.Clone()
        ' putData is a Clone of sendData's schema and is refilled for each chunk.
        countstart = 0
        ' Nominal chunk size; a chunk grows past it when the rows after the cut belong to the same
        ' group.
        rcds = 3000
        countend = 0

        Dim RingFlg As Boolean = True

        Try

            Do Until RingFlg = False
                countend = countend + rcds

                ' The remainder fits in this chunk, so it is the last one.
                If countend > sendData.Rows.Count Then
                    countend = sendData.Rows.Count
                    RingFlg = False
                Else
                    ' countend2 is the last index of the nominal chunk; its kanri_no anchors the
                    ' extension.
                    Dim countend2 As Integer = countend - 1
                    Dim nowBijnesLogic As String = Core.ReplaceNullValueAsString(sendData.Rows(countend2)("kanri_no"), String.Empty)

                    For row As Integer = countend2 + 1 To sendData.Rows.Count - 1

                        Dim comparisonBijnesLogic As String = Core.ReplaceNullValueAsString(sendData.Rows(row)("kanri_no"), String.Empty)
                        ' Prefixing "0" lets an empty value parse as 0 and leaves numbers
                        ' unchanged, e.g. "3" becomes "03", which parses as 3.
                        Dim yuso_kosu_eda_no As Integer = Integer.Parse("0" & Core.ReplaceNullValueAsString(sendData.Rows(row)("yuso_kosu_eda_no"), String.Empty))

                        ' The chunk grows while rows share the anchor kanri_no or carry
                        ' yuso_kosu_eda_no above 1, and stops at the first other row. Example with
                        ' 3500 rows: rows 3000 and 3001 share row 2999's kanri_no and row 3002
                        ' does not, so the first chunk is rows 0 to 3001 and the second, from
                        ' 3002, runs to the end.
                        If nowBijnesLogic <> comparisonBijnesLogic Then

                            If yuso_kosu_eda_no <= 1 Then
                                Exit For
                            End If

                        End If

                        countend += 1

                    Next row

                End If


                '件数判断
                putData.Clear()

                ' ItemArray copies the values into a new row of putData.
                For row As Integer = countstart To countend - 1
                    putData.Rows.Add(sendData.Rows(row).ItemArray)
                Next

                countstart = countend
                ' Also ends the loop when a chunk reaches the last row exactly, so 3000 rows give
                ' a single chunk and no empty second pass.
                If countend >= sendData.Rows.Count Then RingFlg = False
                ' The kubun strings must match the SendKind values. ExecuteCenterLinkageAction
                ' passes SendKind members formatted with "D", so YUPAC_YOYAKU,
                ' YUPAC_KARIHIKIUKE, YUBIN_YOYAKU, SHITEN_RENKEI and MAIL_RENKEI must have the numeric values 1
                ' to 5 for this mapping to hold.
                Select Case kubun
                    Case "1"
                        kind = SendKind.YUPAC_YOYAKU
                    Case "2"
                        kind = SendKind.YUPAC_KARIHIKIUKE
                    Case "3"
                        kind = SendKind.YUBIN_YOYAKU
                    Case "4"
                        kind = SendKind.SHITEN_RENKEI
                    Case "5"
                        kind = SendKind.MAIL_RENKEI
                End Select
                ' The center is called before the chunk's transaction begins; an exception here
                ' skips the stamping and goes straight to the outer Finally.
                denReq.Request(kind, putData, centerSysDate, resultInfo)

                Dim resultOk As Boolean = False

                ' resultOk becomes True when the center did not return the success code, so below
                ' it selects the failure path.
                If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                    resultOk = True
                End If

                Dim commitFlg As Boolean = True

                Try

                    ' Each chunk's stamps are written in their own transaction.
                    dAccess.BeginTransaction()

                    For Each dr As DataRow In putData.Rows

                        ' On failure only rows with yubin_sbt "0" are marked with input_hojo_kbn
                        ' "2"; other rows of the chunk are left to be selected again later.
                        If resultOk Then
                            'エラー時の例外処理
                            If DBHelper.GetString(dr("yubin_sbt")) = "0" Then
                                '予約抑止
                                T070DpcPlnTrxHer.UpdateInputHojoKbn(dAccess, DBHelper.GetString(dr("kanri_no")), "2")
                            End If
                        Else
                            'センターへの送信が行われたときに以下項目を更新する処理を行う

                            Select Case kubun

                                ' On success each kind stamps its own date so the rows are not
                                ' selected again: kinds "1" and "3" share UpdateYoyakumakeYMD, "2"
                                ' uses UpdateKhikiukemakeYMD, "4" UpdateRenkeisosinYMD and "5"
                                ' UpdateoguchifdmakeYMD.
                                Case "1"
                                    'UpdateYoyakumakeYMD()の実行処理を行う
                                    T070DpcPlnTrxHer.UpdateYoyakumakeYMD(dAccess, DBHelper.GetString(dr("kanri_no")))

                                Case "2"
                                    'UpdateKhikiukemakeYMD()の実行処理を行う
                                    T070DpcPlnTrxHer.UpdateKhikiukemakeYMD(dAccess, DBHelper.GetString(dr("kanri_no")))

                                Case "3"
                                    'UpdateYoyakumakeYMD()の実行処理を行う
                                    T070DpcPlnTrxHer.UpdateYoyakumakeYMD(dAccess, DBHelper.GetString(dr("kanri_no")))

                                Case "4"
                                    'UpdateRenkeisosinYMD()の実行処理を行う
                                    T070DpcPlnTrxHer.UpdateRenkeisosinYMD(dAccess, DBHelper.GetString(dr("kanri_no")))

                                Case "5"
                                    T070DpcPlnTrxHer.UpdateoguchifdmakeYMD(dAccess, DBHelper.GetString(dr("kanri_no")))

                            End Select

                        End If

                    Next dr

                    ' This Return runs after the Finally commits, so the failure marks are kept;
                    ' earlier chunks stay committed and later chunks are never sent.
                    If resultOk Then

                        rtnStr = resultInfo("ErrorInfo").ToString

                        Return rtnStr

                    End If

                Catch ex As Exception
                    ' An exception while stamping rolls back only this chunk and is logged, then
                    ' rethrown to the caller.
                    commitFlg = False
                    WriteErrLog.WriteErrLog(ex, False)
                    Throw ex
                Finally
                    If commitFlg Then
                        dAccess.Commit()
                    Else
                        dAccess.Rollback()
                    End If
                End Try

            Loop
        Finally
            ' Whatever the outcome, a new transaction is opened so dAccess is left with one for
            ' the caller's own Commit or Rollback, as ExecuteCenterLinkageAction performs in its
            ' Finally.
            dAccess.BeginTransaction()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' マスタメンテナンスダウンロード要求結果を取得します。
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="sendData">送信データセット(マスタメンテナンスダウンロード要求対象一覧)</param>
    ''' <returns>メッセージ(無しの場合"")</returns>
    Public Shared Function MasterDownload(ByVal dAccess As DataAccess, ByVal sendData As DataTable) As String

        ' Sends the master request table built by VersionCheck; a Nothing table means no master is
        ' newer, and success is returned without contacting the center. Exceptions are turned into
        ' their message.
        Dim rtnStr As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim receptionData As New DataTable
        Dim resultBl As Boolean = False

        Try

            If Not sendData Is Nothing Then

                Dim masterReq As New MasterReq
                resultBl = masterReq.Request(sendData, receptionData, rtnStr, resultInfo)

                ' Only ReturnCD decides the outcome; on failure the center's ErrorInfo text is
                ' returned.
                If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                    Return resultInfo("ErrorInfo").ToString
                End If

            End If

        Catch ex As Exception
            Return ex.Message
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' クライアントバージョン情報通知要求結果を取得します。 
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="sendData">送信データセット</param>
    ''' <returns>メッセージ(無しの場合"")</returns>
    Public Shared Function ClientSetupDownload(ByVal dAccess As DataAccess, ByVal sendData As DataTable) As String

        Dim rtnStr As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim resultBl As Boolean = False

        Try

            ' Same pattern as MasterDownload for the client setup table from VersionCheck: Nothing
            ' means no newer client, and success is returned without a request.
            If Not sendData Is Nothing Then
                Dim clientSetUpReq As New ClientSetUpReq
                resultBl = clientSetUpReq.Request(sendData, rtnStr, resultInfo)

                If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                    Return resultInfo("ErrorInfo").ToString
                End If

            End If

        Catch ex As Exception
            Return ex.Message
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' マスタメンテナンスアップ時要求処理を実行します。 
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理クラス</param>
    ''' <param name="sendData">送信データセット(マスタメンテナンスダウンロード要求対象一覧)</param>
    ''' <returns>メッセージ(無しの場合"")</returns>
    Public Shared Function TableUpdate(ByVal dAccess As DataAccess, ByVal sendData As DataTable) As String

        Dim rtnStr As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        ' Unlike the download methods there is no Nothing check on sendData and no Try block, so
        ' any exception from Update propagates to the caller.
        Dim masterReq As New MasterReq
        Dim resultBl As Boolean = False

        'マスタ更新要求を行う
        resultBl = masterReq.Update(sendData, resultInfo)

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        End If

        Return ""

    End Function

    ''' <summary>
    ''' バックアップ要求処理を実行します。
    ''' </summary>
    ''' <returns>メッセージ(無しの場合"")</returns>
    Public Shared Function DBBackup() As String

        ' Always reports success without sending anything.
        Return ""

    End Function

    ''' <summary>
    ''' ソフトメンバー通知要求処理を実行します。
    ''' </summary>
    ''' <returns>メッセージ(無しの場合"")</returns>
    ''' <remarks></remarks>
    Public Shared Function LoginInfoSend() As String

        ' Sends the soft member notice, records the center date in SystemContext.centerSysDate for
        ' the other exchanges, and seeds the AA and AB version rows that still hold the initial
        ' stamp.
        Dim centerSysDate As String = String.Empty
        Dim resultBl As Boolean = False
        Dim resultInfo As New System.Collections.Hashtable

        'ソフトメンバー通知要求を要求する
        Dim softMemberReq As New SoftMemberReq()
        resultBl = softMemberReq.Request(centerSysDate, resultInfo)

        ' Set before the ReturnCD check, so even a failed notice leaves a date: the center's when
        ' one came back, otherwise the local time from SqlHelper as yyyyMMddHHmmss.
        ' TsuisekiInfoStatus, CollectSeisanInfo and ServerToiawase read its first eight
        ' characters.
        If Not String.IsNullOrEmpty(centerSysDate) Then
            SystemContext.centerSysDate = centerSysDate
        Else
            SystemContext.centerSysDate = SqlHelper.GetNowDateTime.ToString("yyyyMMddHHmmss")
        End If

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return resultInfo("ErrorInfo").ToString
        End If

        ' Seeding happens only when the center supplied a date.
        If Not String.IsNullOrEmpty(centerSysDate) Then
            'バージョン情報更新

            Dim dAccess As Byd.Connection.DataAccess = Byd.Connection.DataAccess.GetInstance()
            Dim verInfAA As Data.DataRow = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, "AA", Space(1))
            Dim verInfAB As Data.DataRow = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, "AB", Space(1))

            ' Both rows must exist, since update_ver is read without a Nothing check. A row still
            ' at the initial stamp is set to midnight of the center day, so the next status query
            ' starts one day before that instead of at the 50-day floor.
            If verInfAA("update_ver").Equals("19700101090000") Then
                ' ParseExact on the first eight characters checks the date and reformats it, with
                ' the time fixed to 000000.
                T070VerInf.UpdateVer(dAccess, DateTime.ParseExact(centerSysDate.Substring(0, 8), "yyyyMMdd", Nothing).ToString("yyyyMMdd") & "000000", New String() {"AA"}, Space(1), 1)

            End If

            If verInfAB("update_ver").Equals("19700101090000") Then
                T070VerInf.UpdateVer(dAccess, DateTime.ParseExact(centerSysDate.Substring(0, 8), "yyyyMMdd", Nothing).ToString("yyyyMMdd") & "000000", New String() {"AB"}, Space(1), 1)
            End If

        End If

        Return ""

    End Function

    ''' <summary>
    ''' サーバー問合せ要求処理を実行します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ServerToiawase()

        ' Interactive refresh: applies tracking status in one transaction, then fetches bulk
        ' remittance notices and applies the paid ones together with the AB stamp update in a
        ' second transaction. Center errors are shown in a MessageBox and end the method; an
        ' exception in the second phase is rolled back and rethrown.
        Dim retuntSyuyakuKanriNO As String = String.Empty
        Dim aBVerSysDate As String = String.Empty
        Dim centerSysDate As String = String.Empty
        Dim TsuisekiMax As New Data.DataTable
        Dim resultInfo As New System.Collections.Hashtable
        Dim TSysDate As String
        Dim aBSysDate As String
        Dim limitSysDate As String


        Dim dAccess As Byd.Connection.DataAccess = Byd.Connection.DataAccess.GetInstance()

        Dim collectSeisanInfoNewReq As New CenterInterface.CollectSeisanInfoNewReq()
        '受信日時CenterSysdate
        If Not String.IsNullOrEmpty(SystemContext.centerSysDate) Then
            ' Falls back to the local date from SqlHelper when no center date has been set; the
            ' value is passed ByRef on to the center requests below.
            centerSysDate = SystemContext.centerSysDate
        Else
            centerSysDate = SqlHelper.GetNowDate.ToString("yyyyMMddHHmmss")
        End If

        Dim returnStr As String = String.Empty

        ' TsuisekiInfoStatus expects the caller's transaction; when it returns a message, its AA
        ' stamp and row updates are rolled back.
        dAccess.BeginTransaction()
        returnStr = TsuisekiInfoStatus(dAccess, centerSysDate)

        If returnStr <> String.Empty Then

            MessageBox.Show(returnStr, "エラー", MessageBoxButtons.OK)
            dAccess.Rollback()
            Return

        End If
        ' Status changes are committed before the remittance request, so a later failure does not
        ' undo them.
        dAccess.Commit()
        Dim memberDicRow As Data.DataRow = T070MemberDic.GetCurrentComMemberInfo()
        Dim acd_status_lbk_xst As String = DBHelper.GetString(memberDicRow("acd_status_lbk_xst"))
        '一括使うの設定値は0なら使わないであり、1なら使うである
        Dim podStgTable As DataTable = T070PodStg.GetPodStgList(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID)
        ' Reads matome_use from the first settings row for the current member, PC and login user;
        ' at least one row must exist.
        Dim matomeflg As String = DBHelper.GetString(podStgTable.Rows(0).Item("matome_use"))

        ' Members with acd_status_lbk_xst "1" skip the request, leaving TsuisekiMax empty, but
        ' still reach the AB stamp update below.
        If acd_status_lbk_xst <> "1" Then

            Dim verInfRow As Data.DataRow = T070VerInf.FindByPrimaryKey(SystemContext.ComMemberID, SystemContext.ComPcID, "AB", Space(1))

            If Not verInfRow Is Nothing Then
                TSysDate = SystemContext.centerSysDate
                ' Same window as CollectSeisanInfo: one day before the AB stamp, floored at
                ' midnight 50 days before SystemContext.centerSysDate.
                aBSysDate = DateAdd(DateInterval.Day, -1, DateTime.ParseExact(DBHelper.GetString(verInfRow("update_ver")), "yyyyMMddHHmmss", Nothing)).ToString("yyyyMMddHHmmss")
                limitSysDate = DateAdd(DateInterval.Day, -50, DateTime.ParseExact(TSysDate.Substring(0, 8), "yyyyMMdd", Nothing)).ToString("yyyyMMdd") & "000000"
                If limitSysDate > aBSysDate Then
                    aBVerSysDate = limitSysDate
                Else
                    aBVerSysDate = aBSysDate
                End If
            End If

            '一括使う設定値が0以外の場合、一括送金連絡情報を更新要求する
            If matomeflg <> "0" Then

                ' Fills TsuisekiMax with the notices; centerSysDate is passed ByRef and its value
                ' afterwards becomes the new AB stamp.
                collectSeisanInfoNewReq.Request(aBVerSysDate, TsuisekiMax, centerSysDate, resultInfo)
                ' A failure returns before the second transaction begins, so the AB stamp is not
                ' moved.
                If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
                    MessageBox.Show(resultInfo("ErrorInfo").ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

            End If

        End If

        Try

            ' UpdABUpdateVer runs even when no request was made, so the AB stamp moves forward in
            ' every case that reaches this point.
            dAccess.BeginTransaction()

            'バージョン情報更新
            T070VerInf.UpdABUpdateVer(dAccess, centerSysDate)

            For Each TsuisekiRow As Data.DataRow In TsuisekiMax.Rows

                ' The local record is chosen by GetMaxKANRI_NO for the tracking number, where
                ' CollectSeisanInfo uses GetKanNoByTsuisekiNo.
                retuntSyuyakuKanriNO = T070DpcPlnTrxHer.GetMaxKANRI_NO(TsuisekiRow("TsuisekiNo").ToString)

                ' Only NyukinStatus "1" rows are applied.
                If TsuisekiRow("NyukinStatus").ToString = "1" Then
                    '入金済みの場合

                    T070DpcPlnTrxHer.UpdDaibikiSokinJyoho(dAccess, retuntSyuyakuKanriNO, TsuisekiRow)

                End If
            Next

            dAccess.Commit()

        Catch ex As Exception

            ' Rolls back the AB stamp together with any rows already updated, then rethrows.
            dAccess.Rollback()
            Throw ex

        End Try

        Return

    End Sub


    ''' <summary>
    ''' Interactive version check: returns without a message as soon as a master is newer on the
    ''' center, shows one information message when the client program is newer, and another when
    ''' nothing is newer. A center error is shown as an error message.
    ''' </summary>
    Public Shared Sub VersionCheck2()

        Dim centerSysDate As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim resultBl As Boolean = False

        '既存マスタ更新情報を取得する
        Dim verInfTable As System.Data.DataTable = T070VerInf.GetMasterVer(New String() {"01", "02", "06"}, String.Empty)
        ' Filled by the request below with the same columns VersionCheck reads.
        Dim versionInfo As New Data.DataTable
        Dim versionInfoNewReq As New CenterInterface.VersionInfoNewReq()

        resultBl = versionInfoNewReq.Request(versionInfo, Nothing, centerSysDate, resultInfo)

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            MessageBox.Show(resultInfo("ErrorInfo").ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If


        Dim localRow As DataRow

        For Each newVerInfo As DataRow In versionInfo.Rows

            '処理種別の値に応じて、行うべき更新確認の処理を決める
            '処理種別は01、02の場合（マスタの場合)
            Select Case DBHelper.GetString(newVerInfo("VersionInfoCategory"))

                ' Master categories use the same first-match lookup on ver_sbt and table_name as
                ' VersionCheck; a master without a local row is ignored.
                Case "01", "02"

                    '処理種別を01、02のマスタ更新対象が存在するかないか確認する
                    localRow = Nothing
                    Dim localMasterFilter As String = String.Empty

                    localMasterFilter = localMasterFilter & "ver_sbt = '" & DBHelper.GetString(newVerInfo("VersionInfoCategory")) & "'"
                    localMasterFilter = localMasterFilter & "AND table_name = '" & DBHelper.GetString(newVerInfo("VersionKanriTekiyoTaishoID")) & "'"

                    For Each masterLRow As DataRow In verInfTable.Select(localMasterFilter)

                        localRow = masterLRow
                        Exit For

                    Next

                    ' Unlike VersionCheck, neither the T030 override nor the diffMaster handling
                    ' applies here; the first newer master ends the check silently.
                    If localRow Is Nothing = False Then
                        '双方存在する場合

                        If DBHelper.GetString(localRow("update_ver")) < DBHelper.GetString(newVerInfo("NewMasterUpdate")) Then
                            'マスタ更新情報はある場合
                            Return

                        End If

                    End If

                ' The client version is compared only when a local category "06" row exists.
                Case "06"

                    '処理種別を06のクライアントバージョン情報対象が存在するかないか確認する
                    Dim localclientData As Data.DataRow = Nothing

                    Dim localClientFilter As String = String.Empty

                    localClientFilter = localClientFilter & "ver_sbt = '" & DBHelper.GetString(newVerInfo("VersionInfoCategory")) & "'"

                    For Each clientInfoRow As DataRow In verInfTable.Select(localClientFilter)

                        localclientData = clientInfoRow
                        Exit For

                    Next

                    If localclientData Is Nothing = False Then
                        ' Same comparison as VersionCheck: local version first, center version
                        ' second, negative meaning the center is newer.
                        If VersionComp(DBHelper.GetString(localclientData("update_ver")), DBHelper.GetString(newVerInfo("NewVersionClientNo"))) < 0 Then
                            'クライアントアップデート情報がある場合

                            Dim strSyureisyubetuChangeApplication As String = "I0742010020"
                            Dim askMsg As String()

                            askMsg = New String() {"バージョン情報"}

                            ' The message text is looked up by ID in MessageManger, with the
                            ' literal passed as its argument.
                            MessageBox.Show(MessageManger.GetMessage(strSyureisyubetuChangeApplication, askMsg), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return

                        End If
                    End If

            End Select

        Next

        '無い場合

        Dim strSyureisyubetuChangeApplication2 As String = "I0742010018"
        Dim askMsg2 As String()

        askMsg2 = New String() {"バージョン情報"}

        ' Reached only when every category "01", "02" and "06" row was either not newer or had no
        ' local row.
        MessageBox.Show(MessageManger.GetMessage(strSyureisyubetuChangeApplication2, askMsg2), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return

    End Sub

    ''' <summary>
    ''' Fetches the center's version list into versionDT and returns True only for the success code;
    ''' the error text and center date are discarded.
    ''' </summary>
    Public Shared Function GetFrgVersion(ByRef versionDT As DataTable) As Boolean

        Dim rtnStr As String = String.Empty
        Dim resultInfo As New System.Collections.Hashtable
        Dim versionInfoNewReq As New CenterInterface.VersionInfoNewReq()
        Dim resultBl As Boolean = False
        Dim refreshStr As Integer = 0

        resultBl = versionInfoNewReq.Request(versionDT, Nothing, rtnStr, resultInfo)

        If resultInfo("ReturnCD") <> RETURN_VALUE_OK Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' すべてのセンター連携要求処理を実行します。
    ''' </summary>
    ''' <param name="ExecuteFlg">実行フラグ</param>
    ''' <param name="login_user_id">ログインユーザーID</param>
    ''' <param name="ProcessID">処理ID</param>
    ''' <param name="msg">実行結果で発生したエラー等のメッセージ</param>
    ''' <returns>成功場合True(エラーがない場合)、失敗場合False(エラーがある場合)</returns>
    ''' <remarks></remarks>
    Public Shared Function ExecuteCenterLinkageAction(ByVal ExecuteFlg As ExecuteFlg, ByVal login_user_id As String, ByVal ProcessID As String, ByRef msg As String) As Boolean

        ' Runs the selected exchanges in a fixed order on one DataAccess: kubun "0" sends, kubun
        ' "1" sends, receive, the reservation-gated uploads of kinds 1, 3 and 5, then kind 4. Each
        ' step runs only while rtnBl is True, so the first error skips the rest; msg returns the
        ' text of the last step run and the result is False on any error or exception.
        Dim rtnStr As String
        Dim dAccess As DataAccess = Nothing


        Dim rtnBl As Boolean = True

        '戻り値
        rtnStr = String.Empty

        'ローカルマスタ　システム管理情報
        Dim memberDicRow As Data.DataRow = T070MemberDic.GetCurrentComMemberInfo()

        ' Reset here only, so DeleteExist reflects deletions made by this run's receive step.
        m_DeleteExist = False

        Try

            dAccess = Byd.Connection.DataAccess.GetInstance
            ' Ended in Finally with Commit when every step succeeded, otherwise Rollback. SendData
            ' steps commit and reopen transactions per chunk, so work they already committed falls
            ' outside this final decision.
            dAccess.BeginTransaction()

            ' rtnBl is always True at this point, so the single Case True branch always runs.
            Select Case rtnBl

                Case True
                    '出荷先印字情報要求、受信処理のフラグが立っている場合に発生する
                    If ExecuteFlg.SYUKKASAKI_RENKEI_SAKI_SEND Then

                        '送信データ取得 市内
                        Dim syuDt As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData

                        For Each syuRow As DataRow In syuDt.Rows
                            ' ProcessID restricts each partner's rows to those listed in the work
                            ' table for this machine.
                            rtnStr = GetSosinData(dAccess, _
                                                   "0", _
                                                   DBHelper.GetString(syuRow("syu_login_user_id")), _
                                                   DBHelper.GetString(syuRow("com_member_id")), _
                                                   DBHelper.GetString(syuRow("com_pc_id")), _
                                                   DBHelper.GetString(syuRow("login_user_id")), ProcessID)

                            If Not rtnStr = String.Empty Then
                                '出荷先印字情報要求でエラーが発生した場合

                                rtnBl = False
                                ' GoTo L1 leaves the loop at the first failing partner; the later
                                ' steps then see rtnBl False and do nothing.
                                GoTo L1

                            End If

                        Next

                    End If
L1:
                    '出荷先印字情報要求、受信処理のフラグが立っている場合に発生する
                    If rtnBl Then

                        If ExecuteFlg.SYUKKASAKI_RENKEI_MOTO_SEND Then

                            '送信データ取得 市外
                            Dim syuDt2 As DataTable = T070MemberHndlngPlcLnkageDic.GetSyukkaSakiData2

                            For Each syuRow As DataRow In syuDt2.Rows
                                rtnStr = GetSosinData(dAccess, _
                                                       "1", _
                                                       DBHelper.GetString(syuRow("login_user_id")), _
                                                       DBHelper.GetString(syuRow("syu_com_member_id")), _
                                                       DBHelper.GetString(syuRow("syu_com_pc_id")), _
                                                       DBHelper.GetString(syuRow("syu_login_user_id")), ProcessID)

                                If Not rtnStr = String.Empty Then
                                    '出荷先印字情報要求でエラーが発生した場合

                                    rtnBl = False
                                    GoTo L2

                                End If

                            Next

                        End If


                    End If
L2:
                    '出荷先印字情報通知受信のフラグが立っている場合に発生する
                    If rtnBl Then

                        If ExecuteFlg.SYUKKASAKI_RENKEI_RECV Then

                            ' Receives after both send steps, so this PC's pending rows go out
                            ' before center rows update local data.
                            rtnStr = GetJusinData(dAccess, "0", String.Empty)

                            '送信処理にてエラーが発生した場合
                            '通信エラーメッセージを返す
                            If Not rtnStr = String.Empty Then

                                rtnBl = False
                            End If

                        End If

                    End If

                    ' Shared ByRef counter for every SendData call below; each call resets it to 0
                    ' before counting.
                    Dim DataRowCount As Integer = 0

                    '予約利用フラグが「1」の時のみユーパック予約、郵便予約、メールサービス連携処理を実行する
                    If rtnBl AndAlso Core.ReplaceNullValueAsString(memberDicRow("ReservOptUtlPbyFlg"), String.Empty).Equals("1") Then

                        ' memberDicRow is read in the gate above without a Nothing check, so the
                        ' member row must exist when this point is reached.
                        If rtnBl Then
                            If ExecuteFlg.YUPAC_YOYAKU Then
                                ' SendKind.ToString("D") yields the numeric value as text, which
                                ' is what _SendData's kubun Select matches.
                                rtnStr = SendData(dAccess, SendKind.YUPAC_YOYAKU.ToString("D"), login_user_id, ProcessID, DataRowCount)
                                If Not rtnStr = String.Empty Then
                                    rtnBl = False
                                End If
                            End If
                        End If

                        If rtnBl Then
                            If ExecuteFlg.YUBIN_YOYAKU Then
                                rtnStr = SendData(dAccess, SendKind.YUBIN_YOYAKU.ToString("D"), login_user_id, ProcessID, DataRowCount)
                                If Not rtnStr = String.Empty Then
                                    rtnBl = False
                                End If
                            End If
                        End If

                        'メールサービス連携　フラグが立っている場合に発生する
                        If rtnBl Then
                            If ExecuteFlg.MAIL_RENKEI Then
                                rtnStr = SendData(dAccess, SendKind.MAIL_RENKEI.ToString("D"), login_user_id, ProcessID, DataRowCount)
                                If Not rtnStr = String.Empty Then
                                    rtnBl = False
                                End If
                            End If
                        End If
                    End If

                    '支店連携のフラグが立っている場合に発生する
                    If rtnBl Then
                        ' Kind 4 runs whenever its switch is set and earlier steps succeeded,
                        ' regardless of the reservation flag.
                        If ExecuteFlg.SHITEN_RENKEI Then
                            rtnStr = SendData(dAccess, SendKind.SHITEN_RENKEI.ToString("D"), login_user_id, ProcessID, DataRowCount)
                            If Not rtnStr = String.Empty Then
                                rtnBl = False
                            End If
                        End If
                    End If

            End Select

        Catch ex As Exception

            ' An exception from any step is logged, marks the batch failed and leads to Rollback;
            ' msg keeps the text from before the exception.
            rtnBl = False
            WriteErrLog.WriteErrLog(ex)

        Finally
            If Not dAccess Is Nothing Then

                If rtnBl Then
                    dAccess.Commit()
                Else
                    dAccess.Rollback()
                End If

                dAccess = Nothing
            End If
        End Try

        ' msg holds the text of the last step run, so it is empty both on full success and when
        ' the failure came from an exception.
        msg = rtnStr
        Return rtnBl

    End Function

    ''' <summary>
    ''' バージョンが新い確認
    ''' </summary>
    ''' <param name="ver1">新しいバージョン</param>
    ''' <param name="ver2">現在のバージョン </param>
    ''' <returns>1>ver2
    ''' 　　　　　-1 < ver2
    ''' 　　　　　 0 = ver2
    ''' 　　　　　  
    ''' </returns>
    ''' <remarks></remarks>
    Private Shared Function VersionComp(ByVal ver1 As String, ByVal ver2 As String) As Integer
        ' Returns negative, zero or positive as ver1 is older, equal or newer than ver2; callers
        ' pass the local version first, so a negative result means the center's version is newer.
        Dim outNumber As Integer = 0

        ' Both strings need exactly three dot-separated parts to be compared numerically;
        ' Integer.Parse throws on a non-numeric part. Example: "2.0.10" against "2.0.9" gives 10 -
        ' 9 = 1, while a plain string comparison would rank it lower.
        If ver1.Split("."c).Length = 3 And ver2.Split("."c).Length = 3 Then
            ' Each part's difference is returned as it is, so the magnitude can exceed 1; callers
            ' only test the sign.
            outNumber = Integer.Parse(ver1.Split("."c)(0)) - Integer.Parse(ver2.Split("."c)(0))
            If outNumber = 0 Then
                outNumber = Integer.Parse(ver1.Split("."c)(1)) - Integer.Parse(ver2.Split("."c)(1))
            End If
            If outNumber = 0 Then
                outNumber = Integer.Parse(ver1.Split("."c)(2)) - Integer.Parse(ver2.Split("."c)(2))
            End If
        ElseIf ver1 > ver2 Then
            ' Otherwise the strings are compared directly and the result is one of the fixed
            ' values 1, 0 or -1.
            outNumber = 1
        ElseIf ver1 = ver2 Then
            outNumber = 0
        Else
            outNumber = -1
        End If
        '数値が等号の場合、0である
        '数値が大きい場合、+である
        '数値が小さい場合、-である
        Return outNumber

    End Function

End Class
