Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_入出力項目定義（入出力区分 inp_oup_kbn ごとの項目: 列名 field_nm と表示名 field_janm、表示順 sort_no、
    ''' 簡易設定 kani_use_kbn・詳細設定 shosai_use_kbn で選べるか）
    ''' </summary>
    Public Class T070MstDefInpOupDbs

        ''' <summary>選ばれた項目</summary>
        Public Structure retSubRow
            ''' <summary>
            ''' Column name of a selected item, in the same form as the field_nm column returned by
            ''' the queries below.
            ''' </summary>
            Public field_nm As String
            Public field_janm As String
        End Structure

        ''' <summary>簡易設定で選べる項目（field_janm, field_nm。表示順）</summary>
        Public Shared Function GetFieldJaNMData(inpOupKbn As String) As DataTable
            Return GetFields(inpOupKbn, "kani_use_kbn")
        End Function

        ''' <summary>詳細設定で選べる項目（field_janm, field_nm。表示順）</summary>
        Public Shared Function GetFieldJaNMDataShosai(inpOupKbn As String) As DataTable
            Return GetFields(inpOupKbn, "shosai_use_kbn")
        End Function

        ''' <summary>
        ''' Both public functions use this. useColumn chooses which flag column must equal '1', and
        ''' it is written straight into the SQL text. inp_oup_kbn is bound as a parameter.
        ''' </summary>
        Private Shared Function GetFields(inpOupKbn As String, useColumn As String) As DataTable
            Dim table As New DataTable()
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT field_janm, field_nm FROM T070MstDefInpOupDbs WHERE inp_oup_kbn = :inp_oup_kbn AND " & useColumn & " = '1' ORDER BY sort_no")
                query.SetString("inp_oup_kbn", inpOupKbn)
                ' The rows arrive ordered by sort_no, so the table's row order is already the
                ' display order. Callers can show it without sorting again.
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
