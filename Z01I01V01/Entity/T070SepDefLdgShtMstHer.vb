Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_個別定義送り状ヘッダ（会員ごとに編集・コピーした送り状レイアウト。送り状 comprint_no の枝番 comprint_eda_no、
    ''' コピー番号 copy_no、名称 report_nm、レイアウトファイル report_file_nm、編集区分 edit_kbn（1:簡易 2:詳細）、
    ''' 商品印字数 item_cnt）。標準レイアウト（枝番 0）は定形ラベル送り状マスタ（T070DefLdgShtMst）にある。
    ''' </summary>
    Public Class T070SepDefLdgShtMstHer

        ''' <summary>
        ''' Prefixed with "h." in GetListRow and GetReportFileName, so the same text can filter the
        ''' joined header table by member.
        ''' </summary>
        Private Const Member As String = "com_member_id = :com_member_id"

        ''' <summary>
        ''' Binds the member from SystemContext, then binds each ht entry under its own key as its
        ''' parameter name. The SQL parameter names must therefore match the Hashtable keys.
        ''' </summary>
        Private Shared Function Query(da As DataAccess, sql As String, Optional ht As Hashtable = Nothing) As PreparedQuery
            Dim q = If(da, DataAccess.GetInstance()).CreatePreparedQuery(sql)
            q.SetString("com_member_id", SystemContext.ComMemberID)
            If ht IsNot Nothing Then
                For Each key As String In ht.Keys
                    q.SetString(key, Utility.Core.ReplaceNullValueAsString(ht(key), Nothing))
                Next
            End If
            Return q
        End Function

        ''' <summary>
        ''' 一覧の 1 行: 送り状 comprint_no（コピーは「comprint_no#コピー番号」）の今のレイアウト。
        ''' 編集していなければ標準（枝番 0、編集区分 0、コピーはそのコピー番号で、名称・ファイルはコピーの定形ラベル送り状マスタの行のもの）。列は comprint_no, comprint_eda_no, copy_no, edit_kbn,
        ''' edit_kbn_nm, report_nm, report_file_nm, item_cnt。
        ''' </summary>
        Public Shared Function GetListRow(printNo As String) As DataRow
            ' "A#2" splits into comprint_no "A" and copy_no "2". Without "#", copy_no is "0". CInt
            ' normalises the copy part, so "02" is bound as "2".
            Dim parts = printNo.Split("#"c)
            ' d is the base form row. k is the master row whose comprint_no equals the full
            ' printNo, including "#", and it supplies the default name, file and item count. The
            ' left join h finds the member's edited headers for that copy. If there are several,
            ' the DESC order plus GetFirstRow keeps the highest branch number. If there are none,
            ' the COALESCE calls give branch 0 and edit_kbn '0', and edit_kbn_nm comes from the
            ' code master entry for that value.
            Using q = Query(Nothing,
                "SELECT d.comprint_no, COALESCE(h.comprint_eda_no, 0) AS comprint_eda_no, COALESCE(h.copy_no, :copy_no) AS copy_no," &
                " COALESCE(h.edit_kbn, '0') AS edit_kbn, c.code_nm AS edit_kbn_nm, COALESCE(h.report_nm, k.report_type_nm) AS report_nm," &
                " COALESCE(h.report_file_nm, k.report_file_nm) AS report_file_nm, COALESCE(h.item_cnt, k.item_cnt) AS item_cnt" &
                " FROM T070DefLdgShtMst d JOIN T070DefLdgShtMst k ON k.comprint_no = :print_no LEFT JOIN T070SepDefLdgShtMstHer h ON h." & Member &
                " AND h.comprint_no = d.comprint_no AND h.copy_no = :copy_no" &
                " LEFT JOIN T070CodMst c ON c.syscode1 = '送り状編集区分' AND c.code_no = COALESCE(h.edit_kbn, '0')" &
                " WHERE d.comprint_no = :comprint_no ORDER BY h.comprint_eda_no DESC")
                q.SetString("comprint_no", parts(0))
                q.SetString("print_no", printNo)
                q.SetString("copy_no", If(parts.Length > 1, CInt(parts(1)).ToString(), "0"))
                Return q.GetFirstRow()
            End Using
        End Function

        ''' <summary>送り状のヘッダ行を更新のためにロックする。</summary>
        Public Shared Sub HaitaHead(da As DataAccess, printNo As String)
            ' Same no-op UPDATE as HaitaBody, here taking row locks on the form's header rows for
            ' the caller's transaction.
            Using q = Query(da, "UPDATE T070SepDefLdgShtMstHer SET comprint_no = comprint_no WHERE " & Member & " AND comprint_no = :comprint_no")
                q.SetString("comprint_no", printNo)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>新しい枝番（(0)）。</summary>
        Public Shared Function GetMaxPrintEdaNo(printNo As String, da As DataAccess) As String()
            ' Returns the whole array from GetMaxCopyNo. Only element (0) is meant to be used
            ' here.
            Return GetMaxCopyNo(printNo, da)
        End Function

        ''' <summary>新しい枝番（(0)）とコピー番号（(1)）: それぞれ今までの最大 + 1。</summary>
        Public Shared Function GetMaxCopyNo(printNo As String, da As DataAccess) As String()
            ' Both maximums run over all of the member's headers for this form. With no header the
            ' result is {"1","1"}; with a maximum branch of 3 and a maximum copy of 2 it is
            ' {"4","3"}.
            Using q = Query(da, "SELECT COALESCE(MAX(comprint_eda_no), 0) + 1 AS eda_no, COALESCE(MAX(copy_no), 0) + 1 AS copy_no" &
                           " FROM T070SepDefLdgShtMstHer WHERE " & Member & " AND comprint_no = :comprint_no")
                q.SetString("comprint_no", printNo)
                Dim row = q.GetFirstRow()
                Return {row("eda_no").ToString(), row("copy_no").ToString()}
            End Using
        End Function

        ''' <summary>同じ名称の送り状（定形ラベル送り状マスタ・個別定義）があるか。</summary>
        Public Shared Function ExistsPrintName(name As String, da As DataAccess) As Boolean
            ' UNION with the master table, whose side is not filtered by member. A name used by
            ' any standard form therefore also counts as taken.
            Using q = Query(da, "SELECT comprint_no FROM T070SepDefLdgShtMstHer WHERE " & Member & " AND report_nm = :name" &
                           " UNION SELECT comprint_no FROM T070DefLdgShtMst WHERE report_type_nm = :name")
                q.SetString("name", name)
                Return q.GetFirstRow() IsNot Nothing
            End Using
        End Function

        ''' <summary>標準レイアウト（定形ラベル送り状マスタ）から新しい枝番 ht("comprint_eda_no") のヘッダを作る（値は ht のもの）。</summary>
        Public Shared Sub SelectInsertHeadData(da As DataAccess, ht As Hashtable)
            ' Reads the master row of ht("comprint_no"). If that row does not exist, the SELECT
            ' yields nothing and no header is inserted. All other values come from ht, except that
            ' item_cnt falls back to the master's value.
            Using q = Query(da, "INSERT INTO T070SepDefLdgShtMstHer (com_member_id, comprint_no, comprint_eda_no, copy_no, report_nm," &
                           " report_file_nm, edit_kbn, item_cnt, toroku_ymd, koshin_ymd) SELECT :com_member_id, comprint_no, :comprint_eda_no," &
                           " :copy_no, :report_nm, :report_file_nm, :edit_kbn, COALESCE(:item_cnt, item_cnt), now(), now()" &
                           " FROM T070DefLdgShtMst WHERE comprint_no = :comprint_no", ht)
                ' Query binds only the keys present in ht, so :item_cnt would otherwise have no
                ' value. It is bound with Nothing, and COALESCE then takes the master's item_cnt.
                If Not ht.ContainsKey("item_cnt") Then q.SetString("item_cnt", Nothing)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>標準レイアウトのコピーのヘッダを作る（枝番・コピー番号・名称・ファイルは ht のもの、編集区分 0）。</summary>
        Public Shared Sub SelectInsertCopyHeadData(da As DataAccess, ht As Hashtable)
            ' The copy leaves the caller's ht unchanged. The collection initializer calls Add, so
            ' ht must not already contain "edit_kbn", or Add throws.
            Dim copy As New Hashtable(ht) From {{"edit_kbn", "0"}}
            SelectInsertHeadData(da, copy)
        End Sub

        ''' <summary>枝番 ht("comprint_eda_no") のヘッダを ht の名称・ファイル・編集区分（と商品印字数）にする。</summary>
        Public Shared Sub UpdateData(da As DataAccess, ht As Hashtable)
            ' Only the header with this branch is changed. COALESCE keeps the stored item_cnt when
            ' ht carries none.
            Using q = Query(da, "UPDATE T070SepDefLdgShtMstHer SET report_nm = :report_nm, report_file_nm = :report_file_nm," &
                           " edit_kbn = :edit_kbn, item_cnt = COALESCE(:item_cnt, item_cnt), koshin_ymd = now()" &
                           " WHERE " & Member & " AND comprint_no = :comprint_no AND comprint_eda_no = :comprint_eda_no", ht)
                ' Same reason as in SelectInsertHeadData: without this line the item_cnt parameter
                ' would be unbound whenever ht lacks that key.
                If Not ht.ContainsKey("item_cnt") Then q.SetString("item_cnt", Nothing)
                q.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>標準のレイアウトファイル名（MOTO_RPX_NM）と、枝番 printEdaNo のレイアウトファイル名（SK_RPX_NM）。</summary>
        Public Shared Function GetReportFileName(printNo As String, printEdaNo As String) As DataTable
            Dim table As New DataTable()
            ' moto_rpx_nm always comes from the master row. sk_rpx_nm falls back to it, so for a
            ' branch with no header row both columns hold the master's file name.
            Using q = Query(Nothing, "SELECT d.report_file_nm AS moto_rpx_nm, COALESCE(h.report_file_nm, d.report_file_nm) AS sk_rpx_nm" &
                           " FROM T070DefLdgShtMst d LEFT JOIN T070SepDefLdgShtMstHer h ON h." & Member &
                           " AND h.comprint_no = d.comprint_no AND h.comprint_eda_no = :comprint_eda_no WHERE d.comprint_no = :comprint_no")
                q.SetString("comprint_no", printNo)
                q.SetString("comprint_eda_no", printEdaNo)
                q.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>選択行（comprint_no, comprint_eda_no）の編集したヘッダを消す（標準の枝番 0 は消さない）。</summary>
        Public Shared Sub PhysicalDeleteHead(da As DataAccess, row As DataRow)
            Using q = Query(da, "DELETE FROM T070SepDefLdgShtMstHer WHERE " & Member &
                           " AND comprint_no = :comprint_no AND comprint_eda_no = :comprint_eda_no AND comprint_eda_no <> 0")
                q.SetString("comprint_no", row("comprint_no").ToString())
                q.SetString("comprint_eda_no", row("comprint_eda_no").ToString())
                q.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
