' Looks up the printer settings for one print menu number and branch, limited to the current
' session's member, PC, login group and login user. When SQLType is 1, the query is also limited
' to this machine's name. SelectPrinterSettingData builds the SELECT with
' SelectPrinterSettingDataSql and runs it through FillData, which returns the rows as a DataTable
' named after the table.
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' プリンタ設定マスタエンティティ(Class)
''' </summary>
Class EntT070MstPrintrStg
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MstPrintrStg

#Region " オリジナルテーブル定数 "

    ''' <summary>テーブル名</summary>
    Public Const TABLE_NAME As String = "T070MstPrintrStg"

#End Region

#Region " オリジナルフィールド定数 "

#End Region

#Region " Select文 "

    ''' <summary>
    ''' プリンタ設定情報を検索します。
    ''' </summary>
    ''' <param name="comPrintNo">メニューNO</param>
    ''' <param name="comPrintEdaNo">メニュー枝NO</param>
    ''' <returns>検索結果データテーブル</returns>
    Public Shared Function SelectPrinterSettingData(ByVal comPrintNo As String, _
                                                    ByVal comPrintEdaNo As String) As DataTable

        ' Zero rows mean no saved setting for this session and menu. The caller receives an empty
        ' table, not Nothing.
        Dim sql As String = SelectPrinterSettingDataSql(comPrintNo, comPrintEdaNo)
        Dim rtDt As DataTable = FillData(sql)

        Return rtDt

    End Function

    ''' <summary>
    ''' プリンタ設定情報検索Select文
    ''' </summary>
    ''' <param name="comPrintNo">メニューNO</param>
    ''' <param name="comPrintEdaNo">メニュー枝NO</param>
    ''' <returns>SQL文</returns>
    Private Shared Function SelectPrinterSettingDataSql(ByVal comPrintNo As String, _
                                                        ByVal comPrintEdaNo As String) As String

        Dim sql As New StringBuilder
        sql.Append("select ")
        sql.Append("  com_member_id")
        sql.Append(", com_pc_id")
        sql.Append(", login_group_id")
        sql.Append(", login_user_id")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")
        sql.Append(", printer_nm")
        sql.Append(", tray_cd")
        sql.Append(", tray_nm")
        sql.Append(", yohaku_top")
        sql.Append(", yohaku_left")
        sql.Append(", ins_ymd")
        sql.Append(", upd_ymd")
        sql.Append(" from ")
        sql.Append("T070MstPrintrStg prt ")

        sql.Append(" where ")
        ' Every key value is read from SystemContext, so the result depends on who is logged in
        ' and on which PC.
        sql.Append(" prt.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and prt.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(" and prt.login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sql.Append(" and prt.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

        ' Only SQLType 1 adds the machine filter. Under any other type, settings are shared across
        ' machines for the same PC and user IDs.
        If SystemContext.SysInfo.SQLType = 1 Then
            sql.AppendLine(" and prt.machine_id = " & SqlHelper.GetSqlCharForString(My.Computer.Name))
        End If

        sql.Append(" and prt.comprint_no = " + SqlHelper.GetSqlCharForString(comPrintNo))
        ' The branch number arrives as a string but is formatted as a number, unlike the other
        ' conditions, which are formatted as quoted strings.
        sql.Append(" and prt.comprint_eda_no = " + SqlHelper.GetSqlCharForNumber(comPrintEdaNo))

        Return sql.ToString
    End Function

#End Region

#Region " データ取得 "

    ''' <summary>
    ''' データを取得します。
    ''' </summary>
    ''' <param name="sql">データ取得のためのSQL文(Select文)</param>
    ''' <returns>取得データ</returns>
    Private Shared Function FillData(ByVal sql As String) As DataTable
        Dim accessor As DataAccess = Nothing
        Dim rtDt As DataTable = Nothing

        accessor = DataAccess.GetInstance
        ' An exception from Fill passes to the caller, so the function returns only after a
        ' successful fill.
        Using query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                Dim dt As New DataTable
                query.Fill(dt)
                ' The table name is set to the constant so that callers see the same name whatever
                ' the query returns.
                dt.TableName = TABLE_NAME
                rtDt = dt
            Finally
                query.Dispose()
            End Try
        End Using

        Return rtDt
    End Function

#End Region

End Class
