' Builds the rows for a delivery-slip style report from joined header and detail work tables,
' limited to the management numbers chosen on the form. GetData runs one query, then sorts the
' rows in memory so that lines sharing every grouping field sit next to each other. It then merges
' matching product lines into one row and blanks ship or delivery dates that vary within a group.
' A second pass numbers the lines of each group, formats postal codes and dates, and flags groups
' holding a zero quantity or amount. A last pass writes the tax-rate subtotals and the tax onto
' the final row of each group.
Imports System.Globalization
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' Report data source; its only member is the GetData override, which uses helpers such as
''' GetKANRI_NOConditions, GetSortString, IsFirstHeaderRow and In_Tax_Calc that it gets by
''' inheriting EntReportDataBase.
''' </summary>
Public Class Ent420107I01R08 : Inherits EntReportDataBase
    ''' <summary>
    ''' Returns one row per merged product line, in group order. When any rows come back, it also
    ''' adds the columns meisai_no, group_condition, rownum and goukei_flg, and fills the total and
    ''' tax columns only on the last row of each group. The form supplies the selected management
    ''' numbers and the sort clause; it is passed ByRef but is never reassigned here.
    ''' </summary>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        Dim Query_SQL As New Text.StringBuilder
        ' In the merge pass this holds the full merge key of the row now being built. The
        ' numbering pass later reuses it for the previous group key.
        Dim strJuchuNo As String = String.Empty
        Dim rownum As Integer = 0
        Dim Dt_SQL As New DataTable
        Dim dt As New DataTable
        ' The row currently collecting merged quantities and amounts; it is copied into dt only
        ' when a row with a different key arrives, or after the loop.
        Dim row_old As DataRow = Nothing
        ' The query rows after the in-memory sort; both the merge loop and its inner date scan
        ' walk this list.
        Dim lstDecrate As List(Of Object) = Nothing
        Query_SQL.AppendLine("SELECT ")
        Query_SQL.AppendLine("    H1.okyakusama_kanri_no as okyakusama_kanri_no") '顧客管理番号
        Query_SQL.AppendLine("    ,H1.haisoyoteidd_ymd as hassou_ymd")     '発送予定日
        Query_SQL.AppendLine("    ,H1.kanri_no")
        Query_SQL.AppendLine("    ,H1.meisai_no AS h1_meisai_no")
        Query_SQL.AppendLine("    ,H1.meisai_eda_no AS h1_meisai_eda_no")
        Query_SQL.AppendLine("    ,H2.jyuchu_no as jyuchu_no")            '受注№
        Query_SQL.AppendLine("    ,H3.field_yobi07 as field_yobi07")      '納品書№
        Query_SQL.AppendLine("    ,H2.haitatsushitei_ymd ")      '配達指定日
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_key_cd as todoke_kokyaku_key_cd") '届け先顧客キー
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_zip as todoke_kokyaku_zip") '届け先顧客郵便番号
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku1_nm as todoke_kokyaku1_nm")  '届け先顧客１名称
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku2_nm as todoke_kokyaku2_nm")  '届け先顧客２名称
        Query_SQL.AppendLine("    ,COD.code_nm  as todoke_keisho_kbn")  '届け先敬称区分
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_adr1 as todoke_kokyaku_adr1") '届け先顧客住所１
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_adr2 as todoke_kokyaku_adr2") '届け先顧客住所２
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_adr3 as todoke_kokyaku_adr3") '届け先顧客住所３
        Query_SQL.AppendLine("    ,H1.todoke_kokyaku_jis as todoke_kokyaku_jis") '届け先顧客JIS
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_key_cd as goirai_kokyaku_key_cd ")  '依頼主顧客キー
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_zip as goirai_kokyaku_zip ")  '依頼主顧客郵便番号
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_tel as goirai_kokyaku_tel ")  '依頼主顧客電話番号
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku1_nm as goirai_kokyaku1_nm ")  '依頼主顧客１名称
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku2_nm as goirai_kokyaku2_nm ")  '依頼主顧客２名称
        Query_SQL.AppendLine("    ,COD2.code_nm  as goirai_keisho_kbn")  '依頼主敬称区分
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_adr1 as goirai_kokyaku_adr1") '依頼主顧客住所１
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_adr2 as goirai_kokyaku_adr2") '依頼主顧客住所２
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_adr3 as goirai_kokyaku_adr3") '依頼主顧客住所３
        Query_SQL.AppendLine("    ,H1.goirai_kokyaku_jis as goirai_kokyaku_jis") '依頼主顧客JIS

        Query_SQL.AppendLine("    ,BD.shohin_cd ")                   '商品コード
        Query_SQL.AppendLine("    ,BD.shohin_nm ")                   '商品名称
        ' SQLType 0 builds the null handling from IIF with a one-argument ISNULL and trims with
        ' TRIM. Any other value uses the two-argument ISNULL, CASE and LTRIM/RTRIM. Both branches
        ' must produce the same column names and defaults.
        If SystemContext.SysInfo.SQLType = 0 Then
            Query_SQL.AppendLine("    ,IIF(ISNULL(BD.shohin_suryo), 0, BD.shohin_suryo) AS shohin_suryo")          '商品数量
            Query_SQL.AppendLine("    ,IIF(ISNULL(BD.shohin_tanka), 0, BD.shohin_tanka) AS shohin_tanka")          '商品単価
            Query_SQL.AppendLine("    ,IIF(ISNULL(BD.shohin_kingaku), 0, BD.shohin_kingaku) AS shohin_kingaku")    '商品金額
            ' Marks a line with a star only when its tax class is exactly '8'.
            Query_SQL.AppendLine("    ,IIF((BD.tax_rate_kbn='8'), '★', '') AS tax_rate_kbn_sin")                  '軽減税率区分(★)
            ' A null tax class becomes '10', so lines without a class fall into the standard-rate
            ' bucket when the totals are computed.
            Query_SQL.AppendLine("    ,IIF(ISNULL(BD.tax_rate_kbn), '10', RTRIM(BD.tax_rate_kbn)) AS tax_rate_kbn")     '軽減税率区分
        Else
            Query_SQL.AppendLine("    ,ISNULL(BD.shohin_suryo,0) AS shohin_suryo")          '商品数量
            Query_SQL.AppendLine("    ,ISNULL(BD.shohin_tanka,0) AS shohin_tanka")          '商品単価
            Query_SQL.AppendLine("    ,ISNULL(BD.shohin_kingaku,0) AS shohin_kingaku")    '商品金額
            Query_SQL.AppendLine("    ,CASE WHEN BD.tax_rate_kbn='8' THEN '★' ELSE '' END tax_rate_kbn_sin")                  '軽減税率区分(★)
            Query_SQL.AppendLine("    ,ISNULL(RTRIM(BD.tax_rate_kbn),'10') AS tax_rate_kbn")     '軽減税率区分
        End If
        '消費税計算区分、軽減税対象品計算区分取得
        Query_SQL.AppendLine("    ,USERMST.seikyu_tax_calc_kbn AS seikyu_tax_calc_kbn")
        Query_SQL.AppendLine("    ,USERMST.reduced_tax_calc_kbn AS reduced_tax_calc_kbn")
        ' These four zero columns exist only so that the cloned result table has them. They are
        ' overwritten on the last row of each group at the end of GetData, and every other row
        ' keeps 0.
        Query_SQL.AppendLine("    ,0  AS sum_shohin_kingaku_10 ")                                  '商品計10%
        Query_SQL.AppendLine("    ,0  AS sum_shohin_kingaku_8 ")                                   '商品計8%
        Query_SQL.AppendLine("    ,0  AS sum_shohin_kingaku ")                                     '商品金額合計
        Query_SQL.AppendLine("    ,0  AS shohin_kingaku_Zei ")                                     '消費税
        ' Each join is wrapped in its own parentheses, and this nesting is accepted by both SQL
        ' dialects chosen above.
        Query_SQL.AppendLine("FROM  ((((((T070DpcPlnTrxHer_1 AS H1                            ")
        Query_SQL.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
        ' The code master is joined twice, once per honorific code, both filtered to the same code
        ' category. Because these are LEFT joins, a code with no master entry gives a null name
        ' rather than dropping the line.
        Query_SQL.AppendLine("            ON (COD.syscode1 = '敬称区分'                        ") '届け先敬称区分コードマスタ結合
        Query_SQL.AppendLine("            AND COD.code_no = H1.todoke_keisho_kbn )             ")
        Query_SQL.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
        Query_SQL.AppendLine("            ON (COD2.syscode1 = '敬称区分'                       ") '依頼主敬称区分コードマスタ結合
        Query_SQL.AppendLine("            AND COD2.code_no = H1.goirai_keisho_kbn )       ")
        ' The user master supplies the two tax calculation classes. With no match, they arrive as
        ' null and reach In_Tax_Calc as empty strings.
        Query_SQL.AppendLine("           )LEFT OUTER JOIN  T070UsrLinMst AS USERMST           ")
        Query_SQL.AppendLine("            ON (H1.com_member_id = USERMST.com_member_id        ")
        Query_SQL.AppendLine("            AND H1.com_pc_id = USERMST.com_pc_id                ")
        Query_SQL.AppendLine("            AND H1.login_user_id = USERMST.login_user_id )      ")
        ' H2 and H3 must match on the full key including line and branch numbers, so a header line
        ' missing either of them is dropped from the result.
        Query_SQL.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        Query_SQL.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        Query_SQL.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        Query_SQL.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        Query_SQL.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        Query_SQL.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        Query_SQL.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        Query_SQL.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
        Query_SQL.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        Query_SQL.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        Query_SQL.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        Query_SQL.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        Query_SQL.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        Query_SQL.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        Query_SQL.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        Query_SQL.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
        ' Detail rows join on the management number and login keys but not on the line number. As
        ' a result, each detail row of a management number pairs with every header line of it, and
        ' the merge step relies on IsFirstHeaderRow to decide which of these copies get summed.
        Query_SQL.AppendLine("           )INNER JOIN T070DpcPlnTrxBDw AS BD                   ")
        Query_SQL.AppendLine("            ON H1.com_member_id = BD.com_member_id              ")
        Query_SQL.AppendLine("            AND H1.com_pc_id = BD.com_pc_id                     ")
        Query_SQL.AppendLine("            AND H1.login_group_id = BD.login_group_id           ")
        Query_SQL.AppendLine("            AND H1.login_user_id = BD.login_user_id             ")
        Query_SQL.AppendLine("            AND H1.kanri_no = BD.kanri_no                       ")
        Query_SQL.AppendLine("           )                      ")
        ' The always-true condition lets every following filter begin with AND.
        Query_SQL.AppendLine("WHERE 1=1 ")
        ' Only H3 rows whose deletion flag is '0' are kept.
        Query_SQL.AppendLine(" AND H3.del_kbn = '0'                                ")
        '商品コード、商品名称ブランクを対象外とする
        If SystemContext.SysInfo.SQLType = 0 Then
            ' A detail row is dropped only when both its product code and product name are blank
            ' after trimming; either one being filled keeps it.
            Query_SQL.AppendLine(" and (trim(BD.shohin_cd) <> '' or trim(BD.shohin_nm) <> '') ")
        Else
            Query_SQL.AppendLine(" and (ltrim(rtrim(BD.shohin_cd)) <> '' or ltrim(rtrim(BD.shohin_nm)) <> '') ")
        End If

        ' Appends the filter on H1 built from the management numbers selected on the form.
        Query_SQL.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))
        ' The sort clause names the full table names, but the query uses aliases, so the names are
        ' rewritten to H1 and H3. The customer management number is appended as a tie-break when
        ' it is not already present; the check is a plain substring test.
        Dim sortstring As String = GetSortString(form)
        sortstring = sortstring.Replace("T070DpcPlnTrxHer_1", "H1")
        sortstring = sortstring.Replace("T070DpcPlnTrxHer_3", "H3")
        If Not sortstring.Contains("okyakusama_kanri_no") Then
            sortstring += ", okyakusama_kanri_no"
        End If
        Query_SQL.AppendLine(sortstring)
        ' These extra database sort keys matter only as tie-breaks. The stable in-memory OrderBy
        ' below fixes the final order, and rows that are equal on all of its keys keep the order
        ' the database returned.
        Query_SQL.AppendLine(",todoke_kokyaku_key_cd")  '届け先顧客キー
        Query_SQL.AppendLine(",todoke_kokyaku_zip") '届け先顧客郵便番号
        Query_SQL.AppendLine(",todoke_kokyaku1_nm + todoke_kokyaku2_nm") '届け先顧客１名称 ＋ 届け先顧客２名称
        Query_SQL.AppendLine(",todoke_kokyaku_adr1 + todoke_kokyaku_adr2 + todoke_kokyaku_adr3")  '届け先顧客住所１ ＋ 届け先顧客住所２ ＋ 届け先顧客住所３
        Query_SQL.AppendLine(",todoke_kokyaku_jis")  '届け先顧客JIS
        Query_SQL.AppendLine(",H1.goirai_kokyaku_key_cd") '依頼主顧客キー
        Query_SQL.AppendLine(",goirai_kokyaku_zip")  '依頼主顧客郵便番号
        Query_SQL.AppendLine(",goirai_kokyaku1_nm + goirai_kokyaku2_nm") '依頼主顧客１名称  ＋ 依頼主顧客２名称
        Query_SQL.AppendLine(",goirai_kokyaku_adr1 + goirai_kokyaku_adr2 + goirai_kokyaku_adr3")  '依頼主顧客住所１  ＋ 依頼主顧客住所２  ＋ 依頼主顧客住所３
        Query_SQL.AppendLine(",goirai_kokyaku_jis") '依頼主顧客JIS
        Query_SQL.AppendLine(",shohin_cd")          '商品コード
        Query_SQL.AppendLine(",shohin_nm")          '商品名称

        Try
            ' The Using block disposes the prepared query as soon as the rows have been filled
            ' into Dt_SQL.
            Using _Query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(Query_SQL.ToString)
                _Query.Fill(Dt_SQL)
            End Using

            ' This is called only after Fill, so whatever it clears cannot affect the rows already
            ' held in Dt_SQL.
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            ' Clone copies only the columns; dt receives merged rows through ImportRow, which
            ' copies them, so later edits to the source rows do not reach dt.
            dt = Dt_SQL.Clone
            strJuchuNo = String.Empty
            ' Every merge-key field is a sort key, so rows with identical keys end up next to each
            ' other, which the adjacent-row merge below needs. Values are compared as text, so
            ' unit prices are not in numeric order; only their grouping matters.
            lstDecrate = Dt_SQL.Rows _
                                .Cast(Of Object)() _
                                .OrderBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_key_cd"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_zip"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku1_nm"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku2_nm"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_adr1"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_adr2"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_adr3"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("todoke_kokyaku_jis"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("jyuchu_no"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_key_cd"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_zip"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku1_nm"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku2_nm"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_adr1"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_adr2"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_adr3"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("goirai_kokyaku_jis"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("field_yobi07"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("shohin_cd"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("shohin_nm"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("shohin_tanka"))) _
                                .ThenBy(Function(c) DBHelper.GetString(c("tax_rate_kbn"))) _
                                .Select(Function(c) c).ToList()
            ' Reset for each new output row and seeded with that row's management number and its
            ' line-branch text; IsFirstHeaderRow consults it when later rows are merged.
            Dim grpMeisai As New Dictionary(Of String, String)
            For Each row As DataRow In lstDecrate
                Dim strGroupCdition As String = String.Empty
                Dim strGroupCdition1 As String = String.Empty
                Dim strKanri As String = row("kanri_no").ToString
                Dim strMeisai As String = row("h1_meisai_no").ToString + "-" + row("h1_meisai_eda_no").ToString
                ' The group key is made of the consignee fields, the requester fields, the order
                ' number and the slip number, each null read as an empty string, joined with no
                ' separator.
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_key_cd"), String.Empty)          '届け先顧客キー
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_zip"), String.Empty)          '届け先顧客郵便番号
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku1_nm"), String.Empty)          '届け先顧客１名称
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku2_nm"), String.Empty)         '届け先顧客２名称
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr1"), String.Empty)         '届け先顧客住所１
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr2"), String.Empty)         '届け先顧客住所２
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr3"), String.Empty)         '届け先顧客住所３
                strGroupCdition &= ReplaceNullValueAsString(row.Item("todoke_kokyaku_jis"), String.Empty)          '届け先顧客JIS
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_key_cd"), String.Empty)          '依頼主顧客キー
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_zip"), String.Empty)          '依頼主顧客郵便番号
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku1_nm"), String.Empty)          '依頼主顧客１名称
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku2_nm"), String.Empty)         '依頼主顧客２名称
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr1"), String.Empty)         '依頼主顧客住所１
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr2"), String.Empty)         '依頼主顧客住所２
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr3"), String.Empty)         '依頼主顧客住所３
                strGroupCdition &= ReplaceNullValueAsString(row.Item("goirai_kokyaku_jis"), String.Empty)          '依頼主顧客JIS
                strGroupCdition &= ReplaceNullValueAsString(row.Item("jyuchu_no"), String.Empty)          '受注№
                strGroupCdition &= ReplaceNullValueAsString(row.Item("field_yobi07"), String.Empty)          '納品書№

                ' The key without product fields identifies the whole slip group for the date
                ' checks. The longer key, with code, name, unit price and tax class added,
                ' identifies the lines to merge.
                strGroupCdition1 = strGroupCdition
                strGroupCdition &= row.Item("shohin_cd").ToString
                strGroupCdition &= row.Item("shohin_nm").ToString
                strGroupCdition &= row.Item("shohin_tanka").ToString
                strGroupCdition &= row.Item("tax_rate_kbn").ToString
                Dim cf_Roop_Row As DataRow = Nothing
                Dim cf_New As String = String.Empty
                Dim hassouYmdDiffers As Boolean = False
                Dim haitatsushiteiYmdDiffers As Boolean = False
                ' Every row is compared against every row of the list, so the cost grows with the
                ' square of the row count. The scan stops early once both dates have been found to
                ' differ within the group.
                For Each cf_Roop_Row In lstDecrate
                    cf_New = String.Empty
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_key_cd"), String.Empty)          '届け先顧客キー
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_zip"), String.Empty)          '届け先顧客郵便番号
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku1_nm"), String.Empty)          '届け先顧客１名称
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku2_nm"), String.Empty)         '届け先顧客２名称
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_adr1"), String.Empty)         '届け先顧客住所１
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_adr2"), String.Empty)         '届け先顧客住所２
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_adr3"), String.Empty)         '届け先顧客住所３
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("todoke_kokyaku_jis"), String.Empty)          '届け先顧客JIS
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_key_cd"), String.Empty)          '依頼主顧客キー
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_zip"), String.Empty)          '依頼主顧客郵便番号
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku1_nm"), String.Empty)          '依頼主顧客１名称
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku2_nm"), String.Empty)         '依頼主顧客２名称
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_adr1"), String.Empty)         '依頼主顧客住所１
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_adr2"), String.Empty)         '依頼主顧客住所２
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_adr3"), String.Empty)         '依頼主顧客住所３
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("goirai_kokyaku_jis"), String.Empty)          '依頼主顧客JIS
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("jyuchu_no"), String.Empty)          '受注№
                    cf_New &= ReplaceNullValueAsString(cf_Roop_Row("field_yobi07"), String.Empty)          '納品書№
                    If strGroupCdition1 = cf_New Then
                        ' The dates are compared as raw text before any reformatting; a null reads
                        ' as an empty string.
                        If Not cf_Roop_Row("hassou_ymd").ToString = row("hassou_ymd").ToString Then
                            hassouYmdDiffers = True
                        End If

                        If Not cf_Roop_Row("haitatsushitei_ymd").ToString = row("haitatsushitei_ymd").ToString Then
                            haitatsushiteiYmdDiffers = True
                        End If

                        If hassouYmdDiffers = True Then
                            If haitatsushiteiYmdDiffers = True Then
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' If any two rows of a group differ, every row of that group ends up blank. For
                ' example, with dates A, A, B, each row finds a differing row, and rows blanked
                ' earlier also differ from the rest.
                If hassouYmdDiffers = True Then
                    row("hassou_ymd") = ""
                End If

                If haitatsushiteiYmdDiffers = True Then
                    row("haitatsushitei_ymd") = ""
                End If

                ' A row merges into row_old only when it has the same full key, a non-blank code
                ' and a quantity above zero. Otherwise it starts a new output row. For example,
                ' quantities 2, 3 and 0 under one key give one row of 5, provided the second row
                ' is summed, followed by a separate row of 0.
                If strJuchuNo = strGroupCdition And
                    Not row("shohin_cd").ToString = "" And
                    ReplaceNullValueAsLong(row("shohin_suryo"), 0) > 0 Then

                    ' When this returns false, the row is neither summed nor imported, so it is
                    ' dropped. Quantity and amount are added to row_old, but its unit price is
                    ' kept unchanged.
                    If IsFirstHeaderRow(grpMeisai, strKanri, strMeisai) Then
                        row_old("shohin_suryo") = (ReplaceNullValueAsLong(row_old("shohin_suryo"), 0) + ReplaceNullValueAsLong(row("shohin_suryo"), 0))
                        row_old("shohin_kingaku") = (ReplaceNullValueAsLong(row_old("shohin_kingaku"), 0) + ReplaceNullValueAsLong(row("shohin_kingaku"), 0))
                    End If
                Else
                    ' row_old is Nothing only for the first row, so there is nothing to flush yet.
                    If Not row_old Is Nothing Then
                        dt.ImportRow(row_old)
                    End If
                    strJuchuNo = strGroupCdition
                    row_old = row
                    ' Clearing before seeding means IsFirstHeaderRow only ever sees the header
                    ' line of the row now being built.
                    grpMeisai.Clear()
                    grpMeisai(strKanri) = strMeisai
                End If
            Next

            ' Flushes the last pending row, which no later key change would write out.
            If Not row_old Is Nothing Then
                dt.ImportRow(row_old)
            End If

            ' Reused as the previous group key for numbering; starting empty makes the first row
            ' begin a new group.
            strJuchuNo = ""
            If dt.Rows.Count > 0 Then
                Dim meisai_no As Integer = 1
                ' The added columns are untyped and hold strings. meisai_no and rownum are reset
                ' and incremented together, so they always carry the same value.
                dt.Columns.Add("meisai_no")
                dt.Columns.Add("group_condition")
                dt.Columns.Add("rownum")
                For Each row As DataRow In dt.Rows
                    ' Built from the same fields as the date-check key, but read from the merged
                    ' rows. It is filled before the slip number is reformatted below, so it keeps
                    ' the raw value and the later passes still group consistently.
                    row("group_condition") = String.Empty                                                   'グループ条件
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_key_cd"), String.Empty)          '届け先顧客キー
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_zip"), String.Empty)          '届け先顧客郵便番号
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku1_nm"), String.Empty)          '届け先顧客１名称
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku2_nm"), String.Empty)         '届け先顧客２名称
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr1"), String.Empty)         '届け先顧客住所１
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr2"), String.Empty)         '届け先顧客住所２
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_adr3"), String.Empty)         '届け先顧客住所３
                    row("group_condition") += ReplaceNullValueAsString(row.Item("todoke_kokyaku_jis"), String.Empty)          '届け先顧客JIS
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_key_cd"), String.Empty)          '依頼主顧客キー
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_zip"), String.Empty)          '依頼主顧客郵便番号
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku1_nm"), String.Empty)          '依頼主顧客１名称
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku2_nm"), String.Empty)         '依頼主顧客２名称
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr1"), String.Empty)         '依頼主顧客住所１
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr2"), String.Empty)         '依頼主顧客住所２
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_adr3"), String.Empty)         '依頼主顧客住所３
                    row("group_condition") += ReplaceNullValueAsString(row.Item("goirai_kokyaku_jis"), String.Empty)          '依頼主顧客JIS
                    row("group_condition") += ReplaceNullValueAsString(row.Item("jyuchu_no"), String.Empty)          '受注№
                    row("group_condition") += ReplaceNullValueAsString(row.Item("field_yobi07"), String.Empty)          '納品書№
                    ' Numbering relies on each group's rows being contiguous, which the sort
                    ' guarantees. For example, a group of three lines gets 1, 2 and 3, and the
                    ' next group starts again at 1.
                    If strJuchuNo <> row("group_condition").ToString() Then
                        strJuchuNo = row("group_condition").ToString()
                        rownum = 1
                        meisai_no = 1

                    Else
                        rownum += 1
                        meisai_no += 1
                    End If
                    row("meisai_no") = meisai_no
                    row("rownum") = rownum

                    Dim tmpToDoKe_KokyakuZipcode As String = String.Empty
                    Dim tmpGoirai_KokyakuZipcode As String = String.Empty
                    '郵便番号に"-"が入っていなかったので、挿入するようにした
                    tmpToDoKe_KokyakuZipcode = ReplaceNullValueAsString(row.Item("todoke_kokyaku_zip"), String.Empty).Trim
                    row("todoke_kokyaku_zip") = tmpToDoKe_KokyakuZipcode
                    If tmpToDoKe_KokyakuZipcode.Length = 7 Then
                        row("todoke_kokyaku_zip") = tmpToDoKe_KokyakuZipcode.Substring(0, 3) + "-" + tmpToDoKe_KokyakuZipcode.Substring(3)
                    End If
                    tmpGoirai_KokyakuZipcode = ReplaceNullValueAsString(row.Item("goirai_kokyaku_zip"), String.Empty).Trim
                    row("goirai_kokyaku_zip") = tmpGoirai_KokyakuZipcode
                    If tmpGoirai_KokyakuZipcode.Length = 7 Then
                        row("goirai_kokyaku_zip") = tmpGoirai_KokyakuZipcode.Substring(0, 3) + "-" + tmpGoirai_KokyakuZipcode.Substring(3)
                    End If

                    Dim ja As New CultureInfo("ja-JP")
                    Dim ja_era As New JapaneseCalendar()
                    ja.DateTimeFormat.Calendar = ja_era
                    Dim JP_Date1 As String = row.Item("hassou_ymd").ToString
                    Dim dateValue2 As DateTime = DateTime.Now
                    ' Only text that parses exactly as eight-digit year, month and day is
                    ' rewritten in slash form, with the separator taken from the current culture.
                    ' Blanked or unparsable values are left as they are.
                    If Not IsNullOrWhiteSpace(JP_Date1) AndAlso DateTime.TryParseExact(JP_Date1, "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AssumeLocal, dateValue2) Then

                        row("hassou_ymd") = dateValue2.ToString("yyyy/MM/dd")
                    End If

                    ' The slip number goes through the same date conversion, so any value that
                    ' reads as a valid eight-digit date is shown in slash form.
                    Dim JP_Date2 As String = row.Item("field_yobi07").ToString
                    Dim dateValue3 As DateTime = DateTime.Now
                    If Not IsNullOrWhiteSpace(JP_Date2) AndAlso DateTime.TryParseExact(JP_Date2, "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AssumeLocal, dateValue3) Then

                        row("field_yobi07") = dateValue3.ToString("yyyy/MM/dd")
                    End If

                    Dim JP_Date As String = row.Item("haitatsushitei_ymd").ToString
                    Dim dateValue1 As DateTime = DateTime.Now
                    If Not IsNullOrWhiteSpace(JP_Date) AndAlso DateTime.TryParseExact(JP_Date, "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AssumeLocal, dateValue1) Then

                        row("haitatsushitei_ymd") = dateValue1.ToString("yyyy/MM/dd")
                    End If
                Next


                '発送商品数にブランクがある明細を含んでいる受注の所属明細が全て０の場合、その受注は印字されない
                dt.Columns.Add("goukei_flg")
                ' Each row scans the whole table for rows of its group, so all rows of one group
                ' get the same flag. The flag is "1" if any line in the group has a quantity or
                ' amount of zero or null.
                For Each row As DataRow In dt.Rows
                    Dim GoukeiCheKbn As Boolean = False
                    For Each row1 As DataRow In dt.Rows
                        If row("group_condition").ToString = row1("group_condition").ToString Then
                            If ReplaceNullValueAsLong(row1.Item("shohin_suryo"), 0) = 0 Or ReplaceNullValueAsLong(row1.Item("shohin_kingaku"), 0) = 0 Then
                                GoukeiCheKbn = True
                            End If
                        End If
                    Next
                    If GoukeiCheKbn = True Then
                        row("goukei_flg") = "1"
                    Else
                        row("goukei_flg") = "0"
                    End If
                Next

                ' Running sums for the current group, reset after each group's totals are written.
                Dim stuSumc As Long = 0       '商品金額
                Dim stuSumc_ZL As Long = 0  '軽減商品金額
                Dim stuSumc_YJ As Long = 0  '標準商品金額
                ' The table maps each trimmed tax-class code from the code master to its rate,
                ' read from the abbreviated-name column as a number. Add throws if the master
                ' repeats a code, and a lookup of a missing code returns Nothing.
                Dim dv As New Hashtable
                Dim dt_zei_kbn As DataTable = T070CodMst.GetCodeListAll("消費税率区分")
                For Roop1 As Integer = 0 To dt_zei_kbn.Rows.Count - 1
                    dv.Add(ReplaceNullValueAsString(dt_zei_kbn.Rows(Roop1).Item("code_no"), "").Trim, ReplaceNullValueAsLong(dt_zei_kbn.Rows(Roop1).Item("code_ryaku_nm"), 0))
                Next
                ' Every amount goes into the total. Class "8" also goes into the reduced bucket,
                ' and "10" or blank goes into the standard bucket; any other class appears only in
                ' the total. For example, 1000 at "8" plus 500 at "10" gives 1500, 1000 and 500.
                For Roop As Integer = 0 To dt.Rows.Count - 1
                    Dim row As DataRow = dt.Rows(Roop)
                    stuSumc = stuSumc + ReplaceNullValueAsLong(row.Item("shohin_kingaku"), 0)
                    If ReplaceNullValueAsString(row.Item("tax_rate_kbn"), "").Trim() = "8" Then
                        '軽減商品金額
                        stuSumc_ZL = stuSumc_ZL + ReplaceNullValueAsLong(row.Item("shohin_kingaku"), 0)
                    ElseIf ReplaceNullValueAsString(row.Item("tax_rate_kbn"), "").Trim() = "10" Then
                        '標準商品金額
                        stuSumc_YJ = stuSumc_YJ + ReplaceNullValueAsLong(row.Item("shohin_kingaku"), 0)
                    ElseIf ReplaceNullValueAsString(row.Item("tax_rate_kbn"), "").Trim() = "" Then
                        '標準商品金額
                        stuSumc_YJ = stuSumc_YJ + ReplaceNullValueAsLong(row.Item("shohin_kingaku"), 0)
                    End If
                    ' A row ends its group when it is the last row or the next row's key differs;
                    ' the OrElse keeps the look-ahead from reading past the end.
                    If Roop = (dt.Rows.Count - 1) OrElse row.Item("group_condition").ToString() <> dt.Rows(Roop + 1).Item("group_condition").ToString() Then
                        row("sum_shohin_kingaku") = stuSumc         '商品金額
                        row("sum_shohin_kingaku_8") = stuSumc_ZL         '軽減商品金額
                        row("sum_shohin_kingaku_10") = stuSumc_YJ         '標準商品金額

                        '消費税
                        Dim zei_kel As Decimal = 0
                        Dim zei_hyoju As Decimal = 0
                        ' Each bucket's tax is computed from its rate and from the calculation
                        ' class on the group's last row. If the master has no entry for that rate,
                        ' that part of the tax stays 0.
                        If Not dv.Item("8") Is Nothing Then
                            zei_kel = In_Tax_Calc(stuSumc_ZL, CDec(dv.Item("8")), ReplaceNullValueAsString(dt.Rows(Roop).Item("reduced_tax_calc_kbn"), ""))
                        End If
                        If Not dv.Item("10") Is Nothing Then
                            zei_hyoju = In_Tax_Calc(stuSumc_YJ, CDec(dv.Item("10")), ReplaceNullValueAsString(dt.Rows(Roop).Item("seikyu_tax_calc_kbn"), ""))
                        End If
                        ' The tax written is the sum of the reduced-rate and standard-rate
                        ' amounts.
                        row("shohin_kingaku_Zei") = zei_kel + zei_hyoju
                        stuSumc = 0       '商品金額
                        stuSumc_ZL = 0  '軽減商品金額
                        stuSumc_YJ = 0  '標準商品金額
                    End If
                Next
            End If

            ' With no rows, dt is returned with only the query's columns, since the numbering,
            ' flag and total columns are added only when rows exist.
            Return dt
        Catch ex As Exception
            ' Any failure in the query or processing goes to the caller; nothing is retried or
            ' partly returned.
            Throw ex
        End Try
    End Function

End Class
