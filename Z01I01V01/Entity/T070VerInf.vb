Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_バージョン情報（会員・PC、バージョン種別 ver_sbt とテーブル名ごとの
    ''' 適用版 update_ver・取得版 download_ver・確認日時 before_check_date、いずれも yyyyMMddHHmmss）
    ''' </summary>
    Public Class T070VerInf

        ''' <summary>ログイン中の会員・PCの、種別が verSbts のいずれかの行（tableName が空でなければそのテーブルのみ）</summary>
        Public Shared Function GetMasterVer(verSbts As String(), tableName As String) As DataTable
            ' The IN list is built from the array. {"AB","CD"} becomes "IN (:ver_sbt0,
            ' :ver_sbt1)", and SetKey binds those names in the same order.
            Dim table As New DataTable
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070VerInf WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND ver_sbt IN (" & InList(verSbts) & ")" &
                If(String.IsNullOrEmpty(tableName), String.Empty, " AND table_name = :table_name") & " ORDER BY ver_sbt, table_name")
                SetKey(query, verSbts)
                ' table_name is bound in both cases, whether or not the table_name condition was
                ' added to the SQL.
                query.SetString("table_name", tableName)
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' Takes explicit keys and a single version type, unlike GetMasterVer, which reads the
        ''' member and PC from SystemContext.
        ''' </summary>
        Public Shared Function FindByPrimaryKey(comMemberId As String, comPcId As String, verSbt As String, tableName As String) As DataRow
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070VerInf WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND ver_sbt = :ver_sbt AND table_name = :table_name")
                query.SetString("com_member_id", comMemberId)
                query.SetString("com_pc_id", comPcId)
                query.SetString("ver_sbt", verSbt)
                query.SetString("table_name", tableName)
                Return query.GetFirstRow()
            End Using
        End Function

        ''' <summary>ログイン中の会員・PCの、種別 verSbts・テーブル tableName の版を version にする（flg 0:取得版 それ以外:適用版）</summary>
        Public Shared Sub UpdateVer(dAccess As DataAccess, version As String, verSbts As String(), tableName As String, flg As Integer)
            ' flg chooses the column name written into the SQL: 0 updates download_ver, and any
            ' other value updates update_ver. Every listed type with this table name is set to the
            ' same version. Rows that do not exist are not created.
            Using query = dAccess.CreatePreparedQuery(
                "UPDATE T070VerInf SET " & If(flg = 0, "download_ver", "update_ver") & " = :version" &
                " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND ver_sbt IN (" & InList(verSbts) & ") AND table_name = :table_name")
                SetKey(query, verSbts)
                query.SetString("version", version)
                query.SetString("table_name", tableName)
                query.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>一括送金連絡（種別 AB）の適用版をセンター日時にする</summary>
        Public Shared Sub UpdABUpdateVer(dAccess As DataAccess, centerSysDate As String)
            ' The table name passed is Space(1), a single space. Only the AB row whose table_name
            ' is that one space is updated.
            UpdateVer(dAccess, centerSysDate, New String() {"AB"}, Space(1), 1)
        End Sub

        ''' <summary>
        ''' Produces only the parameter names, never the values. Its index i must line up with the
        ''' loop in SetKey, so both must receive the same array.
        ''' </summary>
        Private Shared Function InList(verSbts As String()) As String
            Return String.Join(", ", verSbts.Select(Function(v, i) ":ver_sbt" & i))
        End Function

        ''' <summary>
        ''' Binds the member and PC from SystemContext, and binds each version type under ver_sbt
        ''' plus its index. This matches the names InList wrote into the SQL.
        ''' </summary>
        Private Shared Sub SetKey(query As PreparedQuery, verSbts As String())
            query.SetString("com_member_id", SystemContext.ComMemberID)
            query.SetString("com_pc_id", SystemContext.ComPcID)
            For i = 0 To verSbts.Length - 1
                query.SetString("ver_sbt" & i, verSbts(i))
            Next
        End Sub

    End Class

End Namespace
