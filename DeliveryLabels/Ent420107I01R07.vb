' Builds the data tables behind a delivery receipt and label report, and records which receipt ID
' was printed. Both readers join three work tables, keep only rows that pass fixed type filters
' and the chosen kanri_no values, and sort them in SQL. They then enrich each row in memory:
' GetBiz32 supplies the sending office's name, postcode and address, rows are numbered within runs
' of the same sender, and the receipt ID, the Japanese-era date and the tracking number are
' reformatted. GetJURYOSYO_ID issues a new receipt ID, and UpdatePrintData stamps that ID and the
' print date onto the matching rows. Each public data method clears the work-table entries keyed
' by m_WK_KEY once it has finished with the database.
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility


''' <summary>
''' Report data source for the receipt report. GetData serves the list screen, GetPrintData serves
''' the print run, and UpdatePrintData writes the result back. All three depend on the inherited
''' m_WK_KEY and on the kanri_no and sort helpers.
''' </summary>
Public Class Ent420107I01R07
    Inherits EntReportDataBase

#Region "一覧表データ取得"
    ''' <summary>
    ''' Returns the list rows for the kanri_no values selected on the form. The sort order comes
    ''' from the form through GetSortString. Row numbers here restart at 1 after every 10 rows of
    ''' the same sender group.
    ''' </summary>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        Dim commandText As New StringBuilder
        Dim selectGroup As String
        Dim selectTsuisekiNO As String
        selectGroup = String.Empty
        selectTsuisekiNO = String.Empty
        Dim rownum As Integer = 0
        Dim dt As New DataTable
        commandText.AppendLine("SELECT ")
        ' The SQL date expression comes back as systemdate1. Later it is cast with DirectCast to
        ' DateTime for the era-formatted systemdate, so the column must arrive as a DateTime.
        commandText.AppendLine(Utility.SqlHelper.ConvertSqlDate() & " AS systemdate1")
        commandText.AppendLine("    ,H3.juryosyo_id ")
        commandText.AppendLine("    ,H1.yubin_sbt")
        ' These empty literal columns reserve slots in the DataTable for the per-row loop to fill
        ' from GetBiz32. goirai_kokyaku_adr3 and goirai_keisho_kbn are never assigned, so they
        ' stay empty strings in every row.
        commandText.AppendLine("    ,'' AS todoke_kokyaku_nm")
        commandText.AppendLine("    ,H1.todoke_kokyaku1_nm ")
        commandText.AppendLine("    ,H1.todoke_kokyaku2_nm ")
        commandText.AppendLine("    ,H1.kakitome_security_sbt ")
        commandText.AppendLine("    ,'' as kakitome_security_sbt1")
        commandText.AppendLine("    ,'' as kakitome_security_sbt2")
        commandText.AppendLine("    ,H1.tsuiseki_no")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_zip ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_nm")
        commandText.AppendLine("    ,'' AS goirai_kokyaku1_nm ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku2_nm ")
        commandText.AppendLine("    ,'' AS goirai_keisho_kbn")
        commandText.AppendLine("    ,'' AS goirai_keisho_kbn_nm")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr1 ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr2 ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr3 ")
        commandText.AppendLine("    ,H1.print_no ")
        commandText.AppendLine("    ,H1.kanri_no ")
        commandText.AppendLine("  ,  H3.field_yobi03")
        ' The two inner joins match H2 and H3 on the same seven-column key, so an H1 row without
        ' both partners is dropped. The two left joins to the code master do not remove any H1
        ' rows.
        commandText.AppendLine("FROM  ((((T070DpcPlnTrxHer_1 AS H1                             ")
        commandText.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
        commandText.AppendLine("            ON (COD.syscode1 = '書留／セキュリティ／特定記録種別'                        ")
        commandText.AppendLine("            AND COD.code_no = H1.kakitome_security_sbt )             ")
        commandText.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
        commandText.AppendLine("            ON (COD2.syscode1 = '敬称区分'                       ")
        commandText.AppendLine("            AND COD2.code_no = H1.goirai_keisho_kbn )       ")
        commandText.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        commandText.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        commandText.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        commandText.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        commandText.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        commandText.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        commandText.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        commandText.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
        commandText.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        commandText.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        commandText.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        commandText.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        commandText.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        commandText.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        commandText.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        commandText.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
        commandText.AppendLine("           )                      ")
        ' The 1=1 lets every fixed filter, and the appended kanri_no condition, be written as its
        ' own line.
        commandText.AppendLine("WHERE 1=1 ")
        commandText.AppendLine(" AND H3.del_kbn = '0'                                ")
        commandText.AppendLine(" AND H1.yubin_sbt <> '0' ")
        commandText.AppendLine(" AND H1.yubin_sbt <> '6' ")
        commandText.AppendLine(" AND H1.daibiki_sbt = '0' ") '入力区分＝「代引きデータ」は、
        commandText.AppendLine(" AND H1.kakitome_security_sbt <> '0' ") '埋もれ種別           
        ' The form's kanri_no list is turned into a condition on alias H1. It narrows the joined
        ' rows to what the user selected.
        commandText.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))
        ' GetSortString names the full table names, but the FROM clause declares aliases. Both
        ' names are rewritten so the sort refers to H1 and H3.
        commandText.AppendLine(GetSortString(form).Replace("T070DpcPlnTrxHer_1", "H1").Replace("T070DpcPlnTrxHer_3", "H3"))
        ' The extra sort keys start with a comma, so they extend the ORDER BY list that
        ' GetSortString emitted rather than opening one of their own.
        commandText.AppendLine(",goirai_kokyaku_zip")
        commandText.AppendLine(",goirai_kokyaku1_nm + goirai_kokyaku2_nm")
        commandText.AppendLine(",goirai_kokyaku_adr1 + goirai_kokyaku_adr2 + goirai_kokyaku_adr3")
        commandText.AppendLine(",todoke_kokyaku1_nm + todoke_kokyaku2_nm")
        commandText.AppendLine("  ,  H3.field_yobi03")
        Try
            Using query As PreparedQuery = _
                DataAccess.GetInstance.CreatePreparedQuery(commandText.ToString)
                query.Fill(dt)
            End Using
            'ワークテーブルから情報を削除
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            ' The derived columns are added only when rows exist. An empty result is returned with
            ' just the SQL columns.
            If dt.Rows.Count > 0 Then
                Dim rowC As Integer = 1
                dt.Columns.Add("systemdate")
                dt.Columns.Add("group_condition")
                dt.Columns.Add("rownum")
                dt.Columns.Add("Tekiyou")
                Dim tekiyou As String

                For Each r As DataRow In dt.Rows

                    ' GetBiz32 runs its own lookups for every row, so the cost grows with the row
                    ' count. It returns empty strings for any part it cannot resolve, so the
                    ' concatenations below never see Nothing.
                    Dim biz As Hashtable = GetBiz32(Core.ReplaceNullValueAsString(r("kanri_no"), String.Empty))
                    Dim goirai_kakunin_nm As String
                    goirai_kakunin_nm = String.Empty
                    goirai_kakunin_nm = goirai_kakunin_nm &
                                Core.ReplaceNullValueAsString(biz.Item("EntNme"), String.Empty).Trim() &
                                Core.ReplaceNullValueAsString(biz.Item("BEsNme"), String.Empty).Trim()
                    r("goirai_kokyaku1_nm") = goirai_kakunin_nm

                    goirai_kakunin_nm = String.Empty
                    goirai_kakunin_nm = goirai_kakunin_nm &
                                Core.ReplaceNullValueAsString(biz.Item("Dep001Nme"), String.Empty).Trim() &
                                Core.ReplaceNullValueAsString(biz.Item("Dep002Nme"), String.Empty).Trim()
                    r("goirai_kokyaku2_nm") = goirai_kakunin_nm
                    goirai_kakunin_nm = Core.ReplaceNullValueAsString(biz.Item("Dep002PslNum"), String.Empty).Trim()
                    r("goirai_kokyaku_zip") = goirai_kakunin_nm
                    ' Only a seven-character postcode gets a hyphen. For example, 1234567 becomes
                    ' 123-4567, while any other length is kept as it came.
                    If goirai_kakunin_nm.Length = 7 Then
                        r("goirai_kokyaku_zip") = goirai_kakunin_nm.Substring(0, 3) & "-" &
                                        goirai_kakunin_nm.Substring(3)
                    End If
                    r("goirai_kokyaku_adr1") = Core.ReplaceNullValueAsString(biz.Item("Dep002AdrString"), String.Empty).Trim()
                    r("goirai_kokyaku_adr2") = Core.ReplaceNullValueAsString(biz.Item("Dep002AdrBanchiBldNme"), String.Empty).Trim()

                    ' The group key joins the security type with every sender field. Two rows
                    ' share a group only if all of these strings match exactly.
                    r("group_condition") = String.Empty
                    r("group_condition") += Core.ReplaceNullValueAsString(r("kakitome_security_sbt"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_zip"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku1_nm"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku2_nm"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr1"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr2"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr3"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_keisho_kbn"), String.Empty)
                    ' Grouping compares each row only with the row before it, so rows of the same
                    ' sender are counted together only if the sort places them next to each other.
                    If selectGroup <> r("group_condition").ToString() Then
                        rownum = 0
                        selectGroup = r("group_condition").ToString()
                    Else
                        rownum = rownum + 1
                    End If
                    ' The counter starts at 0 for a new group, and Mod 10 + 1 turns it into 1 to
                    ' 10. For example, 12 rows in one group are numbered 1 to 10, then 1 and 2.
                    r("rownum") = rownum Mod 10 + 1

                    ' Codes 1, 2 and 3 each choose a pair of form captions. Any other code falls
                    ' back to the generic pair, so both caption columns are never left empty in
                    ' this method.
                    tekiyou = Core.ReplaceNullValueAsString(r("kakitome_security_sbt"), String.Empty)
                    If tekiyou = "1" Then
                        r("kakitome_security_sbt1") = "簡易書留郵便物等差出票"
                        r("kakitome_security_sbt2") = "簡易書留郵便物等受領証"
                    ElseIf tekiyou = "2" Then
                        r("kakitome_security_sbt1") = "書留郵便物等差出票"
                        r("kakitome_security_sbt2") = "書留郵便物等受領証"
                    ElseIf tekiyou = "3" Then
                        r("kakitome_security_sbt1") = "特定記録郵便物等差出票"
                        r("kakitome_security_sbt2") = "特定記録郵便物等受領証"
                    Else
                        r("kakitome_security_sbt1") = "郵便物等差出票"
                        r("kakitome_security_sbt2") = "郵便物等受領証"
                    End If
                    ' An ID longer than 12 characters gets a hyphen after its 12th character. For
                    ' example, ABCDEFGHIJKLMN becomes ABCDEFGHIJKL-MN. An ID of exactly 12
                    ' characters is left unchanged.
                    If Core.ReplaceNullValueAsString(r("juryosyo_id"), String.Empty).Trim().Length > 12 Then
                        r("juryosyo_id") = r("juryosyo_id").ToString().Substring(0, 12) & "-" &
                                        r("juryosyo_id").ToString().Substring(12)
                    End If
                    ' A ja-JP culture using JapaneseCalendar makes gg print the era name and yy
                    ' the year within that era. A new culture object is built for every row.
                    Dim JCL As System.Globalization.CultureInfo
                    JCL = New System.Globalization.CultureInfo("ja-JP")
                    Dim JC As New System.Globalization.JapaneseCalendar
                    JCL.DateTimeFormat.Calendar = JC
                    r("systemdate") = DirectCast(r("systemdate1"), DateTime).ToString("ggyy年MM月dd日", JCL)

                    Dim Yobi03 As String = DBHelper.GetString(r("field_yobi03"))
                    Dim yubin_sbt As String = DBHelper.GetString(r("yubin_sbt"))

                    ' The Tekiyou remark is set only for yubin_sbt 1, 3 or 8 when field_yobi03 is
                    ' 1. Every other combination gets an empty string.
                    If yubin_sbt = "1" Or yubin_sbt = "3" Or yubin_sbt = "8" Then
                        If Yobi03 = "1" Then
                            r("Tekiyou") = "規格外"
                        Else
                            r("Tekiyou") = ""
                        End If
                    Else
                        r("Tekiyou") = ""
                    End If
                    ' The stored tracking number is stripped of hyphens before it is regrouped. An
                    ' empty result leaves the column as it is.
                    selectTsuisekiNO = Core.ReplaceNullValueAsString(r("tsuiseki_no"), String.Empty).Replace("-", String.Empty)
                    '追記番号　空値のときスキップする。
                    If Not selectTsuisekiNO.Equals(String.Empty) Then
                        Dim yobi2 As String
                        Dim i As Integer
                        Dim position As Integer
                        Dim kana As String
                        ' The print label setting for this print_no returns a hyphen-separated
                        ' list of segment lengths. These lengths drive how the digits are
                        ' regrouped.
                        yobi2 = T070PrtLblCnfMst.GetYobi2Kbn(DBHelper.GetString(r("print_no"))).Trim()
                        position = 0
                        kana = String.Empty
                        r("tsuiseki_no") = String.Empty
                        ' Each segment length takes the next run of digits, and a hyphen goes
                        ' between runs. For example, the pattern 4-4-4 turns 123456789012 into
                        ' 1234-5678-9012. A pattern longer than the number makes Substring throw,
                        ' and a non-numeric length makes Integer.Parse throw.
                        For i = 0 To yobi2.Split("-").Length - 1
                            r("tsuiseki_no") += kana & selectTsuisekiNO.Substring(position, Integer.Parse(yobi2.Split("-")(i)))
                            position += Integer.Parse(yobi2.Split("-")(i))
                            kana = "-"
                        Next
                    End If
                Next
            End If

            Return dt
        Catch ex As Exception
            ' Any failure from the query, the work-table delete or the row loop is passed on to
            ' the caller. The caller then receives no partial table.
            Throw ex
        End Try

    End Function
#End Region

#Region "取得処理(印刷実行用)"
    ''' <summary>
    ''' Builds the print-run rows. The given receipt ID is used as a constant column, tracking
    ''' numbers and IDs from dtTsuisekiNo take precedence per kanri_no, and the result is re-sorted
    ''' in memory before the per-row enrichment. Row numbers here count up within a group without
    ''' wrapping.
    ''' </summary>
    Public Function GetPrintData(ByVal juryoshoID As String, ByVal dtCondition As System.Data.DataTable, ByVal dtSort As System.Data.DataTable, _
                            ByVal dtTsuisekiNo As DataTable) As DataTable
        Dim commandText As New StringBuilder
        Dim selectGroup As String
        Dim selectTsuisekiNO As String
        selectGroup = String.Empty
        selectTsuisekiNO = String.Empty
        Dim rownum As Integer = 0
        Dim dt As New DataTable
        commandText.AppendLine("SELECT ")
        commandText.AppendLine(Utility.SqlHelper.ConvertSqlDate() & " AS systemdate1")
        ' The receipt ID is embedded as a quoted SQL literal, so every returned row starts with
        ' the same juryosyo_id. The dtTsuisekiNo merge below may overwrite it row by row.
        commandText.AppendLine("    ," & Utility.SqlHelper.GetSqlCharForString(juryoshoID) & " AS juryosyo_id")
        commandText.AppendLine("    ,H1.yubin_sbt")
        commandText.AppendLine("    ,'' AS todoke_kokyaku_nm")
        commandText.AppendLine("    ,H1.todoke_kokyaku1_nm ")
        commandText.AppendLine("    ,H1.todoke_kokyaku2_nm ")
        commandText.AppendLine("    ,H1.kakitome_security_sbt ")
        commandText.AppendLine("    ,'' as kakitome_security_sbt1")
        commandText.AppendLine("    ,'' as kakitome_security_sbt2")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_zip ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_nm")
        commandText.AppendLine("    ,'' AS goirai_kokyaku1_nm ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku2_nm ")
        commandText.AppendLine("    ,'' AS goirai_keisho_kbn")
        commandText.AppendLine("    ,'' AS goirai_keisho_kbn_nm")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr1 ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr2 ")
        commandText.AppendLine("    ,'' AS goirai_kokyaku_adr3 ")
        commandText.AppendLine("    ,H1.tsuiseki_no")
        commandText.AppendLine("    ,H1.kanri_no")
        commandText.AppendLine("    ,H1.print_no ")
        ' The goods weight is read so the loop can mark heavy items with the remark set in
        ' field_yobi03.
        commandText.AppendLine("  ,  H2.shohin_jyuryo_amn")
        commandText.AppendLine("  ,  H3.field_yobi03")
        commandText.AppendLine("FROM  ((((T070DpcPlnTrxHer_1 AS H1                             ")
        commandText.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
        commandText.AppendLine("            ON (COD.syscode1 = '書留／セキュリティ／特定記録種別'                        ")
        commandText.AppendLine("            AND COD.code_no = H1.kakitome_security_sbt )             ")
        commandText.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
        commandText.AppendLine("            ON (COD2.syscode1 = '敬称区分'                       ")
        commandText.AppendLine("            AND COD2.code_no = H1.goirai_keisho_kbn )       ")
        commandText.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        commandText.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        commandText.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        commandText.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        commandText.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        commandText.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        commandText.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        commandText.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
        commandText.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        commandText.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        commandText.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        commandText.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        commandText.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        commandText.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        commandText.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        commandText.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
        commandText.AppendLine("           )                      ")
        commandText.AppendLine("WHERE 1=1 ")
        commandText.AppendLine(" AND H3.del_kbn = '0'                                ")
        commandText.AppendLine(" AND H1.yubin_sbt <> '0' ")
        commandText.AppendLine(" AND H1.yubin_sbt <> '6' ")
        commandText.AppendLine(" AND H1.daibiki_sbt = '0' ") '入力区分＝「代引きデータ」は、
        commandText.AppendLine(" AND H1.kakitome_security_sbt <> '0' ") '埋もれ種別
        Dim conditionList As New List(Of String)
        Dim kanri_no_list As IEnumerable(Of String)
        ' The first pass keeps condition rows that have both a non-blank kanri_no and a non-blank
        ' tsuiseki_no. The query is deferred, so Count and ToArray each enumerate dtCondition.
        kanri_no_list = From r As DataRow In dtCondition
                        Where Not (r("kanri_no") Is Nothing OrElse
                                   String.IsNullOrEmpty(r("kanri_no").ToString.Trim()) _
                                   OrElse r("tsuiseki_no") Is Nothing OrElse String.IsNullOrEmpty(r("tsuiseki_no").ToString.Trim()))
                        Select DBHelper.GetString(r("kanri_no"))
        If kanri_no_list.Count > 0 Then
            conditionList.AddRange(kanri_no_list.ToArray())
            commandText.AppendLine(GetKANRI_NOConditions(conditionList, "H1"))
        Else
            ' If no row has a tracking number, every row with a non-blank kanri_no is used
            ' instead. If that is empty too, no kanri_no condition is added at all.
            kanri_no_list = From r As DataRow In dtCondition
                        Where Not (r("kanri_no") Is Nothing OrElse
                                   String.IsNullOrEmpty(r("kanri_no").ToString.Trim()))
                        Select DBHelper.GetString(r("kanri_no"))
            If kanri_no_list.Count > 0 Then
                conditionList.AddRange(kanri_no_list.ToArray())
                commandText.AppendLine(GetKANRI_NOConditions(conditionList, "H1"))
            End If
        End If
        ' GetSortStringByDt returns an empty string when dtSort has no rows. Otherwise it returns
        ' an ORDER BY over T070DpcPlnTrxHer_1 columns, which is rewritten to the H1 alias.
        commandText.AppendLine(GetSortStringByDt(dtSort).Replace("T070DpcPlnTrxHer_1", "H1"))
        ' The leading text depends on whether a sort was emitted. With sort rows, the fixed keys
        ' continue the list after a comma. With none, this line itself opens the ORDER BY, for
        ' example " ORDER BY goirai_kokyaku_zip".
        commandText.AppendLine(If(dtSort.Rows.Count > 0, ",", " ORDER BY ") & "goirai_kokyaku_zip")
        commandText.AppendLine(",goirai_kokyaku1_nm + goirai_kokyaku2_nm")
        commandText.AppendLine(",goirai_kokyaku_adr1 + goirai_kokyaku_adr2 + goirai_kokyaku_adr3")
        commandText.AppendLine(",todoke_kokyaku1_nm + todoke_kokyaku2_nm")
        commandText.AppendLine("  ,  H2.shohin_jyuryo_amn")
        commandText.AppendLine("  ,  H3.field_yobi03")
        Try
            Using query As PreparedQuery = _
                DataAccess.GetInstance.CreatePreparedQuery(commandText.ToString)
                query.Fill(dt)
            End Using
            'ワークテーブルから情報を削除
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            If dt.Rows.Count > 0 Then
                dt.Columns.Add("s_goirai_kokyaku_nm")
                dt.Columns.Add("s_goirai_kokyaku_adr")
                dt.Columns.Add("s_todoke_kokyaku_nm")

                Dim dts() As DataRow
                For Each s As DataRow In dt.Rows
                    ' Rows are matched by kanri_no through a DataTable filter expression that
                    ' quotes the value. Only the first matching row supplies tracking_no and
                    ' juryosyo_id, and rows with no match keep their SQL values.
                    dts = dtTsuisekiNo.Select("kanri_no = '" & s("kanri_no") & "'")
                    If dts.Length > 0 Then
                        s("tsuiseki_no") = Core.ReplaceNullValueAsString(dts(0)("tsuiseki_no"), String.Empty)
                        s("juryosyo_id") = Core.ReplaceNullValueAsString(dts(0)("juryosyo_id"), String.Empty)
                    End If
                    ' These flattened columns exist only to serve as single sort keys for the
                    ' DataView below. They join the two name parts, the three address parts and
                    ' the two recipient name parts.
                    s("s_goirai_kokyaku_nm") = Core.ReplaceNullValueAsString(s("goirai_kokyaku1_nm"), String.Empty) &
                        Core.ReplaceNullValueAsString(s("goirai_kokyaku2_nm"), String.Empty)
                    s("s_goirai_kokyaku_adr") = Core.ReplaceNullValueAsString(s("goirai_kokyaku_adr1"), String.Empty) &
                        Core.ReplaceNullValueAsString(s("goirai_kokyaku_adr2"), String.Empty) &
                        Core.ReplaceNullValueAsString(s("goirai_kokyaku_adr3"), String.Empty)
                    s("s_todoke_kokyaku_nm") = Core.ReplaceNullValueAsString(s("todoke_kokyaku1_nm"), String.Empty) &
                        Core.ReplaceNullValueAsString(s("todoke_kokyaku2_nm"), String.Empty)

                Next
                ' The SQL sort string is reused as a DataView sort by dropping the table prefix
                ' and the ORDER BY keyword. With one sort row of kanri_no DESC, the result reads
                ' "kanri_no DESC
                ' ,goirai_kokyaku_zip,s_goirai_kokyaku_nm,s_goirai_kokyaku_adr,s_todoke_kokyaku_nm".
                ' Each sort column must exist in dt, or the DataView throws.
                commandText = New StringBuilder
                commandText.AppendLine(GetSortStringByDt(dtSort).Replace("T070DpcPlnTrxHer_1.", String.Empty).Replace("ORDER BY", String.Empty))
                commandText.AppendLine(If(dtSort.Rows.Count > 0, ",", String.Empty) & "goirai_kokyaku_zip")
                commandText.AppendLine(",s_goirai_kokyaku_nm")
                commandText.AppendLine(",s_goirai_kokyaku_adr")
                commandText.AppendLine(",s_todoke_kokyaku_nm")
                ' ToTable copies the rows in view order into a new table. The loop below numbers
                ' and groups rows in this order, not in the SQL order.
                Dim sortedView As New DataView(dt, String.Empty, commandText.ToString, DataViewRowState.CurrentRows)
                dt = sortedView.ToTable()
                ' The rows modified in the merge step are committed. The new table starts with
                ' unchanged row states before more columns are added.
                dt.AcceptChanges()
                Dim rowC As Integer = 1
                dt.Columns.Add("systemdate")
                dt.Columns.Add("group_condition")
                dt.Columns.Add("rownum")
                dt.Columns.Add("Tekiyou")
                Dim tekiyou As String

                For Each r As DataRow In dt.Rows

                    Dim biz As Hashtable = GetBiz32(Core.ReplaceNullValueAsString(r("kanri_no"), String.Empty))
                    Dim goirai_kakunin_nm As String
                    goirai_kakunin_nm = String.Empty
                    goirai_kakunin_nm = goirai_kakunin_nm &
                                Core.ReplaceNullValueAsString(biz.Item("EntNme"), String.Empty).Trim() &
                                Core.ReplaceNullValueAsString(biz.Item("BEsNme"), String.Empty).Trim()
                    r("goirai_kokyaku1_nm") = goirai_kakunin_nm

                    goirai_kakunin_nm = String.Empty
                    goirai_kakunin_nm = goirai_kakunin_nm &
                                Core.ReplaceNullValueAsString(biz.Item("Dep001Nme"), String.Empty).Trim() &
                                Core.ReplaceNullValueAsString(biz.Item("Dep002Nme"), String.Empty).Trim()
                    r("goirai_kokyaku2_nm") = goirai_kakunin_nm
                    goirai_kakunin_nm = Core.ReplaceNullValueAsString(biz.Item("Dep002PslNum"), String.Empty).Trim()
                    r("goirai_kokyaku_zip") = goirai_kakunin_nm
                    If goirai_kakunin_nm.Length = 7 Then
                        r("goirai_kokyaku_zip") = goirai_kakunin_nm.Substring(0, 3) & "-" &
                                        goirai_kakunin_nm.Substring(3)
                    End If
                    r("goirai_kokyaku_adr1") = Core.ReplaceNullValueAsString(biz.Item("Dep002AdrString"), String.Empty).Trim()
                    r("goirai_kokyaku_adr2") = Core.ReplaceNullValueAsString(biz.Item("Dep002AdrBanchiBldNme"), String.Empty).Trim()

                    r("group_condition") = String.Empty
                    r("group_condition") += Core.ReplaceNullValueAsString(r("kakitome_security_sbt"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_zip"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku1_nm"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku2_nm"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr1"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr2"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_kokyaku_adr3"), String.Empty)
                    r("group_condition") += Core.ReplaceNullValueAsString(r("goirai_keisho_kbn"), String.Empty)
                    ' The counter here starts at 1 for each new group and keeps rising. For
                    ' example, 12 rows of one sender are numbered 1 to 12, unlike the wrapped
                    ' numbering in GetData.
                    If selectGroup <> r("group_condition").ToString() Then
                        rownum = 1
                        selectGroup = r("group_condition").ToString()
                    Else
                        rownum = rownum + 1
                    End If
                    r("rownum") = rownum

                    ' This method has no fallback branch. For a code other than 1, 2 or 3, both
                    ' caption columns keep the empty string from the SQL.
                    tekiyou = Core.ReplaceNullValueAsString(r("kakitome_security_sbt"), String.Empty)
                    If tekiyou = "1" Then
                        r("kakitome_security_sbt1") = "簡易書留郵便物等差出票"
                        r("kakitome_security_sbt2") = "簡易書留郵便物等受領証"
                    ElseIf tekiyou = "2" Then
                        r("kakitome_security_sbt1") = "書留郵便物等差出票"
                        r("kakitome_security_sbt2") = "書留郵便物等受領証"
                    ElseIf tekiyou = "3" Then
                        r("kakitome_security_sbt1") = "特定記録郵便物等差出票"
                        r("kakitome_security_sbt2") = "特定記録郵便物等受領証"
                    End If
                    ' A missing weight is read as 0, which never meets the thresholds below. A
                    ' weight of 0 therefore leaves field_yobi03 as stored.
                    Dim sybscMgn As Long
                    sybscMgn = Core.ReplaceNullValueAsLong(r("shohin_jyuryo_amn"), 0)
                    Dim Yobi03 As String = DBHelper.GetString(r("field_yobi03"))
                    Dim yubin_sbt As String = DBHelper.GetString(r("yubin_sbt"))
                    '送り先で重量＞1000グラム＜3001のときは規格外
                    If yubin_sbt = "1" And Yobi03 = "0" Then
                        If sybscMgn > 1000 AndAlso sybscMgn < 3001 Then
                            Yobi03 = "1"
                        End If
                    End If
                    '送り先で重量＞1000グラム＜4001のときは規格外
                    If yubin_sbt = "3" Or yubin_sbt = "8" Then
                        If Yobi03 = "0" Then
                            If sybscMgn > 1000 AndAlso sybscMgn < 4001 Then
                                Yobi03 = "1"
                            End If
                        End If
                    End If

                    ' The remark uses the flag as adjusted above. A row can therefore get it from
                    ' its weight even though the stored field_yobi03 is 0.
                    If yubin_sbt = "1" Or yubin_sbt = "3" Or yubin_sbt = "8" Then
                        If Yobi03 = "1" Then
                            r("Tekiyou") = "規格外"
                        Else
                            r("Tekiyou") = ""
                        End If
                    Else
                        r("Tekiyou") = ""
                    End If
                    If Core.ReplaceNullValueAsString(r("juryosyo_id"), String.Empty).Trim().Length > 12 Then
                        r("juryosyo_id") = r("juryosyo_id").ToString().Substring(0, 12) & "-" &
                                        r("juryosyo_id").ToString().Substring(12)
                    End If
                    Dim JCL As System.Globalization.CultureInfo
                    JCL = New System.Globalization.CultureInfo("ja-JP")
                    Dim JC As New System.Globalization.JapaneseCalendar
                    JCL.DateTimeFormat.Calendar = JC
                    r("systemdate") = DirectCast(r("systemdate1"), DateTime).ToString("ggyy年MM月dd日", JCL)
                    ' The single-name columns are filled here from the parts GetBiz32 just wrote.
                    ' The flattened s_ sort columns were built before that step.
                    r("goirai_kokyaku_nm") = Core.ReplaceNullValueAsString(r("goirai_kokyaku1_nm"), String.Empty) & _
                                    Core.ReplaceNullValueAsString(r("goirai_kokyaku2_nm"), String.Empty)
                    r("todoke_kokyaku_nm") = Core.ReplaceNullValueAsString(r("todoke_kokyaku1_nm"), String.Empty) & _
                                    Core.ReplaceNullValueAsString(r("todoke_kokyaku2_nm"), String.Empty)
                    ' The regrouping follows the same segment-length rules as in GetData. It
                    ' starts from the tracking number merged from dtTsuisekiNo when one matched.
                    selectTsuisekiNO = Core.ReplaceNullValueAsString(r("tsuiseki_no"), String.Empty).Replace("-", String.Empty)
                    '追記番号　空値のときスキップする。
                    If Not selectTsuisekiNO.Equals(String.Empty) Then
                        Dim yobi2 As String
                        Dim i As Integer
                        Dim position As Integer
                        Dim kana As String
                        yobi2 = T070PrtLblCnfMst.GetYobi2Kbn(DBHelper.GetString(r("print_no"))).Trim()
                        position = 0
                        kana = String.Empty
                        r("tsuiseki_no") = String.Empty
                        For i = 0 To yobi2.Split("-").Length - 1
                            r("tsuiseki_no") += kana & selectTsuisekiNO.Substring(position, Integer.Parse(yobi2.Split("-")(i)))
                            position += Integer.Parse(yobi2.Split("-")(i))
                            kana = "-"
                        Next
                    End If
                Next
            End If

            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region "取得処理(帳票出力用)"
    ''' <summary>
    ''' Stamps the current SQL date and the given receipt ID onto the T070DpcPlnTrxHer_3 rows of the
    ''' current member, PC, group and user. The rows are chosen with the same two-pass kanri_no
    ''' selection that GetPrintData uses.
    ''' </summary>
    Public Sub UpdatePrintData(ByVal juryoshoID As String, ByVal argCondition As System.Data.DataTable)
        Dim commandText As New StringBuilder
        Dim cn As DataAccess = DataAccess.GetInstance()

        Try
            Dim whereBuf As New StringBuilder
            Dim conditionList As New List(Of String)
            Dim kanri_no_list As IEnumerable(Of String)
            ' The condition is built on the full table name because the UPDATE uses no alias. The
            ' two passes match GetPrintData, so the rows printed and the rows stamped come from
            ' the same rule.
            kanri_no_list = From r As DataRow In argCondition
                            Where Not (r("kanri_no") Is Nothing OrElse
                                       String.IsNullOrEmpty(r("kanri_no").ToString.Trim()) _
                                       OrElse r("tsuiseki_no") Is Nothing OrElse String.IsNullOrEmpty(r("tsuiseki_no").ToString.Trim()))
                            Select DBHelper.GetString(r("kanri_no"))
            If kanri_no_list.Count > 0 Then
                conditionList.AddRange(kanri_no_list.ToArray())
                whereBuf.AppendLine(GetKANRI_NOConditions(conditionList, "T070DpcPlnTrxHer_3"))
            Else
                kanri_no_list = From r As DataRow In argCondition
                                Where Not (r("kanri_no") Is Nothing OrElse
                                           String.IsNullOrEmpty(r("kanri_no").ToString.Trim()))
                                Select DBHelper.GetString(r("kanri_no"))
                If kanri_no_list.Count > 0 Then
                    conditionList.AddRange(kanri_no_list.ToArray())
                    whereBuf.AppendLine(GetKANRI_NOConditions(conditionList, "T070DpcPlnTrxHer_3"))
                End If
            End If

            ' The transaction starts only after the condition is built. A failure while reading
            ' argCondition therefore reaches the Catch with no transaction open before Rollback
            ' runs.
            cn.BeginTransaction()

            'Update
            commandText.AppendLine(" UPDATE ")
            commandText.AppendLine("    T070DpcPlnTrxHer_3 ")
            commandText.AppendLine(" SET ")
            ' Both assignments reuse the helpers from the readers. The print date therefore comes
            ' from the same SQL date expression, and the ID is quoted the same way as the constant
            ' column in GetPrintData.
            commandText.AppendLine("    juryosyoprint_ymd = " & Utility.SqlHelper.ConvertSqlDate())
            commandText.AppendLine("    ,juryosyo_id = " & Utility.SqlHelper.GetSqlCharForString(juryoshoID))
            commandText.AppendLine(" WHERE 1=1 ")
            ' The four session values from SystemContext limit the update to the current user's
            ' own rows. If no kanri_no condition was produced, every such row for that user is
            ' updated.
            commandText.AppendLine(" AND com_member_id = " & Utility.SqlHelper.GetSqlCharForString(jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.ComMemberID))
            commandText.AppendLine(" AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.ComPcID))
            commandText.AppendLine(" AND login_group_id = " & Utility.SqlHelper.GetSqlCharForString(jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginGroupID))
            commandText.AppendLine(" AND login_user_id = " & Utility.SqlHelper.GetSqlCharForString(jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID))
            'Condition
            commandText.AppendLine(whereBuf.ToString())
            Using query As PreparedQuery = cn.CreatePreparedQuery(commandText.ToString)
                query.ExecuteNoQuery()
            End Using
            ' The work-table delete after the Try runs only on success, because the Catch rethrows
            ' after rolling back.
            cn.Commit()
        Catch ex As Exception
            cn.Rollback()
            Throw ex
        End Try

        'ワークテーブルから情報を削除
        T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

    End Sub

    ''' <summary>受領証IDを採番する</summary>
    ''' <param name="ComMemberID">委託者コード</param>
    ''' <returns>受領証ID</returns>
    Public Shared Function GetJURYOSYO_ID(ByVal ComMemberID As String) As String
        ' The sequence is drawn under the key "012" from T070Numbering. Each call consumes a
        ' number whether or not the resulting ID is used.
        Dim Numbering As Integer
        Numbering = T070Numbering.GetNo("012")
        ' The member code is left-aligned and padded to at least 8 characters, then a hyphen, then
        ' the number zero-padded to at least 3 digits. For example, AB12 and 7 give "AB12
        ' -007", and longer codes or numbers of 1000 and above are not cut.
        Return String.Format("{0,-8}-{1:D3}", ComMemberID, Numbering)

    End Function
    ''' <summary>文字列生成</summary>
    Private Function GetSortStringByDt(ByRef dtSort As DataTable) As String
        ' Turns the rows of dtSort into an ORDER BY clause. Each row's column and sort values are
        ' written in row order, qualified with T070DpcPlnTrxHer_1. An empty table yields an empty
        ' string, which the callers check through Rows.Count.
        Dim sbc As New StringBuilder
        If dtSort.Rows.Count > 0 Then
            sbc.AppendLine(" ORDER BY ")
            ' Every row except the last ends with a comma. Two rows, kanri_no ASC and print_no
            ' DESC, give "ORDER BY T070DpcPlnTrxHer_1.kanri_no ASC, T070DpcPlnTrxHer_1.print_no
            ' DESC".
            For n As Integer = 0 To dtSort.Rows.Count - 2
                sbc.AppendLine(" T070DpcPlnTrxHer_1." + dtSort.Rows(n)("column") + " " + dtSort.Rows(n)("sort") + ",")
            Next
            sbc.AppendLine(" T070DpcPlnTrxHer_1." + dtSort.Rows(dtSort.Rows.Count - 1)("column") + " " + dtSort.Rows(dtSort.Rows.Count - 1)("sort") + " ")
        End If
        Return sbc.ToString
    End Function

    ''' <summary>
    ''' Resolves the sending office for one kanri_no and returns a Hashtable that always holds all
    ''' eleven keys. Any key that could not be resolved holds an empty string. The callers read
    ''' EntNme, BEsNme, Dep001Nme, Dep002Nme, the postcode and two address parts from it.
    ''' </summary>
    Private Function GetBiz32(argKanriNo As String) As Hashtable
        Dim hashBiz32 As New Hashtable
        '処理データ列定義
        Dim targetTransaction As Nullable(Of T070DpcPlnTrxHer.T070DpcPlnTrxData) = _
            T070DpcPlnTrxHer.CreateTransactionStructure(argKanriNo)
        Dim dcmBiz As DataRow = Nothing
        Dim dt As DataTable = New DataTable
        Dim cntmbrName As String = String.Empty
        Dim getDaibikiKbnStandardResult As Boolean = False
        ' When no transaction structure exists for the kanri_no, the result flag stays False and
        ' every entry stays empty.
        If targetTransaction.HasValue Then
            Select Case targetTransaction.Value.Head.input_kbn
                Case "1"
                    getDaibikiKbnStandardResult = _
                    BizCommon.GetDaibikiKbnStandard(targetTransaction.Value, dcmBiz, dt, cntmbrName, BizCommon.GETKIND.JURYOSYO)
                ' Input types 1 to 4 share the standard lookup, type 5 uses the shipment variant,
                ' and type 7 branches again on syuka_renkei_kbn. Any other input type gives False.
                Case "3", "2", "4"
                    getDaibikiKbnStandardResult = _
                    BizCommon.GetDaibikiKbnStandard(targetTransaction.Value, dcmBiz, dt, cntmbrName, BizCommon.GETKIND.JURYOSYO)
                Case "5"
                    getDaibikiKbnStandardResult = _
                    BizCommon.GetDaibikiKbnSyukka(targetTransaction.Value, dcmBiz, dt, cntmbrName, BizCommon.GETKIND.JURYOSYO)
                ' For type 7, only syuka_renkei_kbn 1 and 2 run a lookup. Any other value leaves
                ' the flag False.
                Case "7"
                    Dim dtrenrakusaki As New DataTable
                    Select Case targetTransaction.Value.Head.syuka_renkei_kbn
                        Case "1"
                            getDaibikiKbnStandardResult = _
                            BizCommon.GetDaibikiKbnShitenCyokusetsu(targetTransaction.Value, _
                                                                    dcmBiz, _
                                                                    dt, _
                                                                    dtrenrakusaki, _
                                                                    cntmbrName, _
                                                                    BizCommon.GETKIND.JURYOSYO)
                        Case "2"
                            Dim dtCusStaff As New DataTable
                            ' The return value of GetDaibikiKbnZenkoku is negated here. In this
                            ' branch, a False return from it is what lets the office codes be read
                            ' from dt.
                            getDaibikiKbnStandardResult = _
                            Not BizCommon.GetDaibikiKbnZenkoku(targetTransaction.Value, _
                                                                dcmBiz, _
                                                                dt, _
                                                                dtrenrakusaki, _
                                                                dtCusStaff, _
                                                                cntmbrName, _
                                                                BizCommon.GETKIND.JURYOSYO)
                    End Select
                Case Else
                    getDaibikiKbnStandardResult = _
                    False
            End Select
        End If

        Dim entCod As String = String.Empty
        Dim BEsCod As String = String.Empty
        Dim Dep001Cod As String = String.Empty
        Dim Dep002Cod As String = String.Empty
        Dim EntNme As String = String.Empty
        Dim BEsNme As String = String.Empty
        Dim Dep001Nme As String = String.Empty
        Dim Dep002Nme As String = String.Empty
        Dim Dep002PslNum As String = String.Empty
        Dim Dep002AdrString As String = String.Empty
        Dim Dep002AdrBanchiBldNme As String = String.Empty

        ' A True flag is taken to mean that dt has at least one row. Only that first row supplies
        ' the four office codes.
        If getDaibikiKbnStandardResult Then
            entCod = dt.Rows(0)("fpd_ent_cod").ToString()
            BEsCod = dt.Rows(0)("fpd_bes_cod").ToString()
            Dep001Cod = dt.Rows(0)("fpd_dep001_cod").ToString()
            Dep002Cod = dt.Rows(0)("fpd_dep002_cod").ToString()

            Dim dt2 As DataTable

            Dim dataEntReportDatadepo1 As New Ent420107I01R01
            ' The office names and address come from the first row of the name lookup. If that
            ' lookup returns no rows, the codes are kept but every name and address stays empty.
            dt2 = dataEntReportDatadepo1.GetOfficeName(entCod, BEsCod, Dep001Cod, Dep002Cod)

            If dt2.Rows.Count > 0 Then
                EntNme = Core.ReplaceNullValueAsString(dt2.Rows(0)("EntNme"), String.Empty).Trim()
                BEsNme = Core.ReplaceNullValueAsString(dt2.Rows(0)("BEsNme"), String.Empty).Trim()
                Dep001Nme = Core.ReplaceNullValueAsString(dt2.Rows(0)("Dep001Nme"), String.Empty).Trim()
                Dep002Nme = Core.ReplaceNullValueAsString(dt2.Rows(0)("Dep002Nme"), String.Empty).Trim()
                Dep002PslNum = Core.ReplaceNullValueAsString(dt2.Rows(0)("Dep002PslNum"), String.Empty).Trim()
                Dep002AdrString = Core.ReplaceNullValueAsString(dt2.Rows(0)("Dep002AdrString"), String.Empty).Trim()
                Dep002AdrBanchiBldNme = Core.ReplaceNullValueAsString(dt2.Rows(0)("Dep002AdrBanchiBldNme"), String.Empty).Trim()
            End If

        End If
        ' All eleven keys are added in every case, so callers' Item lookups find a string value
        ' even when the transaction or office could not be resolved.
        hashBiz32.Add("EntCod", entCod)
        hashBiz32.Add("BEsCod", BEsCod)
        hashBiz32.Add("Dep001Cod", Dep001Cod)
        hashBiz32.Add("Dep002Cod", Dep002Cod)

        hashBiz32.Add("EntNme", EntNme)
        hashBiz32.Add("BEsNme", BEsNme)
        hashBiz32.Add("Dep001Nme", Dep001Nme)
        hashBiz32.Add("Dep002Nme", Dep002Nme)
        hashBiz32.Add("Dep002PslNum", Dep002PslNum)
        hashBiz32.Add("Dep002AdrString", Dep002AdrString)
        hashBiz32.Add("Dep002AdrBanchiBldNme", Dep002AdrBanchiBldNme)
        Return hashBiz32
    End Function
#End Region

End Class
