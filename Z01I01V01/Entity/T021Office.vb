Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' 事業所（センターのマスタ。会社コード CorCod・事業所コード OBsCod ごと、適用期間 RcdAplSttYmd～RcdAplTmtYmd）
    ''' </summary>
    Public Class T021Office

        ''' <summary>本日適用の事業所の行（事業所コードを省くと会社の全事業所）</summary>
        Public Function GetT021OfficeData(corCod As String, Optional obsCod As String = Nothing) As DataTable
            Dim table As New DataTable("T021Office")
            ' The office filter is added only when obsCod is given. Without it, every office of
            ' the company applies, ordered by OBsCod. This is an instance method, so callers need
            ' an object.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T021Office WHERE CorCod = :corcod" & If(obsCod Is Nothing, String.Empty, " AND OBsCod = :obscod") &
                " AND RcdAplSttYmd <= :today AND RcdAplTmtYmd >= :today ORDER BY OBsCod")
                query.SetString("corcod", corCod)
                query.SetString("obscod", obsCod)
                ' One value serves both bounds, and both comparisons are inclusive, so periods
                ' that start or end on that day match.
                query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
