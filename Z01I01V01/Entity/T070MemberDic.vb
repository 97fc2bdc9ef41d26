Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_会員マスタ辞書（会員・PCごと、適用期間 apl_stt_ymd～apl_tmt_ymd）
    ''' </summary>
    Public Class T070MemberDic

        ''' <summary>ログイン中の会員・PCの、本日が適用期間に入る行</summary>
        Public Shared Function GetCurrentComMemberInfo() As DataRow
            ' One :today parameter bounds both ends of the period. If periods overlap, the DESC
            ' order makes the row with the latest start come first.
            Return Find(" AND apl_stt_ymd <= :today AND apl_tmt_ymd >= :today ORDER BY apl_stt_ymd DESC")
        End Function

        ''' <summary>ログイン中の会員・PCの、本日までに適用が始まった最も新しい行（期間切れも含む）</summary>
        Public Shared Function GetCurrentComMemberInfoPrev() As DataRow
            ' There is no end-date test, so a period that has already ended still qualifies when
            ' no newer one has started.
            Return Find(" AND apl_stt_ymd <= :today ORDER BY apl_stt_ymd DESC")
        End Function

        ''' <summary>
        ''' condition is appended directly after the WHERE, so it must begin with AND and may carry
        ''' ORDER BY. The result is whatever GetFirstRow returns for the first match.
        ''' </summary>
        Private Shared Function Find(condition As String) As DataRow
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070MemberDic WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" & condition)
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                Return query.GetFirstRow()
            End Using
        End Function

    End Class

End Namespace
