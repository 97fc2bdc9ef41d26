Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Utility

    ''' <summary>
    ''' 排他制御。処理（プログラムID・サブプログラムID）がこの端末で扱う管理番号の範囲を T070ExclusiveLock に登録し、
    ''' 終わったら外す。ロックは共有の接続のトランザクションとは別の接続で書くので、すぐ他の端末から見える。
    ''' </summary>
    Public NotInheritable Class ExclusiveControl

        ''' <summary>
        ''' Only shared members, so the class is never instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' 同じ会員の管理番号 keyFrom～keyTo に重なる範囲を他の端末・処理がロックしていなければロックする。
        ''' ロックできなければ False を返し、errMessage に表示する文言を入れる。
        ''' </summary>
        Public Shared Function LockRec(mainPgId As String, subPgId As String, syoriKbn As String, keyFrom As String, keyTo As String, ByRef errMessage As String) As Boolean
            ' Two ranges overlap when each starts no later than the other ends: a held range
            ' 100–200 blocks a request for 150–300 but not one for 201–300. The keys are bound as
            ' strings, so the comparison is by text order. The NOT clause ignores this machine's
            ' own lock for the same program pair, so calling again adds another row instead of
            ' failing.
            Using access As New DataAccess(),
                  held = Prepare(access, "SELECT 1 FROM T070ExclusiveLock WHERE com_member_id = :com_member_id AND key_from <= :key_to AND key_to >= :key_from" &
                    " AND NOT (machine_id = :machine_id AND main_pg_id = :main_pg_id AND sub_pg_id = :sub_pg_id)", mainPgId, subPgId, keyFrom, keyTo),
                  lock = Prepare(access, "INSERT INTO T070ExclusiveLock (machine_id, main_pg_id, sub_pg_id, syori_kbn, com_member_id, key_from, key_to, lock_ymd)" &
                    " VALUES (:machine_id, :main_pg_id, :sub_pg_id, :syori_kbn, :com_member_id, :key_from, :key_to, " & SqlHelper.ConvertSqlDate() & ")", mainPgId, subPgId, keyFrom, keyTo)
                ' Any matching row means a conflicting lock. errMessage is set only on this path.
                If held.GetFirstRow() IsNot Nothing Then
                    errMessage = MessageManger.GetMessage("E0742019093")
                    Return False
                End If
                ' syori_kbn appears only in the insert, so it is bound here rather than in
                ' Prepare.
                lock.SetString("syori_kbn", syoriKbn)
                lock.ExecuteNoQuery()
            End Using
            Return True
        End Function

        ''' <summary>この端末のその処理のロックを外す。</summary>
        Public Shared Function UnLockRec(mainPgId As String, subPgId As String, ByRef errMessage As String) As Boolean
            ' Deletes every row for this machine and program pair regardless of key range, so all
            ' ranges added by repeated LockRec calls are released together. It always returns True
            ' and never sets errMessage.
            Using access As New DataAccess(), query = Prepare(access,
                "DELETE FROM T070ExclusiveLock WHERE machine_id = :machine_id AND main_pg_id = :main_pg_id AND sub_pg_id = :sub_pg_id", mainPgId, subPgId, Nothing, Nothing)
                query.ExecuteNoQuery()
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Binds the parameters common to the lock SQL, taking machine and member from
        ''' SystemContext. The caller owns the returned query and disposes it through Using.
        ''' </summary>
        Private Shared Function Prepare(access As DataAccess, sql As String, mainPgId As String, subPgId As String, keyFrom As String, keyTo As String) As PreparedQuery
            Dim query = access.CreatePreparedQuery(sql)
            query.SetString("machine_id", SystemContext.MachineId)
            query.SetString("main_pg_id", mainPgId)
            query.SetString("sub_pg_id", subPgId)
            query.SetString("com_member_id", SystemContext.ComMemberID)
            query.SetString("key_from", keyFrom)
            query.SetString("key_to", keyTo)
            Return query
        End Function

    End Class

End Namespace
