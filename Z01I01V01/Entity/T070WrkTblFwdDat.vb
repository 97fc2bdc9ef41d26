Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_作業テーブル（この端末 machine_id と処理 process_id ごとに値 value01 を受け渡す）
    ''' </summary>
    Public Class T070WrkTblFwdDat

        ''' <summary>この端末・処理の値を dtWork の value01 列の値で置き換える</summary>
        Public Shared Sub UpdateT070WrkTblFwdDat(dtWork As DataTable, processId As String)
            Dim access = DataAccess.GetInstance()
            ' Deleting first removes any earlier values for this machine and process, so after the
            ' insert only what comes from dtWork remains for that pair. Rows of other machines or
            ' processes are untouched.
            Using query = access.CreatePreparedQuery("DELETE FROM T070WrkTblFwdDat WHERE machine_id = :machine_id AND process_id = :process_id")
                query.SetString("machine_id", SystemContext.MachineId)
                query.SetString("process_id", processId)
                query.ExecuteNoQuery()
            End Using
            ' The machine and process keys are bound once here and shared by every row that Insert
            ' writes from dtWork.
            Using query = access.CreatePreparedQuery("INSERT INTO T070WrkTblFwdDat (machine_id, process_id, value01) VALUES (:machine_id, :process_id, :value01)")
                query.SetString("machine_id", SystemContext.MachineId)
                query.SetString("process_id", processId)
                query.SetString("value01")
                query.Insert(dtWork)
            End Using
        End Sub

    End Class

End Namespace
