Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_個別事前設計明細（出荷の商品明細、キーはヘッダの6列と明細番号）
    ''' </summary>
    Public Class T070DpcPlnTrxBDw

        ''' <summary>
        ''' The six key columns identify one detail line: the header's seven keys without
        ''' meisai_eda_no. They are joined into primary_key and form the WHERE clause of
        ''' UpdateDetailData.
        ''' </summary>
        Private Shared ReadOnly Keys As String() = {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "kanri_no", "meisai_no"}

        ''' <summary>明細1行（表の列と同名の項目）</summary>
        Public Class DetailRow
            ''' <summary>
            ''' WriteRow pairs fields with columns by exact name through reflection. A renamed field
            ''' is no longer written, and a field left Nothing is skipped.
            ''' </summary>
            Public com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, syuyaku_kanri_no As String
            Public shohin_cd, shohin_nm, shohin_suryo, shohin_jyuryo, shohin_tanka, shohin_kingaku, shohin_biko01 As String
            Public shohin_biko02, shohin_biko03, shohin_biko04, shohin_biko05, shohin_biko06, shohin_biko07, shohin_biko08 As String
            Public shohin_biko09, shohin_biko10, torikomi_syori_kbn, toroku_ymd, koshin_ymd, koshin_login_group_id As String
            Public koshin_login_user_id, tax_rate_kbn As String
        End Class

        ''' <summary>条件（" AND …"）に合う明細と、キーをつないだ primary_key</summary>
        Public Shared Function GetT070DpcPlnTrxBDwData(dAccess As DataAccess, condition As String, orderBy As String) As DataTable
            Dim table As New DataTable
            ' condition follows WHERE 1 = 1, so it must be empty or start with AND. primary_key
            ' joins the six keys with '|', for example M|P|G|U|K|3.
            Using query = dAccess.CreatePreparedQuery(
                "SELECT T070DpcPlnTrxBDw.*, " & String.Join(" + '|' + ", Keys.Select(Function(k) "CStr(T070DpcPlnTrxBDw." & k & ")")) & " AS primary_key" &
                " FROM T070DpcPlnTrxBDw WHERE 1 = 1 " & condition & If(String.IsNullOrEmpty(orderBy), String.Empty, " ORDER BY " & orderBy))
                query.Fill(table)
            End Using
            Return table
        End Function

        Public Sub InsertDetailData(dAccess As DataAccess, detail As DetailRow)
            T070DpcPlnTrxHer.WriteRow(dAccess, "T070DpcPlnTrxBDw", detail, Keys, True)
        End Sub

        Public Sub UpdateDetailData(dAccess As DataAccess, detail As DetailRow)
            ' The six keys select the row and stay out of the SET list, so they must all be
            ' filled.
            T070DpcPlnTrxHer.WriteRow(dAccess, "T070DpcPlnTrxBDw", detail, Keys, False)
        End Sub

    End Class

End Namespace
