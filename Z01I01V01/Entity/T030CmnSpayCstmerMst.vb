Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' 後納顧客マスタ（企業コード EntCod・部課別コード BEsCod ごとの承認事業所 ApvCorCod / ApvOBsCod と承認番号 DPyApvNum）
    ''' </summary>
    Public Class T030CmnSpayCstmerMst

        ''' <summary>企業・部課別の本日適用の行</summary>
        Public Shared Function FindByPrimaryKeyK(entCod As String, besCod As String) As DataTable
            Dim table As New DataTable("T030CmnSpayCstmerMst")
            ' Both keys are required. Rows whose application period covers today are returned
            ' inclusively, and overlapping periods yield more than one row.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T030CmnSpayCstmerMst WHERE EntCod = :entcod AND BEsCod = :bescod" &
                " AND RcdAplSttYmd <= :today AND RcdAplTmtYmd >= :today")
                query.SetString("entcod", entCod)
                query.SetString("bescod", besCod)
                ' The same value is used for the start and end comparisons.
                query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                ' An empty table, with no rows, means no matching customer.
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
