' Reads and writes settings in T070SysControl and per-user display values in T070CndSummary. Every
' statement is scoped by the member ID, PC ID and login group from Configuration.SystemContext,
' and also by the login user unless group mode is chosen. SetSysControl inserts the settings row
' when the inherited FindByPrimaryKey finds none and updates it otherwise. GetCndSummaryData
' returns the rows of T070DefLdgShtMst left after a set of exclusions, joined to the caller's
' saved values, with blank values turned into "0". SetCndSummaryData saves an edited table in one
' transaction: it passes a single DataAccess to DeleteCndSummaryData and then to
' InsertCndSummaryData, so old rows are removed only if the new ones are written.
Imports Byd
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text

''' <summary>
''' Extends the T070SysControl entity, whose FindByPrimaryKey decides whether SetSysControl inserts
''' or updates. Each method builds SQL text in a StringBuilder, runs it through a
''' Byd.Connection.PreparedQuery and disposes that query in Finally, also when the statement throws.
''' </summary>
Public Class EntT070SysControl
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SysControl

    ''' <summary>
    ''' システムコントロールテーブルの項目を画面入力に合わせて更新する
    ''' </summary>
    ''' <param name="IsChkGroup">True:グループ設定、False:個別設定</param>
    ''' <param name="strField1">食い合わせ確認フラグ</param>
    ''' <param name="strField2">住所クリック時の画面遷移</param>
    ''' <param name="strField3">置き配確定マスタの自動更新機能</param>
    ''' <param name="strField4">置き配送り状GETパスワードマスタの自動更新機能</param>
    ''' <param name="strField5">段をまたいだ連続印刷機能</param>
    ''' <param name="strField6">ルートＨ案内送り状枚数確認機能</param>
    ''' <param name="strField7">調整値</param>
    ''' <param name="strField8">調整値</param>
    ''' <param name="strField9">仮登録可能フラグ(0：不可、1：可能）</param>
    ''' <param name="strField10">仮登録取消可能フラグ(0：不可、1：可能）</param>
    ''' <param name="strField11">(予備)</param>
    ''' <param name="strField12">(予備)</param>
    ''' <param name="strField13">(予備)</param>
    ''' <param name="strField14">(予備)</param>
    ''' <param name="strField15">(予備)</param>
    ''' <param name="strField16">(予備)</param>
    ''' <param name="strField17">(予備)</param>
    ''' <param name="strField18">新着案内お知らせ表示機能</param>
    ''' <remarks>
    ''' 処理概要：システムコントロールテーブルの項目を画面入力で更新する
    ''' 　　　　　一度もシステムコントロールの更新を行っていない場合はINSERTも行う
    ''' </remarks>
    Public Sub SetSysControl(ByVal IsChkGroup As Boolean, ByVal strField1 As String, ByVal strField2 As String, ByVal strField3 As String, ByVal strField4 As String, ByVal strField5 As String, _
                             ByVal strField6 As String, ByVal strField7 As String, ByVal strField8 As String, ByVal strField9 As String, ByVal strField10 As String, _
                             ByVal strField11 As String, ByVal strField12 As String, ByVal strField13 As String, ByVal strField14 As String, ByVal strField15 As String, _
                             ByVal strField16 As String, ByVal strField17 As String, ByVal strField18 As String)
        ' Declared outside Try so the Finally block can dispose it; it stays Nothing if
        ' CreatePreparedQuery throws, which the Finally check allows for.
        Dim query As Byd.Connection.PreparedQuery = Nothing
        Dim CmdWord As New StringBuilder

        ' The lookup runs before any SQL is built, so the choice between INSERT and UPDATE is
        ' fixed here. With no row, one row is inserted for the current user only; IsChkGroup has
        ' no effect on that path.
        If Z01I01V01.Entity.T070SysControl.FindByPrimaryKey() Is Nothing Then
            'Sql文（テーブルにデータがない場合）
            CmdWord.AppendLine(" INSERT INTO T070SysControl( ")
            ' The column list and the VALUES list below must keep the same order and count: four
            ' key columns, then field1 to field18, mapped one to one onto strField1 to strField18.
            CmdWord.AppendLine(" com_member_id ")
            CmdWord.AppendLine(",com_pc_id  ")
            CmdWord.AppendLine(",login_group_id  ")
            CmdWord.AppendLine(",login_user_id   ")
            CmdWord.AppendLine(",field1   ")
            CmdWord.AppendLine(",field2   ")
            CmdWord.AppendLine(",field3   ")
            CmdWord.AppendLine(",field4   ")
            CmdWord.AppendLine(",field5   ")
            CmdWord.AppendLine(",field6   ")
            CmdWord.AppendLine(",field7   ")
            CmdWord.AppendLine(",field8   ")
            CmdWord.AppendLine(",field9   ")
            CmdWord.AppendLine(",field10  ")
            CmdWord.AppendLine(",field11  ")
            CmdWord.AppendLine(",field12  ")
            CmdWord.AppendLine(",field13  ")
            CmdWord.AppendLine(",field14  ")
            CmdWord.AppendLine(",field15  ")
            CmdWord.AppendLine(",field16  ")
            CmdWord.AppendLine(",field17  ")
            CmdWord.AppendLine(",field18  ")
            CmdWord.AppendLine(" )VALUES( ")
            ' The four key values come from Configuration.SystemContext, so the new row belongs to
            ' the member, PC, group and user currently logged in.
            CmdWord.AppendLine(SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField1))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField2))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField3))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField4))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField5))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField6))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField7))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField8))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField9))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField10))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField11))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField12))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField13))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField14))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField15))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField16))
            ' strField17 and strField18 are the only values passed to GetSqlCharForString with the
            ' two extra True arguments, in both the INSERT and the UPDATE branch, so a change to
            ' how these two are written must be made in both places.
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField17, True, True))
            CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(strField18, True, True))
            CmdWord.AppendLine(" ) ")
        Else
            'テーブルにデータが存在する場合の処理
            CmdWord.AppendLine("UPDATE T070SysControl ")
            CmdWord.AppendLine("SET")
            ' Only field1 to field18 are rewritten; the four key columns keep their values and
            ' serve as the filter below.
            CmdWord.AppendLine(" field1   =" & SqlHelper.GetSqlCharForString(strField1))
            CmdWord.AppendLine(",field2  =" & SqlHelper.GetSqlCharForString(strField2))
            CmdWord.AppendLine(",field3  =" & SqlHelper.GetSqlCharForString(strField3))
            CmdWord.AppendLine(",field4  =" & SqlHelper.GetSqlCharForString(strField4))
            CmdWord.AppendLine(",field5  =" & SqlHelper.GetSqlCharForString(strField5))
            CmdWord.AppendLine(",field6  =" & SqlHelper.GetSqlCharForString(strField6))
            CmdWord.AppendLine(",field7  =" & SqlHelper.GetSqlCharForString(strField7))
            CmdWord.AppendLine(",field8  =" & SqlHelper.GetSqlCharForString(strField8))
            CmdWord.AppendLine(",field9  =" & SqlHelper.GetSqlCharForString(strField9))
            CmdWord.AppendLine(",field10 =" & SqlHelper.GetSqlCharForString(strField10))
            CmdWord.AppendLine(",field11 =" & SqlHelper.GetSqlCharForString(strField11))
            CmdWord.AppendLine(",field12 =" & SqlHelper.GetSqlCharForString(strField12))
            CmdWord.AppendLine(",field13 =" & SqlHelper.GetSqlCharForString(strField13))
            CmdWord.AppendLine(",field14 =" & SqlHelper.GetSqlCharForString(strField14))
            CmdWord.AppendLine(",field15 =" & SqlHelper.GetSqlCharForString(strField15))
            CmdWord.AppendLine(",field16 =" & SqlHelper.GetSqlCharForString(strField16))
            CmdWord.AppendLine(",field17 =" & SqlHelper.GetSqlCharForString(strField17, True, True))
            CmdWord.AppendLine(",field18 =" & SqlHelper.GetSqlCharForString(strField18, True, True))

            ' "1=1" lets every filter that follows start with AND, including the optional user
            ' filter.
            CmdWord.AppendLine("WHERE 1=1 ")
            CmdWord.AppendLine("AND com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            CmdWord.AppendLine("AND com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            CmdWord.AppendLine("AND login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            ' In group mode the user filter is left out, so every row with this member, PC and
            ' group receives the same eighteen values. With two users in the group, both users'
            ' rows are overwritten, not only the current user's.
            If IsChkGroup = False Then
                CmdWord.AppendLine("AND login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            End If

        End If
        Try
            ' No transaction is begun here, so this single statement stands on its own. Any
            ' exception is rethrown to the caller after Finally disposes the query.
            query = DataAccess.GetInstance.CreatePreparedQuery(CmdWord.ToString)
            query.ExecuteNoQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>定型外発送一覧データを取得し返す</summary>
    ''' <returns>DataTable 定型外発送一覧DataTable</returns>
    ''' <remarks>定型外発送一覧データを取得し返す</remarks>
    Public Function GetCndSummaryData() As DataTable

        ' dtTemp is filled by the query, has its blank display values replaced inside the Try, and
        ' is then returned.
        Dim dtTemp As New DataTable
        Dim ExceptRows() As DataRow
        Dim ExceptRows1() As DataRow
        Dim ExceptRows2() As DataRow
        Dim query As Byd.Connection.PreparedQuery = Nothing
        Dim CmdWord As New StringBuilder

        'Sql文
        CmdWord.AppendLine(" SELECT    ")
        CmdWord.AppendLine("  RPT.comprint_no    ")
        CmdWord.AppendLine(" ,RPT.report_type_nm    ")
        CmdWord.AppendLine(" ,CND.shuyaku_kbn   ")
        CmdWord.AppendLine(" ,CND.okyakusama_kanri_no   ")
        CmdWord.AppendLine(" ,CND.haisoyoteidd_ymd   ")
        CmdWord.AppendLine(" ,CND.goirai_kokyaku_key_cd   ")
        CmdWord.AppendLine(" ,CND.goirai_kokyaku_nm   ")
        CmdWord.AppendLine(" ,CND.goirai_tel   ")
        CmdWord.AppendLine(" ,CND.goirai_adr   ")
        CmdWord.AppendLine(" ,CND.otodoke_kokyaku_key_cd   ")
        CmdWord.AppendLine(" ,CND.otodoke_kokyaku_nm   ")
        CmdWord.AppendLine(" ,CND.otodoke_tel   ")
        CmdWord.AppendLine(" ,CND.otodoke_adr   ")
        CmdWord.AppendLine(" ,CND.haitatsushitei_ymd   ")
        CmdWord.AppendLine(" ,CND.kiji1   ")
        CmdWord.AppendLine(" ,CND.kiji2   ")
        ' update_kbn is read from neither table; every returned row carries the constant '0' in
        ' it.
        CmdWord.AppendLine(" ,'0' AS update_kbn   ")
        ' T070DefLdgShtMst drives the result. The LEFT OUTER JOIN keeps each of its rows that
        ' passes the WHERE filters, even when the current user has no T070CndSummary row for that
        ' comprint_no; the CND columns then come back null.
        CmdWord.AppendLine(" FROM T070DefLdgShtMst AS RPT   ")
        CmdWord.AppendLine(" LEFT OUTER JOIN    ")
        ' The user filters sit inside the derived table, not in the outer WHERE. Moved outward,
        ' they would drop master rows that have no saved values, and the join would then act like
        ' an inner join.
        CmdWord.AppendLine(" (SELECT * FROM T070CndSummary    ")
        CmdWord.AppendLine(" WHERE 1=1    ")
        CmdWord.AppendLine(" AND T070CndSummary.com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        CmdWord.AppendLine(" AND T070CndSummary.com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        CmdWord.AppendLine(" AND T070CndSummary.login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
        CmdWord.AppendLine(" AND T070CndSummary.login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
        CmdWord.AppendLine(" ) AS CND      ")
        CmdWord.AppendLine(" ON RPT.comprint_no = CND.comprint_no   ")
        CmdWord.AppendLine(" WHERE 1=1 ")
        ' The fixed comprint_no values listed here are always left out, whatever the print-status
        ' table holds.
        CmdWord.AppendLine(" AND RPT.comprint_no <> '1100280'  ")
        CmdWord.AppendLine(" AND RPT.comprint_no <> '1100290'  ")
        CmdWord.AppendLine(" AND RPT.comprint_no <> '1100783004'  ")
        CmdWord.AppendLine(" AND RPT.comprint_no <> '1100783005'  ")
        CmdWord.AppendLine(" AND RPT.comprint_no <> '7P02R08'  ")
        CmdWord.AppendLine(" AND RPT.comprint_no <> '1100781'  ")

        '置き配指定票フラグ
        Dim dtCndPrintStatus As DataTable = Nothing
        If dtCndPrintStatus Is Nothing Then
            dtCndPrintStatus = Entity.T070PrtLblCnfMst.GetPrintNoData(Nothing, String.Empty)
        End If
        ' The GetPrintNoData table is read once and then filtered three times in memory with
        ' DataTable.Select. Each flag column is compared with the string '1'.
        ExceptRows = dtCndPrintStatus.Select("convenience_uketori_kbn = '1'")
        If ExceptRows.Length > 0 Then
            Dim row As DataRow
            For Each row In ExceptRows
                ' Each flagged comprint_no becomes a prefix exclusion. A flagged value ABC removes
                ' ABC itself and every longer number that starts with ABC, such as ABC01. Append
                ' adds no line break, but the leading space keeps the clauses apart. A value
                ' selected by more than one flag only adds the same clause again, which leaves the
                ' result unchanged.
                CmdWord.Append(" AND RPT.comprint_no not like '" & Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("comprint_no"), String.Empty) & "%'")
            Next
        End If

        ' Same prefix exclusion, for rows whose ittai_picking_kbn is '1'. All clauses are joined
        ' with AND, so the order of the three selections does not change the result.
        ExceptRows2 = dtCndPrintStatus.Select("ittai_picking_kbn = '1'")
        If ExceptRows2.Length > 0 Then
            Dim row As DataRow
            For Each row In ExceptRows2
                CmdWord.Append(" AND RPT.comprint_no not like '" & Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("comprint_no"), String.Empty) & "%'")
            Next
        End If

        ' Same prefix exclusion, for rows whose ittai_paid_kbn is '1'.
        ExceptRows1 = dtCndPrintStatus.Select("ittai_paid_kbn = '1'")
        If ExceptRows1.Length > 0 Then
            Dim row As DataRow
            For Each row In ExceptRows1
                CmdWord.Append(" AND RPT.comprint_no not like '" & Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("comprint_no"), String.Empty) & "%'")
            Next
        End If

        ' This clause and the ORDER BY must come after the prefix clauses, because those were
        ' appended to the end of the WHERE clause. The leading space separates this clause from
        ' the last LIKE.
        CmdWord.AppendLine(" AND RPT.comprint_no <> 'SHITENRENKEI'  ")
        CmdWord.AppendLine(" ORDER BY RPT.comprint_no   ")

        'SELECT区---------------------------------
        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(CmdWord.ToString)
            ' Fill and the normalising loop are in the same Try, so a failure in either still
            ' disposes the query before the exception reaches the caller.
            query.Fill(dtTemp)

            ' The same rule is applied to fourteen CND columns: null or empty becomes the string
            ' "0". A master row with no saved values, one saved with empty values and one saved as
            ' "0" therefore all look alike to the caller. comprint_no, report_type_nm and
            ' update_kbn are not touched.
            For Each row As DataRow In dtTemp.Rows
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("shuyaku_kbn"), "") = "" Then
                    row("shuyaku_kbn") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("okyakusama_kanri_no"), "") = "" Then
                    row("okyakusama_kanri_no") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("haisoyoteidd_ymd"), "") = "" Then
                    row("haisoyoteidd_ymd") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("goirai_kokyaku_key_cd"), "") = "" Then
                    row("goirai_kokyaku_key_cd") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("goirai_kokyaku_nm"), "") = "" Then
                    row("goirai_kokyaku_nm") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("goirai_tel"), "") = "" Then
                    row("goirai_tel") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("goirai_adr"), "") = "" Then
                    row("goirai_adr") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("otodoke_kokyaku_key_cd"), "") = "" Then
                    row("otodoke_kokyaku_key_cd") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("otodoke_kokyaku_nm"), "") = "" Then
                    row("otodoke_kokyaku_nm") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("otodoke_tel"), "") = "" Then
                    row("otodoke_tel") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("otodoke_adr"), "") = "" Then
                    row("otodoke_adr") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("haitatsushitei_ymd"), "") = "" Then
                    row("haitatsushitei_ymd") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("kiji1"), "") = "" Then
                    row("kiji1") = "0"
                End If
                If Z01I01V01.Utility.Core.ReplaceNullValueAsString(row("kiji2"), "") = "" Then
                    row("kiji2") = "0"
                End If
            Next

        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
        Return dtTemp

    End Function

    ''' <summary>
    ''' 定型外発送 一覧表示項目テーブルのデータを更新する
    ''' </summary>
    ''' <param name="IsChkGroup">個別ユーザーかグループか（True：グループ, False：個別）</param>
    ''' <param name="dt">更新したいデータを格納しているDataTable</param>
    ''' <remarks>
    ''' 処理概要：定型外発送・置き配票 一覧表示項目テーブルのデータを更新する（置き配票印刷機能で使用）
    ''' </remarks>
    Public Sub SetCndSummaryData(ByVal IsChkGroup As Boolean, ByVal dt As DataTable)

        Dim CmdWord As New StringBuilder
        Dim query As Byd.Connection.PreparedQuery = Nothing
        Dim dbAccess As Byd.Connection.DataAccess = Nothing
        Try
            ' Delete and insert both receive this dbAccess, so both run inside the transaction
            ' begun on the next line. DeleteCndSummaryData must run first, so that afterwards the
            ' scope holds only the rows of dt and not the old set as well.
            dbAccess = Byd.Connection.DataAccess.GetInstance
            dbAccess.BeginTransaction()

            'レコード削除
            DeleteCndSummaryData(dbAccess, IsChkGroup)
            'レコード挿入
            InsertCndSummaryData(dbAccess, dt, IsChkGroup)

            ' Commit is reached only when both steps return. In group mode, if GetUserLinMstData
            ' yields no rows, InsertCndSummaryData returns without inserting, so this commit
            ' leaves the group's rows deleted.
            dbAccess.Commit()
        Catch ex As Exception
            If dbAccess IsNot Nothing Then
                ' An exception from either step undoes the delete and any inserts already made,
                ' then goes on to the caller.
                dbAccess.Rollback()
            End If
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' T070CndSummaryテーブルに登録されているデータを削除する
    ''' </summary>
    ''' <param name="IsChkGroup">個別ユーザーかグループか（True：グループ, False：個別）</param>
    ''' <remarks>
    ''' 処理概要：一覧表示項目テーブルのデータを削除する処理
    ''' （置き配票用の一覧表示項目テーブルのデータを更新の際に使用）
    ''' com_member_idなどで対象レコードの絞り込みを行う
    ''' </remarks>
    Public Sub DeleteCndSummaryData(ByVal dataAccess As Byd.Connection.DataAccess, ByVal IsChkGroup As Boolean)

        ' The statement runs on the caller's dataAccess, so it joins whatever transaction the
        ' caller has begun and is not committed here.
        Dim query As Byd.Connection.PreparedQuery = Nothing
        Try
            Dim CmdWord As New StringBuilder

            CmdWord.AppendLine(" DELETE FROM T070CndSummary   ")
            CmdWord.AppendLine("WHERE 1=1 ")
            CmdWord.AppendLine("AND com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            CmdWord.AppendLine("AND com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            CmdWord.AppendLine("AND login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            ' IsChkGroup True deletes the rows of every user with this member, PC and group; False
            ' deletes only the current user's rows. This pairs with InsertCndSummaryData, which
            ' for the same flag writes either for each user from GetUserLinMstData or for the
            ' current user alone.
            If IsChkGroup = False Then
                CmdWord.AppendLine("AND login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            End If

            query = dataAccess.CreatePreparedQuery(CmdWord.ToString)
            query.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>置き配指定票デフォルト設定マスタを登録する</summary>
    ''' <param name="IsChkGroup">個別ユーザーかグループか（True：グループ, False：個別）</param>
    ''' <remarks>置き配指定票デフォルト設定マスタを登録する</remarks>
    Public Sub InsertCndSummaryData(ByVal dataAccess As Byd.Connection.DataAccess, ByVal dt As DataTable, ByVal IsChkGroup As Boolean)

        ' In group mode the insert is repeated once per row of GetUserLinMstData, using that row's
        ' login_user_id; otherwise maxCnt stays 1 and only the current user is written. Three user
        ' rows give three passes, and each pass inserts all of dt under a different user ID.
        Dim dtUserLinMst As DataTable = Nothing

        'グループユーザーフラグが立っていらばユーザー数分処理をする
        Dim maxCnt As Integer = 1
        If IsChkGroup Then
            '同じroleのユーザーを抽出
            dtUserLinMst = Entity.T070UsrLinMst.GetUserLinMstData()
            ' With no user rows the method returns at once and nothing is inserted.
            If dtUserLinMst.Rows.Count = 0 Then
                Exit Sub
            End If
            maxCnt = dtUserLinMst.Rows.Count
        End If

        '設定されたユーザー数分insert処理をする
        For index As Integer = 0 To maxCnt - 1
            ' A new query is built and disposed on every pass, because the user ID is written into
            ' the SQL text rather than bound as a parameter.
            Dim query As Byd.Connection.PreparedQuery = Nothing
            Try
                Dim CmdWord As New StringBuilder

                CmdWord.AppendLine(" INSERT INTO  T070CndSummary   ")
                ' There is no column list, so the VALUES must follow the table's own column order.
                ' That order is four key columns, comprint_no and the fourteen display columns as
                ' named parameters, two ConvertSqlDate values, then the saving user's group and
                ' user. Adding or reordering a table column would break this statement.
                CmdWord.AppendLine(" VALUES(   ")
                CmdWord.AppendLine(SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
                CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
                CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
                ' In group mode the key user column takes the ID from the current row of the user
                ' list, while the last two values still record the logged-in group and user.
                If IsChkGroup Then
                    CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(dtUserLinMst.Rows(index)("login_user_id")))
                Else
                    CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
                End If
                CmdWord.AppendLine(", :comprint_no   ")
                CmdWord.AppendLine(", :shuyaku_kbn   ")
                CmdWord.AppendLine(", :okyakusama_kanri_no   ")
                CmdWord.AppendLine(", :haisoyoteidd_ymd   ")
                CmdWord.AppendLine(", :goirai_kokyaku_key_cd   ")
                CmdWord.AppendLine(", :goirai_kokyaku_nm   ")
                CmdWord.AppendLine(", :goirai_tel   ")
                CmdWord.AppendLine(", :goirai_adr   ")
                CmdWord.AppendLine(", :otodoke_kokyaku_key_cd   ")
                CmdWord.AppendLine(", :otodoke_kokyaku_nm   ")
                CmdWord.AppendLine(", :otodoke_tel   ")
                CmdWord.AppendLine(", :otodoke_adr   ")
                CmdWord.AppendLine(", :haitatsushitei_ymd   ")
                CmdWord.AppendLine(", :kiji1   ")
                CmdWord.AppendLine(", :kiji2   ")
                CmdWord.AppendLine("," & SqlHelper.ConvertSqlDate())
                CmdWord.AppendLine("," & SqlHelper.ConvertSqlDate())
                CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
                CmdWord.AppendLine("," & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
                CmdWord.AppendLine(" )   ")

                query = dataAccess.CreatePreparedQuery(CmdWord.ToString)
                ' Each SetString names a placeholder used in the SQL above. These names match the
                ' columns returned by GetCndSummaryData, so the placeholders, these calls and
                ' those columns must be changed together when a field is added.
                query.SetString("comprint_no")
                query.SetString("shuyaku_kbn")
                query.SetString("okyakusama_kanri_no")
                query.SetString("haisoyoteidd_ymd")
                query.SetString("goirai_kokyaku_key_cd")
                query.SetString("goirai_kokyaku_nm")
                query.SetString("goirai_tel")
                query.SetString("goirai_adr")
                query.SetString("otodoke_kokyaku_key_cd")
                query.SetString("otodoke_kokyaku_nm")
                query.SetString("otodoke_tel")
                query.SetString("otodoke_adr")
                query.SetString("haitatsushitei_ymd")
                query.SetString("kiji1")
                query.SetString("kiji2")

                ' AcceptChanges removes rows marked Deleted and marks the remaining rows Unchanged
                ' before the table is given to Insert. It runs on every pass but changes nothing
                ' after the first. It also clears the pending changes of the caller's own dt.
                dt.AcceptChanges()
                '削除は行わないため、ここではupdateを行わない。
                '一括追加にて追加処理を実施
                query.Insert(dt)

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
        Next

    End Sub

    ''' <summary>置き配指定票デフォルト設定マスタを更新する</summary>
    ''' <param name="dt">更新する対象を格納しているDataTable</param>
    ''' <param name="IsChkGroup">個別ユーザーかグループか（True：グループ, False：個別）</param>
    ''' <remarks>置き配指定票デフォルト設定マスタを更新する</remarks>
    Public Sub UpdateCndSummaryData(ByVal dataAccess As Byd.Connection.DataAccess, ByVal dt As DataTable, ByVal IsChkGroup As Boolean)

        ' Rewrites existing rows in place, matched on the scope filter plus comprint_no, and
        ' stamps koshin_ymd and the updating group and user.
        Dim query As Byd.Connection.PreparedQuery = Nothing
        Try
            Dim CmdWord As New StringBuilder

            CmdWord.AppendLine(" UPDATE  T070CndSummary   ")
            CmdWord.AppendLine(" SET ")
            CmdWord.AppendLine("  shuyaku_kbn = :shuyaku_kbn   ")
            CmdWord.AppendLine(", okyakusama_kanri_no = :okyakusama_kanri_no   ")
            CmdWord.AppendLine(", haisoyoteidd_ymd = :haisoyoteidd_ymd   ")
            CmdWord.AppendLine(", goirai_kokyaku_key_cd = :goirai_kokyaku_key_cd   ")
            CmdWord.AppendLine(", goirai_kokyaku_nm = :goirai_kokyaku_nm   ")
            CmdWord.AppendLine(", goirai_tel = :goirai_tel   ")
            CmdWord.AppendLine(", goirai_adr = :goirai_adr   ")
            CmdWord.AppendLine(", otodoke_kokyaku_key_cd = :otodoke_kokyaku_key_cd   ")
            CmdWord.AppendLine(", otodoke_kokyaku_nm = :otodoke_kokyaku_nm   ")
            CmdWord.AppendLine(", otodoke_tel = :otodoke_tel   ")
            CmdWord.AppendLine(", otodoke_adr = :otodoke_adr   ")
            CmdWord.AppendLine(", haitatsushitei_ymd = :haitatsushitei_ymd   ")
            CmdWord.AppendLine(", kiji1 = :kiji1   ")
            CmdWord.AppendLine(", kiji2 = :kiji2   ")
            CmdWord.AppendLine(", koshin_ymd = " & SqlHelper.ConvertSqlDate)
            CmdWord.AppendLine(", koshin_login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            CmdWord.AppendLine(", koshin_login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            CmdWord.AppendLine(" WHERE 1=1   ")
            CmdWord.AppendLine(" AND com_member_id  =" & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            CmdWord.AppendLine(" AND com_pc_id  =" & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            CmdWord.AppendLine(" AND login_group_id  =" & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            ' In group mode the values are written to the row with the matching comprint_no for
            ' every user with this member, PC and group.
            If IsChkGroup = False Then
                CmdWord.AppendLine(" AND login_user_id  =" & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            End If
            ' comprint_no is bound like the other fields and is the only per-row condition, so
            ' each value picks out one comprint_no within the scope.
            CmdWord.AppendLine(" AND comprint_no  = :comprint_no")

            ' The fifteen placeholders must be registered below under the same names used in the
            ' SET and WHERE text above.
            query = dataAccess.CreatePreparedQuery(CmdWord.ToString)
            query.SetString("comprint_no")
            query.SetString("shuyaku_kbn")
            query.SetString("okyakusama_kanri_no")
            query.SetString("haisoyoteidd_ymd")
            query.SetString("goirai_kokyaku_key_cd")
            query.SetString("goirai_kokyaku_nm")
            query.SetString("goirai_tel")
            query.SetString("goirai_adr")
            query.SetString("otodoke_kokyaku_key_cd")
            query.SetString("otodoke_kokyaku_nm")
            query.SetString("otodoke_tel")
            query.SetString("otodoke_adr")
            query.SetString("haitatsushitei_ymd")
            query.SetString("kiji1")
            query.SetString("kiji2")

            dt.AcceptChanges()
            '上記パラメータセットの後、一括処理を行う
            query.Insert(dt)

        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Sub

End Class
