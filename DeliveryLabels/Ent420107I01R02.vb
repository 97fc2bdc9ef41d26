' Produces the row set for a label report from a list of management numbers, with one row for each
' group of matching dispatch-plan items. GetData first calls SetWorkTable. That call registers the
' numbers in WorkTable under a run key (m_WK_KEY). For each entry that passes
' GetDaibikiKbnStandard with payment code "2", it stores seven pipe-joined codes. GetData then
' joins the plan tables to those work rows, groups and counts items in SQL, and fills sender,
' office, acceptance, remarks, QR, paging and era-date columns row by row. GetOfficeName supplies
' sender names and addresses. Work rows under the run key are cleared on the failure path and
' again once the main query has returned.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01

Public Class Ent420107I01R02
    Inherits EntReportDataBase

#Region "Mamber"
    ''' <summary>
    ''' Created lazily the first time a row has both shop codes, then reused for every later row and
    ''' every later GetData call on this instance.
    ''' </summary>
    Private office As Z01I01V01.Entity.T021Office
#End Region

#Region "Constructor"
    Public Sub New()
        office = Nothing
    End Sub
#End Region

#Region "GetData"
    ''' <summary>
    ''' Returns an empty table when SetWorkTable fails. Otherwise it returns the grouped SQL rows
    ''' after each one has been completed in memory. Exceptions from the query or the row loop are
    ''' logged and thrown again.
    ''' </summary>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        Dim dtResult As New DataTable
        Dim dt As DataTable
        Dim sql As New System.Text.StringBuilder()

        ' Holds the group text of the previous row, so that runs of adjacent rows with the same
        ' sender data can be numbered.
        Dim groupShukkaSaki As String = String.Empty
        ' Position of the current row within its run of equal group text. It restarts at 1
        ' whenever the group text changes.
        Dim currentPage As Integer = 0

        ' 出力対象情報を選択する
        If Not SetWorkTable(form.lstKANRI_NO) Then
            ' On failure, both clean-up calls run with the key SetWorkTable stored, so no work
            ' rows are left under this run's key.
            Z01I01V01.Entity.T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            DelWorkTable(m_WK_KEY)
            Return dtResult
        End If

        ' SQLの作成
        sql.AppendLine("SELECT ")
        ' Columns selected as empty strings reserve a place in the result table that the row loop
        ' fills in later.
        sql.AppendLine("    '' AS systemdate1")
        sql.AppendLine("    ," & Utility.SqlHelper.ConvertSqlDate() & " AS systemdate")
        sql.AppendLine("    ,'' AS sashidashiprint_ymd1 ")
        sql.AppendLine("    ,H3.sashidashiprint_ymd ")
        sql.AppendLine("    ,'' AS lin_shop_nm")
        sql.AppendLine("    ,H1.com_member_id")
        sql.AppendLine("    ,'' AS goirai_kokyaku1_nm ")
        sql.AppendLine("    ,'' AS goirai_kokyaku2_nm ")
        sql.AppendLine("    ,'' AS goirai_kokyaku_zip ")
        sql.AppendLine("    ,'' AS goirai_kokyaku_adr1 ")
        sql.AppendLine("    ,'' AS goirai_kokyaku_adr2 ")
        sql.AppendLine("    ,'' AS goirai_kokyaku_adr3 ")
        sql.AppendLine("    ,'' AS ent_cod")
        sql.AppendLine("    ,'' AS ent_cod1")
        sql.AppendLine("    ,PS.accept_no")
        sql.AppendLine("    ,left(PS.accept_name,50) as accept_name")
        sql.AppendLine("    ,'' AS OR_cd")
        sql.AppendLine("    ,left(COD.code_nm,100) AS yubin_sbt")
        sql.AppendLine("    ,H1.yubin_sbt AS yubin_sbt_cod")
        sql.AppendLine("    ,'' AS Zne_nm")
        ' SQLType 0 selects the Access syntax (IIF, one-argument ISNULL, MID). Any other value
        ' selects SQL Server syntax. Both branches must give the same columns, because the row
        ' loop reads them by name.
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' Access DB
            sql.AppendLine("    ,IIF(H1.kakitome_security_sbt='2','書留',COD2.code_nm) AS kakitome_security_sbt")
            sql.AppendLine(", left(PS.another_shop_nm,50) AS another_shop_nm")
            sql.AppendLine("    ,IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) AS Atsusa")
            ' Threshold weight is forced to 0 for postal type '9', and a missing weight also
            ' becomes 0.
            sql.AppendLine("    ,IIF(ISNULL(H2.shikii_jyuryo), 0, IIF(H1.yubin_sbt = '9', 0, H2.shikii_jyuryo)) AS shikii_jyuryo")
            ' COUNT(1) counts the plan items collapsed into this group. Amount is that count times
            ' the unit fee; for example, 3 items at 120 give 360.
            sql.AppendLine("    ,COUNT(1) AS shohin_suryo")
            sql.AppendLine("    ,IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) AS shohin_tanka")
            sql.AppendLine("    ,COUNT(1) * IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) AS shohin_kingaku")
        Else
            ' MS SQL
            sql.AppendLine("    ,CASE H1.kakitome_security_sbt WHEN '2' THEN '書留' ELSE COD2.code_nm END AS kakitome_security_sbt")
            sql.AppendLine(", left(PS.another_shop_nm,50) AS another_shop_nm")
            sql.AppendLine("    ,ISNULL(COD4.code_nm,'') AS Atsusa")
            sql.AppendLine("    ,CASE H1.yubin_sbt WHEN '9' THEN 0 ELSE ISNULL(H2.shikii_jyuryo ,0) END AS shikii_jyuryo")
            sql.AppendLine("    ,COUNT(1) AS shohin_suryo")
            sql.AppendLine("    ,ISNULL(H3.ryosyu_amn,0) AS shohin_tanka")
            sql.AppendLine("    ,COUNT(1) * ISNULL(H3.ryosyu_amn,0) AS shohin_kingaku")
        End If
        sql.AppendLine("  ,  '' AS Tekiyou")
        sql.AppendLine("  ,  WK.CONSTANT01 as biz32")
        sql.AppendLine("  ,  H1.daibiki_sbt")
        sql.AppendLine("  ,  H2.haitatsushitei_sbt")
        sql.AppendLine("  ,  H3.field_yobi03")

        ' Each join is wrapped in parentheses, so the seven openings here close one by one before
        ' each later join. Adding a join needs one more opening.
        sql.AppendLine("FROM (((((((")
        sql.AppendLine("T070DpcPlnTrxHer_1 AS H1 ")
        sql.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
        sql.AppendLine("            ON (RTRIM(COD.syscode1) = '郵便種別'                        ")
        sql.AppendLine("            AND RTRIM(COD.code_no) = RTRIM(H1.yubin_sbt) )                    ")
        sql.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
        sql.AppendLine("            ON (COD2.syscode1 = '書留／セキュリティ／特定記録種別'")
        sql.AppendLine("            AND COD2.code_no = H1.kakitome_security_sbt )       ")
        sql.AppendLine(") left join T070CodMst as cod3 on (")
        sql.AppendLine(" cod3.syscode1 = " & Utility.SqlHelper.GetSqlCharForString("都道府県区分"))
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' Access DB
            sql.AppendLine(" and cod3.code_no = iif(isnull(H1.todoke_kokyaku_jis), '', mid(H1.todoke_kokyaku_jis, 1, 2))")
        Else
            ' MS SQL
            sql.AppendLine(" and cod3.code_no = isnull(substring(H1.todoke_kokyaku_jis, 1, 2), '')")
        End If
        sql.AppendLine(")")
        ' The inner joins on the full seven-column key to H2 and H3 keep only items that have rows
        ' in all three plan tables.
        sql.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        sql.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        sql.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        sql.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        sql.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        sql.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        sql.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        sql.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
        sql.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS COD4                ")
        sql.AppendLine("            ON (COD4.syscode1 = '商品厚さ区分'                  ")
        sql.AppendLine("            AND COD4.code_no = H2.size_kbn)                     ")
        sql.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        sql.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        sql.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        sql.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        sql.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        sql.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        sql.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        sql.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
        sql.AppendLine("           )INNER JOIN WorkTable AS WK                          ")
        ' Work rows were stored by SetWorkTable as the run key, a space, and the trimmed
        ' CONSTANT01 text. A plan row therefore matches only when that text equals its kanri_no.
        ' Rows that SetWorkTable did not insert never match.
        sql.AppendLine("            ON " & Utility.SqlHelper.GetSqlCharForString(m_WK_KEY) & "+ ' ' + H1.kanri_no = WK.WK_KEY ")
        sql.AppendLine(") LEFT OUTER JOIN T070PodStg AS PS")
        sql.AppendLine(" ON  PS.com_member_id = H1.com_member_id")
        sql.AppendLine(" AND PS.com_pc_id = H1.com_pc_id")
        sql.AppendLine(" AND PS.login_user_id = H1.login_user_id")

        ' WHERE 1=1 lets every following condition, including the dialect-specific one, begin with
        ' AND.
        sql.AppendLine("WHERE 1=1 ")
        ' Deleted items, and postal types '0' and '6', are excluded.
        sql.AppendLine(" AND H3.del_kbn = '0'                                ")
        sql.AppendLine(" AND H1.yubin_sbt <> '0' ")
        sql.AppendLine(" AND H1.yubin_sbt <> '6' ")
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' Access DB
            sql.AppendLine(" AND (IIF(ISNULL(H2.shikii_jyuryo), 0, H2.shikii_jyuryo) > 0 ")
            sql.AppendLine(" OR (H1.yubin_sbt = '9' AND IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) <> '')) ")
        Else
            ' MS SQL
            sql.AppendLine(" AND (ISNULL(H2.shikii_jyuryo ,0) > 0 ")
            sql.AppendLine(" OR (H1.yubin_sbt = '9' AND ISNULL(COD4.code_nm ,'') <> '')) ")
        End If

        ' Every non-aggregated SELECT expression must appear here in exactly the same form, so a
        ' change to a SELECT expression in either dialect needs the same change in this list.
        sql.AppendLine(" GROUP BY ")
        sql.AppendLine("    H3.sashidashiprint_ymd ")
        sql.AppendLine("    ,H1.com_member_id")
        sql.AppendLine("    ,PS.accept_no")
        sql.AppendLine("    ,left(PS.accept_name,50)")
        sql.AppendLine("    ,H1.yubin_sbt ")
        sql.AppendLine("    ,left(COD.code_nm,100) ")
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' Access DB
            sql.AppendLine("    ,IIF(H1.kakitome_security_sbt='2','書留',COD2.code_nm) ")
            sql.AppendLine("    ,left(PS.another_shop_nm,50) ")
            sql.AppendLine("    ,IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) ")
            sql.AppendLine("    ,IIF(ISNULL(H2.shikii_jyuryo), 0, IIF(H1.yubin_sbt = '9', 0, H2.shikii_jyuryo)) ")
            sql.AppendLine("    ,IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) ")
        Else
            ' MS SQL
            sql.AppendLine("    ,CASE H1.kakitome_security_sbt WHEN '2' THEN '書留' ELSE COD2.code_nm END ")
            sql.AppendLine("    ,left(PS.another_shop_nm,50)")
            sql.AppendLine("    ,ISNULL(COD4.code_nm,'') ")
            sql.AppendLine("    ,CASE H1.yubin_sbt WHEN '9' THEN 0 ELSE ISNULL(H2.shikii_jyuryo ,0) END ")
            sql.AppendLine("    ,ISNULL(H3.ryosyu_amn,0) ")
        End If
        sql.AppendLine("  ,  WK.CONSTANT01 ")
        sql.AppendLine("  ,  H1.daibiki_sbt")
        sql.AppendLine("  ,  H2.haitatsushitei_sbt")
        sql.AppendLine("  ,  H3.field_yobi03")
        ' The sort text is appended after the GROUP BY list. It names the table
        ' T070DpcPlnTrxHer_1, which this query aliases, so the name is rewritten to H1.
        sql.AppendLine(GetSortString1(form).Replace("T070DpcPlnTrxHer_1", "H1"))

        Utility.WriteTraceLog.WriteTraceLog(">", sql.ToString())

        Try
            ' クエリ実行
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                ' The query reads WorkTable, so the work rows must stay in place until this fill
                ' has finished.
                query.Fill(dtResult)
            End Using


            ' 作業テーブルクリア
            Z01I01V01.Entity.T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            DelWorkTable(m_WK_KEY)

            If dtResult.Rows.Count > 0 Then
                'Add New column for grouping label print on report
                dtResult.Columns.Add("group_condition")
                dtResult.Columns.Add("group2_condition")
                dtResult.Columns.Add("rownum")
                For Each dr As DataRow In dtResult.Rows
                    'Convert SmallYubinCod to LargeYubinCod
                    Dim strYubin_sbt As String = DBHelper.GetString(dr("yubin_sbt"))
                    ' Only the display text is widened to full-width characters. yubin_sbt_cod
                    ' keeps the raw code, which the Tekiyou rule below uses.
                    dr("yubin_sbt") = StrConv(strYubin_sbt, VbStrConv.Wide, 0)

                    ' The remarks text is built from up to three parts joined by line breaks. For
                    ' example, haitatsushitei_sbt '1', a registered-mail name and daibiki_sbt '1'
                    ' give the three labels on separate lines.
                    Dim strTekiyou As String = String.Empty
                    Dim delimiter As String = String.Empty

                    ' 摘要（表裏返し）は優先
                    If DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("1") Then
                        ' ①指定の内容が「速達」なら「速達」が追加表示される
                        strTekiyou = strTekiyou & delimiter & "速達"
                        delimiter = vbCrLf
                    ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("6") Then
                        ' 配達日指定
                        strTekiyou = strTekiyou & delimiter & "配達日指定"
                        delimiter = vbCrLf
                    ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("7") Then
                        ' 翌配ワイド
                        strTekiyou = strTekiyou & delimiter & "翌配ワイド"
                        delimiter = vbCrLf
                    ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("8") Then
                        ' 当日配
                        strTekiyou = strTekiyou & delimiter & "当日配達"
                        delimiter = vbCrLf
                    End If

                    ' Only the literal 'なし' is treated as "no registered mail". Any other text,
                    ' including the '書留' the query maps from code '2', is added as it stands.
                    If Not DBHelper.GetString(dr("kakitome_security_sbt")).Equals("なし") Then
                        ' ②書留の時は、書留の文字が表示される
                        strTekiyou = strTekiyou & delimiter & DBHelper.GetString(dr("kakitome_security_sbt"))
                        delimiter = vbCrLf
                    End If

                    ' 代金引換の単語の表示条件は、「代引金額」が入力されている場合
                    If DBHelper.GetString(dr("daibiki_sbt")).Equals("1") Then
                        ' 代金引換
                        strTekiyou = strTekiyou & delimiter & "代金引換"
                    End If

                    ' The column that held the registered-mail name is overwritten with the
                    ' combined remarks text, so the name is no longer available in the row after
                    ' this line.
                    dr("kakitome_security_sbt") = strTekiyou


                    Dim strOldYubinSBT As String = DBHelper.GetString(dr("yubin_sbt_cod"))
                    Dim strhenkei As String = DBHelper.GetString(dr("field_yobi03"))
                    ' 規格外 is shown only for raw postal codes 1, 3 or 8 when field_yobi03 is "1".
                    ' Every other row gets an empty Tekiyou.
                    If strOldYubinSBT = "1" _
                   Or strOldYubinSBT = "3" _
                   Or strOldYubinSBT = "8" Then
                        If strhenkei = "1" Then
                            dr("Tekiyou") = "規格外"
                        Else
                            dr("Tekiyou") = ""
                        End If
                    Else
                        dr("Tekiyou") = ""
                    End If

                    Dim shopCopCd As String = String.Empty
                    Dim shopCd As String = String.Empty
                    Dim entCod As String = String.Empty
                    Dim besCod As String = String.Empty
                    Dim dep001Cod As String = String.Empty
                    Dim dep002Cod As String = String.Empty
                    Dim labelPrintShohinCd As String = String.Empty

                    ' biz32 is the CONSTANT01 text that SetWorkTable wrote as seven fields
                    ' separated by six pipes. Empty fields still count, so indexes 0 to 6 are
                    ' always present for rows that passed the join. The index order must match the
                    ' write order.
                    shopCopCd = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(0)
                    shopCd = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(1)
                    entCod = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(2)
                    besCod = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(3)
                    dep001Cod = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(4)
                    dep002Cod = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(5)
                    labelPrintShohinCd = Utility.Core.ReplaceNullValueAsString(dr("biz32"), String.Empty).Split("|"c)(6)
                    ' For example, codes 12, 34, 5 and 6 give "12-34-5-6" for display and "123456"
                    ' without separators.
                    dr("ent_cod") = String.Format("{0}-{1}-{2}-{3}", entCod, besCod, dep001Cod, dep002Cod)
                    dr("ent_cod1") = String.Format("{0}{1}{2}{3}", entCod, besCod, dep001Cod, dep002Cod)

                    ' The sender lookup runs only when the four joined codes differ from the
                    ' literal in this condition. Otherwise the sender columns keep their empty
                    ' values.
                    If (entCod & besCod & dep001Cod & dep002Cod).Equals("00000000000000000000000000000000") = False Then
                        dt = GetOfficeName(entCod, besCod, dep001Cod, dep002Cod)
                        If dt.Rows.Count > 0 Then
                            Dim name As String = String.Empty
                            ' Only the first row of the lookup is used. EntNme is always selected
                            ' as an empty string, so the first name line is in effect BEsNme.
                            name &= Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("EntNme"), String.Empty).Trim()
                            name &= Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("BEsNme"), String.Empty).Trim()
                            dr("goirai_kokyaku1_nm") = name
                            name = String.Empty
                            name &= Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("Dep001Nme"), String.Empty).Trim()
                            name &= Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("Dep002Nme"), String.Empty).Trim()
                            dr("goirai_kokyaku2_nm") = name
                            Dim zip = Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("Dep002PslNum"), String.Empty).Trim()
                            dr("goirai_kokyaku_zip") = zip
                            ' A seven-character postal code is split after three characters, so
                            ' "1234567" becomes "123-4567". Any other length is kept as it stands.
                            If zip.Length = 7 Then
                                dr("goirai_kokyaku_zip") = zip.Substring(0, 3) + "-" + zip.Substring(3)
                            End If
                            dr("goirai_kokyaku_adr1") = Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("Dep002AdrString"), String.Empty).Trim()
                            dr("goirai_kokyaku_adr2") = Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("Dep002AdrBanchiBldNme"), String.Empty).Trim()
                        End If
                    End If

                    ' Both shop codes must be present. Otherwise the shop name and the acceptance
                    ' number and name keep the values selected from T070PodStg.
                    If Not String.IsNullOrEmpty(shopCopCd) AndAlso Not String.IsNullOrEmpty(shopCd) Then
                        ' インスタンスが未生成なら生成する
                        If office Is Nothing Then
                            office = New Z01I01V01.Entity.T021Office()
                        End If
                        ' 該売上店情報を取得する
                        dt = office.GetT021OfficeData(shopCopCd, shopCd)
                        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                            Dim shopName As String = dt.Rows(0)("OBsNme").ToString().Trim()
                            If Not String.IsNullOrEmpty(shopName) Then
                                ' The shop name is written only when it is non-blank, so an empty
                                ' office name leaves the column empty.
                                dr("lin_shop_nm") = shopName
                            End If
                        End If

                        ' The customer master for the enterprise and department codes names an
                        ' approving office. When that office is found, its name and the customer's
                        ' approval number replace the acceptance values from the query.
                        Dim customerDt As DataTable = Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyK(entCod, besCod)
                        If customerDt IsNot Nothing AndAlso customerDt.Rows.Count > 0 Then
                            ' 該売上店情報を取得する
                            dt = office.GetT021OfficeData(Utility.Core.ReplaceNullValueAsString(customerDt.Rows(0)("ApvCorCod"), String.Empty), Utility.Core.ReplaceNullValueAsString(customerDt.Rows(0)("ApvOBsCod"), String.Empty))
                            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                                dr("accept_no") = Utility.Core.ReplaceNullValueAsString(customerDt.Rows(0)("DPyApvNum"), String.Empty)
                                dr("accept_name") = Utility.Core.ReplaceNullValueAsString(dt.Rows(0)("OBsNme"), String.Empty)
                            End If
                        End If
                    End If

                    Dim qrParam As New Dictionary(Of String, Object)
                    qrParam.Add("label_print_shohin_cd", labelPrintShohinCd)
                    qrParam.Add("ent_cod", entCod)
                    qrParam.Add("bes_cod", besCod)
                    qrParam.Add("dep001_cod", dep001Cod)
                    qrParam.Add("dep002_cod", dep002Cod)
                    ' The payment code "2" matches the only payment method that SetWorkTable lets
                    ' through.
                    qrParam.Add("lbl_prt_member_pay_cd", "2")
                    dr("OR_cd") = Z01I01V01.Utility.QRCodeValueBuilder.CreateKokyakuQRFullValue(qrParam)

                    'Sharsing data Row 1, Row 2 depends on number of row data
                    dr("group_condition") = String.Empty
                    ' The group key is the plain concatenation of every sender and acceptance
                    ' field. Rows with identical sender data share a key and are counted as one
                    ' run when they are adjacent.
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku1_nm"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku2_nm"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("another_shop_nm"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_zip"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr1"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr2"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr3"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("ent_cod"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("accept_no"), [String].Empty)
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("accept_name"), [String].Empty)

                    ' Only the previous row is compared. A key that reappears after a different
                    ' key starts again at 1, so the sort order decides how runs form.
                    If groupShukkaSaki <> dr("group_condition").ToString() Then
                        currentPage = 1
                        groupShukkaSaki = dr("group_condition").ToString()
                    Else
                        currentPage += 1
                    End If
                    dr("rownum") = currentPage
                    ' The first 20 rows of a run are in block "1" and each later 26 rows form the
                    ' next block. Row 21 gives ceiling(1/26 + 1) = 2, row 46 gives ceiling(26/26 +
                    ' 1) = 2, and row 47 gives 3. The "/" here is floating-point division.
                    If currentPage > 20 Then
                        dr("group2_condition") = dr("group_condition") + Math.Ceiling((currentPage - 20) / 26 + 1).ToString()
                    Else
                        dr("group2_condition") = dr("group_condition") + "1"
                    End If
                    'Displayed comparement date when print label
                    Dim cultureJapanese = New System.Globalization.CultureInfo("ja-JP")
                    ' With the Japanese calendar set on the culture, "gg" prints the era name and
                    ' "yy" the two-digit year within that era.
                    Dim cal = New System.Globalization.JapaneseCalendar()
                    cultureJapanese.DateTimeFormat.Calendar = cal
                    If DBHelper.GetString(dr("systemdate")) <> "" Then
                        ' DirectCast requires the column to hold a Date value. The conversion is
                        ' skipped when the text form of the column is empty.
                        dr("systemdate1") = DirectCast(dr("systemdate"), Date).ToString("gg yy年 MM月 dd日", cultureJapanese)
                    End If

                    'Displayed comparement date when print label
                    If DBHelper.GetString(dr("sashidashiprint_ymd")) <> "" Then
                        dr("sashidashiprint_ymd1") = DirectCast(dr("sashidashiprint_ymd"), Date).ToString("gg yy年 MM月 dd日", cultureJapanese)
                    End If
                Next
                ' The filled-in values are accepted, so the returned rows carry no pending
                ' changes.
                dtResult.AcceptChanges()
            End If
            Return dtResult

        Catch ex As Exception
            ' The error is logged without rethrow handling in the log call and is then thrown
            ' again to the report caller. On this path no work table clean-up runs.
            Utility.WriteErrLog.WriteErrLog(ex, False)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 出力対象情報を選択する
    ''' </summary>
    ''' <returns>true:作業テーブルにデータあり false:作業テーブルにデータなし</returns>
    ''' <remarks>作業テーブルを使用することをより実データのみを出力する
    '''          故に元テーブルから出力条件に当てはまる全てのデータを選択
    '''          該当データがあれば作業テーブルのCONSTANT01に以下情報を「|」区切りで設定
    '''          売上店コピー店コード、売上店コード、企業コード、部課別コード、
    '''          課フリコード、組織コード、商品コード
    ''' </remarks>
    Private Function SetWorkTable(lstKANRI_NO As List(Of String)) As Boolean
        ' Stays False if the work table read finds no rows or if anything throws. GetData then
        ' clears the work rows and returns an empty table.
        Dim result As Boolean = False
        Dim dt As New DataTable
        Dim dtSub As DataTable

        Dim sql As New System.Text.StringBuilder()

        ' ワークテーブルの内容を取得
        m_WK_KEY = Z01I01V01.Entity.T070DpcPlnTrxHer.InsWorkTable(lstKANRI_NO)

        sql.AppendLine("SELECT * FROM WorkTable")
        sql.AppendLine(" WHERE WK_KEY = " & Utility.SqlHelper.GetSqlCharForString(m_WK_KEY))

        Try
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.Fill(dt)
            End Using

            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    Dim plan As Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData?
                    Dim strResultMsg As String = Utility.Core.ReplaceNullValueAsString(dr("CONSTANT01"), String.Empty).Trim()
                    ' Each CONSTANT01 text is parsed into a plan structure. When the result is
                    ' Nothing, that entry is skipped and nothing is inserted for it.
                    plan = Z01I01V01.Entity.T070DpcPlnTrxHer.CreateTransactionStructure(strResultMsg)
                    Dim itemData As DataRow = Nothing
                    dtSub = New System.Data.DataTable
                    Dim msg As String = String.Empty
                    If plan IsNot Nothing Then
                        ' Only input types "2" and "4" are considered. Entries of any other type
                        ' never get a work row and so never reach the label query.
                        If plan.Value.Head.input_kbn = "2" Or plan.Value.Head.input_kbn = "4" Then
                            ' itemData starts as Nothing and is read only after this call has
                            ' succeeded, so the call must supply it together with dtSub.
                            Dim ret As Boolean = Biz.BizCommon.GetDaibikiKbnStandard(plan.Value, itemData, dtSub, msg, Biz.BizCommon.GETKIND.Standard)
                            ' AndAlso ensures that dtSub.Rows(0) is read only after a successful
                            ' call. Only payment method code "2" produces a work row.
                            If ret AndAlso Utility.Core.ReplaceNullValueAsString(dtSub.Rows(0)("fpd_LblPrtMemberPytMtdCod"), String.Empty).Equals("2") Then
                                ' ①【売局】（売上店コピー店コード）
                                Dim shopCopCd As String = dtSub.Rows(0)("fd_shop_cop_cd").ToString()

                                ' ①【売上店】（売上店コード）
                                Dim shopCd As String = dtSub.Rows(0)("fd_shop_cd").ToString()

                                ' 企業コード
                                Dim entCod As String = dtSub.Rows(0)("fpd_ent_cod").ToString()

                                ' 部課別コード
                                Dim besCod As String = dtSub.Rows(0)("fpd_bes_cod").ToString()

                                ' 課フリコード
                                Dim dep001Cod As String = dtSub.Rows(0)("fpd_dep001_cod").ToString()

                                ' 組織コード（NULLなら空文字）
                                Dim dep002Cod As String = dtSub.Rows(0)("fpd_dep002_cod").ToString()

                                ' 商品コード
                                Dim labelPrintShohinCd As String = Utility.Core.ReplaceNullValueAsString(itemData("label_print_shohin_cd"), String.Empty)

                                ' データのマージ
                                Dim sqlParam As String = String.Empty
                                ' The field order written here is the index order that GetData
                                ' splits biz32 by. Reordering fields here requires the same change
                                ' there.
                                sqlParam &= shopCopCd & "|"
                                sqlParam &= shopCd & "|"
                                sqlParam &= entCod & "|"
                                sqlParam &= besCod & "|"
                                sqlParam &= dep001Cod & "|"
                                sqlParam &= dep002Cod & "|"
                                sqlParam &= labelPrintShohinCd

                                ' データ登録(WorkTableに登録する）
                                sql = New System.Text.StringBuilder
                                sql.AppendLine("INSERT INTO WorkTable (")
                                sql.AppendLine("    WK_KEY")
                                sql.AppendLine("    ,CONSTANT01")
                                sql.AppendLine(") VALUES (")
                                ' The new key is the run key, a space and the CONSTANT01 text. It
                                ' still begins with the run key, so DelWorkTable's prefix match
                                ' removes it, and the suffix is what GetData compares with
                                ' kanri_no.
                                sql.AppendLine("    " & Utility.SqlHelper.GetSqlCharForString(m_WK_KEY & " " & strResultMsg))
                                sql.AppendLine("   ," & Utility.SqlHelper.GetSqlCharForString(sqlParam))
                                sql.AppendLine(")")

                                Dim q As PreparedQuery = Nothing
                                q = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                                Try
                                    ' Each insert runs on its own. The query object is disposed in
                                    ' Finally even when the insert throws, and the outer Catch
                                    ' then ends the loop.
                                    q.ExecuteNoQuery()
                                Finally
                                    q.Dispose()
                                End Try
                            End If
                        End If
                    End If
                Next dr

                ' 処理正常終了
                result = True
            End If

        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller sees only the False result.
            Utility.WriteErrLog.WriteErrLog(ex, False)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' 作業テーブル削除
    ''' </summary>
    ''' <param name="argKey">選択キー</param>
    Public Shared Sub DelWorkTable(argKey As String)
        Dim sql As New System.Text.StringBuilder()
        Dim db As DataAccess = DataAccess.GetInstance()

        ' ワークテーブルから削除
        sql.AppendLine("DELETE FROM WorkTable")
        ' The trailing % makes this a prefix match, so it removes both the rows registered under
        ' the bare key and the rows inserted as the key, a space and a suffix.
        sql.AppendLine("WHERE WK_KEY LIKE " & Utility.SqlHelper.GetSqlCharForString(argKey & "%"))

        ' トランザクション開始
        db.BeginTransaction()

        Try
            Using query As PreparedQuery = db.CreatePreparedQuery(sql.ToString())
                query.ExecuteNoQuery()

                ' コミット
                db.Commit()
            End Using

        Catch ex As Exception
            ' ロールバック
            db.Rollback()
            Utility.WriteErrLog.WriteErrLog(ex, False)

        End Try
    End Sub

    ''' <summary>
    ''' 差出人情報取得
    ''' 差出人の会社名、部課名を取得する
    ''' </summary>
    Public Function GetOfficeName(argEntCod As String, argBEsCod As String, _
                                  argdep001Cod As String, argdep002Cod As String _
                                  ) As DataTable
        Dim dt As New DataTable
        Dim sql As New System.Text.StringBuilder()
        Dim query As PreparedQuery = Nothing

        sql.AppendLine("select distinct")
        sql.AppendLine("  '' as EntNme")
        sql.AppendLine(" ,Cstm.DocSnTCliNme1 as BEsNme")
        sql.AppendLine(" ,Sct1.Dep001Nme")
        sql.AppendLine(" ,Sct2.Dep002Nme")
        sql.AppendLine(" ,Cstm.BEsPslNum as Dep002PslNum")
        sql.AppendLine(" ,Cstm.BEsAdrString as Dep002AdrString")
        sql.AppendLine(" ,Cstm.BEsAdrBanchiBldNme as Dep002AdrBanchiBldNme")
        ' The four master tables are joined through WHERE conditions on their shared code columns,
        ' with Sct2 as the hub.
        sql.AppendLine(" from T030CmnCompNameAddrMst as Cmp")
        sql.AppendLine("     ,T030CmnCstmNameAddrMst as Cstm")
        sql.AppendLine("     ,T030CmnCstmSct1NmAddrMst as Sct1")
        sql.AppendLine("     ,T030CmnCstmSct2NmAddrMst as Sct2")
        sql.AppendLine(" where Sct2.EntCod    = Cmp.EntCod")
        sql.AppendLine(" and   Sct2.EntCod    = Cstm.EntCod")
        sql.AppendLine(" and   Sct2.BEsCod    = Cstm.BEsCod")
        sql.AppendLine(" and   Sct2.EntCod    = Sct1.EntCod")
        sql.AppendLine(" and   Sct2.BEsCod    = Sct1.BEsCod")
        sql.AppendLine(" and   Sct2.Dep001Cod = Sct1.Dep001Cod")
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' Access DB
            sql.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Cmp.RcdAplSttYmd AND Cmp.RcdAplTmtYmd ")
            sql.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Cstm.RcdAplSttYmd AND Cstm.RcdAplTmtYmd ")
            sql.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Sct1.RcdAplSttYmd AND Sct1.RcdAplTmtYmd ")
            sql.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Sct2.RcdAplSttYmd AND Sct2.RcdAplTmtYmd ")
        Else
            ' MS SQL
            sql.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Cmp.RcdAplSttYmd AND Cmp.RcdAplTmtYmd ")
            sql.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Cstm.RcdAplSttYmd AND Cstm.RcdAplTmtYmd ")
            sql.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Sct1.RcdAplSttYmd AND Sct1.RcdAplTmtYmd ")
            sql.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Sct2.RcdAplSttYmd AND Sct2.RcdAplTmtYmd ")
        End If

        ' All four codes must match exactly. An empty department code matches only an empty stored
        ' value.
        sql.AppendLine(" and   Sct2.EntCod    = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(argEntCod))
        sql.AppendLine(" and   Sct2.BEsCod    = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(argBEsCod))
        sql.AppendLine(" and   Sct2.Dep001Cod = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(argdep001Cod))
        sql.AppendLine(" and   Sct2.Dep002Cod = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(argdep002Cod))

        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            query.Fill(dt)

            Return dt

        Catch ex As Exception
            Throw ex

        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If

        End Try

    End Function

#End Region
End Class
