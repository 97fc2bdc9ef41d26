' Builds one SELECT over the three shipment work tables H1, H2 and H3, with code-master,
' member-dictionary and office lookups, for the management numbers chosen on the form, and fills a
' DataTable with it. Only after the fill does it delete the work rows for m_WK_KEY. Each row is
' then reshaped for the postal-item label: hyphenated zip and tracking numbers, a slashed delivery
' date, a joined remark, nulls in amounts turned into 0, weight or thickness text, an era-format
' date and a running number inside each postal-type group. SysInfo.SQLType 0 selects Access IIF
' syntax; any other value selects SQL Server CASE syntax.
Imports System.Text
Imports System.Globalization
Imports jp.pelrora.LabelPrintClient.Z01I01V01

''' <summary>
''' 420107 個別帳票（郵便物ラベル）データ取得処理クラス
''' </summary>
Public Class Ent420107I01R06
    Inherits EntReportDataBase

#Region " メソッド定義 "

    ''' <summary>
    ''' データ取得処理
    ''' </summary>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable

#Region " 変数宣言 "

        ' Receives the query result, gains three extra columns in the loop below, and is the value
        ' returned.
        Dim objDt As New DataTable          ' 中間生成データテーブル
        Dim sb As New System.Text.StringBuilder
        ' Holds the group label of the previous row, so the loop can tell when a new postal-type
        ' group starts and restart its numbering.
        Dim setGROUP_CONDITION As String = String.Empty
        Dim pagefocus As Integer = 1
#End Region

        Try
            'SQL文作成
            ' データを取得する
            sb.AppendLine("SELECT ")
            ' The login name is written into the SQL as a literal with single quotes doubled, so a
            ' name such as ab'c becomes 'ab''c' and stays inside the string.
            sb.AppendLine("    '" & Replace(Configuration.SystemContext.LoginUserNM, "'", "''") & "'  AS loginuser_nm")
            sb.AppendLine("    , " & Utility.SqlHelper.ConvertSqlDate() & " AS systemdate1")
            sb.AppendLine("    ,H1.todoke_kokyaku_zip ")
            sb.AppendLine("    ,H1.todoke_kokyaku_tel ")
            sb.AppendLine("    ,H1.todoke_kokyaku1_nm ")
            sb.AppendLine("    ,H1.todoke_kokyaku2_nm ")
            ' LEFT JOIN on the honorific code master, so a row with an unknown code still comes
            ' back, with a null honorific.
            sb.AppendLine("    ,COD.code_nm  as todoke_keisho_kbn")
            sb.AppendLine("    ,H1.todoke_kokyaku_adr1")
            sb.AppendLine("    ,H1.todoke_kokyaku_adr2")
            sb.AppendLine("    ,H1.todoke_kokyaku_adr3")
            sb.AppendLine("    ,H1.okyakusama_kanri_no")
            sb.AppendLine("    ,H1.tsuiseki_no")
            sb.AppendLine("    ,H2.shohin_jyuryo_amn")
            ' The raw postal-type code is aliased Yubin because the name yubin_sbt is reused below
            ' for the composed display label.
            sb.AppendLine("    ,H1.yubin_sbt AS Yubin")
            sb.AppendLine("    ,COD1.code_nm AS Atsusa_kbn")
            sb.AppendLine("    ,H1.haisoyoteidd_ymd")
            sb.AppendLine("    ,H2.songaiyosyo_amn")
            sb.AppendLine("    ,H3.daibiki_shinadai_kingaku")
            sb.AppendLine("    ,H3.unchin_amn")
            sb.AppendLine("    ,H3.fukurounchin_amn")
            sb.AppendLine("    ,H3.waribiki_amn")
            sb.AppendLine("    ,H3.daibiki_hikikae_amn")
            ' 予約時/修正時の抽出条件
            Dim strReservLnkageUtlPbyFlg As String = Configuration.SystemContext.MemberDic.ReservLnkageUtlPbyFlg
            Dim strFixLnkageUtlPbyFlg As String = Configuration.SystemContext.MemberDic.FixLnkageUtlPbyFlg

            ' If either linkage flag is "1", the material fee is forced to 0 instead of read from
            ' H3. Or evaluates both Equals calls, so both flags must be non-null strings.
            If (strReservLnkageUtlPbyFlg.Equals("1") Or strFixLnkageUtlPbyFlg.Equals("1")) Then
                sb.AppendLine("    ,0 AS shizai_amn")
            Else
                sb.AppendLine("    ,H3.shizai_amn")
            End If

            sb.AppendLine("    ,H3.unchinshohizei_amn")
            sb.AppendLine("    ,H2.sou_kosu")
            sb.AppendLine("    ,H1.com_member_id AS RID")
            sb.AppendLine("    , OFI.OBsNme AS lin_shop_nm  ")
            sb.AppendLine("    ,H3.warimashi_amn AS warimashi_amn")
            sb.AppendLine("    ,H3.kakitome_amn AS kakitome_amn")
            ' Placeholder that the loop overwrites with surcharge plus registered-mail fee;
            ' kukou_hikikae_amn stays 0 after its null check.
            sb.AppendLine("    ,0 AS tori_amn")
            sb.AppendLine("    ,0 AS kukou_hikikae_amn")
            sb.AppendLine("    ,H3.ryosyu_amn AS unchin_goukei")
            sb.AppendLine("    ,H1.goirai_riyo_doitsu_kbn")
            sb.AppendLine("    ,H1.goirai_syuka_doitsu_kbn")
            ' Empty placeholders so these columns exist in the result for the weight logic to fill
            ' per row.
            sb.AppendLine("    ,'' AS jyuryo_kbn")
            sb.AppendLine("    ,'' AS shohin_jyuryo")
            ' DB判断
            If Configuration.SystemContext.SysInfo.SQLType = 0 Then
                ' Access
                sb.AppendLine(", '' AS tekiyou")    '適用（郵便種別)
                sb.AppendLine(", 'あて先' AS tekiyou_1")
                sb.AppendLine("   , IIF(H2.yupack_fukusuwari_kbn='1', '複数個割引', '') AS tekiyou_2 ")
                sb.AppendLine("   , IIF(H2.sashidashi_kbn='1', '持込', '') AS tekiyou_3 ")
                sb.AppendLine(", '' AS waribiki")
                sb.AppendLine(",(")
                ' The label concatenates up to three parts. With daibiki_sbt '1',
                ' kakitome_security_sbt '2' and yubin_sbt '1' it is '代引', then the registered-mail
                ' code name, then the postal-type code name. A postal type outside 0, 1 and 9
                ' shows '郵便'.
                sb.AppendLine("    IIF(H1.daibiki_sbt ='1', '代引','') ")
                sb.AppendLine("   + IIF(H1.kakitome_security_sbt in('1','2'), MST_KAKITOME.code_nm,'') ")
                sb.AppendLine("   + IIF(H1.yubin_sbt in('0','1','9'), MST_YUBIN.code_nm,'郵便') ")
                sb.AppendLine(")AS yubin_sbt")

            Else
                ' SQL Server 
                sb.AppendLine(",'' AS tekiyou")    '適用（郵便種別)
                sb.AppendLine("    , 'あて先' tekiyou_1")
                sb.AppendLine("    , CASE WHEN H2.yupack_fukusuwari_kbn='1' THEN '複数個割引' ELSE '' END tekiyou_2")
                sb.AppendLine("    , CASE WHEN H2.sashidashi_kbn='1' THEN '持込' ELSE '' END tekiyou_3")
                sb.AppendLine(",'' AS waribiki")
                sb.AppendLine(",(")
                ' Same label as the Access branch, written with CASE for SQL Server.
                sb.AppendLine("     CASE WHEN H1.daibiki_sbt ='1' THEN '代引' ELSE '' END ")
                sb.AppendLine("   + CASE WHEN H1.kakitome_security_sbt in('1','2') THEN MST_KAKITOME.code_nm ELSE '' END")
                sb.AppendLine("   + CASE WHEN H1.yubin_sbt in('0','1','9') THEN MST_YUBIN.code_nm  ELSE '郵便' END ")
                sb.AppendLine(")AS yubin_sbt")
            End If
            ' The nested parentheses around each join are the form Access requires when several
            ' joins are chained; SQL Server accepts the same text.
            sb.AppendLine("FROM  (((((((((T070DpcPlnTrxHer_1 AS H1                           ")
            sb.AppendLine("           LEFT OUTER JOIN  T070CodMst AS COD                    ")
            sb.AppendLine("            ON (COD.syscode1 = '敬称区分'                        ")
            sb.AppendLine("            AND COD.code_no = H1.todoke_keisho_kbn )             ")
            sb.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS MST_YUBIN            ")
            sb.AppendLine("            ON (MST_YUBIN.syscode1 = '郵便種別'                  ")
            sb.AppendLine("            AND MST_YUBIN.code_no = H1.yubin_sbt )               ")
            sb.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS MST_KAKITOME        ")
            sb.AppendLine("            ON (MST_KAKITOME.syscode1 = '書留／セキュリティ／特定記録種別' ")
            sb.AppendLine("            AND MST_KAKITOME.code_no = H1.kakitome_security_sbt )        ")
            ' H2 and H3 are inner-joined on the full seven-column key, so an H1 row without a
            ' matching H2 or H3 row is dropped. All code and dictionary lookups are outer joins
            ' that leave nulls.
            sb.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
            sb.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
            sb.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
            sb.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
            sb.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
            sb.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
            sb.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
            sb.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
            sb.AppendLine("            )LEFT OUTER JOIN  T070CodMst AS COD1                ")
            sb.AppendLine("            ON (COD1.syscode1 = '商品厚さ区分'                  ")
            sb.AppendLine("            AND COD1.code_no = H2.size_kbn)                     ")
            sb.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
            sb.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
            sb.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
            sb.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
            sb.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
            sb.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
            sb.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
            sb.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
            sb.AppendLine("           )LEFT OUTER JOIN T070MemberLinDic AS MLD             ")
            sb.AppendLine("            ON (H1.com_member_id = MLD.com_member_id            ")
            sb.AppendLine("            AND H1.com_pc_id = MLD.com_pc_id                    ")
            sb.AppendLine("            AND H1.login_user_id = MLD.login_user_id            ")
            ' Member dictionaries count only when their start and end dates enclose the current
            ' date, as the numeric value from ConvertSqlDataToLng.
            sb.AppendLine("            AND MLD.apl_stt_ymd <=" & Utility.SqlHelper.ConvertSqlDataToLng())
            sb.AppendLine("            AND MLD.apl_tmt_ymd >=" & Utility.SqlHelper.ConvertSqlDataToLng() & ")")
            sb.AppendLine("           )LEFT OUTER JOIN T070MemberFarDic AS MFD             ")
            sb.AppendLine("            ON (MFD.com_member_id = MLD.com_member_id           ")
            sb.AppendLine("            AND MFD.com_pc_id = MLD.com_pc_id                   ")
            sb.AppendLine("            AND MFD.far_mot_cd = MLD.far_mot_cd                 ")
            sb.AppendLine("            AND MFD.apl_stt_ymd <=" & Utility.SqlHelper.ConvertSqlDataToLng())
            sb.AppendLine("            AND MFD.apl_tmt_ymd >=" & Utility.SqlHelper.ConvertSqlDataToLng() & ")")
            sb.AppendLine("           )LEFT OUTER JOIN T021Office AS OFI                    ")
            sb.AppendLine("            ON (OFI.CorCod = MFD.shop_cop_cd                     ")
            sb.AppendLine("            AND OFI.OBsCod = MFD.shop_cd                         ")
            ' The office table compares the same date value as a quoted string, unlike the numeric
            ' comparison on the dictionary tables above.
            sb.AppendLine("            AND OFI.RcdAplSttYmd <='" & Utility.SqlHelper.ConvertSqlDataToLng() & "'")
            sb.AppendLine("            AND OFI.RcdAplTmtYmd >='" & Utility.SqlHelper.ConvertSqlDataToLng() & "')")
            sb.AppendLine("           )            ")
            ' WHERE 1=1 lets every following condition start with AND. Rows deleted in H3 and rows
            ' of postal type '0' are left out.
            sb.AppendLine("WHERE 1=1 ")
            sb.AppendLine(" AND H3.del_kbn = '0'                                ")
            sb.AppendLine("AND H1.yubin_sbt<>'0' ")
            ' Appends the inherited filter on the form's selected management numbers, qualified
            ' with alias H1.
            sb.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))
            ' The first sort key is built from the same three fields that make the yubin_sbt
            ' label, so rows sharing a label come out together and the group numbering in the loop
            ' stays continuous.
            sb.AppendLine("ORDER BY (")
            ' DB判断
            If Configuration.SystemContext.SysInfo.SQLType = 0 Then
                sb.AppendLine("    H1.daibiki_sbt ")
                sb.AppendLine("  + H1.kakitome_security_sbt ")
                ' A postal type outside 0, 1 and 9 sorts as '*', matching the single '郵便' label
                ' those types share.
                sb.AppendLine("  + IIF(H1.yubin_sbt in('0','1','9'), H1.yubin_sbt,'*') ")
            Else
                sb.AppendLine("    H1.daibiki_sbt ")
                sb.AppendLine("  + H1.kakitome_security_sbt ")
                sb.AppendLine("  + CASE WHEN H1.yubin_sbt in('0','1','9') THEN H1.yubin_sbt  ELSE '*' END ")
            End If
            sb.AppendLine(") ")

            ' The user sort from GetSortString is rewritten onto the aliases, and its ORDER BY
            ' becomes a comma, so it adds secondary keys. For example, ORDER BY
            ' T070DpcPlnTrxHer_1.kanri_no becomes , H1.kanri_no.
            sb.AppendLine(GetSortString(form).Replace("T070DpcPlnTrxHer_1", "H1").Replace("T070DpcPlnTrxHer_3", "H3").Replace("ORDER BY", ","))

            ' The Using block disposes the prepared query once Fill has copied all rows into
            ' objDt.
            Using query As Byd.Connection.PreparedQuery = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sb.ToString())
                query.Fill(objDt)
            End Using

            ' The work rows are deleted only after the fill, because the query reads them; moving
            ' this earlier would leave nothing to print.
            Entity.T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

            ' An empty result skips all row processing, and the table is returned without the
            ' three added columns.
            If objDt.Rows.Count > 0 Then
                Dim singleCount As Integer = 1
                Dim TEKIYOU As String = String.Empty
                Dim WARIBIKI As String = String.Empty

                Dim TotalCharge As Double = 0
                Dim PriceLimit As Double = 0
                Dim SumCharge As Double = 0
                Dim Discount As Double = 0
                Dim Proceed As Double = 0
                Dim CashOnDelivery As Double = 0
                Dim TotalWeight As Double = 0
                Dim UnitLoad As Integer = 0
                Dim LeafletTypeAB As String = String.Empty
                ' Columns added by name alone are String-typed, so meisai_no holds the running
                ' number as text.
                objDt.Columns.Add("systemdate")
                objDt.Columns.Add("group_condition")
                objDt.Columns.Add("meisai_no")

                ' Every accumulator is cleared at the top of each row so no value carries over
                ' from the previous label.
                For Each row As DataRow In objDt.Rows
                    TEKIYOU = String.Empty
                    WARIBIKI = String.Empty
                    LeafletTypeAB = String.Empty
                    TotalCharge = 0
                    PriceLimit = 0
                    SumCharge = 0
                    Discount = 0
                    Proceed = 0
                    CashOnDelivery = 0
                    TotalWeight = 0
                    Dim zipCd As String = String.Empty
                    ' A null zip becomes empty and is trimmed. Exactly seven characters get a
                    ' hyphen after the third, so 1234567 becomes 123-4567; other lengths are kept
                    ' as trimmed.
                    zipCd = Utility.Core.ReplaceNullValueAsString(row("todoke_kokyaku_zip"), String.Empty).Trim
                    row("todoke_kokyaku_zip") = zipCd
                    If zipCd.Length = 7 Then
                        row("todoke_kokyaku_zip") = zipCd.Substring(0, 3) & "-" & zipCd.Substring(3)
                    End If
                    ' 郵便物の場合
                    row("group_condition") = String.Empty
                    ' The group key is the composed yubin_sbt label, with null treated as empty.
                    row("group_condition") += Utility.Core.ReplaceNullValueAsString(row("yubin_sbt"), String.Empty)

                    ' When the label changes, numbering restarts at 1. A first row whose label is
                    ' empty matches the initial empty value and simply keeps the starting count of
                    ' 1.
                    If setGROUP_CONDITION <> row("group_condition").ToString() Then

                        pagefocus = 1
                        singleCount = 1
                        setGROUP_CONDITION = row("group_condition").ToString()
                    End If

                    ' The first eight characters in YYYYMMDD form become YYYY/MM/DD; anything
                    ' after the eighth is dropped, and shorter values stay unchanged.
                    If Utility.Core.ReplaceNullValueAsString(row("haisoyoteidd_ymd"), String.Empty).Length() >= 8 Then
                        row("haisoyoteidd_ymd") = row("haisoyoteidd_ymd").ToString().Substring(0, 4) & "/" & row("haisoyoteidd_ymd").ToString().Substring(4, 2) & "/" & row("haisoyoteidd_ymd").ToString().Substring(6, 2)
                    End If

                    ' Hyphens are removed first, so an already formatted number is reformatted the
                    ' same way. Twelve or more digits become 4-4-4, with extra digits dropped;
                    ' exactly eleven become 3-2-5-1. Shorter numbers keep their original text,
                    ' hyphens included.
                    Dim strTsuisekiNo As String = Utility.Core.ReplaceNullValueAsString(row("tsuiseki_no"), String.Empty).Replace("-", String.Empty)
                    If strTsuisekiNo.Length() >= 12 Then
                        row("tsuiseki_no") = strTsuisekiNo.Substring(0, 4) & "-" & strTsuisekiNo.Substring(4, 4) & "-" & strTsuisekiNo.Substring(8, 4)
                    ElseIf strTsuisekiNo.Length() >= 11 Then
                        row("tsuiseki_no") = strTsuisekiNo.Substring(0, 3) & "-" & strTsuisekiNo.Substring(3, 2) & "-" & strTsuisekiNo.Substring(5, 5) & "-" & strTsuisekiNo.Substring(10, 1)
                    End If

                    ' The remark joins the non-empty tekiyou parts with 、 and then drops the
                    ' trailing 、, so あて先 plus 複数個割引 plus an empty third part gives あて先、複数個割引.
                    If Utility.Core.ReplaceNullValueAsString(row("tekiyou_1"), String.Empty).Length > 0 Then
                        TEKIYOU += row("tekiyou_1") + "、"
                    End If
                    If Utility.Core.ReplaceNullValueAsString(row("tekiyou_2"), String.Empty).Length > 0 Then
                        TEKIYOU += row("tekiyou_2") + "、"
                    End If
                    If Utility.Core.ReplaceNullValueAsString(row("tekiyou_3"), String.Empty).Length > 0 Then
                        TEKIYOU += row("tekiyou_3") + "、"
                    End If
                    If TEKIYOU.Length > 0 Then
                        row("tekiyou") = TEKIYOU.Remove(TEKIYOU.Length - 1, 1)
                    End If
                    If WARIBIKI.Length > 0 Then
                        row("waribiki") = WARIBIKI.Remove(WARIBIKI.Length - 1, 1)
                    End If

                    ' Null amounts are read as 0 and written back, so every amount column reaches
                    ' the report as a number.
                    TotalCharge = Utility.Core.ReplaceNullValueAsDouble(row("unchin_amn"), 0)
                    PriceLimit = Utility.Core.ReplaceNullValueAsDouble(row("fukurounchin_amn"), 0)
                    ' The surcharge column tori_amn is surcharge plus registered fee, so 100 and
                    ' 480 give 580.
                    SumCharge = Utility.Core.ReplaceNullValueAsDouble(row("warimashi_amn"), 0) + Utility.Core.ReplaceNullValueAsDouble(row("kakitome_amn"), 0)
                    Discount = Utility.Core.ReplaceNullValueAsDouble(row("waribiki_amn"), 0)
                    Proceed = Utility.Core.ReplaceNullValueAsDouble(row("kukou_hikikae_amn"), 0)
                    row("unchin_amn") = TotalCharge
                    row("fukurounchin_amn") = PriceLimit
                    row("tori_amn") = SumCharge
                    row("waribiki_amn") = Discount
                    row("kukou_hikikae_amn") = Proceed
                    row("unchinshohizei_amn") = Utility.Core.ReplaceNullValueAsDouble(row("unchinshohizei_amn"), 0)
                    row("unchin_goukei") = Utility.Core.ReplaceNullValueAsDouble(row("unchin_goukei"), 0)

                    ' 郵便種別
                    Dim yubinShubetu As String = Utility.Core.ReplaceNullValueAsString(row("Yubin"), String.Empty).Trim()

                    ' For every postal type except "9", the label shows weight: above 1000 in kg,
                    ' so 1500 becomes 1.5 kg, while exactly 1000 stays 1000 g. Type "9" shows the
                    ' thickness-class name from the code master instead, with no unit.
                    If Not yubinShubetu = "9" Then
                        '重量の計算
                        TotalWeight = Utility.Core.ReplaceNullValueAsDouble(row("shohin_jyuryo_amn"), 0)
                        If TotalWeight > 1000 Then
                            row("shohin_jyuryo") = (TotalWeight / 1000).ToString()
                            row("jyuryo_kbn") = "kg"
                        Else
                            row("shohin_jyuryo") = TotalWeight.ToString()
                            row("jyuryo_kbn") = "g"
                        End If
                    Else
                        '商品厚さ区分
                        row("shohin_jyuryo") = Utility.Core.ReplaceNullValueAsString(row("Atsusa_kbn"), String.Empty).Trim()
                        row("jyuryo_kbn") = ""
                    End If

                    ' A fresh ja-JP culture is writable, so its calendar can be switched to
                    ' JapaneseCalendar. gg then prints the era name and yy the year within that
                    ' era.
                    Dim JPCal As New CultureInfo("ja-JP")
                    Dim DaibikiCal As New JapaneseCalendar()
                    JPCal.DateTimeFormat.Calendar = DaibikiCal
                    row("systemdate") = DirectCast(row("systemdate1"), Date).ToString("ggyy年MM月dd日", JPCal)

                    ' The row's running number within its postal-type group, starting at 1.
                    row("meisai_no") = singleCount
                    If singleCount Mod 5 = 0 Then
                        pagefocus += 1

                    End If
                    singleCount += 1
                Next
            End If

            Return objDt

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
