' Looks up settings and code lists for a label-print request. Four of the lookups share one
' pattern: the first call loads a whole table into a DataTable field, and every call then filters
' that cached table in memory with DataTable.Select and takes the first matching row or value.
' Because the table is loaded only once per instance, the values used on the first call decide
' what later calls can find. These are _SysDate, the SystemContext IDs, and, for the print-label
' table, the first row passed in. Every database or Select failure is logged twice, first the
' exception and then the SQL or filter text, and then rethrown. The other helpers turn code-master
' rows into trimmed string arrays, strip delimiter characters from text, and query the member's
' branch code on every call.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Partial Public Class DENFDReq
    Inherits BaseRequest

    ''' <summary>
    ''' FAR_PTN_NUMが異なるかを確認する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckFarPtn(ByVal EntCod As String _
                                 , ByVal BEsCod As String _
                                 , ByVal Dep001Cod As String _
                                 , ByVal Dep002Cod As String _
                                 ) As Boolean

        'TM29
        Dim FarPtnNum As String = GetFarPtnNum("0000000000", "000000", "0000000000", "000000")
        'C2PW1914ID
        Dim ComFarPtnNum As String = GetFarPtnNum(EntCod, BEsCod, Dep001Cod, Dep002Cod)

        'FAR_PTN_NUMが異なる場合、ALLDEPのデータを入らせる
        '（0000000000等も入れないと見つからない。）
        If FarPtnNum <> String.Empty And ComFarPtnNum <> String.Empty And FarPtnNum <> ComFarPtnNum Then
            ' Both lookups must find a row (non-empty) and the two values must differ. For
            ' example, "01" and "02" gives True. If either lookup finds no row, GetFarPtnNum
            ' returns String.Empty and the result is False. The first lookup always uses the fixed
            ' codes above, so only the caller's codes vary.
            CheckFarPtn = True
        Else
            ' Reached when the two values are equal or either one is missing.
            CheckFarPtn = False
        End If

    End Function

    ''' <summary>
    ''' FarPtnNumを取得する
    ''' </summary>
    ''' <param name="EntCod">企業コード</param>
    ''' <param name="BEsCod">事業所</param>
    ''' <param name="Dep001Cod">部署</param>
    ''' <param name="Dep002Cod">部局</param>
    ''' <returns>FarPtnNum</returns>
    ''' <remarks></remarks>
    Private Function GetFarPtnNum(ByVal EntCod As String _
                                , ByVal BEsCod As String _
                                , ByVal Dep001Cod As String _
                                , ByVal Dep002Cod As String _
                        ) As String

        ' Returned unchanged when no cached row matches the four codes.
        Dim FarPtnNum As String = String.Empty
        Dim cmd As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Dim dt As New DataTable

        ' m_YpkFareCalc is loaded once with every row valid on _SysDate. Later calls reuse it even
        ' if _SysDate has since changed.
        If Me.m_YpkFareCalc Is Nothing Then

            'SQL文の作成
            sql.Append(" select ")
            sql.Append("     *  ")
            sql.Append(" from T030CmnYpkFareCalcMst ")
            ' Both bounds are inclusive and compared as fixed-width yyyyMMdd digit strings, which
            ' sort in date order.
            sql.Append(" where RcdAplSttYmd <= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
            sql.Append(" and   RcdAplTmtYmd >= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
            sql.Append(" and   SysDelFlg = '0'")

            Try
                'SQLの実行
                'コマンド作成
                cmd = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

                'データの取得
                cmd.Fill(dt)

                ' The field is set only after Fill succeeds, so a failed load leaves it Nothing
                ' and the next call queries again.
                Me.m_YpkFareCalc = dt

            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
                ' cmd is still disposed in Finally before the exception leaves the method.
                Throw ex
            Finally
                If cmd IsNot Nothing Then
                    cmd.Dispose()
                End If
            End Try

        End If

        ' The builder now holds a DataTable.Select filter expression, not SQL. Each code is
        ' wrapped in single quotes as a string literal.
        sql = New StringBuilder

        sql.Append("       EntCod    = '" & EntCod & "'")
        sql.Append(" and   BEsCod    = '" & BEsCod & "'")
        sql.Append(" and   Dep001Cod = '" & Dep001Cod & "'")
        sql.Append(" and   Dep002Cod = '" & Dep002Cod & "'")

        Try
            ' When several rows match, only the first in table order is used.
            Dim rows() As DataRow = Me.m_YpkFareCalc.Select(sql.ToString)
            If rows.Length > 0 Then
                FarPtnNum = DBHelper.GetString(rows(0)("FarPtnNum"))
            End If

        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        End Try

        Return FarPtnNum

    End Function

    ''' <summary>
    ''' コード区分によるコードマスタ取得（該当コードの未設定は無視)
    ''' </summary>
    ''' <param name="syscode1">取得するコード区分</param>
    ''' <returns>コード一覧</returns>
    ''' <remarks></remarks>
    Private Function SetCodMst(ByVal syscode1 As String) As String()

        ' Starts as Nothing. If the code list has zero rows, the loop never runs and Nothing is
        ' returned, not an empty array.
        Dim dt As DataTable
        Dim syscodelist() As String = Nothing

        'コードマスタデータ取得
        dt = T070CodMst.GetCodeList(syscode1)

        '結果をセット
        For i As Integer = 0 To dt.Rows.Count - 1
            ' The array grows by one element per row, so three rows give indices 0 to 2.
            ReDim Preserve syscodelist(i)
            ' A null code_no becomes an empty string; surrounding spaces are trimmed.
            syscodelist(i) = Core.ReplaceNullValueAsString(dt.Rows(i)("code_no"), String.Empty).Trim
        Next

        Return syscodelist

    End Function

    ''' <summary>
    ''' コード区分によるコードマスタ取得（該当コードの未設定も含める）
    ''' </summary>
    ''' <param name="syscode1">取得するコード区分</param>
    ''' <returns>コード一覧</returns>
    ''' <remarks></remarks>
    Private Function SetCodMst2(ByVal syscode1 As String) As String()

        ' Same as SetCodMst except that the rows come from GetCodeListAll. On zero rows it also
        ' returns Nothing.
        Dim dt As DataTable
        Dim syscodelist() As String = Nothing

        'コードマスタデータ取得
        dt = T070CodMst.GetCodeListAll(syscode1)

        '結果をセット
        For i As Integer = 0 To dt.Rows.Count - 1
            ReDim Preserve syscodelist(i)
            syscodelist(i) = Core.ReplaceNullValueAsString(dt.Rows(i)("code_no"), String.Empty).Trim
        Next

        Return syscodelist

    End Function

    ''' <summary>禁止文字を有効文字に変換する</summary>
    ''' <param name="Str">変換する文字</param>
    ''' <returns>変換後の文字</returns>
    Private Function RelpaceProhibitionChar(ByVal Str As String) As String

        ' Each of these characters is removed entirely: comma, CR, LF, tab and vertical tab. For
        ' example, "A,B" followed by CR LF and "C" becomes "ABC".
        Dim enableKigo() As String = {",", Chr(13), Chr(10), Chr(9), Chr(11)}
        Dim prohibitionKana() As String = {"🈚", "🈶"}
        ' Paired by index with prohibitionKana, so both arrays must keep the same length and
        ' order.
        Dim prohibitionKanaReplace() As String = {"無", "有"}
        Dim ret As String
        Dim i As Integer

        ret = Str

        '禁止文字（記号）を削除
        For i = 0 To enableKigo.Length - 1
            ret = ret.Replace(enableKigo(i), String.Empty)
        Next

        '代用アイコンを文字（無・有）に変換
        For i = 0 To prohibitionKana.Length - 1
            ' String.Replace matches each icon's full character sequence and puts the kanji at the
            ' same index in its place.
            ret = ret.Replace(prohibitionKana(i), prohibitionKanaReplace(i))
        Next

        Return ret

    End Function

    ''' <summary>
    ''' 料金計算用_一般_窓口担当郵便局
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMemberInChrgBchShpCod()

        ' The function has no declared return type, so callers receive this String as Object.
        Dim _MemberInChrgBchShpCod As String = String.Empty
        Dim cmd As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Dim dt As New DataTable

        '----------------------------------------
        ' T060LPMember SQLの作成
        '----------------------------------------

        'SQL文の作成
        sql.Append(" select ")
        sql.Append("     MemberInChrgBchShpCod  ")
        sql.Append(" from T060LPMember ")
        ' Matches the current member from SystemContext and the date range. Nothing is cached, so
        ' each call queries the database.
        sql.Append(" where LblPrtMemberNum = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and   RcdAplSttYmd <= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
        sql.Append(" and   RcdAplTmtYmd >= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
        sql.Append(" and   SysDelFlg = '0'")

        Try
            'SQLの実行
            'コマンド作成
            cmd = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

            'データの取得
            cmd.Fill(dt)

            ' Only the first row is read; with no rows the result stays String.Empty.
            If dt.Rows.Count > 0 Then
                _MemberInChrgBchShpCod = DBHelper.GetString(dt.Rows(0)("MemberInChrgBchShpCod"))
            End If

        Catch ex As Exception

            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        Finally
            If cmd IsNot Nothing Then
                cmd.Dispose()
            End If
        End Try

        Return _MemberInChrgBchShpCod

    End Function

    ''' <summary>
    ''' TLinDicの値を取得します。
    ''' </summary>
    ''' <param name="ComMemberID">コミュニケーションメンバID</param>
    ''' <param name="ComPcID">コミュニケーションPCID</param>
    ''' <param name="LoginUserID">ログインユーザID</param>
    ''' <returns>TLinDicのデータ</returns>
    ''' <remarks></remarks>
    Private Function GetMemberLinDic(ByVal ComMemberID As String, ByVal ComPcID As String, ByVal LoginUserID As String) As DataRow

        Dim dr As DataRow = Nothing
        Dim sql As New StringBuilder

        ' m_LinDic holds every row in the date range for all users. Later calls only filter it by
        ' the three IDs.
        If m_LinDic Is Nothing Then
            '----------------------------------------
            ' SQLの作成
            '----------------------------------------
            Dim pq As PreparedQuery = Nothing
            Dim dt As New DataTable

            'SQL文の作成
            sql.Append(" SELECT                        ")
            sql.Append("   *                           ")
            sql.Append(" FROM T070MemberLinDic         ")
            sql.Append(" WHERE apl_stt_ymd          <= " & SqlHelper.ConvertSqlDataToLng())
            sql.Append(" AND   apl_tmt_ymd          >= " & SqlHelper.ConvertSqlDataToLng())

            Try
                'SQLの実行
                'コマンド作成
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

                'データの取得
                pq.Fill(dt)

                ' Set only after a successful Fill, so a failed load is retried on the next call.
                m_LinDic = dt

            Catch ex As Exception

                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
                Throw ex
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End If

        sql = New StringBuilder
        ' The IDs are quoted as literals in a Select filter. If no row matches, dr stays Nothing
        ' and Nothing is returned.
        sql.Append("     com_member_id = '" & ComMemberID & "'")
        sql.Append(" AND com_pc_id     = '" & ComPcID & "'")
        sql.Append(" AND login_user_id = '" & LoginUserID & "'")

        Try
            Dim rows() As DataRow = m_LinDic.Select(sql.ToString)
            If rows.Length > 0 Then
                dr = rows(0)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        End Try

        Return dr

    End Function

    ''' <summary>
    ''' T070PrtLblCnfMstから、出力通番に該当するデータを取得する
    ''' </summary>
    ''' <returns>該当データ（無い場合はNothing）</returns>
    ''' <remarks></remarks>
    Private Function GetPrtLblCnfMst(ByVal dr As DataRow) As DataRow

        Dim ComPrintNo As String
        Dim returnDr As DataRow = Nothing
        Dim sql As New StringBuilder

        '出力通番を取得
        ComPrintNo = DBHelper.GetString(dr("print_no"))

        ' The cache is filled using the member, PC and user of the dr passed on the first call.
        ' Later calls search only those rows, whatever IDs their own dr holds.
        If m_PrtLblCnfMst Is Nothing Then
            '----------------------------------------
            ' SQLの作成
            '----------------------------------------
            Dim pq As PreparedQuery = Nothing
            Dim dt As New DataTable

            'SQL文の作成
            sql.Append(" SELECT                        ")
            sql.Append("   *                           ")
            sql.Append(" FROM T070PrtLblCnfMst         ")
            sql.Append(" WHERE RcdAplSttYmd          <= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
            sql.Append(" AND   RcdAplTmtYmd          >= " & SqlHelper.GetSqlCharForString(Me._SysDate.ToString("yyyyMMdd")))
            ' Single quotes inside each value are doubled so the value stays one SQL string
            ' literal.
            sql.Append(" AND   com_member_id          = '" & Replace(DBHelper.GetString(dr("com_member_id")), "'", "''") & "'")
            sql.Append(" AND   com_pc_id              = '" & Replace(DBHelper.GetString(dr("com_pc_id")), "'", "''") & "'")
            sql.Append(" AND   login_user_id          = '" & Replace(DBHelper.GetString(dr("login_user_id")), "'", "''") & "'")

            Try
                'SQLの実行
                'コマンド作成
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

                'データの取得
                pq.Fill(dt)

                m_PrtLblCnfMst = dt

            Catch ex As Exception

                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
                Throw ex
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End If

        sql = New StringBuilder
        ' The row's print_no is matched against the comprint_no column of the cached rows.
        sql.Append(" comprint_no = '" & ComPrintNo & "'")

        Try
            Dim rows() As DataRow = m_PrtLblCnfMst.Select(sql.ToString)
            If rows.Length > 0 Then
                returnDr = rows(0)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        End Try

        Return returnDr

    End Function

    ''' <summary>
    ''' 同一端末内のスレッドで使用したユーザーを判断するため、ユーザーの重複を確認する
    ''' </summary>
    ''' <returns>T070PodStg</returns>
    ''' <remarks></remarks>
    Private Function GetPodStg() As DataRow

        Dim returnDr As DataRow = Nothing
        Dim sql As New StringBuilder

        ' The cache holds every non-deleted row for the current member and PC. Each call then
        ' narrows it to the login user.
        If m_PodStg Is Nothing Then
            '----------------------------------------
            ' SQLの作成
            '----------------------------------------
            Dim pq As PreparedQuery = Nothing
            Dim dt As New DataTable

            'SQL文の作成
            sql.Append(" SELECT                        ")
            sql.Append("   *                           ")
            sql.Append(" FROM T070PodStg         ")
            sql.Append(" WHERE 1 = 1 ")
            sql.Append(" AND   com_member_id          = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.Append(" AND   com_pc_id              = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.Append(" AND   del_kbn = '0' ")
            Try
                'SQLの実行
                'コマンド作成
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

                'データの取得
                pq.Fill(dt)

                m_PodStg = dt

            Catch ex As Exception

                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
                Throw ex
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End If

        sql = New StringBuilder
        ' The current login user is filtered from the cached rows. A returned row means that user
        ' already has an entry for this member and PC; Nothing means none was found.
        sql.Append(" login_user_id = '" & DBHelper.GetString(SystemContext.LoginUserID) & "'")

        Try
            Dim rows() As DataRow = m_PodStg.Select(sql.ToString)
            ' Only the first matching row is returned, even if the user appears more than once.
            If rows.Length > 0 Then
                returnDr = rows(0)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sql.ToString), False)
            Throw ex
        End Try


        Return returnDr

    End Function

End Class
