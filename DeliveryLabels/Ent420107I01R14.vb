' Reads joined rows from the three T070DpcPlnTrxHer tables, keeping only rows with yubin_sbt 7 or
' 8 and H3.del_kbn 0, and turns them into print-ready DataTables. Each reader adds display
' columns: an era-formatted system date, hyphenated postal codes, a grouped tracking number with
' barcode text, month and day of the delivery date, and a label for kakitome_security_sbt. Each
' reader then pads the result with blank rows so blocks fill out to five rows. GetData numbers and
' pads rows per hikae_id group, while GetPrintData stamps a caller-given ID on every row and pads
' only the tail. UpdatePrintData writes the print date and an ID, such as one built by
' GetJURYOSYO_ID, back to matching H3 rows for the current login context.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' 書留等一覧データクラス
''' </summary>
Public Class Ent420107I01R14
    Inherits EntReportDataBase

#Region "GetKakitomeichiran : 書留等一覧取得メソッド"

    ''' <summary>
    ''' 書留等一覧を取得するメソッド
    ''' </summary>
    ''' <param name="form">帳票フォームクラス</param>
    ''' <returns>書留等一覧クラス</returns>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        '2017/5/5 ADD Start
        Dim hikaeID As String
        '2017/5/5 ADD End
        Dim sbuSql As StringBuilder = New StringBuilder()

        ' Holds the group_condition of the previous row so a change of hikae_id can be detected
        ' while walking the sorted rows.
        Dim hikae As String = String.Empty
        Dim tsuiseki_no_Num As String = String.Empty

        ' Position of the current row inside its hikae_id group, counted from 0. It is reset on
        ' each group change and drives the 1 to 5 rownum cycle.
        Dim i_cnt As Integer = 0              '１連指図書書留カウント用

        ' 取得結果設定
        Dim dtResult As DataTable = New DataTable()

        '2017/1/19 ワークDB統合対応 Mod BEGIN
        'Sql文作成
        ' SQL文
        'SelectSql

        Dim tsuiseki_no_Left As String = String.Empty
        ' Both wrapper characters are reassigned in every branch of the tracking-number check, so
        ' nothing carries over from the previous row.
        Dim tsuiseki_no_Right As String = String.Empty

        ' The empty-string columns are placeholders that the loop below fills per row. The extra
        ' columns systemdate, group_condition and rownum are added after the fill instead.
        sbuSql.AppendLine("SELECT ")
        sbuSql.AppendLine(SqlHelper.ConvertSqlDate() + " AS systemdate1")
        sbuSql.AppendLine("    ,H1.yubin_sbt")
        sbuSql.AppendLine("    ,RTRIM(H3.juryosyo_id) as hikae_id")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku_zip ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku1_nm ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku2_nm ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku_adr1 ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku_adr2 ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku_adr3 ")
        sbuSql.AppendLine("    ,H1.todoke_kokyaku_tel ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku_zip ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku1_nm ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku2_nm ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku_adr1 ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku_adr2 ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku_adr3 ")
        sbuSql.AppendLine("    ,H1.goirai_kokyaku_tel ")
        sbuSql.AppendLine("    ,H1.kakitome_security_sbt ")
        sbuSql.AppendLine("    ,'' as kakitome_security_sbtNM")
        sbuSql.AppendLine("    ,H2.songaiyosyo_amn ")
        sbuSql.AppendLine("    ,H1.tsuiseki_no")
        sbuSql.AppendLine("    ,'' as tsuiseki_no_Bar")
        sbuSql.AppendLine("    ,H2.haitatsushitei_ymd ")
        sbuSql.AppendLine("    ,'' as haitatsushitei_ymd_M ")
        sbuSql.AppendLine("    ,'' as haitatsushitei_ymd_D ")
        sbuSql.AppendLine("    ,H2.haitatsushitei_zon_kbn ")
        sbuSql.AppendLine("    ,H1.print_no ")
        sbuSql.AppendLine("    ,H1.kanri_no ")
        ' All three tables are matched on the full key of member, PC, group, user, kanri_no,
        ' meisai_no and meisai_eda_no, so a row appears only if it exists in all three tables.
        sbuSql.AppendLine("FROM      ((T070DpcPlnTrxHer_1 AS H1                            ")
        sbuSql.AppendLine("            INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        sbuSql.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        sbuSql.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        sbuSql.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        sbuSql.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        sbuSql.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        sbuSql.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        sbuSql.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no)            ")
        sbuSql.AppendLine("            INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        sbuSql.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        sbuSql.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        sbuSql.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        sbuSql.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        sbuSql.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        sbuSql.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        sbuSql.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no)           ")
        ' WHERE 1=1 lets every later condition, including the kanri_no clause and any appended
        ' text, start with AND.
        sbuSql.AppendLine("WHERE 1=1 ")
        sbuSql.AppendLine(" AND H3.del_kbn = '0'                                ")
        sbuSql.AppendLine(" AND (H1.yubin_sbt = '7'  ")
        sbuSql.AppendLine(" OR   H1.yubin_sbt = '8') ")
        ' Appends the kanri_no restriction built from the form's list, qualified with the H1
        ' alias.
        sbuSql.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))
        ' The sort clause is written against full table names, but the FROM clause aliases those
        ' tables, so the names are rewritten to H1 and H3 before appending.
        sbuSql.AppendLine(GetSortString(form).Replace("T070DpcPlnTrxHer_1", "H1").Replace("T070DpcPlnTrxHer_3", "H3"))

        Try

            ' The query runs in a Using block so the prepared query is disposed even when Fill
            ' throws.
            Using prepQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbuSql.ToString())
                prepQuery.Fill(dtResult)
            End Using

            ' 処理.初期化
            Entity.T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)
            '2017/1/19 ワークDB統合対応 Mod END

            If dtResult.Rows.Count > 0 Then
                ' Counts processed rows; it is 0 only on the first row, which forces the group
                ' counter to reset there.
                Dim iCount As Integer = 0

                ' Columns added by name alone are String typed, so rownum is stored as text such
                ' as "3" and is read back through ReplaceNullValueAsInteger below.
                dtResult.Columns.Add("systemdate")
                'ソート設定カラム追加
                dtResult.Columns.Add("group_condition")
                dtResult.Columns.Add("rownum")

                ' データあり
                For Each dr As DataRow In dtResult.Rows
                    dr("group_condition") = String.Empty
                    ' Grouping relies on rows with the same hikae_id being adjacent after the
                    ' sort. A hikae_id that reappears later starts a new count.
                    dr("group_condition") += Utility.Core.ReplaceNullValueAsString(dr("Hikae_id"), String.Empty)

                    ' サマリー指定がない場合、セッション管理のサマリー設定を行う
                    ' サマリー項目が変わる場合、サマリー列を１に初期化(印刷順含む)する。
                    '  グループ条件がない場合は、最初のグループ条件をセット
                    If hikae <> dr("group_condition").ToString() OrElse iCount = 0 Then
                        ' Resets the counter on the first row and whenever hikae_id differs from
                        ' the previous row.
                        i_cnt = 0
                        hikae = dr("group_condition").ToString()
                    Else
                        i_cnt += 1
                    End If
                    ' rownum cycles 1 to 5 within a group. For example, a group of 7 rows gets
                    ' 1,2,3,4,5,1,2, so every fifth row closes a block.
                    dr("rownum") = (i_cnt Mod 5) + 1

                    ' Only codes "0" and "2" get a text label; any other value, including null,
                    ' becomes an empty string.
                    Select Case Utility.Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), String.Empty)
                        Case "0" : dr("kakitome_security_sbtNM") = "普通"
                        Case "2" : dr("kakitome_security_sbtNM") = "書留"
                        Case Else : dr("kakitome_security_sbtNM") = ""
                    End Select

                    ' 現在の日付
                    Dim jpcalendar As New System.Globalization.CultureInfo("ja-JP")
                    ' Assigning JapaneseCalendar to the ja-JP culture makes the gg and yy
                    ' specifiers yield the era name and the year within that era. The DirectCast
                    ' below requires systemdate1 to come back as a Date; otherwise it throws and
                    ' the exception propagates.
                    Dim dtcalendar As New System.Globalization.JapaneseCalendar()
                    jpcalendar.DateTimeFormat.Calendar = dtcalendar
                    ' 平成を設定する
                    dr("systemdate") = DirectCast(dr("systemdate1"), Date).ToString("ggyy年MM月dd日", jpcalendar)

                    Dim wkZip As String = String.Empty
                    ' A trimmed 7-character postal code is split 3+4, so "1000001" becomes
                    ' "100-0001". Any other length is stored trimmed but unchanged.
                    wkZip = Utility.Core.ReplaceNullValueAsString(dr("todoke_kokyaku_zip"), String.Empty).Trim()
                    dr("todoke_kokyaku_zip") = wkZip
                    If wkZip.Length = 7 Then dr("todoke_kokyaku_zip") = wkZip.Substring(0, 3) & "-" & wkZip.Substring(3)


                    ' The sender postal code goes through the same 7-character split as the
                    ' recipient code.
                    wkZip = Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_zip"), String.Empty).Trim()
                    dr("goirai_kokyaku_zip") = wkZip
                    If wkZip.Length = 7 Then dr("goirai_kokyaku_zip") = wkZip.Substring(0, 3) & "-" & wkZip.Substring(3)

                    '2017/05/10 追跡バーコード
                    tsuiseki_no_Num = Utility.Core.ReplaceNullValueAsString(dr("tsuiseki_no"), String.Empty).Replace("-", String.Empty).Trim()
                    ' Hyphens are stripped first, so "1234-5678-9012" gives the 12 characters
                    ' "123456789012". That is shown as 4-4-4 and wrapped with A for the barcode.
                    ' Characters past the twelfth are left out of the display text but kept in the
                    ' barcode text.
                    If tsuiseki_no_Num.Length >= 12 Then
                        dr("tsuiseki_no") = tsuiseki_no_Num.Substring(0, 4) & "-" & tsuiseki_no_Num.Substring(4, 4) & "-" & tsuiseki_no_Num.Substring(8, 4)
                        tsuiseki_no_Left = "A"
                        tsuiseki_no_Right = "A"
                    ElseIf tsuiseki_no_Num.Length >= 11 Then
                        ' Exactly 11 characters are shown as 3-4-4 and wrapped with C. For
                        ' example, "12345678901" becomes "123-4567-8901" and the barcode text
                        ' "C12345678901C".
                        dr("tsuiseki_no") = tsuiseki_no_Num.Substring(0, 3) & "-" & tsuiseki_no_Num.Substring(3, 4) & "-" & tsuiseki_no_Num.Substring(7, 4)
                        tsuiseki_no_Left = "C"
                        tsuiseki_no_Right = "C"
                    Else
                        ' With fewer than 11 characters the displayed tsuiseki_no keeps its
                        ' original value, hyphens included. The barcode text is then the bare
                        ' characters with no wrapper.
                        tsuiseki_no_Left = String.Empty
                        tsuiseki_no_Right = String.Empty
                    End If
                    ' The barcode column is filled even when the tracking number is empty; it then
                    ' holds an empty string.
                    dr("tsuiseki_no_Bar") = String.Format("{0}{1}{2}", tsuiseki_no_Left, tsuiseki_no_Num, tsuiseki_no_Right)

                    Dim wkDateTime As Date = System.DateTime.Now
                    ' Month and day start as DBNull so an unparseable or missing delivery date
                    ' leaves both print fields empty.
                    dr("haitatsushitei_ymd_M") = DBNull.Value
                    dr("haitatsushitei_ymd_D") = DBNull.Value
                    ' Month and day are stored without leading zeros, so month 03 gives "3".
                    If TryParseDateTime(dr("haitatsushitei_ymd"), wkDateTime) Then
                        dr("haitatsushitei_ymd_M") = wkDateTime.Month.ToString()
                        dr("haitatsushitei_ymd_D") = wkDateTime.Day.ToString()
                    End If

                    iCount += 1

                Next
            End If

            ' 空白行を追加するデータを取得する
            If dtResult.Rows.Count > 0 Then

                '2017/5/5 ADD Start
                hikaeID = Utility.Core.ReplaceNullValueAsString(dtResult.Rows(0)("hikae_id"), "")
                '2017/5/5 ADD End

                Dim rowNum As Integer = Utility.Core.ReplaceNullValueAsInteger(dtResult.Rows(0)("rownum"), 0)
                ' rowNum and hikaeID describe the previous data row. They are seeded from row 0,
                ' and the loop starts at index 1.
                Dim iRows As Integer = 0
                Dim drTemp As DataRow
                Dim i As Integer = 1
                ' iLastRow grows with every inserted blank row so the loop still reaches the last
                ' original data row.
                Dim iLastRow As Integer = dtResult.Rows.Count - 1
                'forデータ
                Do While i <= iLastRow
                    'データの行数により、（i
                    'DataTableの行数初期値＝１）
                    '書留データは、各々の控えに、５行までの場合、６行目から控えIDが変わり
                    '控えｔ前に５行の空白行を追加する
                    '新しい控え　=　現在の控えID取得　
                    iRows = Utility.Core.ReplaceNullValueAsInteger(dtResult.Rows(i)("rownum"), 0)
                    ' A group block that ended at rownum 5 is already full. Only a shorter block
                    ' is padded, and only when the current row starts a new block (rownum 1).
                    If rowNum < 5 Then

                        If iRows = 1 Then

                            ' Inserts 5 - rowNum blanks before the current row. For example, if
                            ' group A ends at rownum 3 and group B starts at index 3, two blanks
                            ' go in at indexes 3 and 4, and B's first row moves to index 5.
                            For j = 1 To 5 - rowNum
                                drTemp = dtResult.NewRow()
                                drTemp("haitatsushitei_zon_kbn") = String.Empty
                                drTemp("hikae_id") = hikaeID
                                drTemp("group_condition") = hikaeID
                                ' Blank rows carry the previous group's hikae_id and
                                ' group_condition so they stay in that group.
                                ' haitatsushitei_zon_kbn is an empty string, and every other
                                ' column stays DBNull.
                                dtResult.Rows.InsertAt(drTemp, i)
                                i += 1
                                iLastRow += 1
                            Next
                        End If

                    End If

                    '現在の控「えID = rownumが１の時（１行目）の項目
                    rowNum = Utility.Core.ReplaceNullValueAsInteger(dtResult.Rows(i)("rownum"), 0)
                    ' After any insertion, i points back at the original current row, so these
                    ' values describe it for the next comparison before i advances.
                    hikaeID = Utility.Core.ReplaceNullValueAsString(dtResult.Rows(i)("hikae_id"), "")
                    i += 1
                Loop

                Dim tempCount As Integer
                tempCount = dtResult.Rows.Count
                '新しい控えID　=　現在の控えIDを取得する
                Dim newHikaeId As String = Utility.Core.ReplaceNullValueAsString(dtResult.Rows(tempCount - 1)("hikae_id"), "")
                ' The loop never pads after the last group, so the final block is handled here. A
                ' last rownum of 2 adds 3 blank rows at the end, and a last rownum of 5 adds none.
                Dim newRowCount = Utility.Core.ReplaceNullValueAsInteger(dtResult.Rows(tempCount - 1)("rownum"), 0)
                If newRowCount < 5 Then
                    For j = 1 To 5 - newRowCount
                        Dim drLast As DataRow = dtResult.NewRow()
                        drLast("haitatsushitei_zon_kbn") = String.Empty
                        drLast("hikae_id") = newHikaeId
                        drLast("group_condition") = newHikaeId
                        dtResult.Rows.Add(drLast)
                    Next

                End If
            End If

            ' With no matching rows the table is returned with only the queried columns; the three
            ' extra columns are never added.
            Return dtResult

        Catch ex As Exception
            ' Any failure in the query, the work-table deletion or the row processing is rethrown
            ' to the caller.
            Throw ex
        End Try

    End Function


#End Region

#Region "GetPrintData : 印刷データ取得メソッド"

    ''' <summary>
    ''' 書留等一覧を取得するメソッド
    ''' </summary>
    ''' <returns>書留等一覧データテーブル</returns>
    Public Function GetPrintData(ByVal HikaeID As String, ByVal dtCondition As DataTable) As DataTable

        ' Uses the same joins and filters as GetData, but hikae_id comes from the parameter rather
        ' than from H3, and rows are ordered by kanri_no.
        Dim sbSql As StringBuilder = New StringBuilder()
        Dim hikae As String = String.Empty

        ' An Integer local starts at 0 in Visual Basic, so rownum numbering begins at 1.
        Dim iCount As Integer       ' １連指図書書留カウント用

        Dim resutlt As DataTable = New DataTable()

        'Sql文作成
        ' SQL文
        'SelectSql

        sbSql.AppendLine("SELECT ")
        sbSql.AppendLine(SqlHelper.ConvertSqlDate() + " AS systemdate1")
        sbSql.AppendLine("    ,H1.yubin_sbt")
        ' The caller's ID is embedded as a SQL string literal, so every returned row carries the
        ' same hikae_id.
        sbSql.AppendLine("    ," & SqlHelper.GetSqlCharForString(HikaeID) & " as hikae_id")
        sbSql.AppendLine("    ,H1.todoke_kokyaku_zip ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku1_nm ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku2_nm ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku_adr1 ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku_adr2 ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku_adr3 ")
        sbSql.AppendLine("    ,H1.todoke_kokyaku_tel ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku_zip ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku1_nm ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku2_nm ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku_adr1 ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku_adr2 ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku_adr3 ")
        sbSql.AppendLine("    ,H1.goirai_kokyaku_tel ")
        sbSql.AppendLine("    ,H1.kakitome_security_sbt ")
        sbSql.AppendLine("    ,'' as kakitome_security_sbtNM")
        sbSql.AppendLine("    ,H2.songaiyosyo_amn ")
        sbSql.AppendLine("    ,H1.tsuiseki_no")
        sbSql.AppendLine("    ,'' as tsuiseki_no_Bar")
        sbSql.AppendLine("    ,H2.haitatsushitei_ymd ")
        sbSql.AppendLine("    ,'' as haitatsushitei_ymd_M ")
        sbSql.AppendLine("    ,'' as haitatsushitei_ymd_D ")
        '2017.6.13  商品 2 次開発対応 ADD Start
        sbSql.AppendLine("    ,H2.haitatsushitei_zon_kbn ")
        '2017.6.13  商品 2 次開発対応 ADD End
        sbSql.AppendLine("    ,H1.kanri_no")
        sbSql.AppendLine("    ,H1.print_no ")

        ' The join keys match GetData exactly, so the same rows qualify apart from the kanri_no
        ' and ordering differences.
        sbSql.AppendLine("FROM      ((T070DpcPlnTrxHer_1 AS H1                            ")
        sbSql.AppendLine("            INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        sbSql.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        sbSql.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        sbSql.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        sbSql.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        sbSql.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        sbSql.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        sbSql.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no)            ")
        sbSql.AppendLine("            INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        sbSql.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        sbSql.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        sbSql.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        sbSql.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        sbSql.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        sbSql.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        sbSql.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no)            ")
        sbSql.AppendLine("WHERE 1=1 ")
        sbSql.AppendLine(" AND H3.del_kbn = '0'                                ")
        sbSql.AppendLine(" AND (H1.yubin_sbt = '7'  ")
        sbSql.AppendLine(" OR   H1.yubin_sbt = '8') ")

        '20170418 睦雑草切替チェックボックス処理
        '  印刷XMLから選択された管理番号のリストを作成する
        Dim lstCondition As New List(Of String)
        ' Collects the non-blank kanri_no values from dtCondition, which must have a kanri_no
        ' column. A DBNull value turns into an empty string and is filtered out by the same check.
        Dim query = From row As DataRow _
                    In dtCondition _
                    Where Not row("kanri_no") Is Nothing AndAlso Not String.IsNullOrEmpty(row("kanri_no").ToString.Trim) _
                    Select DBHelper.GetString(row("kanri_no"))
        ' If no non-blank kanri_no is found, no kanri_no condition is added, and every row with
        ' yubin_sbt 7 or 8 is returned.
        If query.Count > 0 Then
            lstCondition.AddRange(query.ToArray)
            sbSql.AppendLine(GetKANRI_NOConditions(lstCondition, "H1"))
        End If

        ' A fixed order is used here; no sort clause is applied.
        sbSql.AppendLine(" ORDER BY H1.kanri_no ASC ")

        Try
            Using prepQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                prepQuery.Fill(resutlt)
            End Using

            ' The extra columns are added as String, as in GetData.
            If resutlt.Rows.Count > 0 Then
                resutlt.Columns.Add("systemdate")
                'ソート設定カラム追加
                resutlt.Columns.Add("group_condition")
                resutlt.Columns.Add("rownum")

                ' データあり
                For Each dr As DataRow In resutlt.Rows
                    ' group_condition is left empty because the whole result forms one group.
                    ' rownum therefore cycles 1 to 5 over all rows in kanri_no order.
                    dr("group_condition") = String.Empty

                    ' サマリー指定がない場合、セッション管理のサマリー設定を行う
                    ' サマリー項目が変わる場合、サマリー列を１に初期化(印刷順含む)する。
                    '  グループ条件がない場合は、最初のグループ条件をセット
                    dr("rownum") = (iCount Mod 5) + 1

                    ' Same label mapping as GetData: only "0" and "2" get text.
                    Select Case Utility.Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), String.Empty)
                        Case "0" : dr("kakitome_security_sbtNM") = "普通"
                        Case "2" : dr("kakitome_security_sbtNM") = "書留"
                        Case Else : dr("kakitome_security_sbtNM") = ""
                    End Select
                    ' The era-formatted date is built the same way as in GetData and needs
                    ' systemdate1 to be a Date.
                    Dim jpcalendar As New System.Globalization.CultureInfo("ja-JP")
                    Dim dtcalendar As New System.Globalization.JapaneseCalendar()
                    jpcalendar.DateTimeFormat.Calendar = dtcalendar
                    dr("systemdate") = DirectCast(dr("systemdate1"), Date).ToString("ggyy年MM月dd日", jpcalendar)
                    '郵便番号
                    Dim wkZip As String = String.Empty
                    ' Recipient and sender postal codes get the same 3+4 split for 7-character
                    ' values.
                    wkZip = Utility.Core.ReplaceNullValueAsString(dr("todoke_kokyaku_zip"), String.Empty).Trim()
                    dr("todoke_kokyaku_zip") = wkZip
                    If wkZip.Length = 7 Then dr("todoke_kokyaku_zip") = wkZip.Substring(0, 3) & "-" & wkZip.Substring(3)

                    '差出人
                    wkZip = Utility.Core.ReplaceNullValueAsString(dr("goirai_kokyaku_zip"), String.Empty).Trim()
                    dr("goirai_kokyaku_zip") = wkZip
                    If wkZip.Length = 7 Then dr("goirai_kokyaku_zip") = wkZip.Substring(0, 3) & "-" & wkZip.Substring(3)

                    ' 配達指定日/Mをセット
                    ' 配達指定日/Dをセット
                    Dim wkDateTime As Date = System.DateTime.Now
                    ' Month and day stay DBNull unless TryParseDateTime succeeds.
                    dr("haitatsushitei_ymd_M") = DBNull.Value
                    dr("haitatsushitei_ymd_D") = DBNull.Value
                    If TryParseDateTime(dr("haitatsushitei_ymd"), wkDateTime) Then
                        dr("haitatsushitei_ymd_M") = wkDateTime.Month.ToString()
                        dr("haitatsushitei_ymd_D") = wkDateTime.Day.ToString()
                    End If

                    ' iCount counts every data row, so rownum here is independent of hikae_id.
                    ' Tracking-number formatting is not done in this method, so tsuiseki_no_Bar
                    ' stays empty.
                    iCount += 1

                Next
            End If

            ' 空白行を追加するデータを取得する
            If resutlt.Rows.Count > 0 Then
                ' 最終行のCount
                Dim iRowCount As Integer = resutlt.Rows.Count
                ' 行の数 % 5 最後１－４行目の行カウント
                Dim iCountRow As Integer = ((5 - (iRowCount Mod 5)))

                ' For 7 rows, 7 Mod 5 = 2 and 5 - 2 = 3, so 3 blanks are added. For 10 rows the
                ' value is 5, which fails the check, so a full block gets no padding.
                If iCountRow < 5 Then
                    ' ５行になるまで空白行を追加
                    For j As Integer = 0 To iCountRow - 1
                        ' These tail blanks get no hikae_id or group_condition, only an empty
                        ' haitatsushitei_zon_kbn.
                        Dim drTemp As DataRow = resutlt.NewRow()
                        drTemp("haitatsushitei_zon_kbn") = String.Empty
                        resutlt.Rows.Add(drTemp)
                    Next
                End If

            End If

            ' An empty query result is returned with only the queried columns and no padding.
            Return resutlt

        Catch ex As Exception
            ' Errors from the query or the row processing are rethrown unchanged to the caller.
            Throw ex
        End Try

    End Function

#End Region

#Region "GetSortStringByDt : ソート文字列を取得するメソッド"

    ''' <summary>
    ''' ソート文字列を取得する処理
    ''' </summary>
    ''' <returns>ソート文字列</returns>
    Private Function GetSortStringByDt(ByRef dtSort As DataTable) As String
        ' Builds an ORDER BY clause from rows that each hold a column name and a sort direction.
        Dim sort As New StringBuilder

        ' サマリー指定された場合設定する
        If dtSort.Rows.Count > 0 Then
            sort.AppendLine(" ORDER BY ")
            ' Every row but the last is written with a trailing comma. For example, (kanri_no,
            ' ASC) and (print_no, DESC) give "T070DpcPlnTrxHer_1.kanri_no ASC," followed by
            ' "T070DpcPlnTrxHer_1.print_no DESC".
            For i As Integer = 0 To dtSort.Rows.Count - 2
                sort.AppendLine((" T070DpcPlnTrxHer_1." + dtSort.Rows(i).Item("column") + " " + dtSort.Rows(i).Item("sort") + ","))
            Next
            ' The last row closes the list without a comma. Every column is prefixed with the full
            ' T070DpcPlnTrxHer_1 table name.
            sort.AppendLine((" T070DpcPlnTrxHer_1." + dtSort.Rows(dtSort.Rows.Count - 1).Item("column") + " " + dtSort.Rows(dtSort.Rows.Count - 1).Item("sort") + " "))
        End If

        ' An empty dtSort yields an empty string, so no ORDER BY is added.
        Return sort.ToString()
    End Function

#End Region

#Region "TryParseDateTime : 日付変換メソッド"

    ''' <summary>
    ''' Returns True with the parsed Date, or False with value set to the current time. The caller
    ''' must check the result rather than the value.
    ''' </summary>
    Friend Shared Function TryParseDateTime(ByVal obj As Object, ByRef value As Date) As Boolean
        ' The formats cover an 8-digit date, dates with separators with or without leading zeros,
        ' and the same forms with a time. In a .NET custom format, "/" means the culture's date
        ' separator, so those patterns depend on CurrentCulture.
        Dim patternList As New List(Of String)
        patternList.Add("yyyyMMdd")
        patternList.Add("yyyy/M/d")
        patternList.Add("yyyy-M-d")
        patternList.Add("yyyy/MM/dd")
        patternList.Add("yyyy-MM-dd")
        patternList.Add("yyyyMMddHHmmss")
        patternList.Add("yyyy/MM/dd HH:mm:ss")
        patternList.Add("yyyy-MM-dd HH:mm:ss")
        patternList.Add("yyyy/M/d HH:mm:ss")
        patternList.Add("yyyy-M-d HH:mm:ss")
        patternList.Add("yyyy/MM/dd H:m:s")
        patternList.Add("yyyy-MM-dd H:m:s")
        patternList.Add("yyyy/M/d H:m:s")
        patternList.Add("yyyy-M-d H:m:s")
        ' The read-only wrapper is converted back to an array for TryParseExact below.
        Dim formats As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = patternList.AsReadOnly()

        Dim ret As Boolean = False
        ' The fallback is the current time, which is returned whenever parsing fails.
        Dim parseResult As Date = System.DateTime.Now
        Try
            ' A value that is already a Date is returned as-is without any string parsing.
            If TypeOf obj Is Date Then
                parseResult = DirectCast(obj, Date)
                ret = True
                Exit Try
            End If
            ' Nothing returns False. DBNull is not Nothing, but its ToString gives an empty
            ' string, which matches no format.
            If obj Is Nothing Then Exit Try

            Dim date1 As Date = Date.Now
            ' Leading and trailing spaces are ignored, so padded database text still parses. A
            ' value with no zone information is treated as local time.
            Dim style As System.Globalization.DateTimeStyles = (System.Globalization.DateTimeStyles.AllowLeadingWhite Or (System.Globalization.DateTimeStyles.AllowTrailingWhite Or System.Globalization.DateTimeStyles.AssumeLocal))
            ' TryParseExact tries each listed format and succeeds on the first exact match. A date
            ' that matches no format returns False without throwing.
            If Date.TryParseExact(obj.ToString, formats.ToArray, System.Globalization.CultureInfo.CurrentCulture, style, date1) Then
                parseResult = date1
                ret = True
            End If
        Catch ex As Exception
            ' Unexpected exceptions are logged and swallowed, so the method returns False instead
            ' of throwing.
            WriteErrLog.WriteErrLog(ex)
        End Try

        ' The ByRef output is always assigned, with either the parsed date or the fallback.
        value = parseResult

        Return ret

    End Function
#End Region

#Region "書留item採番"

    ''' <summary>
    ''' 書留item採番
    ''' </summary>
    ''' <param name="ComMemberID">会員番号</param>
    Public Shared Function GetJURYOSYO_ID(ByVal ComMemberID As String) As String

        ' Gets the next number from the numbering entity for key "013".
        Dim iJURYOSYO_ID As Integer = Entity.T070Numbering.GetNo("013")

        ' The member ID is left-aligned and padded with spaces to 8 characters, then a hyphen and
        ' the number zero-padded to 3 digits. For example, "AB12" and 7 give "AB12    -007".
        ' Longer IDs are not cut, and numbers above 999 use more digits.
        Dim sJURYOSYO_ID As String = String.Format("{0,-8}-{1:D3}", ComMemberID, iJURYOSYO_ID)

        Return sJURYOSYO_ID

    End Function

#End Region

#Region "UpdatePrintData : 印刷データ更新メソッド"

    ''' <summary>
    ''' 印刷データを更新
    ''' </summary>
    Public Sub UpdatePrintData(ByVal juryoshoID As String, ByVal argCondition As DataTable)

        ' The kanri_no condition goes into a separate builder so it can be prepared before the
        ' transaction opens.
        Dim sbSql As New StringBuilder
        Dim da As DataAccess
        Dim inBuilder As New StringBuilder

        da = DataAccess.GetInstance()
        Try

            '20170418 睦雑草切替チェックボックス処理
            '  印刷XMLから選択された管理番号のリストを作成する
            Dim lstCondition As New List(Of String)
            ' Uses the same kanri_no extraction as GetPrintData, with the column qualified by the
            ' full table name because this UPDATE uses no alias.
            Dim query = From row As DataRow _
                        In argCondition _
                        Where Not row("kanri_no") Is Nothing AndAlso Not String.IsNullOrEmpty(row("kanri_no").ToString.Trim) _
                        Select DBHelper.GetString(row("kanri_no"))
            ' With no non-blank kanri_no, no restriction is added, and the update touches every H3
            ' row of the current member, PC, group and user.
            If query.Count > 0 Then
                lstCondition.AddRange(query.ToArray)
                inBuilder.AppendLine(GetKANRI_NOConditions(lstCondition, "T070DpcPlnTrxHer_3"))
            End If

            ' The transaction covers only the single UPDATE, so the print date and ID are written
            ' together or not at all.
            da.BeginTransaction()
            sbSql.AppendLine(" UPDATE ")
            sbSql.AppendLine("    T070DpcPlnTrxHer_3 ")
            sbSql.AppendLine(" SET ")
            ' The print date comes from the same SQL date expression the readers select as
            ' systemdate1.
            sbSql.AppendLine("    juryosyoprint_ymd = " + SqlHelper.ConvertSqlDate())
            sbSql.AppendLine("    ,juryosyo_id = " & SqlHelper.GetSqlCharForString(juryoshoID))
            sbSql.AppendLine(" WHERE 1=1 ")
            ' The four SystemContext values limit the update to rows owned by the current login
            ' context, matching the join keys used by the readers.
            sbSql.AppendLine(" AND com_member_id = " & _
                SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sbSql.AppendLine(" AND com_pc_id = " & _
                SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sbSql.AppendLine(" AND login_group_id = " & _
                SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sbSql.AppendLine(" AND login_user_id = " & _
                SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' The kanri_no clause starts with AND, so it joins directly onto the WHERE 1=1 chain.
            sbSql.AppendLine(inBuilder.ToString())

            ' ExecuteNoQuery runs the UPDATE, and the affected-row count is not checked, so zero
            ' matches is not an error.
            Using prepQuery As PreparedQuery = da.CreatePreparedQuery(sbSql.ToString())
                prepQuery.ExecuteNoQuery()
            End Using
            ' Commit is reached only if the UPDATE did not throw.
            da.Commit()

        Catch ex As Exception
            ' On any failure the transaction is rolled back and the exception is rethrown
            ' unchanged.
            da.Rollback()
            Throw ex
        End Try
    End Sub

#End Region

End Class
