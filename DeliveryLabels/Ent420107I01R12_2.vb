' Builds the rows for a printed report by querying shipment header rows joined with their detail
' lines for the current member and PC, formatting fields for printing, and merging rows. GetData
' runs the query and calls SetPrintColumn on each row, so fields whose check boxes on the form are
' cleared are blanked before the group key is built. Rows with the same group key and product are
' merged into one row with a summed quantity and combined customer and tracking numbers. Later
' passes number the merged rows into pages of 25 and stamp each group's first row with its
' update-time range. The passes share local strings (groupCondition, keystring, sGroup) that are
' reset or carried from row to row, so they must run in this order.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' Report data source that overrides GetData from EntReportDataBase, which also supplies
''' GetKANRI_NOConditions, GetSortString, IsFirstHeaderRow and m_WK_KEY.
''' </summary>
Public Class Ent420107I01R12_2
    Inherits EntReportDataBase

    ''' <summary>
    ''' Returns one row per distinct group and product, carrying the added print columns; when the
    ''' query finds nothing it returns a DataTable with no columns at all.
    ''' </summary>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        ' Group key plus product code, name and remark of the row being read in the merge pass; a
        ' change in this value starts a new merged row.
        Dim nowGroupCondition As String

        Dim retSB As New System.Text.StringBuilder()
        Dim groupCondition As String = String.Empty

        Dim resultDT As New DataTable
        Dim deleteDT As New DataTable
        Dim groupDR As DataRow = Nothing
        Dim itemList As List(Of Object) = Nothing
        Dim rowNum As Integer = 0
        ' Page key of the previous row in the paging pass; differs from groupCondition because it
        ' also carries the page number.
        Dim sbGroupKurString As String = String.Empty
        Dim grp_okyakusama_kanri_no As String = String.Empty
        Dim grp_tsuiseki_no As String = String.Empty
        ' keystring and sGroup accumulate comma-joined customer and tracking numbers, first per
        ' merged row and then per page.
        Dim keystring As String = String.Empty
        Dim sGroup As String = String.Empty

        '-------------------------------------------------------------
        '
        '   ＳＱＬ文作成
        '
        '-------------------------------------------------------------
        retSB.AppendLine("SELECT ")
        ' systemdate1 is read back later as a DateTime and formatted with the Japanese era
        ' calendar.
        retSB.AppendLine("    " & SqlHelper.ConvertSqlDate() & " AS systemdate1")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_3.sashidashiprint_ymd AS sashidashiprint_ymd1")
        retSB.AppendLine("    ,T021Office.OBsNme AS lin_shop_nm ")
        ' start_shori_ymd and end_shori_ymd start blank so they add nothing to the group key; the
        ' last pass fills them for each group's first row.
        retSB.AppendLine("    ,'' AS start_shori_ymd")
        retSB.AppendLine("    ,'' AS end_shori_ymd ")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_3.koshin_ymd")
        retSB.AppendLine("    ,COD.code_nm AS yubin_sbt ")
        retSB.AppendLine("    ,COD1.code_nm AS horei_sbt ")
        ' The login user name is a constant column, so every row carries the same value.
        retSB.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserNM) & " AS login_user_nm")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm")
        retSB.AppendLine("    ,COD3.code_nm AS todoke_keisho_kbn")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.todoke_kokyaku_key_cd")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm ")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm ")
        retSB.AppendLine("    ,COD2.code_nm AS goirai_keisho_kbn ")
        ' SQLType 0 takes the format() form and any other value takes CONVERT style 111; both give
        ' "yyyy/mm/dd" text, which is trimmed to 10 characters later.
        If SystemContext.SysInfo.SQLType = 0 Then
            retSB.AppendLine("    ,format(T070DpcPlnTrxHer_3.toroku_ymd,'yyyy/mm/dd') AS toroku_ymd ")
        Else
            retSB.AppendLine("    ,CONVERT(varchar(10), T070DpcPlnTrxHer_3.toroku_ymd, 111) AS toroku_ymd ")
        End If
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd ")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.okyakusama_kanri_no")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.tsuiseki_no")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.kanri_no")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_no")
        retSB.AppendLine("    ,T070DpcPlnTrxHer_1.meisai_eda_no")
        retSB.AppendLine("    ,T070DpcPlnTrxBDw.shohin_cd ")
        retSB.AppendLine("    ,T070DpcPlnTrxBDw.shohin_nm ")
        retSB.AppendLine("    ,T070DpcPlnTrxBDw.shohin_biko01 ")
        retSB.AppendLine("    ,T070DpcPlnTrxBDw.shohin_suryo ")
        retSB.AppendLine("FROM ")
        ' Nine opening parentheses, each closed just before the next join, nest the joins one
        ' inside another.
        retSB.AppendLine("    (((((((((T070DpcPlnTrxHer_1 ")
        retSB.AppendLine("    LEFT OUTER JOIN  T070CodMst AS COD")
        retSB.AppendLine("    ON (COD.syscode1 = '郵便種別'")
        retSB.AppendLine("    AND COD.code_no = T070DpcPlnTrxHer_1.yubin_sbt )")
        retSB.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD1")
        retSB.AppendLine("    ON (COD1.syscode1 = '保冷種別'")
        retSB.AppendLine("    AND COD1.code_no = T070DpcPlnTrxHer_1.horei_sbt )")
        retSB.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD2")
        retSB.AppendLine("    ON (COD2.syscode1 = '敬称区分'")
        retSB.AppendLine("    AND COD2.code_no = T070DpcPlnTrxHer_1.goirai_keisho_kbn )")
        retSB.AppendLine("    )LEFT OUTER JOIN  T070CodMst AS COD3")
        retSB.AppendLine("    ON (COD3.syscode1 = '敬称区分'")
        retSB.AppendLine("    AND COD3.code_no = T070DpcPlnTrxHer_1.todoke_keisho_kbn )")
        retSB.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_2 ")
        retSB.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
        retSB.AppendLine("    )INNER JOIN T070DpcPlnTrxHer_3 ")
        retSB.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
        ' T070DpcPlnTrxBDw is matched only on kanri_no and the login keys, not on meisai_no, so
        ' each header row is repeated once for every detail line of its kanri_no.
        retSB.AppendLine("    )INNER JOIN T070DpcPlnTrxBDw ")
        retSB.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id ")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no ")
        retSB.AppendLine("    )INNER JOIN T070MemberLinDic ")
        retSB.AppendLine("    ON T070DpcPlnTrxHer_1.com_member_id = T070MemberLinDic.com_member_id")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.com_pc_id = T070MemberLinDic.com_pc_id")
        retSB.AppendLine("    AND T070DpcPlnTrxHer_1.login_user_id = T070MemberLinDic.login_user_id")
        retSB.AppendLine("    )INNER JOIN T070MemberFarDic ")
        retSB.AppendLine("    ON T070MemberFarDic.com_member_id = T070MemberLinDic.com_member_id")
        retSB.AppendLine("    AND T070MemberFarDic.com_pc_id = T070MemberLinDic.com_pc_id")
        retSB.AppendLine("    AND T070MemberFarDic.far_mot_cd = T070MemberLinDic.far_mot_cd")
        retSB.AppendLine("    )INNER JOIN T021Office ")
        retSB.AppendLine("    ON T021Office.CorCod = T070MemberFarDic.shop_cop_cd")
        retSB.AppendLine("    AND T021Office.OBsCod = T070MemberFarDic.shop_cd")
        retSB.AppendLine("WHERE 1=1 ")
        ' Only T070DpcPlnTrxHer_3 is filtered on del_kbn.
        retSB.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'                                ")
        retSB.AppendLine("AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        retSB.AppendLine("AND T070DpcPlnTrxHer_1.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ''適用開始日・適用終了日を追加
        If SystemContext.SysInfo.SQLType = 0 Then
            ' The validity filters compare yyyymmdd integers with today's date. They are added
            ' only for SQLType 0 or 1, so any other value leaves these three tables unfiltered by
            ' date.
            retSB.AppendLine("    AND T070MemberLinDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            retSB.AppendLine("    AND T070MemberLinDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            retSB.AppendLine("    AND T070MemberLinDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            retSB.AppendLine("    AND T070MemberLinDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        If SystemContext.SysInfo.SQLType = 0 Then
            retSB.AppendLine("    AND T070MemberFarDic.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            retSB.AppendLine("    AND T070MemberFarDic.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            retSB.AppendLine("    AND T070MemberFarDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            retSB.AppendLine("    AND T070MemberFarDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        If SystemContext.SysInfo.SQLType = 0 Then
            retSB.AppendLine("    AND T021Office.RcdAplSttYmd <= CLng(format(now(),'yyyymmdd'))")
            retSB.AppendLine("    AND T021Office.RcdAplTmtYmd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            retSB.AppendLine("    AND T021Office.RcdAplSttYmd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            retSB.AppendLine("    AND T021Office.RcdAplTmtYmd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        ''追加終了
        retSB.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "T070DpcPlnTrxHer_1"))
        ' Conditions built from form.lstKANRI_NO go in after the date filters, and the sort order
        ' is appended last.
        retSB.AppendLine(GetSortString(form))

        Try

            ' The using block disposes the prepared query once the rows are copied into resultDT.
            Using preparedQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(retSB.ToString())
                preparedQuery.Fill(resultDT)
            End Using

            '①同じWK_KEYレコードを削除
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

            ' The work-table delete runs before this check, so it happens even when the query
            ' returns no rows.
            If resultDT.Rows.Count > 0 Then
                '②テーブル項目追加
                resultDT.Columns.Add("systemdate")
                resultDT.Columns.Add("sashidashiprint_ymd")
                resultDT.Columns.Add("group_condition")
                resultDT.Columns.Add("group2_condition")
                resultDT.Columns.Add("grp_okyakusama_kanri_no")
                resultDT.Columns.Add("grp_tsuiseki_no")
                resultDT.Columns.Add("rownum")

                ''グループ条件を作成するため、該当項目使用の文字列を連結する。
                For Each resultDR As DataRow In resultDT.Rows
                    ' Fields are blanked before the group key is built, so a field the user chose
                    ' not to print cannot split a group.
                    Call SetPrintColumn(form, resultDR)
                    Dim ci As New System.Globalization.CultureInfo("ja-JP") '元号表示するためカルチャーインフォを明示
                    Dim jCalendar As New System.Globalization.JapaneseCalendar '日本の元号カレンダー
                    ci.DateTimeFormat.Calendar = jCalendar
                    '****************差出人印字日****************
                    If Not Convert.IsDBNull(resultDR("sashidashiprint_ymd1")) Then
                        ' "ggyy" gives the era name and the two-digit year within that era under
                        ' the Japanese calendar set on ci.
                        resultDR("sashidashiprint_ymd") = DirectCast(resultDR("sashidashiprint_ymd1"), DateTime).ToString("ggyy年MM月dd日", ci)
                    End If
                    '******************************************
                    'グループ条件を作成するため、該当項目使用の文字列を連結する。
                    resultDR("group_condition") = String.Empty
                    ' The key is built from the values as they come from the query, before the
                    ' zip, key code and date reformatting below, and only after the era formatting
                    ' of sashidashiprint_ymd.
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("sashidashiprint_ymd"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("lin_shop_nm"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("start_shori_ymd"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("end_shori_ymd"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("yubin_sbt"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("horei_sbt"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_zip"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_tel"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_adr1"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_adr2"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_adr3"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku1_nm"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku2_nm"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_keisho_kbn"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_key_cd"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("goirai_kokyaku1_nm"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("goirai_kokyaku2_nm"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("goirai_keisho_kbn"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("toroku_ymd"), String.Empty)
                    resultDR("group_condition") += Core.ReplaceNullValueAsString(resultDR("haisoyoteidd_ymd"), String.Empty)

                    '郵便番号
                    Dim zip As String = String.Empty
                    ' Trimmed first, so a 7-digit code such as "1234567" becomes "123-4567"; codes
                    ' of any other length are stored trimmed but without a hyphen.
                    zip = Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_zip"), String.Empty).Trim
                    resultDR("todoke_kokyaku_zip") = zip
                    If zip.Length = 7 Then
                        resultDR("todoke_kokyaku_zip") = zip.Substring(0, 3) & "-" & zip.Substring(3)
                    End If
                    '届け得意先ID
                    If Not String.IsNullOrEmpty(Core.ReplaceNullValueAsString(resultDR("todoke_kokyaku_key_cd"), String.Empty).Trim) Then
                        ' A non-blank code such as "12" becomes "No.12"; a blank code is left as
                        ' it is.
                        resultDR("todoke_kokyaku_key_cd") = "No." & resultDR("todoke_kokyaku_key_cd").ToString
                    End If
                    '登録年月日
                    If Core.ReplaceNullValueAsString(resultDR("toroku_ymd"), String.Empty).Length >= 10 Then
                        resultDR("toroku_ymd") = resultDR("toroku_ymd").ToString.Substring(0, 10)
                    End If
                    '配送予定指定日
                    If Core.ReplaceNullValueAsString(resultDR("haisoyoteidd_ymd"), String.Empty).Length >= 8 Then
                        resultDR("haisoyoteidd_ymd") = resultDR("haisoyoteidd_ymd").ToString.Substring(0, 4) & _
                                                        "/" & resultDR("haisoyoteidd_ymd").ToString.Substring(4, 2) & _
                                                        "/" & resultDR("haisoyoteidd_ymd").ToString.Substring(6, 2)
                    End If

                    ' Unlike sashidashiprint_ymd1 above, systemdate1 is not checked for DBNull
                    ' before DirectCast.
                    resultDR("systemdate") = DirectCast(resultDR("systemdate1"), DateTime).ToString("ggyy年MM月dd日", ci)
                Next resultDR

                '***********************************************************************************
                ' リポジトリ作成
                '***********************************************************************************
                deleteDT = resultDT.Clone
                groupCondition = String.Empty

                ' Sorting by the group key first and then by product keeps all rows of one group
                ' and product next to each other, which the change-detection loop below depends
                ' on.
                itemList = (From c In resultDT.Rows
                            Order By Core.ReplaceNullValueAsString(c("group_condition"), String.Empty) _
                                     , Core.ReplaceNullValueAsString(c("shohin_cd"), String.Empty) _
                                     , Core.ReplaceNullValueAsString(c("shohin_nm"), String.Empty) _
                                     , Core.ReplaceNullValueAsString(c("shohin_biko01"), String.Empty) _
                                    Select c).ToList()

                ' Holds the kanri_no of the current merged row's first row, mapped to its meisai
                ' and branch numbers; it is cleared at each new group and passed to
                ' IsFirstHeaderRow.
                Dim grpMeisai As New Dictionary(Of String, String)
                For Each checkDR As DataRow In itemList

                    '商品情報取得
                    nowGroupCondition = String.Empty

                    nowGroupCondition = checkDR("group_condition").ToString() & checkDR("shohin_cd").ToString() & checkDR("shohin_nm").ToString() & checkDR("shohin_biko01").ToString()
                    grp_okyakusama_kanri_no = Core.ReplaceNullValueAsString(checkDR("okyakusama_kanri_no"), String.Empty)
                    grp_tsuiseki_no = Core.ReplaceNullValueAsString(checkDR("tsuiseki_no"), String.Empty)
                    Dim strKanri As String = checkDR("kanri_no").ToString
                    Dim strMeisai As String = checkDR("meisai_no").ToString + "-" + checkDR("meisai_eda_no").ToString

                    ' On a key change, the finished row gets its joined numbers and is copied into
                    ' deleteDT, and the current row becomes the new merged row.
                    If groupCondition <> nowGroupCondition Then
                        If Not (groupDR Is Nothing) Then
                            groupDR("grp_okyakusama_kanri_no") = keystring
                            groupDR("grp_tsuiseki_no") = sGroup
                            '前グループデータを格納
                            deleteDT.ImportRow(groupDR)
                        End If
                        '条件（グループ）が異なる場合
                        groupCondition = nowGroupCondition
                        ' groupDR is a row of resultDT itself, so adding quantities changes that
                        ' row; ImportRow copies it into deleteDT only when its group is finished.
                        groupDR = checkDR
                        keystring = grp_okyakusama_kanri_no
                        sGroup = grp_tsuiseki_no
                        grpMeisai.Clear()
                        grpMeisai(strKanri) = strMeisai
                    Else
                        '条件（グループ）が同じ場合

                        '数量を加算
                        If IsFirstHeaderRow(grpMeisai, strKanri, strMeisai) Then
                            ' Quantity is added only when IsFirstHeaderRow returns True for this
                            ' kanri_no and meisai pair, with nulls counted as 0; for example, rows
                            ' with 2 and 3 give the merged row 5.
                            groupDR("shohin_suryo") = Core.ReplaceNullValueAsLong(groupDR("shohin_suryo"), 0) + Core.ReplaceNullValueAsLong(checkDR("shohin_suryo"), 0)
                        End If

                        ' Contains tests for the text anywhere in the joined string, and blank
                        ' numbers are never added.
                        If Not String.IsNullOrEmpty(grp_okyakusama_kanri_no) And Not keystring.Contains(grp_okyakusama_kanri_no) Then
                            keystring = keystring & "," & grp_okyakusama_kanri_no
                        End If
                        If Not String.IsNullOrEmpty(grp_tsuiseki_no) And Not sGroup.Contains(grp_tsuiseki_no) Then
                            sGroup = sGroup & "," & grp_tsuiseki_no
                        End If
                    End If
                Next checkDR
                '最後のグループを追加
                If Not (groupDR Is Nothing) Then
                    groupDR("grp_okyakusama_kanri_no") = keystring
                    groupDR("grp_tsuiseki_no") = sGroup
                    deleteDT.ImportRow(groupDR)
                End If

                ' Second pass: deleteDT keeps the sorted order, so rows with the same
                ' group_condition are adjacent and can be numbered in sequence.
                groupCondition = String.Empty
                '同一グループでの行数カウント
                For Each checkDR As DataRow In deleteDT.Rows
                    'グループキーチェック
                    If groupCondition <> checkDR("group_condition").ToString() Then
                        '条件（グループ）が異なる場合
                        rowNum = 1
                        ' rowNum restarts at 1 on each new group_condition. group2_condition then
                        ' gets the page number Ceiling(rowNum / 25) added to it, so rows 1 to 25
                        ' get "1" and row 26 gets "2".
                        groupCondition = checkDR("group_condition").ToString()
                    Else
                        '条件（グループ）が同じ場合
                        '連番をカウントアップ
                        rowNum += 1
                    End If
                    '連番セット
                    checkDR("rownum") = rowNum
                    '新規グールピングキーを作成
                    checkDR("group2_condition") = checkDR("group_condition") + CType(Math.Ceiling(Convert.ToDouble(rowNum) / 25), Double).ToString

                    ' On a new page the joined numbers restart from this row's own values;
                    ' otherwise this row's numbers are merged into those built up so far.
                    If sbGroupKurString <> checkDR("group2_condition") Then

                        keystring = checkDR("grp_okyakusama_kanri_no").ToString
                        sGroup = checkDR("grp_tsuiseki_no").ToString

                        sbGroupKurString = checkDR("group2_condition").ToString

                    Else

                        '► 顧客管理Noのセット
                        Dim grp_okyakusama_kanri_noAry() As String = Core.ReplaceNullValueAsString(checkDR("grp_okyakusama_kanri_no"), String.Empty).Split(CChar(","))
                        ' The page's customer and tracking numbers build up row by row, so the
                        ' last row of a page holds them all. An empty piece from Split is
                        ' skipped.
                        For Each kanrinoAry As String In grp_okyakusama_kanri_noAry
                            ' Unlike the Contains test in the merge pass, this test compares whole
                            ' comma-separated numbers exactly.
                            If kanrinoAry <> String.Empty AndAlso Array.IndexOf(keystring.Split(CChar(",")), kanrinoAry) < 0 Then
                                keystring = keystring & "," & kanrinoAry
                            End If
                        Next kanrinoAry

                        '追跡No
                        Dim grp_tsuiseki_noAry() As String = Core.ReplaceNullValueAsString(checkDR("grp_tsuiseki_no"), String.Empty).Split(CChar(","))
                        For Each tsuisekinoAry As String In grp_tsuiseki_noAry
                            If tsuisekinoAry <> String.Empty AndAlso Array.IndexOf(sGroup.Split(CChar(",")), tsuisekinoAry) < 0 Then
                                sGroup = sGroup & "," & tsuisekinoAry
                            End If
                        Next tsuisekinoAry

                    End If
                    ' Each row receives the joined numbers built up so far on its page.
                    checkDR("grp_okyakusama_kanri_no") = keystring
                    checkDR("grp_tsuiseki_no") = sGroup
                Next checkDR

                ' Third pass: only the first merged row of each group_condition gets the
                ' processing range.
                groupCondition = String.Empty

                For Each checkDR As DataRow In deleteDT.Rows

                    'グループキーチェック
                    If groupCondition <> checkDR("group_condition").ToString() Then

                        '条件（グループ）が異なる場合
                        groupCondition = checkDR("group_condition").ToString()

                        '印字開始日時を設定
                        checkDR("start_shori_ymd") = (From aclm As DataRow In resultDT Where aclm("group_condition").ToString() = groupCondition Select DirectCast(aclm("koshin_ymd"), DateTime)).Min.ToString("yyyy/MM/dd HH:mm:ss")
                        '印字終了日時を設定
                        checkDR("end_shori_ymd") = (From aclm As DataRow In resultDT Where aclm("group_condition").ToString() = groupCondition Select DirectCast(aclm("koshin_ymd"), DateTime)).Max.ToString("yyyy/MM/dd HH:mm:ss")
                    End If
                Next checkDR
            End If
            ' Returns the merged, paged rows instead of resultDT.
            Return deleteDT

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Blanks the columns for each enabled but unchecked check box in form.grpPickingList, with
    ''' each box's Tag naming the column.
    ''' </summary>
    Public Sub SetPrintColumn(ByRef form As ReportPrintForm, ByRef dr As DataRow)
        Dim chk As CheckBoxEx = Nothing
        For Each ctrl As IControlEx In form.grpPickingList.Controls
            ' The type test is an exact match, so subclasses of CheckBoxEx are ignored.
            If ctrl.GetType().Equals(GetType(CheckBoxEx)) Then
                chk = CType(ctrl, CheckBoxEx)
                ' Disabled boxes are skipped, so their columns keep their values whatever their
                ' checked state.
                If chk.Enabled = False Then
                    Continue For
                End If
                If chk.Checked = False Then
                    Select Case chk.Tag.ToString
                        ' This one Tag stands for the requester's two name columns and honorific,
                        ' so all three are cleared together.
                        Case "goirai_kokyaku_nm"
                            dr("goirai_kokyaku1_nm") = String.Empty
                            dr("goirai_kokyaku2_nm") = String.Empty
                            dr("goirai_keisho_kbn") = String.Empty
                        ' koshin_ymd is never blanked because GetData later reads it as a DateTime
                        ' for the start and end range.
                        Case "koshin_ymd"
                        Case Else
                            ' Any other Tag must match a column name in dr exactly, or the DataRow
                            ' indexer throws.
                            dr(chk.Tag.ToString) = String.Empty
                    End Select
                End If
            End If
        Next
    End Sub

End Class
