Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_個別定義送り状明細（送り状 comreport_no・枝番 comprint_eda_no のフリー欄: グループ group_no・
    ''' グループ枝番 group_eda_no ごとに 4 つの印字欄（列 item_map_nm0n か文字 item_leteral0n）、改行 break_kbn0n、フォント）。
    ''' 枝番 0 の行が標準レイアウトのフリー欄。
    ''' </summary>
    Public Class T070SepDefLdgShtMstBDw

        ''' <summary>
        ''' Each name is used three ways: as the SQL column, as the parameter name and as the
        ''' DataRow column name. The order also matters. UpdateBodyData skips the first three names
        ''' because they are the row key. CopyRows replaces the first name, comprint_eda_no, with
        ''' the target branch number.
        ''' </summary>
        Private Const Columns As String = "comprint_eda_no, group_no, group_eda_no, edit_kbn, datafield," &
            " item_map_nm01, item_leteral01, break_kbn01, item_map_nm02, item_leteral02, break_kbn02," &
            " item_map_nm03, item_leteral03, break_kbn03, item_map_nm04, item_leteral04," &
            " font_nm, font_size, bold_kbn, underline_kbn, italic_kbn"
        ''' <summary>
        ''' Identifies all detail rows of one form for the logged-in member. The form number goes
        ''' into comreport_no.
        ''' </summary>
        Private Const Key As String = "com_member_id = :com_member_id AND comreport_no = :comreport_no"

        ''' <summary>
        ''' da Nothing means the shared instance. This binds the member from SystemContext and
        ''' printNo as comreport_no; each caller binds its own extra parameters afterwards.
        ''' </summary>
        Private Shared Function Query(da As DataAccess, sql As String, printNo As String) As PreparedQuery
            Dim q = If(da, DataAccess.GetInstance()).CreatePreparedQuery(sql)
            q.SetString("com_member_id", SystemContext.ComMemberID)
            q.SetString("comreport_no", printNo)
            Return q
        End Function

        ''' <summary>送り状の明細行を更新のためにロックする。</summary>
        Public Shared Sub HaitaBody(da As DataAccess, printNo As String)
            ' A self-assignment UPDATE changes no data but takes row locks on every detail row of
            ' the form. Inside a transaction, another session editing the same form waits until
            ' that transaction ends.
            Using q = Query(da, "UPDATE T070SepDefLdgShtMstBDw SET comreport_no = comreport_no WHERE " & Key, printNo)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>選択行（comprint_no, comprint_eda_no）のフリー欄（グループ・グループ枝番順）。</summary>
        Public Shared Function GetInitData(row As DataRow) As DataTable
            Dim table As New DataTable()
            Using q = Query(Nothing, "SELECT * FROM T070SepDefLdgShtMstBDw WHERE " & Key &
                           " AND comprint_eda_no = :comprint_eda_no ORDER BY group_no, group_eda_no", row("comprint_no").ToString())
                q.SetString("comprint_eda_no", row("comprint_eda_no").ToString())
                q.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>フリー欄 1 行を加える（row の列は Columns と comreport_no）。</summary>
        Public Shared Sub InsertBodyData(da As DataAccess, row As DataRow)
            Using q = Query(da, "INSERT INTO T070SepDefLdgShtMstBDw (com_member_id, comreport_no, " & Columns & ", toroku_ymd, koshin_ymd)" &
                           " VALUES (:com_member_id, :comreport_no, :" & Columns.Replace(", ", ", :") & ", now(), now())", row("comreport_no").ToString())
                SetColumns(q, row)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>フリー欄 1 行（枝番・グループ・グループ枝番の行）を row の内容にする。</summary>
        Public Shared Sub UpdateBodyData(da As DataAccess, row As DataRow)
            ' Skip(3) drops comprint_eda_no, group_no and group_eda_no, which stay only in the
            ' WHERE. A remaining entry such as " edit_kbn" becomes "edit_kbn = :edit_kbn".
            ' SetColumns still binds all names, including the three key parameters used in the
            ' WHERE.
            Dim assignments = String.Join(",", Columns.Split(","c).Skip(3).Select(Function(c) c.Trim() & " = :" & c.Trim()))
            Using q = Query(da, "UPDATE T070SepDefLdgShtMstBDw SET " & assignments & ", koshin_ymd = now() WHERE " & Key &
                           " AND comprint_eda_no = :comprint_eda_no AND group_no = :group_no AND group_eda_no = :group_eda_no", row("comreport_no").ToString())
                SetColumns(q, row)
                q.ExecuteNoQuery()
            End Using
        End Sub

        Private Shared Sub SetColumns(q As PreparedQuery, row As DataRow)
            ' Split leaves a leading space on most names, so Trim is applied before each name is
            ' used as a parameter and as a row column. row must contain every listed column, or
            ' the indexer throws. Values pass through Utility.Core.ReplaceNullValueAsString with
            ' Nothing as the fallback.
            For Each column In Columns.Split(","c)
                q.SetString(column.Trim(), Utility.Core.ReplaceNullValueAsString(row(column.Trim()), Nothing))
            Next
        End Sub

        ''' <summary>枝番 ht("sel_comprint_eda_no") のフリー欄を新しい枝番 ht("comprint_eda_no") に写す。</summary>
        Public Shared Sub SelectInsertBodyData(da As DataAccess, ht As Hashtable)
            ' The source branch comes from ht("sel_comprint_eda_no"), and the target branch comes
            ' from ht("comprint_eda_no") inside CopyRows.
            CopyRows(da, ht, ht("sel_comprint_eda_no").ToString())
        End Sub

        ''' <summary>標準レイアウト（枝番 0）のフリー欄をコピーの枝番 ht("comprint_eda_no") に写す。</summary>
        Public Shared Sub SelectInsertCopyBodyData(da As DataAccess, ht As Hashtable)
            CopyRows(da, ht, "0")
        End Sub

        Private Shared Sub CopyRows(da As DataAccess, ht As Hashtable, fromEdaNo As String)
            ' Copies every detail row of fromEdaNo into the same form under the new branch number.
            ' Substring from the first comma drops comprint_eda_no, so the SELECT list is the CAST
            ' followed by ", group_no, group_eda_no, ...". That matches the INSERT column order
            ' exactly.
            Using q = Query(da, "INSERT INTO T070SepDefLdgShtMstBDw (com_member_id, comreport_no, " & Columns & ", toroku_ymd, koshin_ymd)" &
                           " SELECT com_member_id, comreport_no, CAST(:to_eda_no AS integer)" & Columns.Substring(Columns.IndexOf(","c)) & ", now(), now()" &
                           " FROM T070SepDefLdgShtMstBDw WHERE " & Key & " AND comprint_eda_no = :from_eda_no", ht("comprint_no").ToString())
                ' The branch is bound with SetString, which is why the SQL casts :to_eda_no to
                ' integer for the branch column.
                q.SetString("to_eda_no", ht("comprint_eda_no").ToString())
                q.SetString("from_eda_no", fromEdaNo)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>選択行（comprint_no, comprint_eda_no）の編集したフリー欄を消す（標準の枝番 0 は消さない）。</summary>
        Public Shared Sub PhysicalDeleteBody(da As DataAccess, row As DataRow)
            Using q = Query(da, "DELETE FROM T070SepDefLdgShtMstBDw WHERE " & Key &
                           " AND comprint_eda_no = :comprint_eda_no AND comprint_eda_no <> 0", row("comprint_no").ToString())
                q.SetString("comprint_eda_no", row("comprint_eda_no").ToString())
                q.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
