' Loads downloaded master CSV files from the upload folder into local database tables, then
' refreshes derived local tables and rebuilds the postal-code data. UpdateTables drives the run:
' for each CSV it gets the column layout from GetTableColumns, picks one of three load paths by
' download type, line mode and SQL type, and records the table in a list of loaded tables.
' CheckDeleteData and GetHashCalumnArrayString serve the row-level and bulk paths, and the
' loaded-table list later selects which derived tables UpdateLocalTable rebuilds. Transactions are
' opened, batched, committed and rolled back through the shared DataAccess instance.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection

Partial Public Class MasterReq
    Inherits BaseRequest

    'マスタ格納パス(処理ターゲット)

    Private Function UpdateTables() As Boolean
        ' Returns True only when the last file that settled the result loaded and the post-load
        ' steps all succeeded. It returns False when the folder is missing, when no file loaded,
        ' or when any step fails.
        Dim sMasterPath As String = upMasterFolder
        Dim blnRnt As Boolean = False

        Dim lngCommitCount As Long = c_CommitCount
        ' The commit batch size comes from settings row ("33","0"), column CONSTANT03, falling
        ' back to c_CommitCount when that row or value is missing. A non-numeric value makes
        ' Long.Parse throw here, before any file is touched.
        Dim sqlT070SigStgMst As DataRow = T070SigStgMst.FindByPrimaryKey("33", "0")

        If sqlT070SigStgMst IsNot Nothing Then
            lngCommitCount = Long.Parse(Utility.Core.ReplaceNullValueAsString(sqlT070SigStgMst("CONSTANT03"), c_CommitCount.ToString).Trim)
        End If

        ' Captured once per call, before the file loop, as a SQL date literal of the current time.
        nowtime = Utility.SqlHelper.GetSqlCharForDate(Utility.SqlHelper.GetNowDate)

        If System.IO.Directory.Exists(sMasterPath) Then
            'ディレクトリ内ファイルの取得
            Dim dscsv As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(sMasterPath)
            Dim arListTables() As String = New String() {}
            Dim LenListTables As Integer = 0

            Dim fl As System.IO.FileInfo
            For Each fl In dscsv.GetFiles("*.csv")
                Dim sPath As String = fl.FullName
                ' The file name without its extension is both the entry name looked up in the
                ' column map and the database table name, e.g. "T021PostalCodeList.csv" gives
                ' "T021PostalCodeList".
                Dim sTable As String = fl.Name.Replace(".csv", String.Empty)
                Dim htColumns As Hashtable() = Nothing

                ' A file with no column map entry is skipped entirely: nothing is deleted, and
                ' blnRnt keeps whatever value earlier files gave it.
                If Me.GetTableColumns(sTable, htColumns) = True Then
                    Dim delfg As Boolean = False
                    Dim errfg As Boolean = False
                    Dim nullfg As Boolean = False

                    ' Full download on SQL type 0 uses the bulk path. Full download in foreground
                    ' line mode on SQL type 1 uses the batched replace path. Every other
                    ' combination uses the row-level path, which also handles differential
                    ' downloads.
                    If DownloadType = "A" And SystemContext.SysInfo.SQLType = 0 Then      'SQL Server
                        ' The table is emptied before the bulk copy is even prepared, so a failure
                        ' later in this path leaves the table empty.
                        delfg = DeleteTblAll(sTable)

                        Dim dacc As DataAccess = DataAccess.GetInstance
                        Dim tblsql As New cTBLSQL
                        Dim sInsSql As String = String.Empty

                        If delfg = True Then
                            Dim ret As Integer

                            'SQL実行
                            Try
                                ' Builds an underscore-prefixed copy of the CSV in the same folder
                                ' from the column IDs, types, not-null and empty rules and decimal
                                ' lengths, all taken in column-map order.
                                ret = tblsql.SQL_CRE_CSV(fl.Name, fl.Directory.FullName, "_" + fl.Name,
                                                        fl.Directory.FullName, htColumns.Length,
                                                        GetHashCalumnArrayString("ColumnID", htColumns),
                                                        GetHashCalumnArrayString("ColumnType", htColumns),
                                                        GetHashCalumnArrayString("ColumnNotNull", htColumns),
                                                        GetHashCalumnArrayString("ColumnEmpty", htColumns),
                                                        GetHashCalumnArrayString("ColumnLengthDec", htColumns))
                                ' upMasterFolder is the folder being scanned, so this path is the
                                ' same underscore file in fl's directory; the load below must not
                                ' start before it is ready.
                                WaitForFileReady(upMasterFolder & "\_" & fl.Name, 10000)
                                '_CSVファイルをバインドするLNKファイル作成
                                If ret = 0 Then ret = tblsql.SQL_CRE_LNKTB(sTable, "_" & fl.Name, fl.Directory.FullName,
                                                        htColumns.Length,
                                                        GetHashCalumnArrayString("ColumnID", htColumns),
                                                        GetHashCalumnArrayString("ColumnType", htColumns),
                                                        GetHashCalumnArrayString("ColumnNotNull", htColumns),
                                                        GetHashCalumnArrayString("ColumnEmpty", htColumns), sInsSql)
                            Catch ex As Exception
                                ' Any exception here ends the whole run at once with False,
                                ' skipping the remaining files, the file cleanup and the local
                                ' table refresh.
                                Dim newExp = New Exception(sTable & ":" & ex.Message, ex)
                                Utility.WriteErrLog.WriteErrLog(newExp, False)
                                Return False
                            Finally
                                If tblsql IsNot Nothing Then
                                    ' The value returned by close replaces ret only when the
                                    ' earlier steps returned 0.
                                    Dim retClose As Integer = tblsql.close
                                    If ret = 0 Then ret = retClose
                                End If
                            End Try

                            ' Clearing delfg keeps this table out of UpdateVersion and the local
                            ' table list, and lets the run continue to the next file only if errfg
                            ' is set, which it never is on this path.
                            If ret <> 0 Then delfg = False
                            If ret = 0 Then
                                'DBに書き込む
                                Dim fls As System.IO.FileInfo
                                fls = New System.IO.FileInfo(System.IO.Path.Combine(fl.Directory.FullName, "_" + fl.Name))
                                ' The length tested is that of the source CSV, not the underscore
                                ' copy; an empty source loads nothing but still counts as success.
                                If (fl.Length > 0) Then
                                    Try
                                        ' The shared upload flag on T070MemberFarPdtDic is raised
                                        ' only by the table named T060LPMember, compared without
                                        ' regard to case, and once raised stays raised.
                                        If T070MemberFarPdtDic.T030MasterUpFlg = False And sTable.ToUpper = "T060LPMEMBER" Then
                                            T070MemberFarPdtDic.T030MasterUpFlg = True
                                        End If
                                        ' sInsSql is the statement produced by SQL_CRE_LNKTB. Only
                                        ' an ApplicationException is caught here; any other
                                        ' exception leaves this method uncaught.
                                        delfg = InsertTbl(sInsSql)
                                    Catch ex As ApplicationException
                                        Dim newExp = New Exception(sTable & ":" & ex.Message, ex)
                                        Utility.WriteErrLog.WriteErrLog(newExp, False)
                                        Return False
                                    End Try
                                Else
                                    ' An empty file still counts as a successful load, but nullfg
                                    ' keeps the table out of the local table list.
                                    nullfg = True
                                End If
                            End If
                        End If
                    Else    'Access DB
                        If DownloadType = "A" And LineMode = Maintenance.enmLineMode.foreground And SystemContext.SysInfo.SQLType = 1 Then
                            Dim srcsv As System.IO.StreamReader =
                                New System.IO.StreamReader(sPath, System.Text.Encoding.UTF8)

                            ' The reader is opened before this Try, so a file that cannot be
                            ' opened throws out of UpdateTables instead of returning False.
                            Try
                                ' The delete is made in the transaction of the first
                                ' batch, so rolling that batch back restores the rows.
                                DataAccess.GetInstance.BeginTransaction()
                                delfg = DeleteTblAll(sTable)

                                If (delfg = True) Then
                                    'DBに書き込む
                                    If (fl.Length > 0) Then
                                        Dim dacc As DataAccess = DataAccess.GetInstance

                                        Try
                                            Dim ins_cnt As Long = 0
                                            Dim blnIteam_Chk As Boolean
                                            ' Settings row ("49","3") decides whether the first
                                            ' record read is a header to skip: CONSTANT01 of "0"
                                            ' means no skip, any other value means skip. A missing
                                            ' row leaves blnIteam_Chk at its default of False.
                                            Dim ex_target As DataRow = T070SigStgMst.FindByPrimaryKey("49", "3")

                                            If ex_target Is Nothing = False Then
                                                If Utility.Core.ReplaceNullValueAsString(ex_target("CONSTANT01"), String.Empty).Trim = "0" Then
                                                    blnIteam_Chk = False
                                                Else
                                                    blnIteam_Chk = True
                                                End If
                                            End If

                                            If T070MemberFarPdtDic.T030MasterUpFlg = False And sTable.ToUpper = "T060LPMEMBER" Then
                                                If fl.Length > 0 Then
                                                    T070MemberFarPdtDic.T030MasterUpFlg = True
                                                End If
                                            End If

                                            ' Peek returns -1 at end of stream, so the loop runs
                                            ' until GetCsvData has used up the file.
                                            While srcsv.Peek() > -1

                                                ' ins_cnt counts GetCsvData calls, not rows, so with
                                                ' a batch size of 1000 the open batch is committed
                                                ' after every 1000 reads. With a size of 0, a commit
                                                ' happens before every read.
                                                If ins_cnt >= lngCommitCount Then
                                                    dacc.Commit()
                                                    dacc.BeginTransaction()
                                                    ins_cnt = 0
                                                End If

                                                ' Each call may return several records; each becomes
                                                ' an ArrayList of field strings.
                                                Dim arListData As ArrayList = Me.GetCsvData(srcsv)
                                                Dim AlistData As ArrayList() = arListData.ToArray(GetType(ArrayList))

                                                ' Only the first read is dropped, along with every
                                                ' record it returned.
                                                If blnIteam_Chk = True Then
                                                    blnIteam_Chk = False
                                                    Continue While
                                                End If

                                                For i As Long = 0 To arListData.Count - 1
                                                    Dim insdata As String() = AlistData(i).ToArray(GetType(String))

                                                    ' A record whose field count differs from the column
                                                    ' map is not inserted, so the map must list the
                                                    ' columns in CSV order.
                                                    If insdata.Length = htColumns.Length Then
                                                        delfg = InsertTbl(sTable, insdata, htColumns)
                                                    Else
                                                        errfg = True
                                                        delfg = False

                                                        '取り込もうとしたTSV行の項目数がマスタの項目数と違うためエラー
                                                        Try
                                                            ' Raised and caught only so the message goes to the
                                                            ' error log; processing continues to the stop below.
                                                            Throw New Exception("取り込むCSVデータがマスタ[" & sTable & "]の項目数と違います。")
                                                        Catch ex As Exception
                                                            Utility.WriteErrLog.WriteErrLog(ex, False)
                                                        End Try
                                                    End If
                                                    ' The first failed insert or mismatch ends both
                                                    ' loops; later records are not read.
                                                    If delfg = False Then
                                                        Exit For
                                                    End If
                                                Next i

                                                If delfg = False Then
                                                    Exit While
                                                End If
                                                ins_cnt += 1
                                            End While

                                            ' A column-count mismatch rolls back the open batch,
                                            ' so a mismatch in the first batch keeps the old
                                            ' rows. Earlier batches stay committed.
                                            If errfg Then dacc.Rollback() Else dacc.Commit()
                                        Catch ex As Exception
                                            ' The rethrow reaches the outer handler, which rolls
                                            ' back again, sets _ReturnCD and _ErrorInfo and
                                            ' returns False.
                                            Utility.WriteErrLog.WriteErrLog(ex, False)
                                            dacc.Rollback()
                                            Throw ex
                                        End Try
                                    Else
                                        ' Committing here makes the delete of an empty file's
                                        ' table permanent.
                                        nullfg = True
                                        DataAccess.GetInstance.Commit()
                                    End If
                                End If
                            Catch ex As Exception
                                ' Any failure in this path, including one from DeleteTblAll, stops
                                ' the whole run with IF_ERROR_01 and the table name in _ErrorInfo.
                                DataAccess.GetInstance.Rollback()
                                _ReturnCD = IF_ERROR_01
                                _ErrorInfo = sTable & ":" & ex.Message
                                Dim newExp = New Exception(sTable & ":" & ex.Message, ex)
                                Utility.WriteErrLog.WriteErrLog(newExp, False)
                                Return False
                            Finally
                                ' The reader is closed whether the load succeeded or threw.
                                srcsv.Close()
                            End Try
                        Else        'Access DB
                            Dim srcsv As System.IO.StreamReader =
                                New System.IO.StreamReader(sPath, System.Text.Encoding.UTF8)
                            Try
                                ' A full download deletes in the transaction of the first batch.
                                DataAccess.GetInstance.BeginTransaction()
                                ' Only a full download empties the table first. A differential
                                ' download keeps the existing rows and applies each record to
                                ' them.
                                If DownloadType = "A" Then
                                    delfg = DeleteTblAll(sTable)
                                Else
                                    delfg = True
                                End If

                                If (delfg = True) Then
                                    'DBに書き込む
                                    Dim dacc As DataAccess = DataAccess.GetInstance

                                    Try
                                        Dim ins_cnt As Long = 0
                                        Dim blnIteam_Chk As Boolean

                                        Dim ex_target As DataRow = T070SigStgMst.FindByPrimaryKey("49", "3")

                                        If ex_target Is Nothing = False Then
                                            If Utility.Core.ReplaceNullValueAsString(ex_target("CONSTANT01"), String.Empty).Trim = "0" Then
                                                blnIteam_Chk = False
                                            Else
                                                blnIteam_Chk = True
                                            End If
                                        End If

                                        If T070MemberFarPdtDic.T030MasterUpFlg = False And sTable.ToUpper = "T060LPMEMBER" Then
                                            If fl.Length > 0 Then
                                                T070MemberFarPdtDic.T030MasterUpFlg = True
                                            End If
                                        End If

                                        ' Batching, header skipping and the field-count check
                                        ' follow the same rules as the foreground path above.
                                        While srcsv.Peek() > -1

                                            If ins_cnt >= lngCommitCount Then
                                                dacc.Commit()
                                                dacc.BeginTransaction()
                                                ins_cnt = 0
                                            End If

                                            Dim arListData As ArrayList = Me.GetCsvData(srcsv)
                                            Dim AlistData As ArrayList() = arListData.ToArray(GetType(ArrayList))

                                            If blnIteam_Chk = True Then
                                                blnIteam_Chk = False
                                                Continue While
                                            End If

                                            For i As Long = 0 To arListData.Count - 1
                                                Dim insdata As String() = AlistData(i).ToArray(GetType(String))

                                                If insdata.Length = htColumns.Length Then
                                                    ' A full download inserts every record, since the
                                                    ' table was just emptied.
                                                    If DownloadType = "A" Then
                                                        delfg = InsertTbl(sTable, insdata, htColumns)
                                                    Else
                                                        ' In a differential download, an existing row is
                                                        ' updated, or deleted when its SysDelFlg field is
                                                        ' "1". A new row is inserted, and a new row flagged
                                                        ' for deletion is inserted too.
                                                        If Me.ExistTblData(sTable, insdata, htColumns) = True Then      'データあり
                                                            ' Tables whose names start with "T060" are always
                                                            ' updated, never deleted, whatever their SysDelFlg
                                                            ' value.
                                                            If sTable.Substring(0, 4) = "T060" Then
                                                                delfg = UpdateTbl(sTable, insdata, htColumns)
                                                            Else
                                                                If CheckDeleteData(insdata, htColumns) = True Then      'データを削除する場合
                                                                    delfg = DeleteTbl(sTable, insdata, htColumns)
                                                                Else
                                                                    delfg = UpdateTbl(sTable, insdata, htColumns)
                                                                End If
                                                            End If
                                                        Else        'データなし
                                                            delfg = InsertTbl(sTable, insdata, htColumns)
                                                        End If
                                                    End If

                                                Else
                                                    errfg = True
                                                    delfg = False

                                                    '取り込もうとしたTSV行の項目数がマスタの項目数と違うためエラー
                                                    Try
                                                        Throw New Exception("取り込むCSVデータがマスタ[" & sTable & "]の項目数と違います。")
                                                    Catch ex As Exception
                                                        Utility.WriteErrLog.WriteErrLog(ex, False)
                                                    End Try
                                                End If
                                                If delfg = False Then
                                                    Exit For
                                                End If
                                            Next i

                                            If delfg = False Then
                                                Exit While
                                            End If
                                            ins_cnt += 1
                                        End While

                                        ' A differential download commits even after a mismatch,
                                        ' so records applied before it in the open batch are kept.
                                        ' Only a full download rolls back.
                                        If errfg And DownloadType = "A" Then dacc.Rollback() Else dacc.Commit()
                                    Catch ex As Exception
                                        Utility.WriteErrLog.WriteErrLog(ex, False)
                                        dacc.Rollback()
                                        Throw ex
                                    End Try
                                End If
                            Catch ex As Exception
                                ' As on the foreground path, any failure here stops the whole run
                                ' and records IF_ERROR_01.
                                DataAccess.GetInstance.Rollback()
                                _ReturnCD = IF_ERROR_01
                                _ErrorInfo = sTable & ":" & ex.Message
                                Dim newExp = New Exception(sTable & ":" & ex.Message, ex)
                                Utility.WriteErrLog.WriteErrLog(newExp, False)
                                Return False
                            Finally
                                srcsv.Close()
                            End Try
                        End If
                    End If
                    ' Only a successful load registers the version; an empty file counts as
                    ' successful.
                    If delfg = True Then
                        'ファイルの行数をRcVersionに登録する処理作成
                        Me.UpdateVersion(sTable)
                    End If
                    ' The local table list collects tables that loaded with a non-empty file.
                    ' It stays empty if none did.
                    If delfg = True Then
                        'Local用リストの処理
                        If nullfg = False Then
                            ' The array grows by one slot per loaded table, so its length always
                            ' equals LenListTables.
                            ReDim Preserve arListTables(LenListTables)
                            arListTables(LenListTables) = sTable
                            LenListTables += 1
                        End If
                        blnRnt = True
                    ElseIf errfg = False Then
                        blnRnt = False
                        Exit For
                    End If
                End If
            Next fl

            If blnRnt = True Then
                ' Every file in the folder is removed, not just the CSVs: the underscore copies
                ' and any other files as well.
                For Each flDel As System.IO.FileInfo In dscsv.GetFiles
                    flDel.Delete()
                Next

                ' This result replaces the loop's True, and each later step is ANDed in, so one
                ' failure makes the run return False.
                blnRnt = UpdateLrgLotPslNumNotPbnFlg()

                ' And, unlike AndAlso, still runs UpdateAddressKajo when the step before failed.
                blnRnt = UpdateAddressKajo() And blnRnt

                Dim ex_target As DataRow

                Dim SQLType As String = "0"

                ' Settings row ("49","2") decides whether derived local tables are rebuilt;
                ' without that row the value stays "0" and they are rebuilt.
                ex_target = T070SigStgMst.FindByPrimaryKey("49", "2")

                If ex_target Is Nothing = False Then
                    SQLType = DBHelper.GetString(ex_target("CONSTANT01"))
                End If

                ' UpdateLocalTable receives only tables that loaded from a non-empty file on the
                ' first two paths, so a table emptied there by an empty file does not trigger its
                ' rebuild.
                If SQLType = 0 Then
                    '全ての要求処理が終了後、データコピー処理を行う。
                    blnRnt = UpdateLocalTable(arListTables) And blnRnt
                End If


                'ZIP変換
                Dim str_data As String = SystemPath & "\\"
                Dim str_syscd As String = String.Empty
                Dim str_cls As String = String.Empty
                Dim str_fname As String = SystemPath & "\\"
                Dim str_ffile As String = String.Empty
                Dim lngrtn As Long
                Dim str_strsub As String = String.Empty
                Dim lng_lenstrsub As String = String.Empty
                Dim str_trncode As String = String.Empty
                Dim str_iomode As String = String.Empty
                Dim str_chrmode As String = String.Empty
                Dim str_rtncode As String = String.Empty
                Dim str_errcode As String = String.Empty
                Dim str_errinfo As String = String.Empty

                Dim enc As System.Text.UTF8Encoding =
                           New System.Text.UTF8Encoding(False)

                '既存データのファイル削除
                If System.IO.File.Exists(System.IO.Path.Combine(SystemPath, "JISAREA.csv")) = True Then
                    System.IO.File.Delete(System.IO.Path.Combine(SystemPath, "JISAREA.csv"))
                End If

                ' The match is exact and case-sensitive, so the ZIP data is rebuilt only when the
                ' postal code table itself was in the loaded list.
                If Array.IndexOf(arListTables, "T021PostalCodeList") <> -1 Then
                    blnRnt = CreateMasterCsvData("T021PostalCodeList", enc, "ZIPAREA") And blnRnt

                    If System.IO.Directory.Exists(System.IO.Path.Combine(SystemPath, "io")) = False Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(SystemPath, "io"))
                    End If

                    str_syscd = "ZIP"      'PrmSysCod

                    str_cls = "INIT"        'PrmCls
                    str_ffile = "0"
                    ' The external routine is called with the "ZIP" system code in the order INIT,
                    ' FIN, END. Its return codes and error outputs do not affect blnRnt.
                    lngrtn = SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(str_data, str_syscd, str_cls, str_fname,
                        str_ffile, str_strsub, lng_lenstrsub, str_trncode,
                        str_iomode, str_chrmode, str_rtncode, str_errcode, str_errinfo)

                    str_cls = "FIN"        'PrmCls
                    lngrtn = SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(str_data, str_syscd, str_cls, str_fname,
                        str_ffile, str_strsub, lng_lenstrsub, str_trncode,
                        str_iomode, str_chrmode, str_rtncode, str_errcode, str_errinfo)

                    str_cls = "END"        'PrmCls
                    lngrtn = SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(str_data, str_syscd, str_cls, str_fname,
                        str_ffile, str_strsub, lng_lenstrsub, str_trncode,
                        str_iomode, str_chrmode, str_rtncode, str_errcode, str_errinfo)
                End If
            End If
        End If

        ' When the folder does not exist, blnRnt is still False here.
        Return blnRnt
    End Function

    ''' <summary>
    ''' Reads the column map entry named after the table from a password-protected zip in
    ''' SystemPath. It fills htColumnsSetting with one Hashtable per column, in file order, and
    ''' returns True. If the entry cannot be read, it returns False and leaves htColumnsSetting
    ''' untouched.
    ''' </summary>
    Private Function GetTableColumns(ByVal sTableName As String, ByRef htColumnsSetting() As Hashtable) As Boolean
        Dim ret As Boolean = False

        Dim fs As System.IO.Stream = Nothing

        If ReadFileInZip(System.IO.Path.Combine(SystemPath, c_MapZipName), sTableName, c_MapZipPasswd, fs) = True Then
            Dim c As Integer
            Dim b() As Byte = New Byte(0) {}
            Dim idx As Integer = 0

            ' Reads one byte at a time and grows b by one slot per byte. If the entry is empty, b
            ' stays as its single initial zero byte.
            Do
                Dim tmp(0) As Byte
                c = fs.Read(tmp, 0, tmp.Length)
                If (c > 0) Then
                    ReDim Preserve b(idx)
                    For i As Integer = 0 To tmp.Length - 1
                        b(idx) = tmp(i)
                    Next
                    idx += c
                End If
            Loop While c > 0

            fs.Close()

            ' The map is Shift_JIS text (code page 932). CRLF is turned into CR, so one Split on
            ' CR handles both CRLF and bare CR line endings.
            Dim sBuf As String = System.Text.Encoding.GetEncoding(932).GetString(b).Replace(vbCrLf, vbCr)
            Dim vrBuf() As String = sBuf.Split(vbCr)
            Dim LenhtColumnsSetting As Hashtable() = Nothing

            For j As Integer = 0 To vrBuf.Length - 1
                ' Trailing empty lines, such as the one left after a final line break, add no
                ' slot, because ReDim Preserve uses the line index j.
                If vrBuf(j).Length = 0 Then
                    Continue For
                End If
                ' ReDim Preserve to index j means the array length follows the index of the last
                ' non-empty line.
                ReDim Preserve LenhtColumnsSetting(j)
                LenhtColumnsSetting(j) = New Hashtable
                LenhtColumnsSetting(j).Clear()
                LenhtColumnsSetting(j).Add("ColumnID", vrBuf(j).Split(",")(0))

                If SystemContext.SysInfo.SQLType = 1 Then
                    If sTableName.Substring(0, 4).Equals("T040") Then
                        ' For T040 tables on SQL type 1, this column is forced to CHAR(14, 0)
                        ' whatever the map says, and its own type and length fields are ignored.
                        If vrBuf(j).Split(",")(0).Equals("SysUdtExclsvKeyTsp") Then
                            LenhtColumnsSetting(j).Add("ColumnType", "CHAR")
                            LenhtColumnsSetting(j).Add("ColumnLengthInt", 14)
                            LenhtColumnsSetting(j).Add("ColumnLengthDec", 0)
                            GoTo SETKEY
                        End If
                    End If
                End If

                ' Each line is comma separated as: ID, type, integer length, decimal length, key,
                ' not-null, empty. Val turns the lengths and key into numbers and gives 0 for
                ' non-numeric text. A line with fewer than seven fields throws.
                LenhtColumnsSetting(j).Add("ColumnType", vrBuf(j).Split(",")(1))
                LenhtColumnsSetting(j).Add("ColumnLengthInt", Val(vrBuf(j).Split(",")(2)))
                LenhtColumnsSetting(j).Add("ColumnLengthDec", Val(vrBuf(j).Split(",")(3)))

SETKEY:
                LenhtColumnsSetting(j).Add("ColumnKey", Val(vrBuf(j).Split(",")(4)))
                LenhtColumnsSetting(j).Add("ColumnNotNull", vrBuf(j).Split(",")(5))
                LenhtColumnsSetting(j).Add("ColumnEmpty", vrBuf(j).Split(",")(6))
            Next j

            ' If every line was empty, the output is Nothing, yet the function still returns True.
            htColumnsSetting = LenhtColumnsSetting
            ret = True

        End If
        Return ret
    End Function

    ''' <summary>
    ''' Projects one attribute of every column into a string array in column-map order, e.g.
    ''' "ColumnID" gives the column names as listed. A column missing that key makes ToString throw.
    ''' </summary>
    Private Function GetHashCalumnArrayString(ByVal HashColumn As String, ByRef htColumnsSetting() As Hashtable) As String()
        Dim ret(htColumnsSetting.Length - 1) As String

        For i As Integer = 0 To htColumnsSetting.Length - 1
            ret(i) = htColumnsSetting(i)(HashColumn).ToString
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Returns True only when the first column named SysDelFlg holds "1" after trimming. It returns
    ''' False when that column holds anything else or when no such column exists. sLine is indexed
    ''' by column position, so it must follow the column map's order.
    ''' </summary>
    Private Function CheckDeleteData(ByVal sLine() As String, ByVal htColumnsSetting() As Hashtable) As Boolean
        Dim ret As Boolean = False

        For i As Integer = 0 To htColumnsSetting.Length - 1
            If htColumnsSetting(i)("ColumnID").ToString = "SysDelFlg" Then
                If sLine(i).Trim <> "1" Then
                    Exit For
                End If
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Rebuilds derived local tables from the tables loaded in this run. Every flagged group is
    ''' processed even after one fails, and a single failure makes the result False.
    ''' </summary>
    Private Function UpdateLocalTable(ByVal TableList() As String) As Boolean
        Dim blnRnt As Boolean = True
        Dim arrUpdate(8) As Boolean
        Dim i As Integer

        For i = 0 To 8
            arrUpdate(i) = False
        Next

        ' Names must match exactly, including case. One loaded table can flag several groups; e.g.
        ' T060LPMemberUsrIfm flags groups 5, 7 and 8, and T060LPMemberBscIfm flags groups 0 and 5.
        For Each TableName As String In TableList
            Select Case TableName
                Case "T060LPMemberTmlIfm"       '会員テーブル
                    arrUpdate(0) = True
                Case "T060LPMemberBscIfm"       '会員基本テーブル、取扱場所連携、運用開始区分
                    arrUpdate(0) = True
                    arrUpdate(5) = True
                Case "T060LPCliCodLinkng"       '顧客コード連携
                    arrUpdate(1) = True
                Case "T060LPCliCodLinkngPdtLst"     '会員により利用可能な商品一覧
                    arrUpdate(2) = True
                Case "T060LPMemberCliCodLst"
                    arrUpdate(2) = True
                Case "T060LPMemberBchShpLnkage"    '会員支局統合管理(マスタから同期)
                    arrUpdate(3) = True
                Case "T060LPMmbrBchShpLkPdtLst"     '会員により利用可能な商品一覧
                    arrUpdate(4) = True
                Case "T060HndlngPlcRlt"     '会員により利用可能な取扱場所一覧
                    arrUpdate(5) = True
                Case "T060LPMemberCgoPdtCod"    '汎用料金管理マスタ
                    arrUpdate(6) = True
                Case "T060LPMemberUsrIfm"  'ユーザー情報
                    arrUpdate(7) = True
                    arrUpdate(8) = True
                    arrUpdate(5) = True
            End Select
        Next

        For i = 0 To 8
            If arrUpdate(i) Then
                Dim dtMst As DataTable = GetMasterData(i)

                Dim blnUpd As Boolean = True

                ' Groups 0, 2, 5 and 7 always empty their target first. Groups 1, 3, 4 and 6 empty
                ' it only on a full download, so a differential run updates or adds rows. Group 8
                ' deletes nothing.
                Select Case i
                    Case 0
                        '会員
                        DeleteTblAll("T070MemberDic")
                    Case 1
                        '顧客コード連携
                        If DownloadType = "A" Then
                            DeleteTblAll("T070MemberFarDic")
                        End If
                    Case 2
                        '会員により利用可能な商品一覧
                        DeleteTblAll("T070MemberFarPdtDic")
                    Case 3
                        '会員支局統合管理
                        If DownloadType = "A" Then
                            DeleteTblAll("T070MemberBchShpLnkageDic")
                        End If
                    Case 4
                        '会員により利用可能な商品一覧
                        If DownloadType = "A" Then
                            DeleteTblAll("T070MemberPdtBchShpLnkageDic")
                        End If
                    Case 5
                        '会員により利用可能な取扱場所一覧
                        DeleteTblAll("T070MemberHndlngPlcLnkageDic")
                    Case 6
                        '汎用料金管理マスタ
                        If DownloadType = "A" Then
                            DeleteTblAll("T070MemberTuisekiNoWaku")
                        End If
                    Case 7
                        DeleteTblAll("T070MemberLinDic")
                End Select

                For Each dr As DataRow In dtMst.Rows
                    Dim fld_dr As DataRow
                    ' For group 6, each row's product code selects settings row ("36", code), and
                    ' its CONSTANT02 is stored in _TsuisekiNoShikibetsuCD. The field is reset to
                    ' empty first, so a code with no settings row leaves it empty instead of
                    ' keeping the previous row's value.
                    If i = 6 Then
                        _TsuisekiNoShikibetsuCD = String.Empty
                        '取扱品番から汎用料金管理規約識別CDをセットする
                        Dim fld_cod As String = DBHelper.GetString(dr("LblPriChrAsnForPdtCod"))
                        fld_dr = T070SigStgMst.FindByPrimaryKey("36", fld_cod)
                        If fld_dr Is Nothing = False Then
                            _TsuisekiNoShikibetsuCD = DBHelper.GetString(fld_dr("CONSTANT02"))
                        End If
                    End If
                    ' Groups whose target was just emptied, plus group 8, only insert. The others
                    ' update a matching local row or insert a new one.
                    Select Case i
                        Case 0, 2, 5, 7, 8
                            '削除する必要がない or 洗替するテーブル
                            blnUpd = InsertLocalTbl(i, dr)
                        Case Else
                            If Me.ExistLocalTblData(i, dr) Then
                                '存在する
                                blnUpd = UpdateLocalTbl(i, dr)
                            Else
                                blnUpd = InsertLocalTbl(i, dr)
                            End If
                    End Select
                    ' A failed row stops the rest of this group only; the next flagged group is
                    ' still rebuilt.
                    If blnUpd = False Then
                        blnRnt = blnUpd
                        Exit For
                    End If
                Next
            End If
        Next

        ' UpdateLocalTbl is run with code 50 whenever GetHndlngData returns no rows, even when no
        ' group was flagged, and a False result from it also makes the function return False.
        If GetHndlngData.Rows.Count = 0 Then
            Dim blnCheck As Boolean = UpdateLocalTbl(50, Nothing)
            If blnCheck = False Then
                blnRnt = blnCheck
            End If
        End If

        Return blnRnt
    End Function

End Class
