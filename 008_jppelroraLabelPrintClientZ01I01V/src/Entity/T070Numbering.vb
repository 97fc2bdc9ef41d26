Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_採番（会員・PCごと、採番区分 numbering_kbn の最後に払い出した番号 numbering_no）
    ''' </summary>
    Public Class T070Numbering

        ''' <summary>ログイン中の会員・PCの採番区分の次の番号を払い出す（初回は1）</summary>
        Public Shared Function GetNo(numberingKbn As String) As Integer
            Dim keys = " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND numbering_kbn = :kbn"
            If Run("UPDATE T070Numbering SET numbering_no = numbering_no + 1" & keys, numberingKbn) = 0 Then
                Run("INSERT INTO T070Numbering (com_member_id, com_pc_id, numbering_kbn, numbering_no) VALUES (:com_member_id, :com_pc_id, :kbn, 1)", numberingKbn)
            End If
            Using query = Prepare("SELECT numbering_no FROM T070Numbering" & keys, numberingKbn)
                Return DBHelper.GetInt(query.GetFirstRow()(0))
            End Using
        End Function

        Private Shared Function Run(sql As String, numberingKbn As String) As Integer
            Using query = Prepare(sql, numberingKbn)
                Return query.ExecuteNoQuery()
            End Using
        End Function

        Private Shared Function Prepare(sql As String, numberingKbn As String) As PreparedQuery
            Dim query = DataAccess.GetInstance().CreatePreparedQuery(sql)
            query.SetString("com_member_id", SystemContext.ComMemberID)
            query.SetString("com_pc_id", SystemContext.ComPcID)
            query.SetString("kbn", numberingKbn)
            Return query
        End Function

    End Class

End Namespace
