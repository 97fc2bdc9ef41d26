Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_採番（会員・PCごと、採番区分 numbering_kbn ごとに最後に払い出した番号 numbering_no）
    ''' </summary>
    Public Class T070Numbering

        ''' <summary>採番区分 kind の次の番号（初めは 1）を払い出す。共有の接続で書く。</summary>
        Public Shared Function GetNo(kind As String) As Integer
            Return GetNo(DataAccess.GetInstance(), kind)
        End Function

        ''' <summary>採番区分 kind の次の番号（初めは 1）を払い出す。da のトランザクションの中で書く。</summary>
        Public Shared Function GetNo(da As DataAccess, kind As String) As Integer
            ' The update, the insert and the select all share this condition, so they address the
            ' same row. That row is keyed by member and PC from SystemContext plus the numbering
            ' kind.
            Const Key As String = " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND numbering_kbn = :numbering_kbn"
            ' Both statements are prepared up front, but the insert runs only when the update
            ' touched no row. For a new kind, the first call inserts 1 and returns 1; the next
            ' call increments that row and returns 2.
            Using update = Prepare(da, "UPDATE T070Numbering SET numbering_no = numbering_no + 1" & Key, kind),
                  insert = Prepare(da, "INSERT INTO T070Numbering (com_member_id, com_pc_id, numbering_kbn, numbering_no) VALUES (:com_member_id, :com_pc_id, :numbering_kbn, 1)", kind)
                If update.ExecuteNoQuery() = 0 Then insert.ExecuteNoQuery()
            End Using
            ' The number is read back after the write. The returned value is therefore the one
            ' this call just stored, not one computed in memory.
            Using query = Prepare(da, "SELECT numbering_no FROM T070Numbering" & Key, kind)
                Return DBHelper.GetInt(query.GetFirstRow()("numbering_no"))
            End Using
        End Function

        ''' <summary>
        ''' Binds the three key parameters that every statement in this class uses. Callers only
        ''' supply the SQL and the kind.
        ''' </summary>
        Private Shared Function Prepare(da As DataAccess, sql As String, kind As String) As PreparedQuery
            Dim query = da.CreatePreparedQuery(sql)
            query.SetString("com_member_id", SystemContext.ComMemberID)
            query.SetString("com_pc_id", SystemContext.ComPcID)
            query.SetString("numbering_kbn", kind)
            Return query
        End Function

    End Class

End Namespace
