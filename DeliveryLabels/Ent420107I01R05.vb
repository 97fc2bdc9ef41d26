' Builds one SQL SELECT for the management numbers chosen on the form, runs it, and turns each
' returned row into print-ready label fields. The query text comes in two forms, chosen by
' SysInfo.SQLType: IIF expressions when it is 0 and CASE WHEN otherwise. Both forms produce the
' same column names, because the row loop reads columns by name. After the fill, DelWorkTable is
' called with m_WK_KEY, and all later work happens on the in-memory DataTable. The row loop
' formats dates, postal codes and tracking numbers, joins flag words into the tekiyou and waribiki
' lists, replaces null amounts with zero, and numbers the rows within each group.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' 送り状印刷データ取得　エンティティ（複数個口の場合は摘要に個数を表示）
''' </summary>
Public Class Ent420107I01R05
	Inherits EntReportDataBase

	''' <summary>
	''' データ取得
	''' </summary>
	Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
		' buf collects the SQL text. wkClass and rownumber keep their values from one loop pass to
		' the next, so they carry the grouping state across rows.
		Dim buf As StringBuilder = New StringBuilder
		Dim wkClass As String = String.Empty
		Dim rownumber As Integer = 1

		Dim dt As DataTable = New DataTable
		buf.AppendLine("SELECT ")
		' The login user name goes into the SQL as a literal, with single quotes doubled so that a
		' name containing ' keeps the literal closed.
		buf.AppendLine("    '" & Z01I01V01.Configuration.SystemContext.LoginUserNM.Replace("'", "''") & "'  AS loginuser_nm")
		' systemdate1 is a database date expression. It is later cast with DirectCast to DateTime,
		' so the expression must return a date type or the cast throws InvalidCastException.
		buf.AppendLine("    , " & SqlHelper.ConvertSqlDate() & " AS systemdate1")
		buf.AppendLine("    ,H1.todoke_kokyaku_zip ")
		buf.AppendLine("    ,H1.todoke_kokyaku_tel ")
		buf.AppendLine("    ,H1.todoke_kokyaku1_nm ")
		buf.AppendLine("    ,H1.todoke_kokyaku2_nm ")
		buf.AppendLine("    ,COD.code_nm  as todoke_keisho_kbn")
		buf.AppendLine("    ,H1.todoke_kokyaku_adr1")
		buf.AppendLine("    ,H1.todoke_kokyaku_adr2")
		buf.AppendLine("    ,H1.todoke_kokyaku_adr3")
		buf.AppendLine("    ,H1.okyakusama_kanri_no")
		buf.AppendLine("    ,H1.tsuiseki_no")
		buf.AppendLine("    ,H2.size_kbn")
		buf.AppendLine("    ,H1.haisoyoteidd_ymd")
		buf.AppendLine("    ,H2.songaiyosyo_amn")
		buf.AppendLine("    ,H3.daibiki_shinadai_kingaku")
		buf.AppendLine("    ,H3.unchin_amn")
		buf.AppendLine("    ,H3.fukurounchin_amn")
		buf.AppendLine("    ,H3.waribiki_amn")
		buf.AppendLine("    ,H3.daibiki_hikikae_amn")
		' When either member flag is "1", shizai_amn is selected as the constant 0 instead of the
		' H3 value.
		Dim strReserve As String = Z01I01V01.Configuration.SystemContext.MemberDic.ReservLnkageUtlPbyFlg
		Dim strFix As String = Z01I01V01.Configuration.SystemContext.MemberDic.FixLnkageUtlPbyFlg
		If strReserve.Equals("1") Or strFix.Equals("1") Then
			buf.AppendLine("    ,0 AS shizai_amn")
		Else
			buf.AppendLine("    ,H3.shizai_amn")
		End If
		buf.AppendLine("    ,H3.unchinshohizei_amn")
		buf.AppendLine("    ,H2.sou_kosu")	'総個数
		buf.AppendLine("    ,H2.yuso_kosu")	'輸送個数
		buf.AppendLine("    ,H1.com_member_id AS RID")
		buf.AppendLine("    , OFI.OBsNme AS lin_shop_nm  ")
		buf.AppendLine("    ,H3.warimashi_amn AS warimashi_amn")
		buf.AppendLine("    ,H3.kakitome_amn AS kakitome_amn")
		' tori_amn and kukou_hikikae_amn start as constant 0 columns. The loop overwrites tori_amn
		' with warimashi_amn plus kakitome_amn and writes kukou_hikikae_amn back as 0.
		buf.AppendLine("    ,0 AS tori_amn")
		buf.AppendLine("    ,0 AS kukou_hikikae_amn")
		buf.AppendLine("    ,H3.ryosyu_amn AS unchin_goukei")
		buf.AppendLine("    ,H1.goirai_riyo_doitsu_kbn")        '依頼内容同一区分
		buf.AppendLine("    ,H1.goirai_syuka_doitsu_kbn")       '依頼集荷同一区分

		' Each flag column below returns either a fixed word or ''. The loop later joins the
		' non-empty words, so the SELECT needs no string assembly.
		If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then

			' tekiyou and waribiki are selected as empty placeholders so that the loop can write
			' the joined word lists into existing columns.
			buf.AppendLine(", '' AS tekiyou")
			buf.AppendLine("   , IIF(H2.waremono_kbn='1', 'こわれもの', '') AS tekiyou_1 ")				'割れ物
			buf.AppendLine("   , IIF(H2.namamono_kbn='1', 'なまもの', '') AS tekiyou_2 ")				'生物
			buf.AppendLine("   , IIF(H2.binrui_kbn='1', 'ビン類', '') AS tekiyou_3 ")					'ビン類
			buf.AppendLine("   , IIF(H2.sakasama_ng_kbn='1', '逆さま厳禁', '') AS tekiyou_4 ")			'逆さま
			buf.AppendLine("   , IIF(H2.shitadumi_ng_kbn='1', '下積み厳禁', '') AS tekiyou_5 ")			'下積み
			' horei_sbt '1' gives チルド, '2' gives 冷凍, and any other value gives ''. The CASE form
			' in the other branch maps the same values.
			buf.AppendLine("   , IIF(H1.horei_sbt='2', '冷凍', IIF(H1.horei_sbt='1', 'チルド', ''))  AS tekiyou_6")					'チルド冷凍
			buf.AppendLine("   , IIF(H2.haitatsushitei_sbt='2', '配達日指定', IIF(H2.haitatsushitei_sbt='1', '速達', '')) AS tekiyou_7 ")		  '速達配達日指定
			' tekiyou_8 is never empty. '1' gives 持込, and any other value, null included, gives
			' 集荷, so every row ends up with a non-empty tekiyou.
			buf.AppendLine("   , IIF(H2.sashidashi_kbn='1', '持込', '集荷') AS tekiyou_8 ")				'差出し
			buf.AppendLine(", '' AS waribiki")
			buf.AppendLine("   , IIF(H2.yupack_oufukuwari_kbn='1', '往復割引', '') AS waribiki_1 ")	'往復割引
			buf.AppendLine("   , IIF(H2.yupack_suryowari_kbn='1', '数量割引', '') AS waribiki_2 ")		'数量割引
			buf.AppendLine("   , IIF(H2.yupack_fukusuwari_kbn='1', '複数個割引', '') AS waribiki_3 ")	'複数個割引
			buf.AppendLine("   , IIF(H2.yupack_doitsuwari_kbn='1', '同一割引', '') AS waribiki_4 ")		'同一割引
			buf.AppendLine("   , IIF(H2.yupack_seisakuwari_kbn='1', '政策運賃割引', '') AS waribiki_5 ")	'政策運賃割引
			' yubin_sbt is built by joining three parts: 代引 when daibiki_sbt is '1', the
			' registered-mail code name when kakitome_security_sbt is 1 or 2, and the postal-type
			' code name for 0/1 or else 郵便. With daibiki '1', kakitome '2' and yubin '0', the
			' result is 代引 followed by the names of code 2 and code 0.
			buf.AppendLine(",(")
			buf.AppendLine("    IIF(H1.daibiki_sbt ='1', '代引','') ")
			buf.AppendLine("   + IIF(H1.kakitome_security_sbt in('1','2'), MST_KAKITOME.code_nm,'') ")
			buf.AppendLine("   + IIF(H1.yubin_sbt in('0','1'), MST_YUBIN.code_nm,'郵便') ")
			buf.AppendLine(")AS yubin_sbt")

		Else

			buf.AppendLine(",'' AS tekiyou")
			buf.AppendLine("    , CASE WHEN H2.waremono_kbn='1' THEN 'こわれもの' ELSE '' END tekiyou_1")
			buf.AppendLine("    , CASE WHEN H2.namamono_kbn='1' THEN 'なまもの' ELSE '' END tekiyou_2")
			buf.AppendLine("    , CASE WHEN H2.binrui_kbn='1' THEN 'ビン類' ELSE '' END tekiyou_3")
			buf.AppendLine("    , CASE WHEN H2.sakasama_ng_kbn='1' THEN '逆さま厳禁' ELSE '' END tekiyou_4")
			buf.AppendLine("    , CASE WHEN H2.shitadumi_ng_kbn='1' THEN '下積み厳禁' ELSE '' END tekiyou_5")
			buf.AppendLine("    , CASE WHEN H1.horei_sbt='1' THEN 'チルド' WHEN H1.horei_sbt='2' THEN '冷凍' ELSE '' END tekiyou_6")
			buf.AppendLine("    , CASE WHEN H2.haitatsushitei_sbt='1' THEN '速達' WHEN H2.haitatsushitei_sbt='2' THEN '配達日指定' ELSE '' END tekiyou_7")
			buf.AppendLine("    , CASE WHEN H2.sashidashi_kbn='1' THEN '持込' ELSE '集荷' END tekiyou_8")
			buf.AppendLine(",'' AS waribiki")
			buf.AppendLine("    , CASE WHEN H2.yupack_oufukuwari_kbn='1' THEN '往復割引' ELSE '' END waribiki_1")
			buf.AppendLine("    , CASE WHEN H2.yupack_suryowari_kbn='1' THEN '数量割引' ELSE '' END waribiki_2")
			buf.AppendLine("    , CASE WHEN H2.yupack_fukusuwari_kbn='1' THEN '複数個割引' ELSE '' END waribiki_3")
			buf.AppendLine("    , CASE WHEN H2.yupack_doitsuwari_kbn='1' THEN '同一割引' ELSE '' END waribiki_4")
			buf.AppendLine("    , CASE WHEN H2.yupack_seisakuwari_kbn='1' THEN '政策運賃割引' ELSE '' END waribiki_5")
			buf.AppendLine(",(")
			buf.AppendLine("     CASE WHEN H1.daibiki_sbt ='1' THEN '代引' ELSE '' END ")
			buf.AppendLine("   + CASE WHEN H1.kakitome_security_sbt in('1','2') THEN MST_KAKITOME.code_nm ELSE '' END")
			buf.AppendLine("   + CASE WHEN H1.yubin_sbt in('0','1') THEN MST_YUBIN.code_nm  ELSE '郵便' END ")
			buf.AppendLine(")AS yubin_sbt")

		End If

		' Each closing parenthesis ends one join. The three T070CodMst joins differ only by
		' syscode1. H2 and H3 are inner joins on seven key columns, so an H1 row without both
		' partners is dropped. The other joins are outer, so a missing lookup row leaves null
		' columns and still keeps the H1 row.
		buf.AppendLine("FROM  ((((((((T070DpcPlnTrxHer_1 AS H1                             ")
		buf.AppendLine("           LEFT OUTER JOIN  T070CodMst AS COD                  ")
		buf.AppendLine("            ON (COD.syscode1 = '敬称区分'                        ")
		buf.AppendLine("            AND COD.code_no = H1.todoke_keisho_kbn )             ")
		buf.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS MST_YUBIN            ")
		buf.AppendLine("            ON (MST_YUBIN.syscode1 = '郵便種別'                  ")
		buf.AppendLine("            AND MST_YUBIN.code_no = H1.yubin_sbt )               ")
		buf.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS MST_KAKITOME        ")
		buf.AppendLine("            ON (MST_KAKITOME.syscode1 = '書留／セキュリティ／特定記録種別' ")
		buf.AppendLine("            AND MST_KAKITOME.code_no = H1.kakitome_security_sbt )        ")
		buf.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
		buf.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
		buf.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
		buf.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
		buf.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
		buf.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
		buf.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
		buf.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
		buf.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
		buf.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
		buf.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
		buf.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
		buf.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
		buf.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
		buf.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
		buf.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
		buf.AppendLine("           )LEFT OUTER JOIN T070MemberLinDic AS MLD             ")
		buf.AppendLine("            ON (H1.com_member_id = MLD.com_member_id             ")
		buf.AppendLine("            AND H1.com_pc_id = MLD.com_pc_id                    ")
		buf.AppendLine("            AND H1.login_user_id = MLD.login_user_id            ")
		' MLD and MFD rows match only when their start and end dates cover the value from
		' ConvertSqlDataToLng.
		buf.AppendLine("            AND MLD.apl_stt_ymd <=" & SqlHelper.ConvertSqlDataToLng())
		buf.AppendLine("            AND MLD.apl_tmt_ymd >=" & SqlHelper.ConvertSqlDataToLng() & ")")
		buf.AppendLine("           )LEFT OUTER JOIN T070MemberFarDic AS MFD             ")
		buf.AppendLine("            ON (MFD.com_member_id = MLD.com_member_id            ")
		buf.AppendLine("            AND MFD.com_pc_id = MLD.com_pc_id                   ")
		buf.AppendLine("            AND MFD.far_mot_cd = MLD.far_mot_cd                 ")
		buf.AppendLine("            AND MFD.apl_stt_ymd <=" & SqlHelper.ConvertSqlDataToLng())
		buf.AppendLine("            AND MFD.apl_tmt_ymd >=" & SqlHelper.ConvertSqlDataToLng() & ")")
		buf.AppendLine("           )LEFT OUTER JOIN T021Office AS OFI                    ")
		buf.AppendLine("            ON (OFI.CorCod = MFD.shop_cop_cd                      ")
		buf.AppendLine("            AND OFI.OBsCod = MFD.shop_cd                         ")
		' The office validity check wraps the date value in quotes, unlike the MLD and MFD checks
		' above.
		buf.AppendLine("            AND OFI.RcdAplSttYmd <='" & SqlHelper.ConvertSqlDataToLng() & "'")
		buf.AppendLine("            AND OFI.RcdAplTmtYmd >='" & SqlHelper.ConvertSqlDataToLng() & "')")
		buf.AppendLine("           )            ")
		' WHERE 1=1 lets every following condition begin with AND.
		buf.AppendLine("WHERE 1=1 ")

		'削除フラグ
		buf.AppendLine(" AND H3.del_kbn = '0'                                ")
		'郵便種別で絞り込み
		buf.AppendLine("AND H1.yubin_sbt='0' ")
		' The management-number filter from form.lstKANRI_NO is appended after the fixed
		' conditions and uses the H1 alias.
		buf.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))

		' The first sort key joins daibiki_sbt, kakitome_security_sbt and either yubin_sbt or '*'.
		' For example, '1' + '2' + '0' gives '120', so rows with the same combination are
		' adjacent.
		buf.AppendLine("ORDER BY (")
		If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
			buf.AppendLine("    H1.daibiki_sbt ")
			buf.AppendLine("  + H1.kakitome_security_sbt ")
			buf.AppendLine("  + IIF(H1.yubin_sbt in('0','1'), H1.yubin_sbt,'*') ")
		Else
			buf.AppendLine("    H1.daibiki_sbt ")
			buf.AppendLine("  + H1.kakitome_security_sbt ")
			buf.AppendLine("  + CASE WHEN H1.yubin_sbt in('0','1') THEN H1.yubin_sbt  ELSE '*' END ")
		End If

		buf.AppendLine(") ")
		' The form's own sort string has its table names changed to the aliases and its ORDER BY
		' changed to a comma, so its columns become secondary sort keys after the combined key.
		buf.AppendLine(GetSortString(form).Replace("T070DpcPlnTrxHer_1", "H1").Replace("T070DpcPlnTrxHer_3", "H3").Replace("ORDER BY", ","))

		Try
			Using cm As Byd.Connection.PreparedQuery = _
				Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(buf.ToString)
				' The query is prepared from the finished text and filled into dt.
				cm.Fill(dt)
			End Using

			' DelWorkTable runs after a successful fill and before any check of the row count, so
			' it is called even when the query returns nothing. If the fill throws, control goes
			' to the Catch block and this call is skipped.
			Call T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

			' An empty result is returned as filled, without the three extra columns added below.
			If dt.Rows.Count > 0 Then
				'データ加工
				Dim count = 1
				Dim tekiyou_bkup As String = String.Empty
				Dim waribiki_bkup As String = String.Empty
				Dim unchin_ttl As Double = 0.0	'運賃
				Dim kakitome_ttl As Double = 0.0	'書留・セキュリティ合計
				Dim waribiki_ttl As Double = 0.0	'割引合計
				Dim fukin_ttl As Double = 0.0	'附属品合計
				Dim shizai_ttl As Double = 0.0	'資材合計
				Dim kukou_hikikae As Double = 0.0	'空港引換料...もともとの要素なので計算に組み込み
				Dim sou_kosu As Integer = 0	'総個数
				Dim tsuiseki_no As String = String.Empty
				' Columns added by name alone are String columns, so meisai_no holds the count as
				' text.
				dt.Columns.Add("systemdate")
				dt.Columns.Add("group_condition")
				dt.Columns.Add("meisai_no")

				' The per-row accumulators are reset at the start of each pass so that no text or
				' amount carries over from the previous row.
				For Each row As DataRow In dt.Rows
					tekiyou_bkup = String.Empty
					waribiki_bkup = String.Empty
					tsuiseki_no = String.Empty
					unchin_ttl = 0.0
					fukin_ttl = 0.0
					kakitome_ttl = 0.0
					waribiki_ttl = 0.0
					kukou_hikikae = 0.0
					shizai_ttl = 0.0
					' グループIDの判定
					row("group_condition") = String.Empty
					' group_condition is the composite yubin_sbt label. When it differs from the
					' previous row's label, count and rownumber restart at 1. Because of the ORDER
					' BY, a group is a run of consecutive rows.
					row("group_condition") += ReplaceNullValueAsString(row("yubin_sbt"), String.Empty)
					If wkClass <> row("group_condition").ToString Then

						' 分類が違っているので"１"クリアする
						rownumber = 1
						count = 1
						wkClass = row("group_condition").ToString
					End If
					'配送予定日
					If ReplaceNullValueAsString(row("haisoyoteidd_ymd"), String.Empty).Length >= 8 Then
						' An eight-or-more character value such as "12345678" becomes
						' "1234/56/78". Shorter or null values are left unchanged.
						row("haisoyoteidd_ymd") = row("haisoyoteidd_ymd").ToString.Substring(0, 4) & "/" & row("haisoyoteidd_ymd").ToString.Substring(4, 2) & "/" & row("haisoyoteidd_ymd").ToString.Substring(6, 2)
					End If

					Dim postalCode As String = String.Empty
					postalCode = ReplaceNullValueAsString(row("todoke_kokyaku_zip"), String.Empty).Trim

					row("todoke_kokyaku_zip") = postalCode
					' A seven-digit code such as "1234567" becomes "123-4567". Codes of any other
					' length are stored trimmed, with no hyphen added.
					If postalCode.Length = 7 Then
						row("todoke_kokyaku_zip") = postalCode.Substring(0, 3) & "-" & postalCode.Substring(3)
					End If
					' Hyphens are removed, then the first 12 characters are regrouped 4-4-4. For
					' example, "123456789012" becomes "1234-5678-9012", and any characters after
					' the twelfth are dropped. Shorter values keep their original text.
					tsuiseki_no = ReplaceNullValueAsString(row("tsuiseki_no"), String.Empty).Replace("-", String.Empty)
					If tsuiseki_no.Length >= 12 Then
						row("tsuiseki_no") = tsuiseki_no.Substring(0, 4) & "-" & tsuiseki_no.Substring(4, 4) & "-" & tsuiseki_no.Substring(8, 4)
					End If

					'摘要//////////////////////////////////////////////////////
					If ReplaceNullValueAsString(row("tekiyou_1"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_1") + "、"	'割れ物
					If ReplaceNullValueAsString(row("tekiyou_2"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_2") + "、"	'生物
					If ReplaceNullValueAsString(row("tekiyou_3"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_3") + "、"	'ビン類
					If ReplaceNullValueAsString(row("tekiyou_4"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_4") + "、"	'逆さま
					If ReplaceNullValueAsString(row("tekiyou_5"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_5") + "、"	'下積み
					If ReplaceNullValueAsString(row("tekiyou_6"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_6") + "、"
					If ReplaceNullValueAsString(row("tekiyou_7"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_7") + "、"
					If ReplaceNullValueAsString(row("tekiyou_8"), String.Empty).Length > 0 Then tekiyou_bkup += row("tekiyou_8") + "、"
					' 同一 is added when either of the two same-request flags is "1".
					If ReplaceNullValueAsString(row("goirai_riyo_doitsu_kbn"), String.Empty) = "1" OrElse ReplaceNullValueAsString(row("goirai_syuka_doitsu_kbn"), String.Empty) = "1" Then tekiyou_bkup += "同一、"
					sou_kosu = ReplaceNullValueAsInteger(row("sou_kosu"), 0)
					' When there is more than one piece, the transport count and the total count
					' are added. With yuso_kosu 2 and sou_kosu 3 the entry is 複数個2/3個、.
					If sou_kosu > 1 Then tekiyou_bkup += "複数個" & ReplaceNullValueAsInteger(row("yuso_kosu"), 0).ToString & "/" & sou_kosu.ToString & "個、"
					If tekiyou_bkup.Length > 0 Then
						' Every entry ends with 、, so removing the last character drops the final
						' separator.
						row("tekiyou") = tekiyou_bkup.Remove(tekiyou_bkup.Length - 1, 1)
					End If

					'割引////////////////////////////////////////////////////
					If ReplaceNullValueAsString(row("waribiki_1"), String.Empty).Length > 0 Then waribiki_bkup += row("waribiki_1") + "、"
					If ReplaceNullValueAsString(row("waribiki_2"), String.Empty).Length > 0 Then waribiki_bkup += row("waribiki_2") + "、"
					If ReplaceNullValueAsString(row("waribiki_3"), String.Empty).Length > 0 Then waribiki_bkup += row("waribiki_3") + "、"
					If ReplaceNullValueAsString(row("waribiki_4"), String.Empty).Length > 0 Then waribiki_bkup += row("waribiki_4") + "、"
					If ReplaceNullValueAsString(row("waribiki_5"), String.Empty).Length > 0 Then waribiki_bkup += row("waribiki_5") + "、"
					' When no discount flag is set, waribiki keeps the empty placeholder from the
					' SELECT.
					If waribiki_bkup.Length > 0 Then
						row("waribiki") = waribiki_bkup.Remove(waribiki_bkup.Length - 1, 1)
					End If

					'合計計算//////////////////////////////////////////////
					unchin_ttl = ReplaceNullValueAsDouble(row("unchin_amn"), 0.0)
					fukin_ttl = ReplaceNullValueAsDouble(row("fukurounchin_amn"), 0.0)
					' tori_amn is the sum of the surcharge and the registered-mail amount. For
					' example, 100 + 300 gives 400.
					kakitome_ttl = ReplaceNullValueAsDouble(row("warimashi_amn"), 0.0) + ReplaceNullValueAsDouble(row("kakitome_amn"), 0.0)
					waribiki_ttl = ReplaceNullValueAsDouble(row("waribiki_amn"), 0.0)
					kukou_hikikae = ReplaceNullValueAsDouble(row("kukou_hikikae_amn"), 0.0)

					' Writing the values back replaces database nulls with 0, so the report
					' receives a number in every amount column.
					row("unchin_amn") = unchin_ttl
					row("fukurounchin_amn") = fukin_ttl

					row("tori_amn") = kakitome_ttl
					row("waribiki_amn") = waribiki_ttl
					row("kukou_hikikae_amn") = kukou_hikikae
					row("unchinshohizei_amn") = ReplaceNullValueAsDouble(row("unchinshohizei_amn"), 0.0)
					row("unchin_goukei") = ReplaceNullValueAsDouble(row("unchin_goukei"), 0.0)

					'システム日付を和暦にする
					Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP")
					' Setting JapaneseCalendar on the ja-JP culture makes "gg" print the era name
					' and "yy" the year within the era.
					Dim jpCal As System.Globalization.JapaneseCalendar = New System.Globalization.JapaneseCalendar()
					ci.DateTimeFormat.Calendar = jpCal
					row("systemdate") = DirectCast(row("systemdate1"), DateTime).ToString("ggyy年MM月dd日", ci)

					' meisai_no is the row's 1-based position within its group. Every fifth row
					' raises rownumber by one.
					row("meisai_no") = count
					If count Mod 5 = 0 Then
						' MaxRowCountを超えていたらカウントアップする
						rownumber = rownumber + 1
					End If

					count = count + 1	'加工データカウント
				Next row
			End If

			' The table is returned with the added and reformatted columns.
			Return dt

		Catch ex As Exception
			' Any exception from the query, the work-table call or the row loop is passed on to
			' the caller.
			Throw ex
		End Try
	End Function
End Class
