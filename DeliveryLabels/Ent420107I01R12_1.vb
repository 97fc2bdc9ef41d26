' Builds one SQL query over a user's delivery-plan tables and turns the result into report rows
' with one row per delivery-slip group and product. The query joins the header table and its _2/_3
' companions, the product table T070DpcPlnTrxBDw, code masters, the member and office
' dictionaries, and the zip sort table, with date filters written for the Ora or SqlSvr dialect.
' After the fill and the DelWorkTable call, GetData passes each row through SetPrintColumn, which
' blanks the fields whose checkbox is unticked. It then builds a group key and reformats dates and
' zip codes. The rows are then sorted and collapsed per group and product, with shohin_suryo
' summed. Last, each group is numbered, cut into blocks of 23 rows, and stamped with the earliest
' and latest koshin_ymd.
Option Explicit On

Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Globalization
Imports System.Text

''' <summary>
''' Report data source that overrides GetData from EntReportDataBase; the returned table holds one
''' row per group-plus-product combination, not one per database row.
''' </summary>
Public Class Ent420107I01R12_1
    Inherits EntReportDataBase


    ''' <summary>
    ''' 帳票データを取得します。
    ''' </summary>
    ''' <param name="form">画面クラスのパラメータ</param>
    ''' <returns>取得データ</returns>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        Dim sql As New StringBuilder
        ' Holds the previous key while scanning sorted rows and is reset to empty before each of
        ' the three later loops, so the first row of a pass always counts as a new group.
        Dim grp_kanri_no As String = String.Empty
        Dim grp_besshi_bangou As String = String.Empty
        Dim grp_shohin_cd As String = String.Empty
        Dim grp_shohin_nm As String = String.Empty
        ' Sequence number within a group, restarted at 1 whenever group_condition changes in the
        ' numbering loop.
        Dim rownum As Integer = 0
        Dim dtResult As New DataTable
        ' The table that is returned; when the query finds no rows it is still this new DataTable,
        ' with no columns and no rows.
        Dim dtResult_wk As New DataTable
        ' The first row of the current group, which receives the summed quantity and is copied
        ' into dtResult_wk when the group changes or the scan ends.
        Dim rowResultSave As DataRow = Nothing
        Dim result_grp As List(Of Object) = Nothing

        'SQL作成
        sql.AppendLine("SELECT ")

        'システム日付
        sql.AppendLine("    " + SqlHelper.ConvertSqlDate() + " AS systemdate1")

        '出表示日
        sql.AppendLine("    ,T070DpcPlnTrxHer_3.sashidashiprint_ymd AS sashidashiprint_ymd1")
        '着店名(営業所名)
        sql.AppendLine("    ,T021Office.OBsNme AS lin_shop_nm ")

        '作成カラムの初期化
        sql.AppendLine("    ,'' AS start_shori_ymd")
        ' Placeholders that exist so the schema has the columns; only the first row of each group
        ' is filled later, and the rest keep the empty string.
        sql.AppendLine("    ,'' AS end_shori_ymd ")

        ' Needed by the start/end step, which casts it with DirectCast to DateTime for every row
        ' of a group, so it must never be blank or null.
        sql.AppendLine("    ,T070DpcPlnTrxHer_3.koshin_ymd")

        '便種別
        sql.AppendLine("    ,COD.code_nm AS yubin_sbt ")
        '保冷種別
        sql.AppendLine("    ,COD1.code_nm AS horei_sbt ")

        'FO
        sql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.LoginUserNM) + " AS login_user_nm")
        '依頼主顧客管理番号
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.okyakusama_kanri_no")


        '個口管理番号
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.kanri_no")
        ' meisai_no and meisai_eda_no are joined as "no-eda" later and passed to IsFirstHeaderRow
        ' to decide whether a row's quantity is added.
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_no")
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_eda_no")
        '届け先顧客郵便番号
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip")
        '届け先顧客電話番号
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel")
        '届け先顧客住所１
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1")
        '届け先顧客住所２
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2")
        '届け先顧客住所３
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3")
        '届け先顧客名称１
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm")
        '届け先顧客名称２
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm")
        '敬称
        sql.AppendLine("    ,COD3.code_nm AS todoke_keisho_kbn")
        '届け先顧客コード
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_key_cd")
        '登録日
        '起時
        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            ' Ora dialect: kiji1 and kiji2 are joined with "/" only when both are non-null, so
            ' kiji1 "A" with a null kiji2 gives "A", and "A" with "B" gives "A/B".
            sql.AppendLine("    ,format(T070DpcPlnTrxHer_3.toroku_ymd,'yyyy/mm/dd') AS toroku_ymd ")
            sql.AppendLine("    ,IIF(ISNULL(T070DpcPlnTrxHer_2.kiji1_nm), IIF(ISNULL(T070DpcPlnTrxHer_2.kiji2_nm), '', T070DpcPlnTrxHer_2.kiji2_nm), T070DpcPlnTrxHer_2.kiji1_nm + IIF(ISNULL(T070DpcPlnTrxHer_2.kiji2_nm),'', '/' + T070DpcPlnTrxHer_2.kiji2_nm)) AS kiji_nm")
        Else
            ' Style 111 yields yyyy/mm/dd in ten characters, matching the format used in the Ora
            ' branch.
            sql.AppendLine("    ,CONVERT(varchar(10), T070DpcPlnTrxHer_3.toroku_ymd, 111) AS toroku_ymd ")
            ' Here empty strings count as absent as well as nulls, so kiji1 '' with kiji2 'B'
            ' gives 'B' with no slash.
            sql.AppendLine("    , CASE WHEN (ISNULL(T070DpcPlnTrxHer_2.kiji1_nm,'') <> '' and ISNULL(T070DpcPlnTrxHer_2.kiji2_nm,'') <> '') THEN ISNULL(T070DpcPlnTrxHer_2.kiji1_nm,'') + '/' + ISNULL(T070DpcPlnTrxHer_2.kiji2_nm,'') ELSE ISNULL(T070DpcPlnTrxHer_2.kiji1_nm,'') + ISNULL(T070DpcPlnTrxHer_2.kiji2_nm,'') END kiji_nm")
        End If

        '配送予定(指定)日
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd ")
        '出荷期限日
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.syukka_kigen_ymd")
        '到着期限日
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.tochaku_kigen_ymd")
        '配達指定日
        sql.AppendLine("    ,T070DpcPlnTrxHer_2.haitatsushitei_ymd")
        '配達時間指定
        sql.AppendLine("    ,COD4.code_nm AS haitatsushitei_zon_kbn")
        '仕分
        sql.AppendLine("    ,T070DpcPlnTrxHer_3.shiwake_no ")
        '配達店
        sql.AppendLine("    ,Office1.OBsNme AS haiten_cd")

        '依頼主顧客名称１
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm ")
        '依頼主顧客名称２
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm ")
        '敬称
        sql.AppendLine("    ,COD2.code_nm AS goirai_keisho_kbn ")
        '追跡番号
        sql.AppendLine("    ,T070DpcPlnTrxHer_1.tsuiseki_no")
        '商品コード
        sql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_cd ")
        '商品名称
        sql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_nm ")
        '商品備考１
        sql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_biko01 ")
        '商品個口数
        sql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_suryo ")

        ' Each of the twelve opening parentheses below is closed by the ")" that starts each later
        ' join, so adding or removing a join means changing this count too.
        sql.AppendLine("FROM ")
        sql.AppendLine("    ((((((((((((T070DpcPlnTrxHer_1 ")

        '郵便種別
        sql.AppendLine("    LEFT OUTER JOIN  T070CodMst AS COD")
        ' Code masters are LEFT joined by category (syscode1) and code, so a missing code gives a
        ' null name rather than dropping the row.
        sql.AppendLine("    ON (COD.syscode1 = '郵便種別'")
        sql.AppendLine("    AND COD.code_no = T070DpcPlnTrxHer_1.yubin_sbt )")
        sql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD1")
        sql.AppendLine("    ON (COD1.syscode1 = '保冷種別'")
        sql.AppendLine("    AND COD1.code_no = T070DpcPlnTrxHer_1.horei_sbt )")

        '依頼主敬称
        sql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD2")
        ' COD2 and COD3 read the same honorific category, once for the requester's code and once
        ' for the recipient's.
        sql.AppendLine("    ON (COD2.syscode1 = '敬称区分'")
        sql.AppendLine("    AND COD2.code_no = T070DpcPlnTrxHer_1.goirai_keisho_kbn )")

        '届け先敬称
        sql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD3")
        sql.AppendLine("    ON (COD3.syscode1 = '敬称区分'")
        sql.AppendLine("    AND COD3.code_no = T070DpcPlnTrxHer_1.todoke_keisho_kbn )")

        ' The inner join on all seven key columns keeps only header lines that have a matching _2
        ' row.
        sql.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_2 ")
        sql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

        '配達指定
        sql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD4")
        ' Two categories are accepted here, so a code_no present under both would give two rows
        ' for the same detail line.
        sql.AppendLine("    ON ((COD4.syscode1 = '配達時間帯区分'")
        sql.AppendLine("    OR COD4.syscode1 = '配達時間帯区分（郵便）')")
        sql.AppendLine("    AND COD4.code_no = T070DpcPlnTrxHer_2.haitatsushitei_zon_kbn )")

        ' The same seven-column inner join as for _2; del_kbn from this table filters deleted
        ' lines in WHERE.
        sql.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_3 ")
        sql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

        ' The product table is matched only down to kanri_no, not meisai_no, so each header line
        ' is repeated for every product of its kanri_no. For example, 2 header lines and 3
        ' products give 6 rows, which is why quantities are later summed only for selected lines.
        sql.AppendLine("    )INNER JOIN T070DpcPlnTrxBDw ")
        sql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id ")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no ")

        ' The member line dictionary and then the far dictionary lead to the shop office; their
        ' validity windows are checked in WHERE, so out-of-range entries drop the row.
        sql.AppendLine("    )INNER JOIN T070MemberLinDic ")
        sql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070MemberLinDic.com_member_id")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070MemberLinDic.com_pc_id")
        sql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070MemberLinDic.login_user_id")

        sql.AppendLine("    )INNER JOIN T070MemberFarDic ")
        sql.AppendLine("    ON T070MemberFarDic.com_member_id = T070MemberLinDic.com_member_id")
        sql.AppendLine("    AND T070MemberFarDic.com_pc_id = T070MemberLinDic.com_pc_id")
        sql.AppendLine("    AND T070MemberFarDic.far_mot_cd = T070MemberLinDic.far_mot_cd")


        ' This office supplies lin_shop_nm, and its validity is also filtered in WHERE.
        sql.AppendLine("    )INNER JOIN T021Office ")
        sql.AppendLine("    ON T021Office.CorCod = T070MemberFarDic.shop_cop_cd")
        sql.AppendLine("    AND T021Office.OBsCod = T070MemberFarDic.shop_cd")

        '届け先マスタのキーに郵便番号を追加
        sql.AppendLine("    )LEFT OUTER JOIN T021SortNo ")
        sql.AppendLine("    ON (T021SortNo.PslNum = T070DpcPlnTrxHer_1.todoke_kokyaku_zip")
        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            ' Today's date is compared as an eight-digit yyyymmdd integer. When SQLType is neither
            ' Ora nor SqlSvr, no date condition is added here or in the later blocks.
            sql.AppendLine("    AND T021SortNo.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sql.AppendLine("    AND T021SortNo.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.SqlSvr Then
            sql.AppendLine("    AND T021SortNo.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sql.AppendLine("    AND T021SortNo.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        ' Closes the parenthesis opened after ON for the sort table, before the next join's
        ' closing parenthesis.
        sql.AppendLine("    )")

        ' The delivery office is reached only through the sort row, so it is null whenever the
        ' sort row is.
        sql.AppendLine("    )LEFT OUTER JOIN T021Office Office1")
        sql.AppendLine("    ON (Office1.OBsCod = T021SortNo.DlvOBsCod")
        sql.AppendLine("    AND Office1.CorCod = T021SortNo.DlvOBsCorCod")
        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            sql.AppendLine("    AND Office1.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sql.AppendLine("    AND Office1.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.SqlSvr Then
            sql.AppendLine("    AND Office1.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sql.AppendLine("    AND Office1.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        sql.AppendLine("    )")

        ' The constant true condition lets every following condition begin with AND.
        sql.AppendLine("WHERE 1=1 ")
        '削除区分
        sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'                                ")
        ' Rows are limited to the current member and PC, with values quoted through
        ' GetSqlCharForString.
        sql.AppendLine("AND T070DpcPlnTrxHer_1.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine("AND T070DpcPlnTrxHer_1.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            sql.AppendLine("AND T070MemberLinDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            sql.AppendLine("AND T070MemberLinDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.SqlSvr Then
            sql.AppendLine("AND T070MemberLinDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sql.AppendLine("AND T070MemberLinDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If

        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            sql.AppendLine("AND T070MemberFarDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            sql.AppendLine("AND T070MemberFarDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.SqlSvr Then
            sql.AppendLine("AND T070MemberFarDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sql.AppendLine("AND T070MemberFarDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If

        If SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.Ora Then
            sql.AppendLine("AND T021Office.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sql.AppendLine("AND T021Office.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = BusinessLogic.SQLType.SqlSvr Then
            sql.AppendLine("AND T021Office.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sql.AppendLine("AND T021Office.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If

        ' Restricts to the kanri_no values listed on the form, and then appends the ordering
        ' clause; both strings are appended as returned.
        sql.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "T070DpcPlnTrxHer_1"))
        sql.AppendLine(GetSortString(form))


        '２．情報取得ロジック
        Try
            ' The Using block disposes the prepared query once the fill ends, whether or not an
            ' exception is thrown.
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                ' The work-table delete below runs after this fill, so the selected rows are
                ' already in memory when it runs.
                query.Fill(dtResult)
            End Using
            '削除
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

            ' With no rows, all shaping is skipped and the column-less dtResult_wk is returned.
            If dtResult.Rows.Count > 0 Then
                '変換した配達予定日・配達指定日・起時を出力
                dtResult.Columns.Add("systemdate")
                dtResult.Columns.Add("sashidashiprint_ymd")
                dtResult.Columns.Add("group_condition")
                dtResult.Columns.Add("group2_condition")
                dtResult.Columns.Add("grp_tsuiseki_no")
                dtResult.Columns.Add("rownum")

                Dim rowSetSuperior As DataRow = Nothing
                Dim strzipcode As String

                ' SetPrintColumn runs first, so blanked fields are already empty when the group
                ' key is built.
                For Each rowSetSuperior In dtResult.Rows
                    Call Me.SetPrintColumn(form, rowSetSuperior)

                    ' The JapaneseCalendar makes "gg" the era name and "yy" the year within that
                    ' era.
                    Dim jpCulture As CultureInfo = New CultureInfo("ja-JP")
                    Dim jpCalendar As JapaneseCalendar = New JapaneseCalendar()
                    jpCulture.DateTimeFormat.Calendar = jpCalendar

                    '出力日(和暦)
                    If (Not Convert.IsDBNull(rowSetSuperior("sashidashiprint_ymd1"))) Then
                        ' DirectCast requires the column to hold a DateTime; any other stored type
                        ' throws InvalidCastException.
                        rowSetSuperior("sashidashiprint_ymd") = (DirectCast(rowSetSuperior("sashidashiprint_ymd1"), DateTime)).ToString("ggyy年MM月dd日", jpCulture)
                    End If

                    '納品書情報の初期設定
                    rowSetSuperior("group_condition") = String.Empty

                    ' The group key is built from the raw values before the zip and date
                    ' reformatting below; only the print date is formatted above. It includes
                    ' tsuiseki_no, so each tracking number forms its own group.
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("sashidashiprint_ymd"), String.Empty)
                    ' Because unticked fields are already blank, rows that differ only in hidden
                    ' fields land in the same group.
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("lin_shop_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("yubin_sbt"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("horei_sbt"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("okyakusama_kanri_no"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_zip"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_tel"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_adr1"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_adr2"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_adr3"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku1_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku2_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_keisho_kbn"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_key_cd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("toroku_ymd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("haisoyoteidd_ymd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("syukka_kigen_ymd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("tochaku_kigen_ymd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("haitatsushitei_ymd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("haitatsushitei_zon_kbn"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("shiwake_no"), String.Empty)

                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("haiten_cd"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("goirai_kokyaku1_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("goirai_kokyaku2_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("goirai_keisho_kbn"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("kiji_nm"), String.Empty)
                    rowSetSuperior("group_condition") += Core.ReplaceNullValueAsString(rowSetSuperior("tsuiseki_no"), String.Empty)

                    '届け先郵便番号
                    strzipcode = String.Empty
                    ' The zip is trimmed and written back even when it is not reformatted.
                    strzipcode = Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_zip"), String.Empty).Trim()
                    rowSetSuperior("todoke_kokyaku_zip") = strzipcode
                    ' Only a seven-character zip gets a hyphen: "1234567" becomes "123-4567", and
                    ' other lengths stay as trimmed.
                    If (strzipcode.Length = 7) Then
                        rowSetSuperior("todoke_kokyaku_zip") = strzipcode.Substring(0, 3) & "-" & strzipcode.Substring(3)
                    End If

                    '届け先顧客管理コードNo付与
                    If Not String.IsNullOrEmpty(Core.ReplaceNullValueAsString(rowSetSuperior("todoke_kokyaku_key_cd"), String.Empty).Trim()) Then
                        rowSetSuperior("todoke_kokyaku_key_cd") = "No." + rowSetSuperior("todoke_kokyaku_key_cd").ToString()
                    End If

                    ''登録日
                    If Core.ReplaceNullValueAsString(rowSetSuperior("toroku_ymd"), String.Empty).Length >= 10 Then
                        rowSetSuperior("toroku_ymd") = rowSetSuperior("toroku_ymd").ToString().Substring(0, 10)
                    End If

                    '配送予定日
                    If Core.ReplaceNullValueAsString(rowSetSuperior("haisoyoteidd_ymd"), String.Empty).Length >= 8 Then
                        rowSetSuperior("haisoyoteidd_ymd") = rowSetSuperior("haisoyoteidd_ymd").ToString().Substring(0, 4) + "/" + rowSetSuperior("haisoyoteidd_ymd").ToString().Substring(4, 2) + "/" + rowSetSuperior("haisoyoteidd_ymd").ToString().Substring(6, 2)
                    End If

                    '配達指定日
                    If Core.ReplaceNullValueAsString(rowSetSuperior("haitatsushitei_ymd"), String.Empty).Trim().Length >= 8 Then
                        rowSetSuperior("haitatsushitei_ymd") = rowSetSuperior("haitatsushitei_ymd").ToString().Substring(0, 4) + "/" + rowSetSuperior("haitatsushitei_ymd").ToString().Substring(4, 2) + "/" + rowSetSuperior("haitatsushitei_ymd").ToString().Substring(6, 2)
                    End If

                    'システム日付(和暦)
                    rowSetSuperior("systemdate") = (DirectCast(rowSetSuperior("systemdate1"), DateTime)).ToString("ggyy年MM月dd日", jpCulture)

                    ' Keeps the raw tracking number in its own column.
                    rowSetSuperior("grp_tsuiseki_no") = Core.ReplaceNullValueAsString(rowSetSuperior("tsuiseki_no"), String.Empty)
                Next
                ' Clone copies only the schema; rows enter later through ImportRow.
                dtResult_wk = dtResult.Clone()

                grp_kanri_no = String.Empty

                '複数納品書の情報が混じるため納品書単位でソート
                result_grp = (From x In dtResult.Rows Order By Core.ReplaceNullValueAsString(x("group_condition"), String.Empty), Core.ReplaceNullValueAsString(x("shohin_cd"), String.Empty), Core.ReplaceNullValueAsString(x("shohin_nm"), String.Empty), Core.ReplaceNullValueAsString(x("shohin_biko01"), String.Empty) Select x).ToList
                Dim rowsGrp As DataRow = Nothing
                ' Tracks, per kanri_no, the "meisai-eda" string recorded for the current group,
                ' and is cleared at each new group.
                Dim grpMeisai As New Dictionary(Of String, String)

                'グルーピング処理
                For Each rowsGrp In result_grp

                    Dim strGrp As String = String.Empty
                    ' Adding the product fields makes each group-plus-product pair its own output
                    ' row; DBNull.ToString gives "", matching the null handling in the sort.
                    strGrp = rowsGrp("group_condition").ToString + rowsGrp("shohin_cd").ToString + rowsGrp("shohin_nm").ToString + rowsGrp("shohin_biko01").ToString
                    Dim strKanri As String = rowsGrp("kanri_no").ToString
                    Dim strMeisai As String = rowsGrp("meisai_no").ToString + "-" + rowsGrp("meisai_eda_no").ToString

                    ' A new key first saves the previous group's row, then starts a new
                    ' accumulator from the current row.
                    If grp_kanri_no <> strGrp Then

                        '前回の納品書のMAX項目を設定する
                        If Not rowResultSave Is Nothing Then

                            ' ImportRow copies the row, so reassigning rowResultSave afterwards
                            ' does not touch the saved copy.
                            dtResult_wk.ImportRow(rowResultSave)

                        End If

                        grp_kanri_no = strGrp
                        rowResultSave = rowsGrp
                        grpMeisai.Clear()
                        ' The first row's kanri_no and "meisai-eda" pair are recorded before any
                        ' later row is compared.
                        grpMeisai(strKanri) = strMeisai

                    Else

                        '納品書のMAX項目以外は初回の項目をMAX項目に加算していく
                        If IsFirstHeaderRow(grpMeisai, strKanri, strMeisai) Then
                            ' Null quantities count as 0. rowResultSave is a row of dtResult
                            ' itself, so the sum is also written into that source row.
                            rowResultSave("shohin_suryo") = Core.ReplaceNullValueAsLong(rowResultSave("shohin_suryo"), 0) + Core.ReplaceNullValueAsLong(rowsGrp("shohin_suryo"), 0)
                        End If

                    End If

                Next

                ' Saves the last group, because no later key change remains to trigger it.
                If Not rowResultSave Is Nothing Then
                    dtResult_wk.ImportRow(rowResultSave)
                End If

                'サマリ行のカウントをグループ内で取得
                grp_kanri_no = String.Empty

                Dim rowCnt As DataRow = Nothing

                ' dtResult_wk keeps the sorted order, so rows of one group_condition are adjacent
                ' and numbered 1, 2, 3 and so on.
                For Each rowCnt In dtResult_wk.Rows

                    If grp_kanri_no <> rowCnt("group_condition").ToString Then
                        rownum = 1
                        grp_kanri_no = rowCnt("group_condition").ToString
                    Else
                        rownum += 1
                    End If

                    '納品書単位に行番号を連番で取り直す
                    rowCnt("rownum") = rownum
                    ' Blocks of 23 rows: rows 1 to 23 give 1, row 24 gives 2, and row 47 gives 3,
                    ' appended directly to the key, so group "X" row 24 becomes "X2".
                    rowCnt("group2_condition") = rowCnt("group_condition") + Math.Ceiling(Convert.ToDouble(rownum) / 23).ToString()
                Next

                'グループ毎始期中期終期の設定
                grp_kanri_no = String.Empty

                ' Only the first row of each group gets start and end values; the other rows keep
                ' the empty strings from SQL.
                For Each rowCnt In dtResult_wk.Rows

                    If grp_kanri_no <> rowCnt("group_condition").ToString Then

                        grp_kanri_no = rowCnt("group_condition").ToString

                        '始期(one_proc_date)
                        rowCnt("start_shori_ymd") = (From drow In dtResult.AsEnumerable() Where drow("group_condition").ToString() = grp_kanri_no Select DirectCast(drow("koshin_ymd"), DateTime)).Min().ToString("yyyy/MM/dd HH:mm:ss")
                        '終期(second_proc_date)
                        rowCnt("end_shori_ymd") = (From drow In dtResult.AsEnumerable() Where drow("group_condition").ToString() = grp_kanri_no Select DirectCast(drow("koshin_ymd"), DateTime)).Max().ToString("yyyy/MM/dd HH:mm:ss")

                    End If
                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try

        ' Returns the collapsed rows, or the column-less empty table when the query matched
        ' nothing.
        Return dtResult_wk
    End Function

    ''' <summary>
    ''' 印字不要な項目を除去します
    ''' DataRowのに指定されている列を削除する
    ''' </summary>
    ''' <param name="form">画面クラス</param>
    ''' <param name="dr">処理対象DataRow</param>
    ''' <remarks></remarks>
    Public Sub SetPrintColumn(ByRef form As ReportPrintForm, ByRef dr As DataRow)
        'チェックボックスインスタンス宣言
        Dim objCheckBox As CheckBoxEx = Nothing

        '納品書のコントロールに対してループする
        For Each objControl As IControlEx In form.grpPickingList.Controls

            '貼付け元がCHECKBOXだった場合の処理
            If objControl.GetType.Equals(GetType(CheckBoxEx)) Then

                'インスタンスにキャスト
                objCheckBox = CType(objControl, CheckBoxEx)

                '入力可の場合にチェックを確認する
                If objCheckBox.Enabled = True Then
                    'チェックが付いていない場合は除去
                    If objCheckBox.Checked = False Then
                        '依頼主顧客名１～３は連動指定のため
                        If objCheckBox.Tag.ToString() = "goirai_kokyaku_nm" Then
                            ' A single checkbox controls both requester name columns and the
                            ' requester's honorific together.
                            dr("goirai_kokyaku1_nm") = String.Empty
                            dr("goirai_kokyaku2_nm") = String.Empty
                            dr("goirai_keisho_kbn") = String.Empty
                        Else
                            ' koshin_ymd is never blanked, because GetData casts it to DateTime
                            ' when computing the group's start and end.
                            If objCheckBox.Tag.ToString() = "koshin_ymd" Then
                                Continue For
                            End If
                            ' The checkbox Tag is used as the column name. Only enabled, unticked
                            ' controls of exactly type CheckBoxEx reach this point, so disabled
                            ' boxes leave their fields untouched.
                            dr(objCheckBox.Tag.ToString()) = String.Empty
                        End If
                    End If
                End If
            End If
        Next
    End Sub
End Class
