' Gives MasterReq its table-level data access: CSV export of a master table, single-statement
' insert, update, delete, existence and version updates, full-table reads, a before_check_date
' lookup and a rebuild of T021AddressKajo. Most database methods share one pattern: a builder such
' as InsertTableSql produces the SQL text, DataAccess.GetInstance creates a PreparedQuery, Fill or
' ExecuteNoQuery runs it, and Finally disposes it. On failure the exception is logged, the builder
' is called again to log the SQL text, and the exception is rethrown. These Boolean methods
' therefore return True or throw rather than return False.
Option Strict Off

Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "パラメータ用CSV作成処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''  パラメータ用CSV作成処理
    ''' </summary>
    ''' <param name="TableName">事業所テーブル名</param>
    ''' <param name="enc">エンコーディング</param>
    ''' <param name="FileName">送信用ファイル名</param>
    ''' <returns>成功した場合True,失敗した場合False</returns>
    ''' --------------------------------------------------------------------------------
    Private Function CreateMasterCsvData(ByVal TableName As String, ByVal enc As System.Text.Encoding, ByVal FileName As String) As Boolean

        ' RetBool stays False only in the second branch when the table has no rows; in that case
        ' no file is written or copied, and any CSV left from an earlier run is not deleted.
        Dim RetBool As Boolean = False

        Dim sUploadPath As String

        ' SQLType 0 exports the table in ten partition reads into SystemPath; any other value
        ' reads the whole table in one query and also copies the result to the application drive.
        If SystemContext.SysInfo.SQLType = 0 Then
            '703,706対応 マスタ同期の古い施設マスタは削除する

            ' ローカル同期対応
            sUploadPath = SystemPath
            ' The output name is FileName plus ".csv", so FileName must not already carry the
            ' extension; "Master" becomes "Master.csv".
            Dim FileNameCsv As String = FileName & ".csv"
            ' 物理ファイル
            If System.IO.File.Exists(System.IO.Path.Combine(sUploadPath, FileNameCsv)) Then
                ' The previous CSV is removed first so the file holds only rows from this run.
                System.IO.File.Delete(System.IO.Path.Combine(sUploadPath, FileNameCsv))
            End If
            ' This branch does not create SystemPath, so the folder must already exist or the
            ' StreamWriter constructor throws. The file is opened before any rows are read, so an
            ' empty table still yields an empty file and a True result.
            Dim sw As New System.IO.StreamWriter(System.IO.Path.Combine(sUploadPath, FileNameCsv), False, enc)
            Try

            ' The partition codes "0" through "9" are passed as text to
            ' SelectTableAllData_Partition2, and their rows are appended in that order. Only one
            ' partition's DataTable is held at a time.
            For part As Integer = 0 To 9
                Dim DT As DataTable = SelectTableAllData_Partition2(TableName, part.ToString)
                Dim WriteParam As String
                ' An empty partition adds nothing and the loop moves on to the next code.
                If DT.Rows.Count > 0 Then
                    For intRow As Integer = 0 To DT.Rows.Count - 1
                        ' WriteParam is reset for every row so that fields from the previous row
                        ' do not carry over.
                        WriteParam = String.Empty
                        For intCol As Integer = 0 To DT.Columns.Count - 1
                            ' The first column gets no separator and every later column is
                            ' prefixed with a comma. Each value is trimmed before SetCsvParam sees
                            ' it, and DBNull.ToString gives an empty string, so NULL becomes an
                            ' empty field. For three columns " A", "B " and NULL the line is
                            ' SetCsvParam("A") & "," & SetCsvParam("B") & "," & SetCsvParam("").
                            WriteParam += IIf(intCol = 0, String.Empty, ",").ToString() & SetCsvParam(DT.Rows(intRow).Item(intCol).ToString().Trim)
                        Next
                        ' WriteLine adds the platform line break, so each table row becomes
                        ' exactly one line in the CSV.
                        sw.WriteLine(WriteParam)
                    Next
                End If
            Next

            Finally
                ' Finally closes the writer even if a partition query throws. The exception still
                ' propagates, so RetBool is never set and the partly written file stays on disk.
                sw.Close()
            End Try

            ' Success here only means the ten reads and the writes finished without an exception.
            ' It does not mean any rows were written.
            RetBool = True

        Else

            ' This branch issues one query for the whole table through
            ' SelectTableAllData_Partition rather than looping over partition codes.
            Dim dataDT As DataTable = SelectTableAllData_Partition(TableName)
            Dim sPcShisetuPath As String
            sPcShisetuPath = SystemPath
            If dataDT.Rows.Count > 0 Then
                ' SystemPath is created on demand here, unlike in the SQLType 0 branch.
                If System.IO.Directory.Exists(sPcShisetuPath) = False Then
                    System.IO.Directory.CreateDirectory(sPcShisetuPath)
                End If
                Dim FileNameCsv As String = FileName & ".csv"
                ' 物理ファイル
                If System.IO.File.Exists(System.IO.Path.Combine(sPcShisetuPath, FileNameCsv)) Then
                    System.IO.File.Delete(System.IO.Path.Combine(sPcShisetuPath, FileNameCsv))
                End If
                ' The file is opened only after the rows are known to exist, so an empty result
                ' never touches the file system.
                Dim sw As New System.IO.StreamWriter(System.IO.Path.Combine(sPcShisetuPath, FileNameCsv), False, enc)

                Dim WriteParam As String
                For intRow As Integer = 0 To dataDT.Rows.Count - 1
                    WriteParam = String.Empty
                    For intCol As Integer = 0 To dataDT.Columns.Count - 1
                        ' Each line is built by the same rules as the partitioned branch: trimmed
                        ' values, SetCsvParam on every field, commas between columns.
                        WriteParam += IIf(intCol = 0, String.Empty, ",").ToString() & SetCsvParam(dataDT.Rows(intRow).Item(intCol).ToString().Trim)
                    Next
                    sw.WriteLine(WriteParam)
                Next

                ' The writer must be closed before the copy below so that all buffered text is
                ' flushed to disk.
                sw.Close()
                ' Any copy of the same name on ApplicationDrive is deleted first, and then the
                ' fresh file from SystemPath is copied there. Both locations end up with identical
                ' content.
                If System.IO.File.Exists(System.IO.Path.Combine(SystemContext.SysInfo.ApplicationDrive, FileNameCsv)) Then
                    Utility.Core.DeleteFile(System.IO.Path.Combine(SystemContext.SysInfo.ApplicationDrive, FileNameCsv))
                End If
                Utility.Core.CopyFile(System.IO.Path.Combine(sPcShisetuPath, FileNameCsv), System.IO.Path.Combine(SystemContext.SysInfo.ApplicationDrive, FileNameCsv))
                ' True is reached only after the CSV has been written and the copy has finished
                ' without throwing.
                RetBool = True
            End If
        End If
        Return (RetBool)

    End Function
#End Region

#Region "T070会員取扱施設連携辞書テーブル　データ取得処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''  T070会員取扱施設連携辞書テーブル　データ取得処理
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Function GetHndlngData() As DataTable

        ' Returns every row and column of T070MemberHndlngPlcLnkageDic. Unlike the other readers
        ' in this file it does not log the failing SQL; it only disposes the query and rethrows.
        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        'データ取得用SQL作成
        sql.Append(" SELECT *             ")
        sql.Append(" FROM                ")
        sql.Append(" T070MemberHndlngPlcLnkageDic       ")

        Try
            'データ取得
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())
            query.Fill(dt)

            ' The Return sits inside Try, but Finally still runs, so the query is disposed before
            ' the caller receives the table.
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "データベース更新用 SQL　DB操作関連"

#Region "存在するかの情報検索"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 存在するかの情報検索
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">変更値</param>
    ''' <param name="htColumnsSetting">更新するカラムの型設定</param>
    ''' <returns>存在する(True)or存在しない(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function ExistTblData(ByVal sTableName As String, ByVal sLine As String(),
                                  ByVal htColumnsSetting As Hashtable()) As Boolean

        ' Returns True only when the query from SelectCtTableSql yields at least one row and its
        ' first cell is a positive number.
        Dim dt As New DataTable
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SelectCtTableSql(sTableName, sLine, htColumnsSetting).ToString)
            query.Fill(dt)

            'チェック
            If dt.Rows.Count > 0 Then
                ' The first cell of the first row is read as a Long, and a NULL counts as 0. A
                ' value of 3 gives True, while 0, NULL or an empty result gives False.
                If Utility.Core.ReplaceNullValueAsLong(dt.Rows(0).Item(0), 0) > 0 Then
                    retBool = True
                End If
            End If

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            ' The SQL is rebuilt from the same arguments only for the log entry, so the logged
            ' text matches what was run, as long as the builder returns the same SQL for the same
            ' arguments.
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SelectCtTableSql(sTableName, sLine, htColumnsSetting).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return (retBool)
    End Function
#End Region

#Region "追加処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 追加処理
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">追加値</param>
    ''' <param name="htColumnsSetting">追加するカラムの型設定</param>
    ''' <returns>追加成功(True)or追加失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function InsertTbl(ByVal sTableName As String, ByVal sLine As String(),
                               ByVal htColumnsSetting As Hashtable()) As Boolean

        ' Runs the INSERT built by InsertTableSql from the table name, the field values and the
        ' per-column type settings. The value array and the settings array are handed to the
        ' builder together.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(InsertTableSql(sTableName, sLine, htColumnsSetting).ToString)
            query.ExecuteNoQuery()
            ' True is set only after ExecuteNoQuery returns; a database error skips it and leaves
            ' the method through the rethrow.
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & InsertTableSql(sTableName, sLine, htColumnsSetting).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 追加処理
    ''' </summary>
    ''' <param name="sSql">SQL生成</param>
    ''' <returns>追加成功(True)or追加失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function InsertTbl(ByVal sSql As String) As Boolean

        ' This overload runs caller-supplied SQL unchanged, so the caller is responsible for
        ' building and quoting the statement text.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(sSql)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sSql), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function

#End Region

#Region "更新処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">更新値</param>
    ''' <param name="htColumnsSetting">更新するカラムの型設定</param>
    ''' <returns>更新成功(True)or更新失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function UpdateTbl(ByVal sTableName As String, ByVal sLine As String(),
                               ByVal htColumnsSetting As Hashtable()) As Boolean

        ' Same execution pattern as InsertTbl, but the statement comes from UpdateTableSql with
        ' the same three arguments.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(UpdateTableSql(sTableName, sLine, htColumnsSetting).ToString)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateTableSql(sTableName, sLine, htColumnsSetting).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function
#End Region

#Region " 削除処理 "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">削除値</param>
    ''' <param name="htColumnsSetting">削除するカラムの型設定</param>
    ''' <returns>削除成功(True)or削除失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function DeleteTbl(ByVal sTableName As String, ByVal sLine As String(),
                               ByVal htColumnsSetting As Hashtable()) As Boolean

        ' Same execution pattern, with the statement built by DeleteTableSql from the table name,
        ' the values and the column settings.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(DeleteTableSql(sTableName, sLine, htColumnsSetting).ToString)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & DeleteTableSql(sTableName, sLine, htColumnsSetting).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function
#End Region

#Region "全件削除処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 全件削除処理
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <returns>削除成功(True)or削除失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function DeleteTblAll(ByVal sTableName As String) As Boolean

        ' Runs the statement from DeleteTableAllSql for the named table; UpdateAddressKajo relies
        ' on this to empty T021AddressKajo before refilling it.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(DeleteTableAllSql(sTableName).ToString)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & DeleteTableAllSql(sTableName).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function
#End Region

#Region "施設マスタバージョン管理テーブル更新処理(特定)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 施設マスタバージョン管理テーブル更新処理(特定)
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="Version">バージョン値</param>
    ''' <returns>更新成功(True)or更新失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function UpdateVersion(ByVal sTableName As String, ByVal Version As String, ByVal flg As Integer) As Boolean

        ' Runs the version statement from UpdateVersionSql with the table name, the version value
        ' and flg; flg is passed to the builder without being checked here.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(UpdateVersionSql(sTableName, Version, flg).ToString)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateVersionSql(sTableName, Version, flg).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function
#End Region

#Region "施設マスタバージョン管理テーブル更新処理(全件)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 施設マスタバージョン管理テーブル更新処理(全件)
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <returns>更新成功(True)or更新失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function UpdateVersion(ByVal sTableName As String) As Boolean

        ' This overload passes only the table name to UpdateVersionSql, in contrast to the
        ' three-argument form above.
        Dim retBool As Boolean = False
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(UpdateVersionSql(sTableName).ToString)
            query.ExecuteNoQuery()
            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateVersionSql(sTableName).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool
    End Function
#End Region

#End Region

#Region "IF連系データ作成処理"

#Region "IF連系データ作成処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' IF連系データ作成処理
    ''' </summary>
    ''' <param name="TableName">テーブル名</param>
    ''' <returns>取得したデータ</returns>
    ''' --------------------------------------------------------------------------------
    Private Function SelectTableAllData(ByVal TableName As String) As DataTable

        ' Fills a DataTable using SelectTableAllDataSql. When the query returns no rows, the
        ' caller receives an empty table, not Nothing.
        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SelectTableAllDataSql(TableName))
            query.Fill(dt)

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SelectTableAllDataSql(TableName)), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return (dt)

    End Function
    Private Function SelectTableAllData_Partition(ByVal TableName As String) As DataTable

        ' Used by the single-query branch of CreateMasterCsvData; its SQL comes from
        ' SelectTableAllDataSql_Partition.
        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SelectTableAllDataSql_Partition(TableName))
            query.Fill(dt)

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SelectTableAllDataSql_Partition(TableName)), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return (dt)

    End Function
    Private Function SelectTableAllData_Partition2(ByVal TableName As String, ByVal WhereCode As String) As DataTable

        ' Used once per partition by CreateMasterCsvData. WhereCode is one of "0" to "9" there and
        ' is handed to SetTableAllDataSql_Partition2 unchanged.
        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SetTableAllDataSql_Partition2(TableName, WhereCode))
            query.Fill(dt)

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SetTableAllDataSql_Partition2(TableName, WhereCode)), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return (dt)

    End Function
#End Region

#Region "全件取得処理"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''  全件取得処理
    ''' </summary>
    ''' <param name="TableName">テーブル名</param>
    ''' <param name="enc">エンコーディング</param>
    ''' <param name="FileName">送信用ファイル名</param>
    ''' <returns>成功した場合True,失敗した場合False</returns>
    ''' --------------------------------------------------------------------------------
    Private Function SetTableAllData(ByVal TableName As String, ByVal enc As System.Text.Encoding, ByVal FileName As String) As Boolean

        ' No rows come back to this code: the encoding and the file name reach only
        ' SetTableAllDataSql, so any output depends on the statement that builder returns.
        Dim retBool As Boolean = False

        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SetTableAllDataSql(TableName, enc, FileName).ToString)
            query.ExecuteNoQuery()

            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SetTableAllDataSql(TableName, enc, FileName).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool

    End Function
    Private Function SetTableAllData_Partition(ByVal TableName As String, ByVal enc As System.Text.Encoding, ByVal FileName As String, ByVal Code As String) As Boolean

        ' Same as SetTableAllData, with Code also passed to SetTableAllDataSql_Partition.
        Dim retBool As Boolean = False

        Dim query As PreparedQuery = Nothing

        Try
            ' データベースアクセス
            query = DataAccess.GetInstance.CreatePreparedQuery(SetTableAllDataSql_Partition(TableName, enc, FileName, Code).ToString)
            query.ExecuteNoQuery()

            retBool = True

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & SetTableAllDataSql_Partition(TableName, enc, FileName, Code).ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return retBool

    End Function
#End Region

#End Region

#Region "データベース参照用"

#Region "実データ日付の情報を取得"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 実データ日付の情報を取得
    ''' </summary>
    ''' <param name="TableName">テーブル名</param>
    ''' <returns>検索情報</returns>
    ''' --------------------------------------------------------------------------------
    Private Function GetBeforeCheckDate(ByVal TableName As String) As String

        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        ' Version starts empty, so it stays empty when no row matches or the column is NULL.
        Dim Version As String = String.Empty

        'データ取得用SQL作成
        sql.Append(" SELECT              ")
        sql.Append(" before_check_date   ")
        sql.Append(" FROM                ")
        sql.Append(" T070VerInf          ")
        ' The lookup is scoped to the current ComMemberID, ComPcID and table name, and each value
        ' is quoted as an SQL string by SqlHelper.GetSqlCharForString before it is concatenated.
        sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(" AND table_name = " & SqlHelper.GetSqlCharForString(TableName))

        Try
            'データ取得
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())
            query.Fill(dt)

            If dt.Rows.Count > 0 Then
                ' Only the first row is read; if several rows match, the rest are ignored.
                Version = Utility.Core.ReplaceNullValueAsString(dt.Rows(0).Item("before_check_date"), String.Empty)
            End If

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        Finally
            ' クリーンアップ
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return (Version)
    End Function
#End Region

#End Region

    ' 対象番号622（住所マスタの更新）ここから

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 住所マスタの更新
    ''' </summary>
    ''' <returns>更新成功(True)or更新失敗(False)</returns>
    ''' --------------------------------------------------------------------------------
    Private Function UpdateAddressKajo() As Boolean

        ' The address table is rebuilt in two steps, first emptied and then filled by the
        ' statement from UpdateAddressKajoSql, so the order of these calls must be kept.
        Dim retBool As Boolean = False

        '全件削除処理
        retBool = DeleteTblAll("T021AddressKajo")

        ' DeleteTblAll throws instead of returning False, so this check passes whenever the delete
        ' completes.
        If retBool Then

            ' 住所マスタ全更新処理
            Dim query As PreparedQuery = Nothing

            Try
                ' データベースアクセス
                query = DataAccess.GetInstance.CreatePreparedQuery(UpdateAddressKajoSql.ToString)
                query.ExecuteNoQuery()
                ' True means both statements ran; a failure in the refill is logged with its SQL
                ' and rethrown after T021AddressKajo has already been emptied.
                retBool = True

            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateAddressKajoSql.ToString), False)
                Throw ex
            Finally
                ' クリーンアップ
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

        End If

        Return retBool
    End Function

    ' 対象番号622（住所マスタの更新）ここまで

End Class
