' Builds the data rows for a picking-list report. One SQL join reads header, detail and master
' rows for the current member and PC, keeping only master records valid today. Each row then has
' its unchecked print columns blanked by SetPrintColumn, its dates formatted (some in the Japanese
' era calendar) and a group key built. Rows that share a group key and product are collapsed into
' one row with summed quantity. The collapsed rows are numbered within each group, paged every 25
' lines, and the first row of each group gets the earliest and latest update times.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Imports System

''' <summary>
''' ピッキングリストのレポートデータエンティティクラスの定義
''' </summary>
''' <remarks></remarks>
Public Class Ent420107I01R11
    Inherits EntReportDataBase

    ''' <summary>
    ''' 指定された検索条件に一致するレコードを取得します.
    ''' </summary>
    ''' <param name="form">印刷条件フォーム</param>
    ''' <returns>取得したデータ</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable


        Dim sbSql As New Text.StringBuilder
        Dim drow As DataRow
        Dim dt1 As DataTable
        Dim dtReturn As DataTable
        ' Holds the key of the group currently being processed; it is reused by three passes below
        ' and reset to empty before each one.
        Dim sBreakVal As String = String.Empty
        Dim intCurLineNo As Integer = 0

        dt1 = New DataTable
        dtReturn = New DataTable

        ' The representative row of the product group being built, taken from dt1; its quantity is
        ' summed in place before it is imported. It is later reused as the loop variable over
        ' dtReturn.
        Dim drow_copy As DataRow = Nothing
        Dim orderby_excep_list As List(Of Object) = Nothing

        sbSql.AppendLine("SELECT ")
        ' GetData casts systemdate1 with DirectCast to DateTime, so this expression must return a
        ' date value, not text.
        sbSql.AppendLine("    " & SqlHelper.ConvertSqlDate() & " AS systemdate1")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_3.sashidashiprint_ymd AS sashidashiprint_ymd1")
        sbSql.AppendLine("    ,T021Office.OBsNme AS lin_shop_nm ")
        ' These two empty placeholders are filled in only on the first row of each group, by the
        ' last pass of GetData.
        sbSql.AppendLine("    ,'' AS start_shori_ymd")
        sbSql.AppendLine("    ,'' AS end_shori_ymd ")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_3.koshin_ymd")
        sbSql.AppendLine("    ,COD.code_nm AS yubin_sbt ")
        sbSql.AppendLine("    ,COD1.code_nm AS horei_sbt ")
        ' The login user name is written into the SQL as a literal through GetSqlCharForString, so
        ' every row carries the same value.
        sbSql.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserNM) & " AS login_user_nm")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm ")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm ")
        sbSql.AppendLine("    ,COD2.code_nm AS goirai_keisho_kbn ")
        ' SQLType 0 selects the format/CLng/now() dialect; any other value uses T-SQL CONVERT
        ' style 111. Both branches give a 10-character yyyy/mm/dd string.
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("    ,format(T070DpcPlnTrxHer_3.toroku_ymd,'yyyy/mm/dd') AS toroku_ymd ")
        Else
            sbSql.AppendLine("    ,CONVERT(varchar(10), T070DpcPlnTrxHer_3.toroku_ymd, 111) AS toroku_ymd ")
        End If
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd ")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.kanri_no")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_no")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_eda_no")
        sbSql.AppendLine("    ,T070DpcPlnTrxHer_3.shiwake_no ")
        sbSql.AppendLine("    ,Office1.OBsNme AS haiten_cd")
        sbSql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_cd ")
        sbSql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_nm ")
        sbSql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_biko01 ")
        sbSql.AppendLine("    ,T070DpcPlnTrxBDw.shohin_suryo ")
        sbSql.AppendLine("FROM ")
        ' Each of these ten opening parentheses is closed by the ")" that begins a later JOIN
        ' line, so adding or removing a join means changing this count to match.
        sbSql.AppendLine("    ((((((((((T070DpcPlnTrxHer_1 ")
        ' The three code-master lookups are LEFT joins. A missing code gives a null name, which
        ' the group key and sort treat as an empty string.
        sbSql.AppendLine("    LEFT OUTER JOIN  T070CodMst AS COD")
        sbSql.AppendLine("    ON (COD.syscode1 = '郵便種別'")
        sbSql.AppendLine("    AND COD.code_no = T070DpcPlnTrxHer_1.yubin_sbt )")
        sbSql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD1")
        sbSql.AppendLine("    ON (COD1.syscode1 = '保冷種別'")
        sbSql.AppendLine("    AND COD1.code_no = T070DpcPlnTrxHer_1.horei_sbt )")
        sbSql.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD2")
        sbSql.AppendLine("    ON (COD2.syscode1 = '敬称区分'")
        sbSql.AppendLine("    AND COD2.code_no = T070DpcPlnTrxHer_1.goirai_keisho_kbn )")
        sbSql.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_2 ")
        sbSql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
        sbSql.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_3 ")
        sbSql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
        ' This join matches on kanri_no only, not on meisai_no. One body line can therefore appear
        ' once for each header branch of the same kanri_no, and the summing loop checks kanri_no
        ' and meisai with IsFirstHeaderRow before adding quantities.
        sbSql.AppendLine("    )INNER JOIN T070DpcPlnTrxBDw ")
        sbSql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id ")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no ")
        sbSql.AppendLine("    )INNER JOIN T070MemberLinDic ")
        sbSql.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070MemberLinDic.com_member_id")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070MemberLinDic.com_pc_id")
        sbSql.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070MemberLinDic.login_user_id")
        sbSql.AppendLine("    )INNER JOIN T070MemberFarDic ")
        sbSql.AppendLine("    ON T070MemberFarDic.com_member_id = T070MemberLinDic.com_member_id")
        sbSql.AppendLine("    AND T070MemberFarDic.com_pc_id = T070MemberLinDic.com_pc_id")
        sbSql.AppendLine("    AND T070MemberFarDic.far_mot_cd = T070MemberLinDic.far_mot_cd")
        sbSql.AppendLine("    )INNER JOIN T021Office ")
        sbSql.AppendLine("    ON T021Office.CorCod = T070MemberFarDic.shop_cop_cd")
        sbSql.AppendLine("    AND T021Office.OBsCod = T070MemberFarDic.shop_cd")
        ' Looks up the delivery office by postal code. Because it is a LEFT join, an unmatched zip
        ' still returns the row, with a null haiten_cd.
        sbSql.AppendLine("    )LEFT OUTER JOIN T021SortNo ")
        sbSql.AppendLine("    ON (T021SortNo.PslNum = T070DpcPlnTrxHer_1.todoke_kokyaku_zip")
        ' Validity dates are compared as yyyymmdd integers. If SQLType is neither 0 nor 1, no date
        ' bound is added to this join or to the filters below.
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("    AND T021SortNo.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("    AND T021SortNo.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            sbSql.AppendLine("    AND T021SortNo.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sbSql.AppendLine("    AND T021SortNo.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        sbSql.AppendLine("    )")
        sbSql.AppendLine("    )LEFT OUTER JOIN T021Office Office1")
        sbSql.AppendLine("    ON (Office1.OBsCod = T021SortNo.DlvOBsCod")
        sbSql.AppendLine("    AND Office1.CorCod = T021SortNo.DlvOBsCorCod")
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("    AND Office1.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("    AND Office1.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            sbSql.AppendLine("    AND Office1.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sbSql.AppendLine("    AND Office1.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        sbSql.AppendLine("    )")
        ' 1=1 lets every following condition start with AND, whatever is appended after it.
        sbSql.AppendLine("WHERE 1=1 ")

        ' Only header rows whose del_kbn is '0' are read.
        sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'                                ")

        ' Restricts the rows to the logged-in member and PC. Both values are embedded as string
        ' literals.
        sbSql.AppendLine("AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND T070DpcPlnTrxHer_1.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("AND T070MemberLinDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("AND T070MemberLinDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            sbSql.AppendLine("AND T070MemberLinDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sbSql.AppendLine("AND T070MemberLinDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("AND T070MemberFarDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("AND T070MemberFarDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            sbSql.AppendLine("AND T070MemberFarDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sbSql.AppendLine("AND T070MemberFarDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        If SystemContext.SysInfo.SQLType = 0 Then
            sbSql.AppendLine("AND T021Office.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("AND T021Office.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            sbSql.AppendLine("AND T021Office.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            sbSql.AppendLine("AND T021Office.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If

        '管理番号指定条件
        sbSql.AppendLine(Me.GetKANRI_NOConditions(form.lstKANRI_NO, "T070DpcPlnTrxHer_1"))

        ' The rows are re-sorted in memory further down, so this order only decides which row
        ' comes first among rows with equal keys. That first row becomes the representative of its
        ' product group.
        sbSql.AppendLine(GetSortString(form))

        Try

            'SQL実行
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                query.Fill(dt1)

            End Using

            ' This runs after dt1 has been filled, whether or not any rows came back.
            Entity.T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

            '取得レコードがあれば、ループ処理
            If dt1.Rows.Count > 0 Then
                ' These columns are added without a type, so they hold strings; rownum is stored
                ' as text.
                dt1.Columns.Add("systemdate")
                dt1.Columns.Add("sashidashiprint_ymd")
                dt1.Columns.Add("group_condition")
                dt1.Columns.Add("group2_condition")
                dt1.Columns.Add("rownum")

                For Each drow In dt1.Rows
                    '印刷列設定メソッド設定
                    SetPrintColumn(form, drow)

                    ' With the JapaneseCalendar set, "gg" prints the era name and "yy" the year
                    ' within that era.
                    Dim otherJpCulture As New System.Globalization.CultureInfo("ja-JP")
                    Dim otherJpCalendar As New System.Globalization.JapaneseCalendar
                    otherJpCulture.DateTimeFormat.Calendar = otherJpCalendar

                    If Not Convert.IsDBNull(drow("sashidashiprint_ymd1")) Then
                        ' The database value must be a DateTime, or DirectCast throws. A null
                        ' leaves sashidashiprint_ymd null, which adds nothing to the key.
                        drow("sashidashiprint_ymd") = DirectCast(drow("sashidashiprint_ymd1"), DateTime).ToString("ggyy年MM月dd日", otherJpCulture)
                    End If
                    'グループ条件の作成
                    drow("group_condition") = String.Empty
                    ' The fields are joined without any separator, so the key compares only the
                    ' concatenated text. toroku_ymd and haisoyoteidd_ymd enter the key before they
                    ' are reformatted below.
                    drow("group_condition") += ReplaceNullValueAsString(drow("sashidashiprint_ymd"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("lin_shop_nm"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("yubin_sbt"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("horei_sbt"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("goirai_kokyaku1_nm"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("goirai_kokyaku2_nm"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("goirai_keisho_kbn"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("toroku_ymd"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("haisoyoteidd_ymd"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("shiwake_no"), String.Empty)
                    drow("group_condition") += ReplaceNullValueAsString(drow("haiten_cd"), String.Empty)
                    '「yyyymmdd」から「yyyy/mm/dd」へ変換
                    If ReplaceNullValueAsString(drow("toroku_ymd"), String.Empty).Length >= 10 Then
                        drow("toroku_ymd") = drow("toroku_ymd").ToString.Substring(0, 10)

                    End If
                    ' Turns yyyymmdd into yyyy/mm/dd by slicing characters 0–3, 4–5 and 6–7.
                    ' Values shorter than 8 characters are left as they are.
                    If ReplaceNullValueAsString(drow("haisoyoteidd_ymd"), String.Empty).Length >= 8 Then
                        drow("haisoyoteidd_ymd") = drow("haisoyoteidd_ymd").ToString.Substring(0, 4) + "/" + drow("haisoyoteidd_ymd").ToString.Substring(4, 2) + "/" + drow("haisoyoteidd_ymd").ToString.Substring(6, 2)
                    End If

                    ' systemdate1 must be non-null, or DirectCast throws.
                    drow("systemdate") = DirectCast(drow("systemdate1"), DateTime).ToString("ggyy年MM月dd日", otherJpCulture)
                Next

                ' Clone copies the schema only, including the columns added above, so dtReturn
                ' starts empty.
                dtReturn = dt1.Clone()
                'ソートをかけます
                sBreakVal = String.Empty

                ' Sorts by the group key, then product code, name and remark, with nulls treated
                ' as empty. This makes rows with the same break key adjacent.
                orderby_excep_list = (From c In dt1.Rows Order By ReplaceNullValueAsString(c("group_condition"), String.Empty), ReplaceNullValueAsString(c("shohin_cd"), String.Empty), ReplaceNullValueAsString(c("shohin_nm"), String.Empty), ReplaceNullValueAsString(c("shohin_biko01"), String.Empty) Select c).ToList

                Dim sBreakVal_brk As String = String.Empty
                Dim grpMeisai As New Dictionary(Of String, String)
                For Each drow In orderby_excep_list

                    sBreakVal_brk = String.Empty
                    ' DBNull.ToString returns an empty string, so this key agrees with the null
                    ' handling of the sort.
                    sBreakVal_brk = drow("group_condition").ToString & drow("shohin_cd").ToString & drow("shohin_nm").ToString & drow("shohin_biko01").ToString
                    Dim strKanri As String = drow("kanri_no").ToString
                    Dim strMeisai As String = drow("meisai_no").ToString + "-" + drow("meisai_eda_no").ToString

                    ' When the key changes, the finished representative row is copied into
                    ' dtReturn and a new one starts. The kanri_no-to-meisai map is also reset.
                    If sBreakVal <> sBreakVal_brk Then
                        'データテーブルを分割する
                        If Not drow_copy Is Nothing Then
                            dtReturn.ImportRow(drow_copy)
                        End If
                        sBreakVal = sBreakVal_brk
                        drow_copy = drow
                        grpMeisai.Clear()
                        grpMeisai(strKanri) = strMeisai

                    Else
                        If IsFirstHeaderRow(grpMeisai, strKanri, strMeisai) Then
                            ' Adds this row's quantity onto the representative row, counting nulls
                            ' as 0: a representative of 3 plus a row of 2 becomes 5. This happens
                            ' only when IsFirstHeaderRow returns True for this kanri_no and
                            ' meisai, given grpMeisai.
                            drow_copy("shohin_suryo") = ReplaceNullValueAsLong(drow_copy("shohin_suryo"), 0) + ReplaceNullValueAsLong(drow("shohin_suryo"), 0)
                        End If
                    End If
                Next

                'データテーブルを分割する
                If Not drow_copy Is Nothing Then
                    ' The loop imports a row only when the key changes, so the last group has to
                    ' be added here.
                    dtReturn.ImportRow(drow_copy)
                End If


                sBreakVal = String.Empty

                ' dtReturn is in sorted order, so each group_condition forms one run. rownum
                ' restarts at 1 for each run.
                For Each drow_copy In dtReturn.Rows

                    If sBreakVal <> drow_copy("group_condition").ToString Then
                        intCurLineNo = 1
                        sBreakVal = drow_copy("group_condition").ToString
                    Else
                        intCurLineNo = intCurLineNo + 1

                    End If
                    drow_copy("rownum") = intCurLineNo
                    ' Appends a page number of Ceiling(rownum/25): rows 1–25 get "1", row 26 gets
                    ' "2". The report can then break pages on group2_condition.
                    drow_copy("group2_condition") = drow_copy("group_condition") + Math.Ceiling(intCurLineNo / 25).ToString

                Next

                '印刷開始時間・終了時間計算
                sBreakVal = String.Empty

                For Each drow_copy In dtReturn.Rows

                    ' Only the first row of each group receives start and end times; the other
                    ' rows keep the empty placeholders.
                    If sBreakVal <> drow_copy("group_condition").ToString Then
                        sBreakVal = drow_copy("group_condition").ToString

                        '印字開始時刻

                        drow_copy("start_shori_ymd") = (From c In dt1 Where c("group_condition").ToString = sBreakVal Select DirectCast(c("koshin_ymd"), DateTime)).Min.ToString("yyyy/MM/dd HH:mm:ss")

                        '印刷終了時刻
                        drow_copy("end_shori_ymd") = (From c In dt1 Where c("group_condition").ToString = sBreakVal Select DirectCast(c("koshin_ymd"), DateTime)).Max.ToString("yyyy/MM/dd HH:mm:ss")
                    End If
                Next
            End If
            ' When the query returns no rows, this is the DataTable created at the start, with no
            ' columns and no rows.
            Return dtReturn

        Catch ex As Exception
            ' Any failure in the query or in processing is passed on to the caller.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 帳票種別により表示のデータを変更します.
    ''' </summary>
    ''' <param name="form">印刷条件フォーム</param>
    ''' <param name="dr">レコード</param>
    ''' <remarks></remarks>
    Public Sub SetPrintColumn(ByRef form As ReportPrintForm, ByRef dr As DataRow)
        ' 帳票種別区分のセット
        Dim chk As Controls.CheckBoxEx = Nothing

        ' Goes through the controls of the picking-list group. Each checkbox's Tag names the
        ' result column it controls.
        For Each ctlChk As Controls.IControlEx In form.grpPickingList.Controls
            ' The type must match exactly, so subclasses of CheckBoxEx are not treated as
            ' checkboxes here.
            If ctlChk.GetType.Equals(GetType(LabelPrintClient.Z01I01V01.Controls.CheckBoxEx)) Then
                'チェックボックス
                chk = CType(ctlChk, Controls.CheckBoxEx)

                '使用できないチェックボックスは対象外とする
                If chk.Enabled = False Then
                    ' A disabled checkbox leaves its column as fetched, whether or not it is
                    ' checked.
                    Continue For
                End If

                '画面上チェックをつけていないカラムは、値をクリアする
                If chk.Checked = False Then
                    ' The "goirai_kokyaku_nm" tag controls three columns together: both customer
                    ' names and the honorific.
                    If chk.Tag.ToString = "goirai_kokyaku_nm" Then
                        dr("goirai_kokyaku1_nm") = String.Empty
                        dr("goirai_kokyaku2_nm") = String.Empty
                        dr("goirai_keisho_kbn") = String.Empty
                    ElseIf chk.Tag.ToString = "koshin_ymd" Then
                        '印刷終了時刻はCLEARしない
                    Else
                        ' Any other tag must be the name of a column in dr; an unknown name makes
                        ' the DataRow indexer throw ArgumentException.
                        dr(chk.Tag.ToString) = String.Empty
                    End If
                End If
            End If
        Next

    End Sub

End Class
