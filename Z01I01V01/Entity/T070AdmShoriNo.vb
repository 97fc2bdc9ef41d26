Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_処理番号管理（会員・PCごと、処理区分 shori_kbn ごとに払い出した処理番号 shori_no とその日時）
    ''' </summary>
    Public Class T070AdmShoriNo

        ''' <summary>処理区分 shoriKbn の処理番号 shori_no と処理日時 shori_date（新しい順）</summary>
        Public Shared Function GetShoriBiData(shoriKbn As String) As DataTable
            Dim table As New DataTable()
            ' shori_ymd is returned under the alias shori_date. Rows are scoped to the member and
            ' PC currently in SystemContext, so those identifiers must be set first. Descending
            ' order puts the highest shori_no in row 0.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT shori_no, shori_ymd AS shori_date FROM T070AdmShoriNo WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND shori_kbn = :shori_kbn ORDER BY shori_no DESC")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("shori_kbn", shoriKbn)
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
