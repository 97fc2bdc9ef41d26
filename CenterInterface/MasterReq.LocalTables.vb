' Builds and runs SQL against the local database through prepared queries from
' DataAccess.GetInstance(). One builder returns an INSERT ... SELECT text, without running it,
' that copies T021PostalCodeList into T021AddressKajo as prefecture-level and municipality-level
' address rows, emitting Access or other SQL syntax according to SystemContext.SysInfo.SQLType.
' The other methods share one pattern: get SQL from a builder keyed by kbn (and a DataRow for the
' per-row helpers), fill a DataTable or execute it, dispose the query in Finally, and on any error
' log both the exception and the SQL text before rethrowing. The existence check, insert and
' update helpers all receive the same kbn and DataRow to choose their SQL.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.CenterInterface.protocol
Imports jp.pelrora.LabelPrintClient.CenterInterface.protocol.MasterRes
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports Byd.Connection

Partial Public Class MasterReq
    Inherits BaseRequest

    ''' <summary>
    ''' Returns the text only; callers must run it. Rows are derived from T021PostalCodeList rows
    ''' that are not deleted, whose SysDelFlg is '0', and whose validity range covers today.
    ''' Prefecture rows come from the first select and municipality rows from the second. Every
    ''' column not taken from the source is filled with a fixed literal.
    ''' </summary>
    Private Function UpdateAddressKajoSql() As String
        Dim sql As New StringBuilder
        sql.AppendLine(" insert into T021AddressKajo (")
        sql.AppendLine("  AdrCod")
        sql.AppendLine(" ,RcdAplSttYmd")
        sql.AppendLine(" ,RcdAplTmtYmd")
        sql.AppendLine(" ,PslNum")
        sql.AppendLine(" ,PfcNamUnnecyFlg")
        sql.AppendLine(" ,AllPfcCod")
        sql.AppendLine(" ,CtyDivWadTwnVlgCod")
        sql.AppendLine(" ,BigAzaPprNamCodKjo")
        sql.AppendLine(" ,AzaChoumeCodKjo")
        sql.AppendLine(" ,AllPfcNme")
        sql.AppendLine(" ,CtyDivWadTwnVlgNme")
        sql.AppendLine(" ,BigAzaPprNamNmeKjo")
        sql.AppendLine(" ,AzaChoumeNmeKjo")
        sql.AppendLine(" ,AllPfcSglBytKanNme")
        sql.AppendLine(" ,CtyDivWadTwnVlgSglBytKanNme")
        sql.AppendLine(" ,BigAzaPprNamSglBytKanNmeKjo")
        sql.AppendLine(" ,AzaChoumeSglBytKanNmeKjo")
        sql.AppendLine(" ,KjoRcdDiv")
        sql.AppendLine(" ,StrNamIdentyFlg")
        sql.AppendLine(" ,PprNmeFlg")
        sql.AppendLine(" ,KjoBigAzaPprNamNmeBigAzaAzaDiv")
        sql.AppendLine(" ,KjoAzaChoumeNmeBigAzaAzaDiv")
        sql.AppendLine(" ,KjoRegYMn")
        sql.AppendLine(" ,AbolshYMn")
        sql.AppendLine(" ,TwnNamChgYMn")
        sql.AppendLine(" ,PslNumChgYMn")
        sql.AppendLine(" ,RdcDspIplYMn")
        sql.AppendLine(" ,RdcDspIplFlg")
        sql.AppendLine(" ,D03D05OldPslNum")
        sql.AppendLine(" ,PslNumICt")
        sql.AppendLine(" ,KjoAmdCod")
        sql.AppendLine(" ,CrclteTsp")
        sql.AppendLine(" ,SysRegTsp")
        sql.AppendLine(" ,SysRegUsrIds")
        sql.AppendLine(" ,SysRegScrPrsIds")
        sql.AppendLine(" ,SysUdtTsp")
        sql.AppendLine(" ,SysUdtUsrIds")
        sql.AppendLine(" ,SysUdtScrPrsIds")
        sql.AppendLine(" ,SysDelFlg")
        sql.AppendLine(" ,SysUdtExclsvKeyNum")
        sql.AppendLine(" )")
        ' The union of both selects is wrapped in the derived table x, so the INSERT receives a
        ' single row set.
        sql.AppendLine(" select * from ( ")
        ' The first branch builds one prefecture row per group. Both dialect branches take
        ' characters 1 to 2 of LclPbcBdyCod: Access uses mid, the other SQL types use substring.
        sql.AppendLine(" select")
        '2012/11/28 Changed Start---------------------------------
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            '2012/11/28 Changed End-----------------------------------
            sql.AppendLine("     mid(LclPbcBdyCod, 1, 2) + '000000000' as AdrCod")
        Else
            sql.AppendLine("     substring(LclPbcBdyCod, 1, 2) + '000000000' as AdrCod")
        End If
        ' A grouped row spans from the earliest start date to the latest end date among the source
        ' rows it merges.
        sql.AppendLine("   , min(RcdAplSttYmd) as RcdAplSttYmd")
        sql.AppendLine("   , max(RcdAplTmtYmd) as RcdAplTmtYmd")
        sql.AppendLine("   , '' as PslNum")
        sql.AppendLine("   , '0' as PfcNamUnnecyFlg")
        '2012/11/28 Changed Start---------------------------------
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            '2012/11/28 Changed End-----------------------------------
            sql.AppendLine("   , mid(LclPbcBdyCod, 1, 2) as AllPfcCod")
        Else
            sql.AppendLine("   , substring(LclPbcBdyCod, 1, 2) as AllPfcCod")
        End If
        ' Prefecture rows carry '000' in all lower-level code columns and empty strings in the
        ' lower-level name columns.
        sql.AppendLine("   , '000' as CtyDivWadTwnVlgCod")
        sql.AppendLine("   , '000' as BigAzaPprNamCodKjo")
        sql.AppendLine("   , '000' as AzaChoumeCodKjo")
        sql.AppendLine("   , AllPfcNme as AllPfcNme")
        sql.AppendLine("   , '' as CtyDivWadTwnVlgNme")
        sql.AppendLine("   , '' as BigAzaPprNamNmeKjo")
        sql.AppendLine("   , '' as AzaChoumeNmeKjo")
        sql.AppendLine("   , AllPfcSglBytKanNme as AllPfcSglBytKanNme")
        sql.AppendLine("   , '' as CtyDivWadTwnVlgSglBytKanNme")
        sql.AppendLine("   , '' as BigAzaPprNamSglBytKanNmeKjo")
        sql.AppendLine("   , '' as AzaChoumeSglBytKanNmeKjo")
        ' KjoRcdDiv is '1' for prefecture rows and '3' for the municipality rows in the second
        ' select.
        sql.AppendLine("   , '1' as KjoRcdDiv")
        sql.AppendLine("   , '0' as StrNamIdentyFlg")
        sql.AppendLine("   , '0' as PprNmeFlg")
        sql.AppendLine("   , '0' as KjoBigAzaPprNamNmeBigAzaAzaDiv")
        sql.AppendLine("   , '0' as KjoAzaChoumeNmeBigAzaAzaDiv")
        sql.AppendLine("   , '000000' as KjoRegYMn")
        sql.AppendLine("   , '000000' as AbolshYMn")
        sql.AppendLine("   , '000000' as TwnNamChgYMn")
        sql.AppendLine("   , '000000' as PslNumChgYMn")
        sql.AppendLine("   , '' as RdcDspIplYMn")
        sql.AppendLine("   , '' as RdcDspIplFlg")
        sql.AppendLine("   , '' as D03D05OldPslNum")
        sql.AppendLine("   , 0 as PslNumICt")
        sql.AppendLine("   , '1' as KjoAmdCod")
        ' Each timestamp column embeds the SQL text returned by SqlHelper.ConvertSqlDate. The user
        ' columns get SystemContext.ComMemberID and the process columns get c_InterfaceCategory,
        ' both as literals built by GetSqlCharForString.
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as CrclteTsp")
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as SysRegTsp")
        '2012/10/24 Changed 感材の挿入 Start--------------------------------
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & " as SysRegUsrIds")
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(c_InterfaceCategory) & " as SysRegScrPrsIds")
        '2012/10/24 Changed 感材の挿入 End----------------------------------
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as SysUdtTsp")
        '2012/10/24 Changed 感材の挿入 Start--------------------------------
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & " as SysUdtUsrIds")
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(c_InterfaceCategory) & " as SysUdtScrPrsIds")
        '2012/10/24 Changed 感材の挿入 End----------------------------------
        sql.AppendLine("   , '0' as SysDelFlg")
        sql.AppendLine("   , 0 as SysUdtExclsvKeyNum ")
        sql.AppendLine(" from T021PostalCodeList ")
        ' The "1 = 1" lets every following condition begin with "and".
        sql.AppendLine(" where 1 = 1 ")
        ' Rows whose prefecture kana name is null or empty are excluded, so such prefectures
        ' produce no row.
        sql.AppendLine("   and not (AllPfcSglBytKanNme is null or AllPfcSglBytKanNme = '') ")
        sql.AppendLine("   and SysDelFlg = '0' ")
        '2013/01/09 Change S---
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            ' Today is formatted as yyyymmdd and compared as text against RcdAplSttYmd and
            ' RcdAplTmtYmd. The stored bounds must therefore be 8-character yyyymmdd strings for
            ' the range test to hold.
            sql.AppendLine("   and Format(now(), 'yyyymmdd') between RcdAplSttYmd and RcdAplTmtYmd ")
        Else
            ' Style 112 of convert gives yyyymmdd, the same text the Access branch produces with
            ' Format.
            sql.AppendLine("   and convert(varchar(8), getdate(), 112) between RcdAplSttYmd and RcdAplTmtYmd ")
        End If
        '2013/01/09 Change E---
        sql.AppendLine(" group by")
        '2012/11/28 Changed Start---------------------------------
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            '2012/11/28 Changed End-----------------------------------
            sql.AppendLine("     mid(LclPbcBdyCod, 1, 2)")
        Else
            sql.AppendLine("     substring(LclPbcBdyCod, 1, 2)")
        End If
        ' Grouping also by both name columns yields one row per distinct code and name
        ' combination. A prefecture code seen with two spellings therefore gives two rows with the
        ' same AdrCod.
        sql.AppendLine("   , AllPfcNme")
        sql.AppendLine("   , AllPfcSglBytKanNme")
        ' union, unlike union all, drops rows that are identical across the two selects.
        sql.AppendLine(" union")
        sql.AppendLine(" select")
        ' Municipality rows use the whole LclPbcBdyCod followed by six zeros. For example, '13101'
        ' gives AdrCod '13101000000', AllPfcCod '13' and CtyDivWadTwnVlgCod '101'.
        sql.AppendLine("     LclPbcBdyCod + '000000' as AdrCod")
        sql.AppendLine("   , min(RcdAplSttYmd) as RcdAplSttYmd")
        sql.AppendLine("   , max(RcdAplTmtYmd) as RcdAplTmtYmd")
        sql.AppendLine("   , '' as PslNum")
        sql.AppendLine("   , '0' as PfcNamUnnecyFlg")
        '2012/11/28 Changed Start---------------------------------
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            '2012/11/28 Changed End-----------------------------------
            sql.AppendLine("   , mid(LclPbcBdyCod, 1, 2) as AllPfcCod")
            ' Characters 3 to 5 of LclPbcBdyCod become the municipality code; characters 1 to 2
            ' are the prefecture code.
            sql.AppendLine("   , mid(LclPbcBdyCod, 3, 3) as CtyDivWadTwnVlgCod")
        Else
            sql.AppendLine("   , substring(LclPbcBdyCod, 1, 2) as AllPfcCod")
            sql.AppendLine("   , substring(LclPbcBdyCod, 3, 3) as CtyDivWadTwnVlgCod")
        End If
        sql.AppendLine("   , '000' as BigAzaPprNamCodKjo")
        sql.AppendLine("   , '000' as AzaChoumeCodKjo")
        sql.AppendLine("   , AllPfcNme as AllPfcNme")
        sql.AppendLine("   , D20CtyDivWadTwnVlgNme as CtyDivWadTwnVlgNme")
        sql.AppendLine("   , '' as BigAzaPprNamNmeKjo")
        sql.AppendLine("   , '' as AzaChoumeNmeKjo")
        sql.AppendLine("   , AllPfcSglBytKanNme as AllPfcSglBytKanNme")
        sql.AppendLine("   , D40CtyDivWadTwnVlgSglBytKanNme as CtyDivWadTwnVlgSglBytKanNme")
        sql.AppendLine("   , '' as BigAzaPprNamSglBytKanNmeKjo")
        sql.AppendLine("   , '' as AzaChoumeSglBytKanNmeKjo")
        sql.AppendLine("   , '3' as KjoRcdDiv")
        sql.AppendLine("   , '0' as StrNamIdentyFlg")
        sql.AppendLine("   , '0' as PprNmeFlg")
        sql.AppendLine("   , '0' as KjoBigAzaPprNamNmeBigAzaAzaDiv")
        sql.AppendLine("   , '0' as KjoAzaChoumeNmeBigAzaAzaDiv")
        sql.AppendLine("   , '000000' as KjoRegYMn")
        sql.AppendLine("   , '000000' as AbolshYMn")
        sql.AppendLine("   , '000000' as TwnNamChgYMn")
        sql.AppendLine("   , '000000' as PslNumChgYMn")
        sql.AppendLine("   , '' as RdcDspIplYMn")
        sql.AppendLine("   , '' as RdcDspIplFlg")
        sql.AppendLine("   , '' as D03D05OldPslNum")
        sql.AppendLine("   , 0 as PslNumICt")
        sql.AppendLine("   , '1' as KjoAmdCod")
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as CrclteTsp")
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as SysRegTsp")
        '2012/10/24 Changed 感材の挿入 Start--------------------------------
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & " as SysRegUsrIds")
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(c_InterfaceCategory) & " as SysRegScrPrsIds")
        '2012/10/24 Changed 感材の挿入 End----------------------------------
        sql.AppendLine("   , " & SqlHelper.ConvertSqlDate() & " as SysUdtTsp")
        '2012/10/24 Changed 感材の挿入 Start--------------------------------
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & " as SysUdtUsrIds")
        sql.AppendLine("   , " & SqlHelper.GetSqlCharForString(c_InterfaceCategory) & " as SysUdtScrPrsIds")
        '2012/10/24 Changed 感材の挿入 End----------------------------------
        sql.AppendLine("   , '0' as SysDelFlg")
        sql.AppendLine("   , 0 as SysUdtExclsvKeyNum ")
        sql.AppendLine(" from")
        sql.AppendLine("   T021PostalCodeList ")
        sql.AppendLine(" where")
        sql.AppendLine("   1 = 1 ")
        sql.AppendLine("   and not (AllPfcSglBytKanNme is null or AllPfcSglBytKanNme = '') ")
        ' Municipality rows additionally require a non-empty municipality kana name; the
        ' prefecture select does not check it.
        sql.AppendLine("   and not (D40CtyDivWadTwnVlgSglBytKanNme is null or D40CtyDivWadTwnVlgSglBytKanNme = '') ")
        sql.AppendLine("   and SysDelFlg = '0' ")
        '2013/01/09 Change S---
        If SystemContext.SysInfo.SQLType = SQLServerType.ACCESS Then
            sql.AppendLine("   and Format(now(), 'yyyymmdd') between RcdAplSttYmd and RcdAplTmtYmd ")
        Else
            sql.AppendLine("   and convert(varchar(8), getdate(), 112) between RcdAplSttYmd and RcdAplTmtYmd ")
        End If
        sql.AppendLine(" group by")
        ' Grouping here is by the full code and all four name columns, so merging happens only
        ' among source rows that agree on all of them.
        sql.AppendLine("     LclPbcBdyCod")
        sql.AppendLine("   , AllPfcNme")
        sql.AppendLine("   , AllPfcSglBytKanNme")
        sql.AppendLine("   , D20CtyDivWadTwnVlgNme")
        sql.AppendLine("   , D40CtyDivWadTwnVlgSglBytKanNme")
        ' The derived table needs an alias to be valid in the FROM clause.
        sql.AppendLine(" ) as x ")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Fills and returns a new DataTable with the result of GetMasterDataSQL(kbn). A query with no
    ''' rows returns an empty table, not Nothing.
    ''' </summary>
    Private Function GetMasterData(ByVal kbn As Integer) As DataTable
        Dim ret As New DataTable
        ' pq stays Nothing if CreatePreparedQuery throws, which is why the Finally block checks it
        ' before disposing.
        Dim pq As PreparedQuery = Nothing
        Try
            pq = DataAccess.GetInstance().CreatePreparedQuery(GetMasterDataSQL(kbn))
            pq.Fill(ret)
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            ' The SQL is rebuilt by calling the builder again, so the log shows the statement text
            ' that failed.
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & GetMasterDataSQL(kbn)), False)
            ' The error is logged first and then rethrown, so callers still see the failure.
            Throw ex
        Finally
            If Not pq Is Nothing Then
                pq.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Runs ExistLocalTblDataSQL(kbn, dr) and reads only the first cell of the first row as a Long,
    ''' with null treated as 0. It returns True only when that value is positive, so no rows, a null
    ''' cell or zero all give False.
    ''' </summary>
    Private Function ExistLocalTblData(ByVal kbn As Integer, ByVal dr As DataRow) As Boolean
        Dim ret As Boolean = False
        Dim dt As New DataTable

        Dim pq As PreparedQuery = Nothing
        Try
            pq = DataAccess.GetInstance().CreatePreparedQuery(ExistLocalTblDataSQL(kbn, dr))
            pq.Fill(dt)
            ' The row count is checked first so that an empty result does not index a missing row.
            If dt.Rows.Count > 0 AndAlso Core.ReplaceNullValueAsLong(dt.Rows(0)(0), 0L) > 0 Then
                ret = True
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & ExistLocalTblDataSQL(kbn, dr)), False)
            Throw ex
        Finally
            If Not pq Is Nothing Then
                pq.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Executes InsertLocalTblSQL(kbn, dr) as a non-query. Any failure is logged and rethrown, so
    ''' whenever the method returns, it returns True.
    ''' </summary>
    Private Function InsertLocalTbl(ByVal kbn As Integer, ByVal dr As DataRow) As Boolean
        Dim ret As Boolean = False
        '20120402START
        Dim pq As PreparedQuery = Nothing
        Try
            pq = DataAccess.GetInstance().CreatePreparedQuery(InsertLocalTblSQL(kbn, dr))
            pq.ExecuteNoQuery()
            ret = True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & InsertLocalTblSQL(kbn, dr)), False)
            Throw ex
        Finally
            If Not pq Is Nothing Then
                pq.Dispose()
            End If
        End Try
        '20120402END
        Return ret
    End Function

    ''' <summary>
    ''' Executes UpdateLocalTblSQL(kbn, dr) with the same log-and-rethrow handling as the insert
    ''' helper. It therefore returns True or throws, never False.
    ''' </summary>
    Private Function UpdateLocalTbl(ByVal kbn As Integer, ByVal dr As DataRow) As Boolean
        Dim ret As Boolean = False
        '20120402START
        Dim pq As PreparedQuery = Nothing
        Try
            pq = DataAccess.GetInstance().CreatePreparedQuery(UpdateLocalTblSQL(kbn, dr))
            pq.ExecuteNoQuery()
            ret = True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateLocalTblSQL(kbn, dr)), False)
            Throw ex
        Finally
            If Not pq Is Nothing Then
                pq.Dispose()
            End If
        End Try
        '20120402END
        Return ret
    End Function

    ''' <summary>
    ''' Runs the parameterless UpdateLrgLotPslNumNotPbnFlgSQL statement once. It returns True on
    ''' success and otherwise logs the exception with the SQL text, then rethrows.
    ''' </summary>
    Private Function UpdateLrgLotPslNumNotPbnFlg() As Boolean
        Dim ret As Boolean = False
        Dim pq As PreparedQuery = Nothing
        Try
            pq = DataAccess.GetInstance().CreatePreparedQuery(UpdateLrgLotPslNumNotPbnFlgSQL())
            pq.ExecuteNoQuery()
            ret = True
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & UpdateLrgLotPslNumNotPbnFlgSQL()), False)
            Throw ex
        Finally
            If Not pq Is Nothing Then
                pq.Dispose()
            End If
        End Try
        Return ret
    End Function

End Class
