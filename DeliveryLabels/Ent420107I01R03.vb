Imports jp.pelrora.LabelPrintClient.Z01I01V01.Interfaces
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection

''' <summary>
''' ShippingSummaryData の帳票用データクラス
''' </summary>
Public Class Ent420107I01R03
	Inherits EntReportDataBase
	''' <summary>
	''' SELECTコマンドの実行
	''' </summary>
	Public Overrides Function GetData(ByRef form As ReportPrintForm) As _
																							 System.Data.DataTable


		'１）SQL_ｿｰｽ（SELECT）


		Dim sql As New System.Text.StringBuilder()
		Dim dataRep As New DataTable

		' Each starN string holds one per-row expression that yields 1 or 0 for counts
		' (star1-star4, star9) or ryosyu_amn or 0 for amounts (star5-star8, star10), so SUM over a
		' group gives a category total.
		Dim star1 As String = String.Empty
		Dim star2 As String = String.Empty
		Dim star3 As String = String.Empty
		Dim star4 As String = String.Empty

           Dim star9 As String = String.Empty
           Dim star5 As String = String.Empty
           Dim star6 As String = String.Empty
           Dim star7 As String = String.Empty
           Dim star8 As String = String.Empty
           Dim star10 As String = String.Empty


		sql.AppendLine("SELECT ")
		' systemdate1 starts empty so the column exists in the result, and it is filled later from
		' systemdate in the Japanese era format.
		sql.AppendLine("    MAX('') AS systemdate1")
		sql.AppendLine("    ,MAX(" & SqlHelper.ConvertSqlDate() & ") AS systemdate")
		sql.AppendLine("    ,MAX(H1.com_member_id) AS RID")
		' Single quotes in the login user name are doubled so the name stays one SQL string
		' literal.
		sql.AppendLine("    , MAX('" & Replace(SystemContext.LoginUserNM, "'", "''") & "')  AS loginuser_nm")
		sql.AppendLine("    ,MAX(ADR.AllPfcNme)  AS AllPfcNme")
		' These are per-group extremes; after the fill each row is overwritten with the range
		' across all groups.
		sql.AppendLine("    ,MAX(haisoyoteidd_ymd)  AS haisoyoteidd2_ymd")
		sql.AppendLine("    ,MIN(haisoyoteidd_ymd)  AS haisoyoteidd1_ymd")
		If SystemContext.SysInfo.SQLType = 0 Then
               ' The group key falls back to '99' when the code is NULL or blank, then keeps two
               ' characters, e.g. '13101' gives '13'. This expression must match the GROUP BY and
               ' ORDER BY below exactly.
               sql.AppendLine("    ,RTRIM(Left(IIF(H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '','99',H1.todoke_kokyaku_jis),2)) AS todoke_kokyaku_jis")
           Else
               sql.AppendLine("    ,RTRIM(Left(CASE WHEN H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '' THEN '99' ELSE H1.todoke_kokyaku_jis END,2)) AS todoke_kokyaku_jis")
           End If
		If SystemContext.SysInfo.SQLType = 0 Then
			' In this dialect ISNULL(x) tests for null and the outer IIF substitutes 0, which has
			' the same effect as the two-argument ISNULL used in the other branch.
			star1 = "    IIF(ISNULL(IIF( 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') , 1 , 0 )) , 0 ,IIF( 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') , 1 , 0 )) "
			star2 = "    IIF(ISNULL(IIF( 1=1 AND H1.yubin_sbt = '5' , 1 , 0 )) , 0 ,IIF( 1=1 AND H1.yubin_sbt = '5' , 1 , 0 ))"
			star3 = "    IIF(ISNULL(IIF( 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9'), 1 , 0 )) , 0 ,IIF( 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9'), 1 , 0 ))"
			' Only rows where both motochaku_sbt and yubin_sbt are '0' fall into the y0 category.
			star4 = "    IIF(ISNULL(IIF( H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' , 1 , 0 )) , 0 ,IIF( H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' , 1 , 0 ))"

               ' motochaku_sbt '1' is counted here whatever the yubin_sbt is.
               star9 = "    IIF(ISNULL(IIF( H1.motochaku_sbt = '1' , 1 , 0 )) , 0 ,IIF( H1.motochaku_sbt = '1' , 1 , 0 )) "
               star5 = "    IIF(ISNULL(IIF( 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') , H3.ryosyu_amn , 0 )) , 0 ,IIF( 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') , H3.ryosyu_amn , 0 ))"
			star6 = "    IIF(ISNULL(IIF( 1=1 AND H1.yubin_sbt = '5' , H3.ryosyu_amn , 0 )) , 0 ,IIF( 1=1 AND H1.yubin_sbt = '5' , H3.ryosyu_amn , 0 ))"
			star7 = "    IIF(ISNULL(IIF( 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9'), H3.ryosyu_amn , 0 )) , 0 ,IIF( 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9'), H3.ryosyu_amn , 0 ))"

               star8 = "    IIF(ISNULL(IIF( H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' , H3.ryosyu_amn , 0 )) , 0 ,IIF( H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' , H3.ryosyu_amn , 0 ))"
               star10 = "    IIF(ISNULL(IIF( H1.motochaku_sbt = '1' , H3.ryosyu_amn , 0 )) , 0 ,IIF( H1.motochaku_sbt = '1' , H3.ryosyu_amn , 0 ))"
		Else
			star1 = "    ISNULL(CASE WHEN 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') THEN 1 ELSE 0 END , 0 ) "
			star2 = "    ISNULL(CASE WHEN 1=1 AND H1.yubin_sbt = '5' THEN 1 ELSE 0 END , 0 )"
			star3 = "    ISNULL(CASE WHEN 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9') THEN 1 ELSE 0 END , 0 )"
			star4 = "    ISNULL(CASE WHEN H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' THEN 1 ELSE 0 END , 0 )"

               star9 = "    ISNULL(CASE WHEN H1.motochaku_sbt = '1' THEN 1 ELSE 0 END , 0 ) "
               star5 = "    ISNULL(CASE WHEN 1=1 AND( H1.yubin_sbt = '2' OR H1.yubin_sbt = '3' OR H1.yubin_sbt = '6' OR H1.yubin_sbt = '7' OR H1.yubin_sbt = '8') THEN H3.ryosyu_amn ELSE 0 END , 0 )"
			star6 = "    ISNULL(CASE WHEN 1=1 AND H1.yubin_sbt = '5' THEN H3.ryosyu_amn ELSE 0 END , 0 )"
			star7 = "    ISNULL(CASE WHEN 1=1 AND( H1.yubin_sbt = '1' OR H1.yubin_sbt = '9') THEN H3.ryosyu_amn ELSE 0 END , 0 )"
               star8 = "    ISNULL(CASE WHEN H1.motochaku_sbt = '0' AND H1.yubin_sbt = '0' THEN H3.ryosyu_amn ELSE 0 END , 0 )"
               star10 = "    ISNULL(CASE WHEN H1.motochaku_sbt = '1' THEN H3.ryosyu_amn ELSE 0 END , 0 )"

		End If
           sql.AppendLine(",SUM(" & star1 & ") AS  sou_kosu_m0_y6")
           sql.AppendLine(",SUM(" & star2 & ") AS  sou_kosu_m0_y5")
           sql.AppendLine(",SUM(" & star3 & ") AS  sou_kosu_m0_y1")
           sql.AppendLine(",SUM(" & star4 & ") AS  sou_kosu_m0_y0")
           ' sou_kosu_m0 is the sum of the four yubin_sbt categories, so a yubin_sbt value outside
           ' 0,1,2,3,5,6,7,8,9 adds nothing to it.
           sql.AppendLine(",SUM(" & star1 & " + " & star2 & " + " & star3 & " + " & star4 & ") AS sou_kosu_m0")
           sql.AppendLine(",SUM(" & star9 & ") AS  sou_kosu_m1")

           sql.AppendLine(",SUM(" & star5 & ") AS  ryosyu_amn_m0_y6")
           sql.AppendLine(",SUM(" & star6 & ") AS  ryosyu_amn_m0_y5")
           sql.AppendLine(",SUM(" & star7 & ") AS  ryosyu_amn_m0_y1")
           sql.AppendLine(",SUM(" & star8 & ") AS  ryosyu_amn_m0_y0")
           ' The amount total is built the same way as sou_kosu_m0, so the two totals cover the
           ' same category rows.
           sql.AppendLine(",SUM(" & star5 & " + " & star6 & " + " & star7 & " + " & star8 & ") AS ryosyu_amn_m0")
           sql.AppendLine(",SUM(" & star10 & ") AS  ryosyu_amn_m1")

		sql.AppendLine("FROM       ((T070DpcPlnTrxHer_1 AS H1                             ")
		sql.AppendLine("            LEFT OUTER JOIN  T021AddressKajo AS ADR             ")
           ' The address row must match the code and be in force on today's value from
           ' ConvertSqlDataToLng. Because this is a LEFT JOIN, a missing address leaves AllPfcNme
           ' null.
           sql.AppendLine("            ON (ADR.AdrCod = H1.todoke_kokyaku_jis             ")
           sql.AppendLine("            AND ADR.RcdAplSttYmd <='" & SqlHelper.ConvertSqlDataToLng() & "'")
           sql.AppendLine("            AND ADR.RcdAplTmtYmd >='" & SqlHelper.ConvertSqlDataToLng() & "')")
           sql.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
		sql.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
		sql.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
		sql.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
		sql.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
		sql.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
		sql.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
		sql.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
		sql.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
		sql.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
		sql.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
		sql.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
		sql.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
		sql.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
		sql.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
		sql.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
		sql.AppendLine("WHERE 1=1 ")
           ' Only rows that are not deleted and have an okuriprint_ymd are summed, and only for
           ' the current login user.
           sql.AppendLine("            AND H3.del_kbn = '0'                                ")
           sql.AppendLine("            AND H3.okuriprint_ymd IS NOT NULL                   ")
           sql.AppendLine("            AND H1.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
		' Appends the kanri_no conditions built from the form's list and applied to alias H1.
		sql.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))

		If SystemContext.SysInfo.SQLType = 0 Then
               ' GROUP BY and ORDER BY repeat the select-list key expression, so groups come out
               ' in ascending key order.
               sql.AppendLine(" GROUP BY RTRIM(Left(IIF(H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '','99',H1.todoke_kokyaku_jis),2))")
               sql.AppendLine(" ORDER BY RTRIM(Left(IIF(H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '','99',H1.todoke_kokyaku_jis),2))")
           Else
               sql.AppendLine(" GROUP BY RTRIM(Left(CASE WHEN H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '' THEN '99' ELSE H1.todoke_kokyaku_jis END,2))")
               sql.AppendLine(" ORDER BY RTRIM(Left(CASE WHEN H1.todoke_kokyaku_jis IS NULL OR RTRIM(H1.todoke_kokyaku_jis) = '' THEN '99' ELSE H1.todoke_kokyaku_jis END,2))")
           End If
		Try

               Using selCmd = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                   selCmd.Fill(dataRep)
               End Using
               Dim row() As DataRow
               Dim row2() As DataRow

			Dim eddText1 As String = String.Empty
			Dim eddText2 As String = String.Empty

               ' DataTable.Select evaluates MIN and MAX over the whole table, so this finds the
               ' rows holding the earliest start date and the latest end date across all groups.
               row = dataRep.Select("haisoyoteidd1_ymd = MIN(haisoyoteidd1_ymd)")
               row2 = dataRep.Select("haisoyoteidd2_ymd = MAX(haisoyoteidd2_ymd)")

			If row.Count > 0 OrElse row2.Count > 0 Then
				' The integer date is formatted digit by digit, e.g. 12345678 becomes
				' "1234/56/78".
				eddText1 = DBHelper.GetInt(row(0).Item("haisoyoteidd1_ymd")).ToString("####/##/##")
				eddText2 = DBHelper.GetInt(row2(0).Item("haisoyoteidd2_ymd")).ToString("####/##/##")
			End If

			If dataRep.Rows.Count > 0 Then
				For Each row1 As DataRow In dataRep.Rows
					' A group with no matching address gets the label "その他".
					If DBHelper.GetString(row1("AllPfcNme")) = "" Then
						row1("AllPfcNme") = "その他"
					End If
					' Every row receives the same overall range so that each group shows one
					' common period.
					If Not String.IsNullOrEmpty(eddText1) AndAlso Not String.IsNullOrEmpty(eddText2) Then

						row1("haisoyoteidd1_ymd") = eddText1
						row1("haisoyoteidd2_ymd") = eddText2
					End If


					' Setting JapaneseCalendar on the ja-JP culture makes "gg" print the era name
					' and "yy" print the year within that era.
					Dim vnfo As New System.Globalization.CultureInfo("ja-JP")
					Dim calendar As New System.Globalization.JapaneseCalendar
					vnfo.DateTimeFormat.Calendar = calendar
					If DBHelper.GetString(row1("systemdate")) <> "" Then
						' systemdate is read back as a Date and written in era form into the
						' systemdate1 column created empty by the query.
						row1("systemdate1") = DirectCast(row1("systemdate"), Date).ToString("ggyy年MM月dd日", vnfo)

					End If

				Next
			End If

			' Returns one row per two-character area key, with its counts, amounts and the
			' formatted fields.
			Return dataRep
		Catch ex As Exception
			Throw ex
		End Try
	End Function


End Class
