' Serves a report-printing form: it lists the reports the logged-in user may choose, loads the
' selected report's data through a class found by reflection and its layout from an .rpx file, and
' reads and saves per-user sort and picking-list print settings. Every instance method reads the
' report code from the form's cmbReportNM, so a report must be selected before any of them is
' called, and every settings query is scoped to SystemContext's member, PC and user ids. The two
' Upd methods each replace the stored rows by delete-then-insert inside one transaction and roll
' back on failure. The two Shared print methods need no form: they fetch rows, apply the stored
' printer, tray and margins, then render and print directly.
Option Explicit On

Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection

''' <summary>
''' 帳票設定クラス
''' </summary>
Public Class LabelReportRepository

    ''' <summary>
    ''' Set once by the constructor; the instance methods read cmbReportNM, startUpPGID and the
    ''' picking checkboxes from it. The Shared print methods never touch it.
    ''' </summary>
    Private m_Form As ReportPrintForm = Nothing

    '実行ファイルの存在パス
    Private Shared ReadOnly Property ReportDirection() As String
        Get
            ' Format pattern for a layout file; {0} takes the report code, e.g. "420107I01R07"
            ' gives StartupPath\knr_org\420107I01R07.rpx.
            Return Application.StartupPath + "\knr_org\{0}.rpx"
        End Get
    End Property

    ''' <summary>
    ''' 帳票データ取得クラスの名前空間
    ''' </summary>
    Private Shared ReadOnly Property ReportNameSpace() As String
        Get
            ' Format pattern for a type name; {0} takes the report code. The name has no assembly
            ' part, so Type.GetType only finds the class in the executing assembly or mscorlib.
            Return "jp.pelrora.LabelPrintClient.DeliveryLabels.Ent{0}"
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByRef form As ReportPrintForm)
        ' Only the reference is kept, so later calls see the form's current selection, not the one
        ' at construction time.
        m_Form = form
    End Sub

    ''' <summary>
    ''' 選択帳票のデータを取得
    ''' </summary>
    Public Function GetReportData() As DataTable
        Dim classObj As EntReportDataBase = Nothing
        ' The trimmed selected code is appended to the namespace pattern, e.g. "X01" becomes
        ' "jp.pelrora.LabelPrintClient.DeliveryLabels.EntX01". A null SelectedValue throws here,
        ' and an unknown name makes GetType return Nothing, which CreateInstance then rejects.
        Dim reportType As Type = Type.GetType(String.Format(ReportNameSpace, m_Form.cmbReportNM.SelectedValue.ToString().Trim()))
        ' The class must have a public parameterless constructor and derive from
        ' EntReportDataBase, or this line throws.
        classObj = DirectCast(Activator.CreateInstance(reportType), EntReportDataBase)

        ' The form itself is handed to the instance, which builds and returns the table.
        Return classObj.GetData(m_Form)
    End Function

    ''' <summary>
    ''' 帳票オブジェクトを生成
    ''' </summary>
    Public Function CreateReport() As CustomReportBase
        Dim filePath As String = String.Empty
        ' The same trimmed code that chose the data class picks the .rpx file, so both must exist
        ' under one code.
        filePath = String.Format(LabelReportRepository.ReportDirection, m_Form.cmbReportNM.SelectedValue.ToString().Trim())

        Return New CustomReportBase(filePath)
    End Function

    ''' <summary>
    ''' 帳票名のデータを取得
    ''' </summary>
    Public Function GetReportNM() As DataTable

        'メンバー信書類
        Dim lbl_prt_member_pay_cds As List(Of String) = GetLBL_PRT_MEMBER_PAY_CD()

        'SQLの実行結果を取得するテーブル
        Dim dtResult As DataTable = New DataTable

        ' Cross-joins the setting master with the user's own row so per-user flags can filter
        ' which reports are offered; if no user row matches the three SystemContext ids, the
        ' result is empty.
        Dim sbSql As New StringBuilder

        ' InsReportSetting reads RPT_CD and RPT_NM from the combo's selected DataRowView, so these
        ' aliases must stay in step with whatever table the combo is bound to.
        sbSql.AppendLine("SELECT ")
        sbSql.AppendLine("    Sig.CODE_NO AS RPT_CD")
        sbSql.AppendLine("    ,Sig.CONSTANT01 AS RPT_NM")
        sbSql.AppendLine("    ,Sig.CONSTANT02 AS YUPARK_KBN")
        sbSql.AppendLine("    ,Sig.CONSTANT03 AS YUBIN_KBN")
        sbSql.AppendLine("    ,Sig.CONSTANT10 AS PICKING_KBN")
        sbSql.AppendLine("FROM  ")
        sbSql.AppendLine("    T070SigStgMst Sig ")
        sbSql.AppendLine("    ,T070UsrLinMst Usr ")
        sbSql.AppendLine("WHERE Usr.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND Usr.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND Usr.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("AND Sig.SYS_CODE_ID = '42'")
        ' A row holding '9' passes these two filters whatever the user's flag is; any other value
        ' must equal the user's flag exactly.
        sbSql.AppendLine("AND (Sig.CONSTANT07 = '9' OR Sig.CONSTANT07 = Usr.betsunou_sashidashihyo_prt_kbn) ")
        sbSql.AppendLine("AND (Sig.CONSTANT08 = '9' OR Sig.CONSTANT08 = Usr.kounou_sashidashihyo_prt_kbn) ")

        ' Opens an OR group: rows with CONSTANT09 = '9' always pass, and each pay-code entry adds
        ' one more alternative.
        sbSql.AppendLine("AND (Sig.CONSTANT09 = '9'")
        For Each LBL_PRT_MEMBER_PAY_CD In lbl_prt_member_pay_cds
            ' Each entry is "code,a,b" and must have at least three comma fields or indexing
            ' throws. Entry "X,1,0" adds OR (CONSTANT09 = 'X' AND CONSTANT02 = '1' AND CONSTANT03
            ' = '0'). An empty list leaves only the '9' test.
            sbSql.AppendLine(" OR (Sig.CONSTANT09 = " + SqlHelper.GetSqlCharForString(LBL_PRT_MEMBER_PAY_CD.Split(",")(0)))
            sbSql.AppendLine(" AND Sig.CONSTANT02 = " + SqlHelper.GetSqlCharForString(LBL_PRT_MEMBER_PAY_CD.Split(",")(1)))
            sbSql.AppendLine(" AND Sig.CONSTANT03 = " + SqlHelper.GetSqlCharForString(LBL_PRT_MEMBER_PAY_CD.Split(",")(2)))
            sbSql.AppendLine(") ")
        Next
        sbSql.AppendLine(") ")

        ' The launching program id adds one more required flag; any other id adds neither filter,
        ' so all otherwise matching rows are listed.
        If m_Form.startUpPGID = "420107M01P01V01" Then
            '起動元のIDがM01P01V01の場合
            sbSql.AppendLine("AND Sig.CONSTANT05 = '1' ")
        ElseIf m_Form.startUpPGID = "420107M01P02V01" Then
            '起動元のIDがM01P02V01の場合
            sbSql.AppendLine("AND Sig.CONSTANT06 = '1' ")
        End If

        ' CONSTANT04 fixes the order the reports appear in.
        sbSql.AppendLine("ORDER BY Sig.CONSTANT04 ")

        Try
            Using preQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preQuery.Fill(dtResult)
            End Using
            Return dtResult
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 帳票設定項目マスタからデータを取得
    ''' </summary>
    Public Function GetReportColumn() As DataTable
        ' Column definitions for the selected report; SelectedValue is passed untrimmed here,
        ' unlike in GetReportData.
        Dim dtResult As New DataTable

        Dim sbSql As New StringBuilder

        sbSql.AppendLine("SELECT ")
        sbSql.AppendLine("    CONSTANT01 AS RPT_CD")
        sbSql.AppendLine("    ,CONSTANT02 AS RPT_NM")
        sbSql.AppendLine("    ,CONSTANT03 AS COL_NM")
        sbSql.AppendLine("    ,CONSTANT04 AS COL_DBNM")
        sbSql.AppendLine("FROM  ")
        sbSql.AppendLine("    T070SigStgMst ")
        sbSql.AppendLine("WHERE SYS_CODE_ID = '43'")
        sbSql.AppendLine("AND CONSTANT01 = " + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue))
        sbSql.AppendLine("ORDER BY CONSTANT05")

        Try
            Using preQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                ' When rows exist, a blank row is put at index 0, so three fetched rows return
                ' four with row 0 all DBNull; with no rows the table stays empty and gets no blank
                ' row.
                If preQuery.Fill(dtResult) > 0 Then
                    dtResult.Rows.InsertAt(dtResult.NewRow(), 0)
                End If
            End Using
            Return dtResult
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 帳票設定情報からデータを取得
    ''' </summary>
    Public Function GetReportDefaultSetting() As DataTable
        ' Saved sort choices for this user, PC and report, in sort_no order; the COL_NM and
        ' COL_DBNM aliases match those of GetReportColumn.
        Dim dtResult As New DataTable

        Dim sbSql As New StringBuilder

        sbSql.AppendLine("SELECT")
        sbSql.AppendLine("    view_name AS COL_NM")
        sbSql.AppendLine("    ,col_name AS COL_DBNM")
        sbSql.AppendLine("    ,sort_no")
        sbSql.AppendLine("    ,order_type")
        sbSql.AppendLine("FROM T070MstPrtSrt")
        sbSql.AppendLine("WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("AND comprint_no = " + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue))
        sbSql.AppendLine("ORDER BY sort_no")

        Try
            Using preQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                '処理結果設定
                preQuery.Fill(dtResult)
            End Using
            Return dtResult
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ピッキングリスト設定情報からデータを取得
    ''' </summary>
    Public Function GetPickingDefaultSetting() As DataTable
        ' Saved picking-list flags. UpdPickingSetting deletes every row for this key before
        ' inserting one, so through this class at most one row exists and no ORDER BY is needed.
        Dim dtResult As New DataTable

        Dim sbSql As New StringBuilder

        sbSql.AppendLine("SELECT")
        ' label_type_print_kbn is written from chkPRINT_NO and hassou_ymd_print_kbn from
        ' chkHASSOU_YMD, so the aliases here do not all mirror the checkbox names.
        sbSql.AppendLine("    label_type_print_kbn AS yubin_sbt")
        sbSql.AppendLine("    ,horei_print_kbn AS horei_sbt")
        sbSql.AppendLine("    ,syori_date_print_kbn AS koshin_ymd")
        sbSql.AppendLine("    ,toroku_ymd_print_kbn AS toroku_ymd")
        sbSql.AppendLine("    ,hassou_ymd_print_kbn AS haisoyoteidd_ymd")
        sbSql.AppendLine("    ,goirai_nm_print_kbn AS goirai_kokyaku_nm")
        sbSql.AppendLine("    ,tsuiseki_no_print_kbn AS tsuiseki_no")
        sbSql.AppendLine("    ,okyakusama_kanri_no_print_kbn AS okyakusama_kanri_no")
        sbSql.AppendLine("    ,suwake_no_print_kbn AS shiwake_no")
        sbSql.AppendLine("    ,haiten_print_kbn AS haiten_cd")
        sbSql.AppendLine("FROM T070MstPrtPic")
        sbSql.AppendLine("WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("AND comprint_no = " + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue))

        Try
            Using preQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                '処理結果設定
                preQuery.Fill(dtResult)
            End Using
            Return dtResult
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' レポート設定データテーブルの更新
    ''' </summary>
    ''' <param name="argData">更新データ</param>
    Public Sub UpdReportSetting(ByVal argData As DataTable)

        ' Delete and insert share this access object's transaction, so either the whole set of
        ' rows is replaced or, on any exception, the old rows remain.
        Dim dAccess As DataAccess = DataAccess.GetInstance()
        dAccess.BeginTransaction()

        Try
            'レポート設定マスタの削除
            Call DelReportSetting(dAccess)

            'レポート設定マスタの作成
            Call InsReportSetting(dAccess, argData)

            'コミット
            dAccess.Commit()

        Catch ex As Exception
            'ロールバック
            dAccess.Rollback()
            ' The original exception is rethrown after rollback so the caller still sees the
            ' failure.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票設定マスタの削除
    ''' </summary>
    ''' <param name="dAccess">データベースアクセスオブジェクト</param>
    Private Sub DelReportSetting(ByRef dAccess As DataAccess)

        ' Removes every stored sort row for the current user, PC and selected report; it runs
        ' before the insert whatever argData holds, so the old rows are never merged with the new.
        Dim sbSql As New StringBuilder

        sbSql.AppendLine("DELETE FROM T070MstPrtSrt")
        sbSql.AppendLine("WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("AND comprint_no = " + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue))

        Try
            Using preQuery As PreparedQuery = dAccess.CreatePreparedQuery(sbSql.ToString())
                preQuery.ExecuteNoQuery()
            End Using
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' レポート設定マスタの作成
    ''' </summary>
    ''' <param name="argData">更新データ</param>
    ''' <param name="dAccess">データベースアクセスオブジェクト</param>
    Private Sub InsReportSetting(ByRef dAccess As DataAccess, ByVal argData As DataTable)

        Dim sbSql As New StringBuilder
        ' The selected combo item must be a DataRowView with RPT_CD and RPT_NM columns, or
        ' DirectCast or the column lookup throws.
        Dim drItem As DataRow = DirectCast(m_Form.cmbReportNM.SelectedItem, DataRowView).Row

        sbSql.AppendLine("INSERT INTO T070MstPrtSrt(")
        sbSql.AppendLine("    com_member_id")
        sbSql.AppendLine("    ,com_pc_id")
        sbSql.AppendLine("    ,login_group_id")
        sbSql.AppendLine("    ,login_user_id")
        sbSql.AppendLine("    ,comprint_no")
        sbSql.AppendLine("    ,print_name")
        sbSql.AppendLine("    ,view_name")
        sbSql.AppendLine("    ,col_name")
        sbSql.AppendLine("    ,sort_no")
        sbSql.AppendLine("    ,order_type")
        sbSql.AppendLine("    ,toroku_ymd")
        sbSql.AppendLine(") VALUES (")
        sbSql.AppendLine("    " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' comprint_no comes from the row's RPT_CD while the delete filters on SelectedValue; the
        ' two must be equal for the insert to replace exactly the rows just deleted.
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(drItem("RPT_CD").ToString()))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(drItem("RPT_NM").ToString()))
        ' Only these four values are bound parameters; the session ids and report code above are
        ' literals, so they are the same for every row inserted from argData.
        sbSql.AppendLine("    ,:view_name")
        sbSql.AppendLine("    ,:col_name")
        sbSql.AppendLine("    ,:sort_no")
        sbSql.AppendLine("    ,:order_type")
        sbSql.AppendLine("    ," + SqlHelper.ConvertSqlDate())
        sbSql.AppendLine(")")

        Try
            Using preQuery As PreparedQuery = dAccess.CreatePreparedQuery(sbSql.ToString())
                preQuery.SetString("view_name")
                preQuery.SetString("col_name")
                preQuery.SetString("sort_no")
                preQuery.SetString("order_type")
                ' The whole table goes to Insert, which runs inside the caller's transaction
                ' through dAccess.
                preQuery.Insert(argData)
            End Using
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ピッキングリストテーブルの更新
    ''' </summary>
    Public Sub UpdPickingSetting()

        Dim dAccess As DataAccess = DataAccess.GetInstance()
        dAccess.BeginTransaction()

        Try
            'レポート設定マスタの削除
            Call DelPickingSetting(dAccess)

            'レポート設定マスタの作成
            Call InsPickingSetting(dAccess)

            'コミット
            dAccess.Commit()

        Catch ex As Exception
            'ロールバック
            dAccess.Rollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ピッキングリストマスタの削除
    ''' </summary>
    ''' <param name="dAccess">データベースアクセスオブジェクト</param>
    Private Sub DelPickingSetting(ByRef dAccess As DataAccess)

        ' Same key as GetPickingDefaultSetting and InsPickingSetting, so a save always leaves
        ' exactly the newly inserted row for this report.
        Dim sbSql As New StringBuilder

        sbSql.AppendLine("DELETE FROM T070MstPrtPic")
        sbSql.AppendLine("WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("AND comprint_no = " + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue))

        Try
            Using preQuery As PreparedQuery = dAccess.CreatePreparedQuery(sbSql.ToString())
                preQuery.ExecuteNoQuery()
            End Using
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ピッキングリストマスタの作成
    ''' </summary>
    ''' <param name="dAccess">データベースアクセスオブジェクト</param>
    Private Sub InsPickingSetting(ByRef dAccess As DataAccess)

        ' VALUES are positional, so each checkbox line below must stay in the same order as its
        ' column in the list above.
        Dim sbSql As New StringBuilder

        sbSql.AppendLine("INSERT INTO T070MstPrtPic (")
        sbSql.AppendLine("    com_member_id")
        sbSql.AppendLine("    ,com_pc_id")
        sbSql.AppendLine("    ,login_group_id")
        sbSql.AppendLine("    ,login_user_id")
        sbSql.AppendLine("    ,comprint_no")
        sbSql.AppendLine("    ,label_type_print_kbn")
        sbSql.AppendLine("    ,horei_print_kbn")
        sbSql.AppendLine("    ,syori_date_print_kbn")
        sbSql.AppendLine("    ,toroku_ymd_print_kbn")
        sbSql.AppendLine("    ,hassou_ymd_print_kbn")
        sbSql.AppendLine("    ,goirai_nm_print_kbn")
        sbSql.AppendLine("    ,tsuiseki_no_print_kbn")
        sbSql.AppendLine("    ,okyakusama_kanri_no_print_kbn")
        sbSql.AppendLine("    ,suwake_no_print_kbn")
        sbSql.AppendLine("    ,haiten_print_kbn")
        sbSql.AppendLine("    ,toroku_ymd")
        sbSql.AppendLine(") VALUES (")
        sbSql.AppendLine("    " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sbSql.AppendLine("    ," + SqlHelper.GetSqlCharForString(m_Form.cmbReportNM.SelectedValue.ToString()))
        ' Each checkbox becomes an unquoted 1 when checked and 0 otherwise, e.g. chkHOREI_SBT
        ' checked writes horei_print_kbn = 1.
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkPRINT_NO.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkHOREI_SBT.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkKOSHIN_YMD.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkTOROKU_YMD.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkHASSOU_YMD.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkGOIRAI_KOKYAKU_NM.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkTSUISEKI_NO.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkOKYAKUSAMA_KANRI_NO.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkSHIWAKE_NO.Checked, "1", "0")))
        sbSql.AppendLine("    ," + CStr(IIf(m_Form.chkHAITEN_CD.Checked, "1", "0")))
        sbSql.AppendLine("    ," + SqlHelper.ConvertSqlDate())
        sbSql.AppendLine(")")

        Try
            Using preQuery As PreparedQuery = dAccess.CreatePreparedQuery(sbSql.ToString())
                preQuery.ExecuteNoQuery()
            End Using
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 信書類取得-特殊処理で取得する
    ''' </summary>
    Private Function GetLBL_PRT_MEMBER_PAY_CD() As List(Of String)

        'リスト
        Dim lstMEMBER_PAY_CD As New List(Of String)

        'SQLの実行結果を取得するテーブル
        Dim dtResult As DataTable = New DataTable

        'SQL文
        Dim sbSql As New StringBuilder

        ' SQLType 0 uses Access syntax (iif); every other value uses CASE.
        If SystemContext.SysInfo.SQLType = 0 Then
            'MDBの場合
            sbSql.AppendLine("SELECT DISTINCT Far.LblPrtMemberPytMtdCod + iif(cp.yubin_sbt = '0',',1,0',',0,1') as LblPrtMemberPytMtdCod")
        Else
            'MDB以外の場合
            sbSql.AppendLine("SELECT DISTINCT Far.LblPrtMemberPytMtdCod + CASE cp.yubin_sbt WHEN '0' THEN ',1,0' ELSE ',0,1'  END as LblPrtMemberPytMtdCod")
        End If
        sbSql.AppendLine("FROM  ")
        sbSql.AppendLine("    T070MemberLinDic Lin ")
        sbSql.AppendLine("    ,T070MemberFarPdtDic Far ")
        '郵便種別取得用
        sbSql.AppendLine("    ,T070ConvrnPslClaCgoPdt Cp ")
        ' The line dictionary is limited to the current member, PC and user; Far and Cp are joined
        ' to it further down.
        sbSql.AppendLine("WHERE Lin.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sbSql.AppendLine("AND Lin.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sbSql.AppendLine("AND Lin.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        '適用開始年月日（開始）が適用期間内である、データを取得する
        If SystemContext.SysInfo.SQLType = 0 Then
            'MDBの場合
            sbSql.AppendLine("AND Lin.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            ' Today becomes an eight-digit yyyymmdd integer, so apl_stt_ymd and apl_tmt_ymd must
            ' hold such numbers; a row is current when start <= today <= end, inclusive at both
            ' ends.
            sbSql.AppendLine("AND Lin.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            'MSSQLの場合
            sbSql.AppendLine("AND Lin.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            ' Style 112 renders the date as yyyymmdd before the cast to int. SQLType values other
            ' than 0 and 1 get no date filter here or below.
            sbSql.AppendLine("AND Lin.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If
        ' Far rows are tied to the current Lin rows by member, PC and far_mot_cd.
        sbSql.AppendLine("AND Far.com_member_id = Lin.com_member_id")
        sbSql.AppendLine("AND Far.com_pc_id = Lin.com_pc_id")
        sbSql.AppendLine("AND Far.far_mot_cd = Lin.far_mot_cd")
        '適用開始年月日（開始）が適用期間内である、データを取得する
        If SystemContext.SysInfo.SQLType = 0 Then
            'MDBの場合
            sbSql.AppendLine("AND Far.apl_stt_ymd <= CLng(format(now(),'yyyymmdd'))")
            sbSql.AppendLine("AND Far.apl_tmt_ymd >= CLng(format(now(),'yyyymmdd'))")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            'MSSQLの場合
            sbSql.AppendLine("AND Far.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
            ' The same inclusive date range is applied to the Far rows.
            sbSql.AppendLine("AND Far.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), getdate(), 112))")
        End If

        '郵便種別取得用
        sbSql.AppendLine("and cp.label_print_shohin_cd = far.kamotsu_sho_cd")

        Try
            Using preQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                '処理結果設定
                If preQuery.Fill(dtResult) > 0 Then

                    ' NULL values become empty strings and all values are trimmed; with no rows
                    ' the empty list created above is returned.
                    lstMEMBER_PAY_CD = (From rowM In dtResult _
                                            Select Core.ReplaceNullValueAsString(rowM("LblPrtMemberPytMtdCod"), String.Empty).Trim).ToList
                End If
            End Using
            Return lstMEMBER_PAY_CD
        Catch ex As Exception
            '例外が発生した時の処理
            Throw ex
        End Try

    End Function

#Region "集約受領書"

    ''' <summary>
    ''' Shared, so it needs no form; every setting comes from the tables and arguments.
    ''' </summary>
    Public Shared Sub Print420107I01R07(ByVal juryoshoID As String, _
                                        ByVal argCondition As DataTable, _
                                        ByVal argSortInfo As DataTable, _
                                        ByVal argTsuisekiNo As DataTable)

        Dim report As New Ent420107I01R07

        Dim dtReport As DataTable = report.GetPrintData(juryoshoID, argCondition, argSortInfo, argTsuisekiNo)

        Dim filePath As String = String.Empty
        Dim orderReport As CustomReportBase = Nothing

        ' No rows means nothing is printed and no message is shown.
        If dtReport.Rows.Count = 0 Then
            Exit Sub
        End If

        filePath = String.Format(LabelReportRepository.ReportDirection, "420107I01R07")
        orderReport = New CustomReportBase(filePath)

        Dim orderPrinterNM As String = ""
        Dim trayCd As Integer = 0
        Dim MarginTop As Decimal = 0
        Dim MarginLeft As Decimal = 0

        Dim prt_Sel2 As String = "420107I01R07"
        Dim prt_Sore As String = "0"
        '帳票設定テーブルから用紙設定データ取得
        Dim dt As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(prt_Sel2, prt_Sore)
        ' Only the first settings row is used; with no row the printer name stays empty and the
        ' error below fires.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            'プリンタ名
            orderPrinterNM = dt.Rows(0)("printer_nm").ToString()

            '給紙トレイ
            If Not Integer.TryParse(dt.Rows(0)("tray_cd").ToString(), trayCd) Then
                ' -1 marks an unreadable tray code so the tray step further down is skipped and
                ' the printer's default source is kept.
                trayCd = -1
            End If

            If Decimal.TryParse(dt.Rows(0)("yohaku_top").ToString(), MarginTop) Then
                ' The stored value is divided by 10 to get centimetres, then converted to inches
                ' below: 15 becomes 1.5 cm, about 0.59 inch. Unreadable values fall back to 0.
                MarginTop = MarginTop / 10
            Else
                MarginTop = 0
            End If

            If Decimal.TryParse(dt.Rows(0)("yohaku_left").ToString(), MarginLeft) Then
                MarginLeft = MarginLeft / 10
            Else
                MarginLeft = 0
            End If
        End If

        'プリンタを選択されない時
        If orderPrinterNM.Equals(String.Empty) Then
            ' Shows the error and returns without building or printing anything.
            MessageBox.Show(MessageManger.GetMessage("E0742019065", _
                                                     "プリンタ"), _
                                    "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not orderReport Is Nothing Then
            'データソースを設定
            If Not orderPrinterNM = "" Then
                'プリンタ名を設定
                orderReport.Document.Printer.PrinterSettings.PrinterName = orderPrinterNM

                'プリンタに有効なプリンタのプリンタ名を設定しているか確認
                If Not orderReport.Document.Printer.PrinterSettings.IsValid Then
                    MessageBox.Show(MessageManger.GetMessage("E0742019066", _
                                                             "受領書印刷"), _
                                    "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                '給紙トレイ設定
                If trayCd <> -1 Then
                    ' tray_cd is used as an index into the printer's PaperSources list, so it must
                    ' be a valid position in that list or Item throws.
                    orderReport.Document.Printer.DefaultPageSettings.PaperSource = orderReport.Document.Printer.PrinterSettings.PaperSources.Item(trayCd)
                End If
            End If

            orderReport.MarginTop = DataDynamics.ActiveReports.ActiveReport.CmToInch(MarginTop)
            orderReport.MarginLeft = DataDynamics.ActiveReports.ActiveReport.CmToInch(MarginLeft)

            orderReport.DataSource = dtReport

            Try
                ' Run renders the pages; if it fails the message is shown and the method returns
                ' without printing.
                orderReport.Run()

            Catch ex As Exception
                MessageBox.Show(MessageManger.GetMessage("E0742019066", _
                                                         "印刷処理"), _
                                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' Reached only after Run succeeded; errors from printing are not caught here and reach
            ' the caller.
            orderReport.Document.Print(False, False, True)
        End If
    End Sub
#End Region

#Region "配達時間帯指定郵便控"
    Public Shared Sub Print420107I01R14(ByVal juryoshoID As String, _
                                        ByVal argCondition As DataTable)
        ' Same flow as Print420107I01R07, plus the tracking numbers are reformatted before
        ' printing and the print data is updated afterwards.
        Dim repSubBack As New Ent420107I01R14

        Dim dtReportBack As DataTable = repSubBack.GetPrintData(juryoshoID, _
                                                                argCondition)

        Dim filePath As String = String.Empty
        Dim backReport As CustomReportBase = Nothing

        If dtReportBack.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim tsuisekiNoTmp As String = String.Empty
        Dim tsuisekiChar As String = String.Empty
        Dim tsuisekiCharDB As String = String.Empty
        For Each r As DataRow In dtReportBack.Rows()
            ' Looks up this row's condition row by kanri_no; only the first match is used, and
            ' rows with no match keep their values unchanged.
            Dim rIra() As DataRow = argCondition.Select("kanri_no = '" & r("kanri_no") & "'")

            If rIra.Length > 0 Then
                'バーコード用追跡No
                r("tsuiseki_no_Bar") = Core.ReplaceNullValueAsString(rIra(0)("tsuiseki_no_barcode"), String.Empty).Trim

                ' Hyphens are stripped first so the length tests count digits only, e.g.
                ' "1234-5678-9012" becomes "123456789012".
                tsuisekiNoTmp = Core.ReplaceNullValueAsString(rIra(0)("tsuiseki_no"), String.Empty).Replace("-", String.Empty).Trim
                tsuisekiChar = String.Empty
                tsuisekiCharDB = String.Empty

                ' Twelve or more characters are shown as the first twelve in 4-4-4 groups with "A"
                ' marks; "123456789012" displays as "1234-5678-9012" and its barcode text is
                ' "A123456789012A".
                If tsuisekiNoTmp.Length >= 12 Then
                    r("tsuiseki_no") = tsuisekiNoTmp.Substring(0, 4) & "-" & _
                                            tsuisekiNoTmp.Substring(4, 4) & "-" & _
                                            tsuisekiNoTmp.Substring(8, 4)
                    tsuisekiChar = "A"
                    tsuisekiCharDB = "A"

                ElseIf tsuisekiNoTmp.Length >= 11 Then
                    ' Exactly eleven characters are shown as 3-4-4 with "C" marks; "12345678901"
                    ' displays as "123-4567-8901" with barcode text "C12345678901C".
                    r("tsuiseki_no") = tsuisekiNoTmp.Substring(0, 3) & "-" & _
                                            tsuisekiNoTmp.Substring(3, 4) & "-" & _
                                            tsuisekiNoTmp.Substring(7, 4)
                    tsuisekiChar = "C"
                    tsuisekiCharDB = "C"
                End If
                'DBの追跡Noでなく、画面から取引Noを取得する
                r("tsuiseki_no_Bar") = String.Format("{0}{1}{2}", tsuisekiChar, tsuisekiNoTmp, tsuisekiCharDB)
            End If
        Next
        ' Marks the edits as accepted so each row is in the Unchanged state when it becomes the
        ' report's data source.
        dtReportBack.AcceptChanges()

        filePath = String.Format(LabelReportRepository.ReportDirection, "420107I01R14")
        backReport = New CustomReportBase(filePath)

        '帳票設定名称を取得
        Dim orderPrinterNM As String = ""
        Dim trayCd As Integer = 0
        Dim MarginTop As Decimal = 0
        Dim MarginLeft As Decimal = 0

        Dim prt_Sel2 As String = "420107I01R14"
        Dim prt_Sore As String = "0"
        '帳票設定テーブルから用紙設定データを取得する。
        Dim dt As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(prt_Sel2, prt_Sore)
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            'プリンタ名
            orderPrinterNM = dt.Rows(0)("printer_nm").ToString()

            '給紙トレイ
            If Not Integer.TryParse(dt.Rows(0)("tray_cd").ToString(), trayCd) Then
                trayCd = -1
            End If

            If Decimal.TryParse(dt.Rows(0)("yohaku_top").ToString(), MarginTop) Then
                MarginTop = MarginTop / 10
            Else
                MarginTop = 0
            End If

            If Decimal.TryParse(dt.Rows(0)("yohaku_left").ToString(), MarginLeft) Then
                MarginLeft = MarginLeft / 10
            Else
                MarginLeft = 0
            End If
        End If

        ' A missing settings row or empty printer name stops here, before the report runs and
        ' before the print data is updated.
        If orderPrinterNM.Equals(String.Empty) Then
            MessageBox.Show(MessageManger.GetMessage("E0742019065", "プリンタ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not backReport Is Nothing Then
            'データソースを設定
            If Not orderPrinterNM = "" Then
                'プリンタ名を設定
                backReport.Document.Printer.PrinterSettings.PrinterName = orderPrinterNM

                'プリンタに有効なプリンタのプリンタ名を設定しているか確認
                If Not backReport.Document.Printer.PrinterSettings.IsValid Then
                    MessageBox.Show(MessageManger.GetMessage("E0742019066", "配達時間帯指定郵便控印刷"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                '給紙トレイ設定
                If trayCd <> -1 Then
                    ' As in the other print method, tray_cd must be a valid index into the
                    ' printer's PaperSources list.
                    backReport.Document.Printer.DefaultPageSettings.PaperSource = backReport.Document.Printer.PrinterSettings.PaperSources.Item(trayCd)
                End If
            End If

            backReport.MarginTop = DataDynamics.ActiveReports.ActiveReport.CmToInch(MarginTop)
            backReport.MarginLeft = DataDynamics.ActiveReports.ActiveReport.CmToInch(MarginLeft)

            backReport.DataSource = dtReportBack

            Try
                backReport.Run()

            Catch ex As Exception

                ' A render failure returns early, so UpdatePrintData below is skipped.
                MessageBox.Show(MessageManger.GetMessage("E0742019066", "印刷処理"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            backReport.Document.Print(False, False, True)
            ' Runs only after Print returned normally, so the print data is updated only when
            ' printing was attempted with valid settings.
            repSubBack.UpdatePrintData(juryoshoID, argCondition)
        End If
    End Sub
#End Region

End Class
