' Builds the data table for a postal delivery report from the selected management numbers. GetData
' calls SetWorkTable first, which registers the numbers in WorkTable under a key and adds one row
' per number that has its pipe-joined customer codes. GetData then joins the plan tables to those
' rows, groups the mail by kind and weight, and deletes the work rows. Afterwards it fills each
' row's remarks, requester name and address, QR value, paging groups and era dates. GetOfficeName
' supplies the requester details, and DelWorkTable removes every WorkTable row whose key starts
' with a given key.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration


''' <summary>
''' Report entity whose GetData depends on m_WK_KEY, an inherited field that SetWorkTable assigns.
''' Rows inserted under that key must exist before the main query runs.
''' </summary>
Public Class Ent420107I01R01
	Inherits EntReportDataBase

       ''' <summary>
       ''' Office lookup object, created on first need inside GetData's loop and reused for later
       ''' rows and later calls on the same instance.
       ''' </summary>
       Private office As T021Office = Nothing

	''' <summary>
	''' 郵便物データの読込
	''' </summary>
	''' <param name="form"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable

		' Builds one SQL string, fills dtWork with it, then rewrites and extends every row in
		' place.
		Dim sb As New StringBuilder
		Dim dtWork As New DataTable
           ' These two variables carry state from one row to the next in the loop. They hold the
           ' previous row's group_condition and the position within the current run of equal
           ' groups.
           Dim beforeCondition = String.Empty
           Dim effectiveSortCount As Integer = 0

		' When SetWorkTable fails or finds no registered numbers, an empty table with no columns
		' is returned and no query runs.
		If Not SetWorkTable(form.lstKANRI_NO) Then
			Return dtWork
		End If

		'↓フィールドが存在しない場合エラーになる

		sb.AppendLine("SELECT ")
		' The '' columns reserve report fields that the row loop fills later. Zne_nm and
		' goirai_kokyaku_adr3 are never assigned there, so they stay empty.
		sb.AppendLine("    '' AS systemdate1")
           sb.AppendLine("    ," & SqlHelper.ConvertSqlDate() & " AS systemdate")
		sb.AppendLine("    ,'' AS sashidashiprint_ymd1 ")
		sb.AppendLine("    ,H3.sashidashiprint_ymd ")
		sb.AppendLine("    ,'' AS lin_shop_nm")
		sb.AppendLine("    ,H1.com_member_id")
		sb.AppendLine("    ,'' AS goirai_kokyaku1_nm ")
		sb.AppendLine("    ,'' AS goirai_kokyaku2_nm ")
		sb.AppendLine("    ,'' AS goirai_kokyaku_zip ")
		sb.AppendLine("    ,'' AS goirai_kokyaku_adr1 ")
		sb.AppendLine("    ,'' AS goirai_kokyaku_adr2 ")
		sb.AppendLine("    ,'' AS goirai_kokyaku_adr3 ")
		sb.AppendLine("    ,'' AS ent_cod")
		sb.AppendLine("    ,'' AS ent_cod1")
		sb.AppendLine("    ,'' AS OR_cd")
		' The name is cut to 100 characters; the GROUP BY repeats this exact expression, so both
		' must change together.
		sb.AppendLine("    ,left(COD.code_nm,100) AS yubin_sbt")
		sb.AppendLine("    ,H1.yubin_sbt AS yubin_sbt_cod")
		sb.AppendLine("    ,'' AS Zne_nm")
		sb.AppendLine("  ,  H3.field_yobi03")
           ' SQLType 0 selects the IIF/ISNULL(x)/MID dialect; the other branch uses
           ' CASE/ISNULL(x,y)/SUBSTRING. Both branches must stay equivalent here, in the cod3
           ' join, in WHERE and in GROUP BY.
           If SystemContext.SysInfo.SQLType = 0 Then
               ' A security code of '2' shows as '書留' directly; any other code takes its name from
               ' COD2, which is null when no code row matches.
               sb.AppendLine("    ,IIF(H1.kakitome_security_sbt='2','書留',COD2.code_nm) AS kakitome_security_sbt")
               sb.AppendLine(", left(PS.another_shop_nm,50) AS another_shop_nm")
               sb.AppendLine("    ,IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) AS Atsusa")
               ' Weight is forced to 0 for mail kind '9' and for a null weight, so such rows group
               ' together regardless of their stored weight.
               sb.AppendLine("    ,IIF(ISNULL(H2.shikii_jyuryo), 0, IIF(H1.yubin_sbt = '9', 0, H2.shikii_jyuryo)) AS shikii_jyuryo")
               ' COUNT(1) is the number of detail rows merged into the group, and the amount is
               ' that count times the unit fee. For example, 3 rows with ryosyu_amn 84 give
               ' shohin_suryo 3, shohin_tanka 84 and shohin_kingaku 252.
               sb.AppendLine("    ,COUNT(1) AS shohin_suryo")
               sb.AppendLine("    ,IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) AS shohin_tanka")
               sb.AppendLine("    ,COUNT(1) * IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) AS shohin_kingaku")
           Else
               sb.AppendLine("    ,CASE H1.kakitome_security_sbt WHEN '2' THEN '書留' ELSE COD2.code_nm END AS kakitome_security_sbt")
               sb.AppendLine(", left(PS.another_shop_nm,50) AS another_shop_nm")
               sb.AppendLine("    ,ISNULL(COD4.code_nm,'') AS Atsusa")
               sb.AppendLine("    ,CASE H1.yubin_sbt WHEN '9' THEN 0 ELSE ISNULL(H2.shikii_jyuryo ,0) END AS shikii_jyuryo")
               sb.AppendLine("    ,COUNT(1) AS shohin_suryo")
               sb.AppendLine("    ,ISNULL(H3.ryosyu_amn,0) AS shohin_tanka")
               sb.AppendLine("    ,COUNT(1) * ISNULL(H3.ryosyu_amn,0) AS shohin_kingaku")
           End If
           sb.AppendLine("  ,  '' AS Tekiyou")
           ' CONSTANT01 of the matched work row is the pipe-joined code string written by
           ' SetWorkTable; the loop splits it apart again.
           sb.AppendLine("  ,  WK.CONSTANT01 as biz32")
           sb.AppendLine("  ,  H1.daibiki_sbt")
           sb.AppendLine("  ,  H2.haitatsushitei_sbt")
		' Each of the seven opening parentheses is closed by one of the ')' placed before a later
		' join, so a further join needs one more '(' here.
		sb.AppendLine("FROM (((((((")
		sb.AppendLine("T070DpcPlnTrxHer_1 AS H1 ")
		sb.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
           ' Both sides are right-trimmed so that codes padded with trailing spaces still match;
           ' COD2 and COD4 compare without trimming.
           sb.AppendLine("            ON (RTRIM(COD.syscode1) = '郵便種別'                        ")
		sb.AppendLine("            AND RTRIM(COD.code_no) = RTRIM(H1.yubin_sbt) )                    ")
		sb.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
           sb.AppendLine("            ON (COD2.syscode1 = '書留／セキュリティ／特定記録種別'")
		sb.AppendLine("            AND COD2.code_no = H1.kakitome_security_sbt )       ")
           sb.AppendLine(") left join T070CodMst as cod3 on (") 'クエリパフォーマンスを向上するためleftに変更
           sb.AppendLine(" cod3.syscode1 = " & SqlHelper.GetSqlCharForString("都道府県区分"))
           If SystemContext.SysInfo.SQLType = 0 Then
               ' The prefecture code row is matched on the first two characters of the JIS code,
               ' or on '' when the JIS code is null.
               sb.AppendLine(" and cod3.code_no = iif(isnull(H1.todoke_kokyaku_jis), '', mid(H1.todoke_kokyaku_jis, 1, 2))")
           Else
               sb.AppendLine(" and cod3.code_no = substring(isnull(H1.todoke_kokyaku_jis,''), 1, 2)")
           End If
           sb.AppendLine(")")
		' H2 and H3 are joined on all seven key columns, so each H1 detail row pairs only with its
		' own H2 and H3 rows.
		sb.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
		sb.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
		sb.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
		sb.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
		sb.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
		sb.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
		sb.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
		sb.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
		sb.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS COD4                ")
		sb.AppendLine("            ON (COD4.syscode1 = '商品厚さ区分'                  ")
		sb.AppendLine("            AND COD4.code_no = H2.size_kbn)                     ")
		sb.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
		sb.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
		sb.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
		sb.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
		sb.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
		sb.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
		sb.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
		sb.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
		sb.AppendLine("           )INNER JOIN WorkTable AS WK                          ")
		' This matches the keys SetWorkTable inserts, m_WK_KEY plus a space plus a number. Only H1
		' rows whose kanri_no equals that suffix are read, and the base rows keyed by m_WK_KEY
		' alone never match.
		sb.AppendLine("            ON " & SqlHelper.GetSqlCharForString(m_WK_KEY) & "+ ' ' + H1.kanri_no = WK.WK_KEY ")
           ' The shop settings row is matched on member, PC and user only. When no row exists,
           ' another_shop_nm is null.
           sb.AppendLine(") LEFT OUTER JOIN T070PodStg AS PS ")
           sb.AppendLine(" ON  PS.com_member_id = H1.com_member_id")
           sb.AppendLine(" AND PS.com_pc_id = H1.com_pc_id")
           sb.AppendLine(" AND PS.login_user_id = H1.login_user_id")
		sb.AppendLine("WHERE 1=1 ")
           ' Deleted H3 rows are dropped, and mail kinds '0' and '6' are excluded entirely.
           sb.AppendLine(" AND H3.del_kbn = '0'                                ")
		sb.AppendLine(" AND H1.yubin_sbt <> '0' ")
           sb.AppendLine(" AND H1.yubin_sbt <> '6' ")
           If SystemContext.SysInfo.SQLType = 0 Then
               ' A row is kept only if it has a positive weight, or it is kind '9' with a
               ' thickness name; COD4 supplies that name through size_kbn.
               sb.AppendLine(" AND (IIF(ISNULL(H2.shikii_jyuryo), 0, H2.shikii_jyuryo) > 0 ")
               sb.AppendLine(" OR (H1.yubin_sbt = '9' AND IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) <> '')) ")
           Else
               sb.AppendLine(" AND (ISNULL(H2.shikii_jyuryo ,0) > 0 ")
               sb.AppendLine(" OR (H1.yubin_sbt = '9' AND ISNULL(COD4.code_nm ,'') <> '')) ")
           End If
           ' Every non-aggregated select expression is repeated here in the same form. Changing a
           ' selected expression without its copy here makes the query fail.
           sb.AppendLine(" GROUP BY ")
		sb.AppendLine("    H3.sashidashiprint_ymd ")
		sb.AppendLine("    ,H1.com_member_id")
		sb.AppendLine("    ,H1.yubin_sbt ")
		sb.AppendLine("    ,left(COD.code_nm,100) ")
           If SystemContext.SysInfo.SQLType = 0 Then
               sb.AppendLine("    ,IIF(H1.kakitome_security_sbt='2','書留',COD2.code_nm) ")
               sb.AppendLine("    ,left(PS.another_shop_nm,50) ")
               sb.AppendLine("    ,IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) ")
               sb.AppendLine("    ,IIF(ISNULL(H2.shikii_jyuryo), 0, IIF(H1.yubin_sbt = '9', 0, H2.shikii_jyuryo)) ")
               sb.AppendLine("    ,IIF(ISNULL(H3.ryosyu_amn), 0, H3.ryosyu_amn) ")
           Else
               sb.AppendLine("    ,CASE H1.kakitome_security_sbt WHEN '2' THEN '書留' ELSE COD2.code_nm END ")
               sb.AppendLine("    ,left(PS.another_shop_nm,50)")
               sb.AppendLine("    ,ISNULL(COD4.code_nm,'') ")
               sb.AppendLine("    ,CASE H1.yubin_sbt WHEN '9' THEN 0 ELSE ISNULL(H2.shikii_jyuryo ,0) END ")
               sb.AppendLine("    ,ISNULL(H3.ryosyu_amn,0) ")
           End If
           sb.AppendLine("  ,  WK.CONSTANT01 ")
           sb.AppendLine("  ,  H1.daibiki_sbt")
           sb.AppendLine("  ,  H2.haitatsushitei_sbt")
		sb.AppendLine("  ,  H3.field_yobi03")
		' The sort clause is written against the table name, so it is rewritten to the H1 alias
		' used in FROM. Row order matters for the rownum counting below.
		sb.AppendLine(GetSortString1(form).Replace("T070DpcPlnTrxHer_1", "H1"))

           ' The full SQL is traced before execution, which allows the exact statement to be read
           ' when the fill fails.
           WriteTraceLog.WriteTraceLog(">", sb.ToString())
		Try
			'↓データを検索するSQL

               Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sb.ToString())
                   ' Query text is fully built beforehand; the using block disposes the query
                   ' object once the table is filled.
                   query.Fill(dtWork)
               End Using
               '一時テーブル削除
               T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
               DelWorkTable(m_WK_KEY)

               If dtWork.Rows.Count > 0 Then

                   ' Columns added by name only take the String type, so rownum holds its count as
                   ' text.
                   dtWork.Columns.Add("group_condition")
                   dtWork.Columns.Add("group2_condition")
                   dtWork.Columns.Add("rownum")

                   For Each dr As DataRow In dtWork.Rows

                       '郵便種別を全角に変換
                       Dim yubin_sbt As String = DBHelper.GetString(dr("yubin_sbt"))

                       ' StrConv with Wide turns half-width characters in the mail kind name into
                       ' full-width ones.
                       dr("yubin_sbt") = StrConv(yubin_sbt, VbStrConv.Wide)

                       '摘要欄_0726新規追加
                       Dim Kibou As String = String.Empty
                       ' chyus holds the separator. It stays empty until the first note is added,
                       ' so the joined remarks never start with a line break.
                       Dim chyus As String = String.Empty

                       '配達指定を摘要に表示
                       If DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("1") Then
                           ' At most one delivery note is added, chosen by haitatsushitei_sbt '1',
                           ' '6', '7' or '8'; any other value adds nothing.
                           Kibou &= chyus & "速達"
                           chyus = vbNewLine
                       ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("6") Then
                           Kibou &= chyus & "配達日指定"
                           chyus = vbNewLine
                       ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("7") Then
                           Kibou &= chyus & "翌配ワイド"
                           chyus = vbNewLine

                       ElseIf DBHelper.GetString(dr("haitatsushitei_sbt")).Equals("8") Then
                           Kibou &= chyus & "当日配達"
                           chyus = vbNewLine
                       End If

                       '書留/セキュリティ／特定記録種別を摘要に表示
                       If Not DBHelper.GetString(dr("kakitome_security_sbt")).Equals("なし") Then
                           ' The security name is appended unless it is 'なし'. With delivery '1',
                           ' security '書留' and cash on delivery '1', the column reads '速達', '書留',
                           ' '代金引換' on three lines.
                           Kibou &= chyus & DBHelper.GetString(dr("kakitome_security_sbt"))
                           chyus = vbNewLine
                       End If

                       '代引有無を摘要に表示
                       If DBHelper.GetString(dr("daibiki_sbt")).Equals("1") Then
                           Kibou &= chyus & "代金引換"
                       End If

                       ' kakitome_security_sbt is overwritten with the combined remarks text, so
                       ' after this line it no longer holds just the security name.
                       dr("kakitome_security_sbt") = Kibou

                       'ユーザより要望があったため追加
                       Dim yubin_sbt_cod As String = DBHelper.GetString(dr("yubin_sbt_cod"))
                       Dim Field_yobi03 As String = DBHelper.GetString(dr("field_yobi03"))
                       ' Tekiyou gets '規格外' only for mail kind codes '1', '3' or '8' with
                       ' field_yobi03 = '1'; every other row gets ''.
                       If yubin_sbt_cod = "1" Or yubin_sbt_cod = "3" Or yubin_sbt_cod = "8" Then
                           If Field_yobi03 = "1" Then
                               dr("Tekiyou") = "規格外"
                           Else
                               dr("Tekiyou") = ""
                           End If
                       Else
                           dr("Tekiyou") = ""
                       End If

                       '郵便物の個別保存用ＱＲコード設定
                       Dim CustomerCode As String = String.Empty
                       Dim ShopNo2014 As String = String.Empty
                       Dim EntCode As String = String.Empty
                       Dim Best As String = String.Empty
                       Dim Dep001Cod As String = String.Empty
                       Dim Dep002Cod As String = String.Empty
                       Dim ShohinCod As String = String.Empty

                       ' The string is split into seven fields in the order SetWorkTable joined
                       ' them. For example, 'C|S|E|B|D1|D2|P' yields ent_cod 'E-B-D1-D2' and
                       ' ent_cod1 'EBD1D2'.
                       Dim QCode As String = Core.ReplaceNullValueAsString(dr("biz32"), String.Empty)
                       CustomerCode = QCode.Split(New Char() {"|"c})(0)
                       ShopNo2014 = QCode.Split(New Char() {"|"c})(1)
                       EntCode = QCode.Split(New Char() {"|"c})(2)
                       Best = QCode.Split(New Char() {"|"c})(3)
                       Dep001Cod = QCode.Split(New Char() {"|"c})(4)
                       Dep002Cod = QCode.Split(New Char() {"|"c})(5)
                       ShohinCod = QCode.Split(New Char() {"|"c})(6)

                       dr("ent_cod") = String.Format("{0}-{1}-{2}-{3}", EntCode, Best, Dep001Cod, Dep002Cod)
                       dr("ent_cod1") = String.Format("{0}{1}{2}{3}", EntCode, Best, Dep001Cod, Dep002Cod)

                       ' Requester details are looked up only when the four joined codes differ
                       ' from the literal on this line. Otherwise the requester columns keep their
                       ' '' values.
                       If Not (EntCode & Best & Dep001Cod & Dep002Cod).Equals("00000000000000000000000000000000") Then

                           '取得した顧客コードから部署名等を呼ぶ
                           Dim dtOfficeName As DataTable = GetOfficeName(EntCode, Best, Dep001Cod, Dep002Cod)

                           ' Only the first row returned is used. Without a match, the requester
                           ' name and address columns stay ''.
                           If dtOfficeName.Rows.Count > 0 Then

                               'ゴークーラインを職安名から会社名へ
                               Dim tmp As String
                               '依頼者１名称
                               tmp = String.Empty
                               ' GetOfficeName always returns '' for EntNme, so the first
                               ' requester name is in effect BEsNme alone, trimmed.
                               tmp &= Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("EntNme"), String.Empty).Trim
                               tmp &= Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("BEsNme"), String.Empty).Trim
                               dr("goirai_kokyaku1_nm") = tmp
                               '依頼者２名称
                               tmp = String.Empty
                               tmp &= Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("Dep001Nme"), String.Empty).Trim
                               tmp &= Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("Dep002Nme"), String.Empty).Trim
                               dr("goirai_kokyaku2_nm") = tmp
                               '依頼者郵便番号
                               tmp = Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("Dep002PslNum"), String.Empty).Trim
                               dr("goirai_kokyaku_zip") = tmp
                               ' A seven-character postal code gets a hyphen after the third
                               ' character, so '1234567' becomes '123-4567'. Any other length is
                               ' kept unchanged.
                               If tmp.Length = 7 Then dr("goirai_kokyaku_zip") = tmp.Substring(0, 3) & "-" & tmp.Substring(3)
                               dr("goirai_kokyaku_adr1") = Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("Dep002AdrString"), String.Empty).Trim
                               dr("goirai_kokyaku_adr2") = Core.ReplaceNullValueAsString(dtOfficeName.Rows(0).Item("Dep002AdrBanchiBldNme"), String.Empty).Trim
                           End If
                       End If

                       ' The shop name lookup needs both the customer code and the shop number. It
                       ' overwrites lin_shop_nm only with a non-empty, trimmed OBsNme.
                       If Not String.IsNullOrEmpty(CustomerCode) AndAlso Not String.IsNullOrEmpty(ShopNo2014) Then
                           If office Is Nothing Then
                               office = New T021Office()
                           End If
                           Dim dtOffice As DataTable = office.GetT021OfficeData(CustomerCode, ShopNo2014)
                           If dtOffice IsNot Nothing AndAlso dtOffice.Rows.Count > 0 Then
                               Dim linshopNm As String = dtOffice.Rows(0).Item("OBsNme").ToString().Trim()
                                   If Not String.IsNullOrEmpty(linshopNm) Then
                                       dr("lin_shop_nm") = linshopNm
                                   End If
                           End If

                       End If

                       Dim prm As New Dictionary(Of String, Object)

                       ' These parameters feed the QR value builder. The payment code is fixed at
                       ' '1', and SetWorkTable only writes rows whose fpd_LblPrtMemberPytMtdCod is
                       ' '1'.
                       prm.Add("label_print_shohin_cd", ShohinCod)
                       prm.Add("ent_cod", EntCode)
                       prm.Add("bes_cod", Best)
                       prm.Add("dep001_cod", Dep001Cod)
                       prm.Add("dep002_cod", Dep002Cod)

                       prm.Add("lbl_prt_member_pay_cd", "1")

                       dr("OR_cd") = QRCodeValueBuilder.CreateKokyakuQRFullValue(prm)

                       ' group_condition joins the requester, shop, address and code fields with
                       ' no separator. Rows with equal text are treated as one group.
                       dr("group_condition") = String.Empty
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku1_nm"), String.Empty)

                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku2_nm"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("another_shop_nm"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku_zip"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr1"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr2"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("goirai_kokyaku_adr3"), String.Empty)
                       dr("group_condition") += Core.ReplaceNullValueAsString(dr("ent_cod"), String.Empty)

                       'グループ名称が異なる場合カウントリセット
                       If beforeCondition <> dr("group_condition").ToString() Then
                           effectiveSortCount = 1
                           beforeCondition = dr("group_condition").ToString()
                       Else
                           effectiveSortCount += 1
                       End If
                       dr("rownum") = effectiveSortCount

                       ' group2_condition splits a group into pages: 20 rows first, then 26 each.
                       ' Rows 1 to 20 get suffix 1; row 21 gives ceiling(1/26 + 1) = 2; row 46
                       ' gives 2; row 47 gives 3.
                       If effectiveSortCount > 20 Then
                           dr("group2_condition") = dr("group_condition") + Math.Ceiling((effectiveSortCount - 20) / 26 + 1).ToString()
                       Else
                           dr("group2_condition") = dr("group_condition") + "1"
                       End If

                       '日付関連処理
                       '月を和暦の略称に変換するためJapaneseCalendar,CultureInfo
                       Dim culture As New System.Globalization.CultureInfo("ja-JP")
                       Dim Jan As New System.Globalization.JapaneseCalendar()
                       ' With the Japanese calendar set on the culture, 'gg' prints the era name
                       ' and 'yy' the year within that era.
                       culture.DateTimeFormat.Calendar = Jan

                       'システム日付
                       If DBHelper.GetString(dr("systemdate")) <> "" Then
                           ' The formatted date is written only when the source is non-empty. The
                           ' DirectCast requires the column to hold a Date value.
                           dr("systemdate1") = DirectCast(dr("systemdate"), Date).ToString("gg yy年 MM月 dd日", culture)
                       End If
                       '差出日印刷年月日(配達希望依頼投函日)
                       If DBHelper.GetString(dr("sashidashiprint_ymd")) <> "" Then
                           dr("sashidashiprint_ymd1") = DirectCast(dr("sashidashiprint_ymd"), Date).ToString("gg yy年 MM月 dd日", culture)
                       End If

				Next
                   ' AcceptChanges marks all the edited rows as unchanged in the returned table.
                   dtWork.AcceptChanges()
			End If

			Return dtWork

		Catch ex As Exception
               WriteErrLog.WriteErrLog(ex, False)
			' The error is logged here and then passed on to the caller.
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Registers the numbers under a new m_WK_KEY and adds one WorkTable row per number that
	''' qualifies. Returns True whenever registered rows are found, even if none of them qualifies.
	''' </summary>
	Private Function SetWorkTable(ByVal lstKANRI_NO As List(Of String)) As Boolean
		Dim result As Boolean = False
		Dim dt As New DataTable
		Dim sb As New StringBuilder

           '将来的に複数件で合波チェックをサポートする場合を見越して一時テーブルにデータを入れる
           m_WK_KEY = T070DpcPlnTrxHer.InsWorkTable(lstKANRI_NO)

		' This reads back the base rows that InsWorkTable stored under the exact key; their
		' CONSTANT01 supplies each number.
		sb.AppendLine("SELECT * FROM WorkTable")
		sb.AppendLine(" WHERE WK_KEY = " & SqlHelper.GetSqlCharForString(m_WK_KEY))

		Try

			Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sb.ToString)
				query.Fill(dt)
			End Using

			If dt.Rows.Count > 0 Then
				For Each dr As DataRow In dt.Rows

                       Dim traffic_no As String = Core.ReplaceNullValueAsString(dr("CONSTANT01"), String.Empty).Trim()
                       ' Numbers for which no transaction structure can be built are skipped
                       ' without error.
                       Dim tmpTransaction As T070DpcPlnTrxHer.T070DpcPlnTrxData? = T070DpcPlnTrxHer.CreateTransactionStructure(traffic_no)
                       Dim tmpRecord As DataRow = Nothing
                       Dim tmpDatateble As New DataTable()
                       Dim errmsg As String = String.Empty
                       If (tmpTransaction.HasValue) Then
                           Dim shop_cd As String
                           Dim shop_cop_cd As String
                           Dim ent_cod As String
                           Dim bes_cod As String
                           Dim dep001_cod As String
                           Dim dep002_cod As String
                           Dim label_print_shohin_cd As String
                           Dim deiriguchi_value As String
                           ' Only input_kbn '2' or '4' is processed, and only when the lookup
                           ' succeeds and its payment method code is '1'; other numbers get no
                           ' row.
                           If tmpTransaction.Value.Head.input_kbn = "2" Or tmpTransaction.Value.Head.input_kbn = "4" Then
                               Dim result1 As Boolean = BizCommon.GetDaibikiKbnStandard(tmpTransaction.Value, tmpRecord, tmpDatateble, errmsg, BizCommon.GETKIND.SHIP_SHOP_INFO)
                               If (result1 AndAlso (Core.ReplaceNullValueAsString(tmpDatateble.Rows(0)("fpd_LblPrtMemberPytMtdCod"), String.Empty).Equals("1"))) Then
                                   shop_cop_cd = tmpDatateble.Rows(0)("fd_shop_cop_cd").ToString
                                   shop_cd = tmpDatateble.Rows(0)("fd_shop_cd").ToString
                                   ent_cod = tmpDatateble.Rows(0)("fpd_ent_cod").ToString
                                   bes_cod = tmpDatateble.Rows(0)("fpd_bes_cod").ToString
                                   dep001_cod = tmpDatateble.Rows(0)("fpd_dep001_cod").ToString
                                   dep002_cod = tmpDatateble.Rows(0)("fpd_dep002_cod").ToString
                                   ' The product code comes from tmpRecord, while the shop and
                                   ' organisation codes come from the first row of tmpDatateble.
                                   label_print_shohin_cd = Core.ReplaceNullValueAsString(tmpRecord("label_print_shohin_cd"), String.Empty)

                                   ' The seven values are joined with '|' in a fixed order.
                                   ' GetData splits them by the same positions, so the order must
                                   ' not change.
                                   deiriguchi_value = String.Empty
                                   deiriguchi_value = deiriguchi_value & shop_cop_cd & "|"
                                   deiriguchi_value = deiriguchi_value & shop_cd & "|"
                                   deiriguchi_value = deiriguchi_value & ent_cod & "|"
                                   deiriguchi_value = deiriguchi_value & bes_cod & "|"
                                   deiriguchi_value = deiriguchi_value & dep001_cod & "|"
                                   deiriguchi_value = deiriguchi_value & dep002_cod & "|"
                                   deiriguchi_value = deiriguchi_value & label_print_shohin_cd

                                   sb = New StringBuilder
                                   sb.AppendLine("INSERT INTO WorkTable (")
                                   sb.AppendLine("    WK_KEY")
                                   sb.AppendLine("    ,CONSTANT01")
                                   sb.AppendLine(") VALUES (")
                                   ' The key is m_WK_KEY, a space and the number, which is the
                                   ' form GetData's join compares against H1.kanri_no.
                                   sb.AppendLine("    " & SqlHelper.GetSqlCharForString(m_WK_KEY & " " & traffic_no))
                                   sb.AppendLine("   ," & SqlHelper.GetSqlCharForString(deiriguchi_value))
                                   sb.AppendLine(")")
                                   Using cmd As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sb.ToString())
                                       cmd.ExecuteNoQuery()
                                   End Using

                               End If
                           End If
                       End If

                   Next

				' This is reached whenever base rows exist, even if no row qualified. GetData then
				' runs its query and returns no rows.
				result = True
			End If
		Catch ex As Exception
               WriteErrLog.WriteErrLog(ex, False)
               ' After a failure, both cleanups remove everything under the key, and the function
               ' returns False.
               T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
               DelWorkTable(m_WK_KEY)
		End Try

		Return result
	End Function

	''' <summary>
	''' Deletes every WorkTable row whose key begins with argKey, covering both the base rows and
	''' the suffixed rows. Errors are rolled back and logged but not passed on.
	''' </summary>
	Public Shared Sub DelWorkTable(ByVal argKey As String)
		Dim sb As New StringBuilder
		Dim ctx As DataAccess = DataAccess.GetInstance()

		sb.AppendLine("DELETE FROM WorkTable")
		sb.AppendLine("WHERE WK_KEY LIKE " & SqlHelper.GetSqlCharForString(argKey & "%"))

		ctx.BeginTransaction()
		Try
			Using qu As PreparedQuery = ctx.CreatePreparedQuery(sb.ToString())
				qu.ExecuteNoQuery()
				' The commit runs only when the delete succeeds; any exception rolls back the
				' transaction opened above.
				ctx.Commit()
			End Using
		Catch ex As Exception
			ctx.Rollback()
               WriteErrLog.WriteErrLog(ex, False)
		End Try
	End Sub

	''' <summary>
	''' 依頼者の事業所名等を取得する
	''' </summary>
	''' <param name="argEntCod"></param>
	''' <param name="argBEsCod"></param>
	''' <param name="argdep001Cod"></param>
	''' <param name="argdep002Cod"></param>
	''' <returns></returns>
	Public Function GetOfficeName(ByVal argEntCod As String _
								  , ByVal argBEsCod As String _
								  , ByVal argdep001Cod As String _
								  , ByVal argdep002Cod As String) As DataTable
		' Returns the requester's names and address valid today. The four master tables are joined
		' on the code hierarchy and filtered to the given four codes.
		Dim dt As New DataTable
		Dim query As PreparedQuery = Nothing
		Dim sb As New StringBuilder


		' With DISTINCT, identical rows collapse into one, but several different valid rows may
		' still come back; the caller reads only the first.
		sb.AppendLine("select distinct")
		sb.AppendLine("  '' as EntNme")
		sb.AppendLine(" ,Cstm.DocSnTCliNme1 as BEsNme")
		sb.AppendLine(" ,Sct1.Dep001Nme")
		sb.AppendLine(" ,Sct2.Dep002Nme")
		sb.AppendLine(" ,Cstm.BEsPslNum as Dep002PslNum")
		sb.AppendLine(" ,Cstm.BEsAdrString as Dep002AdrString")
		sb.AppendLine(" ,Cstm.BEsAdrBanchiBldNme as Dep002AdrBanchiBldNme")
		sb.AppendLine(" from T030CmnCompNameAddrMst as Cmp")
		sb.AppendLine("     ,T030CmnCstmNameAddrMst as Cstm")
		sb.AppendLine("     ,T030CmnCstmSct1NmAddrMst as Sct1")
		sb.AppendLine("     ,T030CmnCstmSct2NmAddrMst as Sct2")
		sb.AppendLine(" where Sct2.EntCod    = Cmp.EntCod")
		sb.AppendLine(" and   Sct2.EntCod    = Cstm.EntCod")
		sb.AppendLine(" and   Sct2.BEsCod    = Cstm.BEsCod")
		sb.AppendLine(" and   Sct2.EntCod    = Sct1.EntCod")
		sb.AppendLine(" and   Sct2.BEsCod    = Sct1.BEsCod")
		sb.AppendLine(" and   Sct2.Dep001Cod = Sct1.Dep001Cod")
           If SystemContext.SysInfo.SQLType = 0 Then
               ' Today is formatted as yyyymmdd text and compared with each table's start and end
               ' dates, so every one of the four records must be valid today.
               sb.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Cmp.RcdAplSttYmd AND Cmp.RcdAplTmtYmd ")
               sb.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Cstm.RcdAplSttYmd AND Cstm.RcdAplTmtYmd ")
               sb.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Sct1.RcdAplSttYmd AND Sct1.RcdAplTmtYmd ")
               sb.AppendLine(" and   Format(now(), 'yyyymmdd') BETWEEN Sct2.RcdAplSttYmd AND Sct2.RcdAplTmtYmd ")
           Else
               sb.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Cmp.RcdAplSttYmd AND Cmp.RcdAplTmtYmd ")
               sb.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Cstm.RcdAplSttYmd AND Cstm.RcdAplTmtYmd ")
               sb.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Sct1.RcdAplSttYmd AND Sct1.RcdAplTmtYmd ")
               sb.AppendLine(" and   CONVERT(varchar(8), GETDATE(), 112) BETWEEN Sct2.RcdAplSttYmd AND Sct2.RcdAplTmtYmd ")
           End If
		sb.AppendLine(" and   Sct2.EntCod    = " & SqlHelper.GetSqlCharForString(argEntCod))
		sb.AppendLine(" and   Sct2.BEsCod    = " & SqlHelper.GetSqlCharForString(argBEsCod))
		sb.AppendLine(" and   Sct2.Dep001Cod = " & SqlHelper.GetSqlCharForString(argdep001Cod))
		sb.AppendLine(" and   Sct2.Dep002Cod = " & SqlHelper.GetSqlCharForString(argdep002Cod))

		Try
               ' The query is kept in a variable so the Finally block can dispose it whether the
               ' fill succeeds or throws.
               query = DataAccess.GetInstance().CreatePreparedQuery(sb.ToString)
			query.Fill(dt)
			Return dt

		Catch ex As Exception
			Throw ex
		Finally
			If (Not query Is Nothing) Then
				query.Dispose()
			End If
		End Try
	End Function
End Class
