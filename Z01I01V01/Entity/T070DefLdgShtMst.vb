Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_定形ラベル送り状マスタ（送り状 comprint_no ごとの種別名 report_type_nm、標準レイアウトファイル report_file_nm、
    ''' 商品印字数 item_cnt）。標準レイアウトのコピーは「comprint_no#コピー番号」の送り状になる。
    ''' </summary>
    Public Class T070DefLdgShtMst

        ''' <summary>コピーの送り状番号（ht の comprint_no と copy_no から、例 1100101#001）</summary>
        Friend Shared Function CopyPrintNo(ht As Hashtable) As String
            ' comprint_no is trimmed, and copy_no is left-padded to three digits without
            ' truncation. Copy 1 gives "1100101#001", and copy 1234 gives "1100101#1234". Both
            ' keys must exist in ht.
            Return ht("comprint_no").ToString().Trim() & "#" & ht("copy_no").ToString().PadLeft(3, "0"c)
        End Function

        ''' <summary>送り状 ht("comprint_no") をコピーの送り状にする（名称 ht("report_nm")、ファイル ht("report_file_nm")）。</summary>
        Public Shared Sub SelectInsertCopyData(da As DataAccess, ht As Hashtable)
            ' INSERT with SELECT copies item_cnt from the source row. It runs on the caller's
            ' DataAccess, so it joins that caller's transaction. When no row has the given
            ' comprint_no, nothing is inserted.
            Using query = da.CreatePreparedQuery(
                "INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm, report_file_nm, item_cnt)" &
                " SELECT :copy_print_no, :report_nm, :report_file_nm, item_cnt FROM T070DefLdgShtMst WHERE comprint_no = :comprint_no")
                query.SetString("copy_print_no", CopyPrintNo(ht))
                query.SetString("report_nm", ht("report_nm").ToString())
                query.SetString("report_file_nm", ht("report_file_nm").ToString())
                ' The source row is matched on ht("comprint_no") as given, without the trim that
                ' CopyPrintNo applies.
                query.SetString("comprint_no", ht("comprint_no").ToString())
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
