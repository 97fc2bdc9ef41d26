' Loads and saves one mail-template row in T070MstMailText, and builds dropdown entries from
' T070SigStgMst codes. The row is keyed by the member ID, PC ID and login user ID that the owning
' MailSettingsForm exposes, and every value written comes from that form's controls. The form is
' the only state the methods share; it is given once in the constructor and read each time a
' method runs. GetMstMailText reads the row for those three keys. InsertData adds a new row and
' UpdateData overwrites the row with the same keys, each inside its own transaction that is
' committed on success and rolled back and rethrown on any exception.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class MailTextRepository
    ''' <summary>
    ''' Source of every key and value bound by the queries below. It is read fresh on each call, so
    ''' the SQL always uses the form's current contents. The constructor does not check it for
    ''' Nothing, so a missing form only fails later, when a method first reads it.
    ''' </summary>
    Private m_form As MailSettingsForm = Nothing

    ''' <summary>
    ''' Only stores the form; no database work happens until a method is called.
    ''' </summary>
    Public Sub New(ByVal argForm As MailSettingsForm)
        MyBase.New
        Me.m_form = argForm
    End Sub


    ''' <summary>
    ''' SigStgMstのコード一覧DropDownItemsを取得する
    ''' </summary>
    Public Function GetCodeList(ByVal syscode As String) As DropDownItems

        ' The result pairs each trimmed CODE_NO with its CONSTANT01 text, in the row order
        ' returned by T070SigStgMst.GetCodeList.
        Dim ret As DropDownItems = New DropDownItems()
        Dim dt As DataTable = Z01I01V01.Entity.T070SigStgMst.GetCodeList(syscode)

        ' A blank entry always comes first, so the dropdown can show no selection and an empty
        ' table still yields one item. Example: rows (" 01 ", "Alpha") and ("02", "Beta ") give
        ' ("", ""), ("01", "Alpha"), ("02", "Beta "). Keys are trimmed but labels are kept as
        ' stored.
        ret.Add(String.Empty, String.Empty)

        For Each row As DataRow In dt.Rows
            ' A DBNull column becomes an empty string through ToString, so a null CODE_NO adds
            ' another blank-keyed entry.
            ret.Add(row("CODE_NO").ToString().Trim(), row("CONSTANT01").ToString())
        Next

        Return ret
    End Function

    ''' <summary>
    ''' T070MstMailTextデータを取得する
    ''' </summary>
    Public Function GetMstMailText() As DataRow

        ' The statement uses ":name" bind parameters, which are filled in below from the form's
        ' key properties rather than concatenated into the text.
        Dim sql As StringBuilder = New StringBuilder()
        Dim q As PreparedQuery = Nothing
        Dim ret As DataRow

        sql.AppendLine(" SELECT              ")
        sql.AppendLine(" *                   ")
        sql.AppendLine(" FROM  T070MstMailText    ")
        ' "1=1" lets every real condition start with AND, so conditions can be added or removed
        ' without touching the WHERE keyword.
        sql.AppendLine(" WHERE 1=1           ")
        ' These three keys are the same ones UpdateData uses in its WHERE clause, so a save after
        ' a load targets the row that was read.
        sql.AppendLine(" AND com_member_id = :com_member_id")
        sql.AppendLine(" AND com_pc_id = :com_pc_id")
        sql.AppendLine(" AND login_user_id = :login_user_id")

        Try
            q = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            q.SetString("com_member_id", Me.m_form.ComMemberId)
            q.SetString("com_pc_id", Me.m_form.ComPcId)
            q.SetString("login_user_id", Me.m_form.LoginUserId)
            ' Only the first matching row is returned. Any further rows with the same three keys
            ' are ignored here, but UpdateData would still change all of them.
            ret = q.GetFirstRow()
        Catch ex As Exception
            Throw ex
        Finally
            ' q is still Nothing when CreatePreparedQuery itself fails, so the check keeps Finally
            ' from raising a second error over the original one.
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

        ' ret is only reached when the Try block completed, so it always holds GetFirstRow's
        ' result here.
        Return ret
    End Function

    ''' <summary>
    ''' データを登録する
    ''' </summary>
    Public Sub InsertData()

        Dim sql As StringBuilder = New StringBuilder()
        Dim q As PreparedQuery = Nothing
        ' The same DataAccess instance creates the query and controls the transaction, so the
        ' insert runs inside the transaction started on the next line.
        Dim access As DataAccess = DataAccess.GetInstance()

        ' The transaction begins before the Try, but nothing that can fail runs between here and
        ' the Try. Any error from preparing, binding or executing is therefore rolled back below.
        access.BeginTransaction()

        ' The column list and the VALUES list must keep the same order and count (40 each). Adding
        ' a column means adding it to both lists and binding a parameter with the matching name
        ' further down.
        sql.AppendLine("INSERT INTO T070MstMailText (")
        sql.AppendLine("	com_member_id")
        sql.AppendLine("	,com_pc_id")
        sql.AppendLine("	,login_group_id")
        sql.AppendLine("	,login_user_id")
        sql.AppendLine("	,mail_address_to")
        sql.AppendLine("	,mail_address_to_free")
        sql.AppendLine("	,mail_address_cc")
        sql.AppendLine("	,mail_address_cc_free")
        sql.AppendLine("	,mail_address_bcc")
        sql.AppendLine("	,mail_address_bcc_free")
        sql.AppendLine("	,mail_subject_memo1")
        sql.AppendLine("	,mail_subject_direct_sbt")
        sql.AppendLine("	,mail_subject_keisho")
        sql.AppendLine("	,mail_subject_memo2")
        sql.AppendLine("	,mail_body_prefix")
        sql.AppendLine("	,mail_body_direct_sbt")
        sql.AppendLine("	,mail_body_keisho")
        sql.AppendLine("	,mail_body_text")
        sql.AppendLine("	,mail_body_text01")
        sql.AppendLine("	,mail_body_text02")
        sql.AppendLine("	,mail_body_text03")
        sql.AppendLine("	,mail_body_text04")
        sql.AppendLine("	,mail_body_text05")
        sql.AppendLine("	,mail_body_text06")
        sql.AppendLine("	,mail_body_text07")
        sql.AppendLine("	,mail_body_text08")
        sql.AppendLine("	,mail_body_text09")
        sql.AppendLine("	,mail_body_text10")
        sql.AppendLine("	,mail_body_combo01")
        sql.AppendLine("	,mail_body_combo02")
        sql.AppendLine("	,mail_body_combo03")
        sql.AppendLine("	,mail_body_combo04")
        sql.AppendLine("	,mail_body_combo05")
        sql.AppendLine("	,mail_body_combo06")
        sql.AppendLine("	,mail_body_combo07")
        sql.AppendLine("	,mail_body_combo08")
        sql.AppendLine("	,mail_body_combo09")
        sql.AppendLine("	,mail_body_combo10")
        sql.AppendLine("	,mail_body_suffix")
        sql.AppendLine("	,toroku_ymd")
        sql.AppendLine(") VALUES (")
        sql.AppendLine("	:com_member_id")
        sql.AppendLine("	,:com_pc_id")
        sql.AppendLine("	,:login_group_id")
        sql.AppendLine("	,:login_user_id")
        sql.AppendLine("	,:mail_address_to")
        sql.AppendLine("	,:mail_address_to_free")
        sql.AppendLine("	,:mail_address_cc")
        sql.AppendLine("	,:mail_address_cc_free")
        sql.AppendLine("	,:mail_address_bcc")
        sql.AppendLine("	,:mail_address_bcc_free")
        sql.AppendLine("	,:mail_subject_memo1")
        sql.AppendLine("	,:mail_subject_direct_sbt")
        sql.AppendLine("	,:mail_subject_keisho")
        sql.AppendLine("	,:mail_subject_memo2")
        sql.AppendLine("	,:mail_body_prefix")
        sql.AppendLine("	,:mail_body_direct_sbt")
        sql.AppendLine("	,:mail_body_keisho")
        sql.AppendLine("	,:mail_body_text")
        sql.AppendLine("	,:mail_body_text01")
        sql.AppendLine("	,:mail_body_text02")
        sql.AppendLine("	,:mail_body_text03")
        sql.AppendLine("	,:mail_body_text04")
        sql.AppendLine("	,:mail_body_text05")
        sql.AppendLine("	,:mail_body_text06")
        sql.AppendLine("	,:mail_body_text07")
        sql.AppendLine("	,:mail_body_text08")
        sql.AppendLine("	,:mail_body_text09")
        sql.AppendLine("	,:mail_body_text10")
        sql.AppendLine("	,:mail_body_combo01")
        sql.AppendLine("	,:mail_body_combo02")
        sql.AppendLine("	,:mail_body_combo03")
        sql.AppendLine("	,:mail_body_combo04")
        sql.AppendLine("	,:mail_body_combo05")
        sql.AppendLine("	,:mail_body_combo06")
        sql.AppendLine("	,:mail_body_combo07")
        sql.AppendLine("	,:mail_body_combo08")
        sql.AppendLine("	,:mail_body_combo09")
        sql.AppendLine("	,:mail_body_combo10")
        sql.AppendLine("	,:mail_body_suffix")
        ' toroku_ymd takes whatever SQL text SqlHelper.ConvertSqlDate returns, placed directly in
        ' the statement rather than bound, so the registration date is set by that expression and
        ' not by the form.
        sql.AppendLine("	," + SqlHelper.ConvertSqlDate())
        sql.AppendLine(")")


        Try
            q = access.CreatePreparedQuery(sql.ToString())
            ' The key and group columns come from the form's properties rather than from its
            ' controls.
            q.SetString("com_member_id", m_form.ComMemberId)
            q.SetString("com_pc_id", m_form.ComPcId)
            q.SetString("login_group_id", m_form.LoginGroupId)
            q.SetString("login_user_id", m_form.LoginUserId)
            ' Combo values are trimmed before storage. Calling ToString on a Nothing Value raises
            ' an exception, so these address, subject and body-type combos must have a value, or
            ' the insert is rolled back and the error rethrown.
            q.SetString("mail_address_to", Me.m_form.cmbMAIL_ADDRESS_TO.Value.ToString().Trim())
            ' Free-text boxes are stored exactly as typed, with no trimming, so surrounding spaces
            ' and line breaks are kept.
            q.SetString("mail_address_to_free", m_form.txtMAIL_ADDRESS_TO_FREE.Text)
            q.SetString("mail_address_cc", Me.m_form.cmbMAIL_ADDRESS_CC.Value.ToString().Trim())
            q.SetString("mail_address_cc_free", Me.m_form.txtMAIL_ADDRESS_CC_FREE.Text)
            q.SetString("mail_address_bcc", Me.m_form.cmbMAIL_ADDRESS_BCC.Value.ToString().Trim())
            q.SetString("mail_address_bcc_free", Me.m_form.txtMAIL_ADDRESS_BCC_FREE.Text)
            q.SetString("mail_subject_memo1", Me.m_form.txtMAIL_SUBJECT_MEMO1.Text)
            q.SetString("mail_subject_direct_sbt", Me.m_form.cmbMAIL_SUBJECT_DIRECT_SBT.Value.ToString().Trim())
            q.SetString("mail_subject_keisho", Me.m_form.cmbMAIL_SUBJECT_KEISHO.Value.ToString().Trim())
            q.SetString("mail_subject_memo2", Me.m_form.txtMAIL_SUBJECT_MEMO2.Text)
            q.SetString("mail_body_prefix", m_form.txtMAIL_BODY_PREFIX.Text)
            q.SetString("mail_body_direct_sbt", Me.m_form.cmbMAIL_BODY_DIRECT_SBT.Value.ToString().Trim())
            q.SetString("mail_body_keisho", Me.m_form.cmbBODY_KEISHO.Value.ToString().Trim())
            q.SetString("mail_body_text", m_form.txtMAIL_BODY_TEXT.Text)
            q.SetString("mail_body_text01", m_form.txtMAIL_BODY_TEXT01.Text)
            q.SetString("mail_body_text02", m_form.txtMAIL_BODY_TEXT02.Text)
            q.SetString("mail_body_text03", m_form.txtMAIL_BODY_TEXT03.Text)
            q.SetString("mail_body_text04", m_form.txtMAIL_BODY_TEXT04.Text)
            q.SetString("mail_body_text05", m_form.txtMAIL_BODY_TEXT05.Text)
            q.SetString("mail_body_text06", m_form.txtMAIL_BODY_TEXT06.Text)
            q.SetString("mail_body_text07", m_form.txtMAIL_BODY_TEXT07.Text)
            q.SetString("mail_body_text08", m_form.txtMAIL_BODY_TEXT08.Text)
            q.SetString("mail_body_text09", m_form.txtMAIL_BODY_TEXT09.Text)
            q.SetString("mail_body_text10", m_form.txtMAIL_BODY_TEXT10.Text)
            ' A null combo Value is stored as an empty string rather than raising an error,
            ' matching UpdateData.
            q.SetString("mail_body_combo01", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO01.Value, String.Empty).Trim())
            q.SetString("mail_body_combo02", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO02.Value, String.Empty).Trim())
            q.SetString("mail_body_combo03", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO03.Value, String.Empty).Trim())
            q.SetString("mail_body_combo04", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO04.Value, String.Empty).Trim())
            q.SetString("mail_body_combo05", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO05.Value, String.Empty).Trim())
            q.SetString("mail_body_combo06", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO06.Value, String.Empty).Trim())
            q.SetString("mail_body_combo07", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO07.Value, String.Empty).Trim())
            q.SetString("mail_body_combo08", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO08.Value, String.Empty).Trim())
            q.SetString("mail_body_combo09", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO09.Value, String.Empty).Trim())
            q.SetString("mail_body_combo10", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO10.Value, String.Empty).Trim())
            q.SetString("mail_body_suffix", m_form.txtMAIL_BODY_SUFFIX.Text)
            ' Commit only follows a successful execute. A failed execute therefore never commits
            ' and goes to the Catch block.
            q.ExecuteNoQuery()

            access.Commit()

        Catch ex As Exception
            ' The rollback undoes the open transaction before the exception is passed up, so the
            ' caller sees the failure and the table is left unchanged.
            access.Rollback()
            Throw ex
        Finally
            ' The query is disposed whether the insert succeeded or failed. This happens after the
            ' Commit or Rollback has already run.
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' データを更新する
    ''' </summary>
    Public Sub UpdateData()

        ' The structure mirrors InsertData: one transaction on the shared DataAccess instance,
        ' with Commit on success and Rollback plus rethrow on failure.
        Dim sql As StringBuilder = New StringBuilder()
        Dim q As PreparedQuery = Nothing
        Dim access As DataAccess = DataAccess.GetInstance()
        access.BeginTransaction()

        ' Every mail column is overwritten with the form's current values, plus three update-audit
        ' columns. toroku_ymd and the three key columns are not in the SET list, so they keep
        ' their inserted values.
        sql.AppendLine("UPDATE T070MstMailText SET")
        ' login_group_id is rewritten but is not part of the WHERE clause, so a row whose group
        ' changed is still found by its other keys.
        sql.AppendLine("login_group_id = :login_group_id")
        sql.AppendLine(",mail_address_to = :mail_address_to")
        sql.AppendLine(",mail_address_to_free = :mail_address_to_free")
        sql.AppendLine(",mail_address_cc = :mail_address_cc")
        sql.AppendLine(",mail_address_cc_free = :mail_address_cc_free")
        sql.AppendLine(",mail_address_bcc = :mail_address_bcc")
        sql.AppendLine(",mail_address_bcc_free = :mail_address_bcc_free")
        sql.AppendLine(",mail_subject_memo1 = :mail_subject_memo1")
        sql.AppendLine(",mail_subject_direct_sbt = :mail_subject_direct_sbt")
        sql.AppendLine(",mail_subject_keisho = :mail_subject_keisho")
        sql.AppendLine(",mail_subject_memo2 = :mail_subject_memo2")
        sql.AppendLine(",mail_body_prefix = :mail_body_prefix")
        sql.AppendLine(",mail_body_direct_sbt = :mail_body_direct_sbt")
        sql.AppendLine(",mail_body_keisho = :mail_body_keisho")
        sql.AppendLine(",mail_body_text = :mail_body_text")
        sql.AppendLine(",mail_body_text01 = :mail_body_text01")
        sql.AppendLine(",mail_body_text02 = :mail_body_text02")
        sql.AppendLine(",mail_body_text03 = :mail_body_text03")
        sql.AppendLine(",mail_body_text04 = :mail_body_text04")
        sql.AppendLine(",mail_body_text05 = :mail_body_text05")
        sql.AppendLine(",mail_body_text06 = :mail_body_text06")
        sql.AppendLine(",mail_body_text07 = :mail_body_text07")
        sql.AppendLine(",mail_body_text08 = :mail_body_text08")
        sql.AppendLine(",mail_body_text09 = :mail_body_text09")
        sql.AppendLine(",mail_body_text10 = :mail_body_text10")
        sql.AppendLine(",mail_body_combo01 = :mail_body_combo01")
        sql.AppendLine(",mail_body_combo02 = :mail_body_combo02")
        sql.AppendLine(",mail_body_combo03 = :mail_body_combo03")
        sql.AppendLine(",mail_body_combo04 = :mail_body_combo04")
        sql.AppendLine(",mail_body_combo05 = :mail_body_combo05")
        sql.AppendLine(",mail_body_combo06 = :mail_body_combo06")
        sql.AppendLine(",mail_body_combo07 = :mail_body_combo07")
        sql.AppendLine(",mail_body_combo08 = :mail_body_combo08")
        sql.AppendLine(",mail_body_combo09 = :mail_body_combo09")
        sql.AppendLine(",mail_body_combo10 = :mail_body_combo10")
        sql.AppendLine(",mail_body_suffix = :mail_body_suffix")
        ' As in the insert, the update date is the SQL expression from ConvertSqlDate,
        ' concatenated into the statement.
        sql.AppendLine(",koshin_ymd = " + SqlHelper.ConvertSqlDate())
        sql.AppendLine(",koshin_login_group_id = :koshin_login_group_id")
        ' The parameter is named kosin_login_user_id while the column is koshin_login_user_id. The
        ' SetString call below must use this exact parameter spelling, or the value is not bound.
        sql.AppendLine(",koshin_login_user_id = :kosin_login_user_id")
        sql.AppendLine(" WHERE 1=1           ")
        sql.AppendLine(" AND com_member_id = :com_member_id")
        sql.AppendLine(" AND com_pc_id = :com_pc_id")
        ' An UPDATE that matches no row changes nothing. Saving a new key combination needs
        ' InsertData rather than this method.
        sql.AppendLine(" AND login_user_id = :login_user_id")

        Try
            q = access.CreatePreparedQuery(sql.ToString())
            q.SetString("com_member_id", m_form.ComMemberId)
            q.SetString("com_pc_id", m_form.ComPcId)
            ' The row's own group ID comes from the form. The audit columns bound further down
            ' come from SystemContext instead, so the two can differ.
            q.SetString("login_group_id", m_form.LoginGroupId)
            q.SetString("login_user_id", m_form.LoginUserId)
            q.SetString("mail_address_to", Me.m_form.cmbMAIL_ADDRESS_TO.Value.ToString().Trim())
            q.SetString("mail_address_to_free", Me.m_form.txtMAIL_ADDRESS_TO_FREE.Text)
            q.SetString("mail_address_cc", Me.m_form.cmbMAIL_ADDRESS_CC.Value.ToString().Trim())
            q.SetString("mail_address_cc_free", Me.m_form.txtMAIL_ADDRESS_CC_FREE.Text)
            q.SetString("mail_address_bcc", Me.m_form.cmbMAIL_ADDRESS_BCC.Value.ToString().Trim())
            q.SetString("mail_address_bcc_free", Me.m_form.txtMAIL_ADDRESS_BCC_FREE.Text)
            q.SetString("mail_subject_memo1", Me.m_form.txtMAIL_SUBJECT_MEMO1.Text)
            q.SetString("mail_subject_direct_sbt", Me.m_form.cmbMAIL_SUBJECT_DIRECT_SBT.Value.ToString().Trim())
            q.SetString("mail_subject_keisho", Me.m_form.cmbMAIL_SUBJECT_KEISHO.Value.ToString().Trim())
            q.SetString("mail_subject_memo2", Me.m_form.txtMAIL_SUBJECT_MEMO2.Text)
            q.SetString("mail_body_prefix", m_form.txtMAIL_BODY_PREFIX.Text)
            q.SetString("mail_body_direct_sbt", Me.m_form.cmbMAIL_BODY_DIRECT_SBT.Value.ToString().Trim())
            q.SetString("mail_body_keisho", Me.m_form.cmbBODY_KEISHO.Value.ToString().Trim())
            q.SetString("mail_body_text", m_form.txtMAIL_BODY_TEXT.Text)
            q.SetString("mail_body_text01", m_form.txtMAIL_BODY_TEXT01.Text)
            q.SetString("mail_body_text02", m_form.txtMAIL_BODY_TEXT02.Text)
            q.SetString("mail_body_text03", m_form.txtMAIL_BODY_TEXT03.Text)
            q.SetString("mail_body_text04", m_form.txtMAIL_BODY_TEXT04.Text)
            q.SetString("mail_body_text05", m_form.txtMAIL_BODY_TEXT05.Text)
            q.SetString("mail_body_text06", m_form.txtMAIL_BODY_TEXT06.Text)
            q.SetString("mail_body_text07", m_form.txtMAIL_BODY_TEXT07.Text)
            q.SetString("mail_body_text08", m_form.txtMAIL_BODY_TEXT08.Text)
            q.SetString("mail_body_text09", m_form.txtMAIL_BODY_TEXT09.Text)
            q.SetString("mail_body_text10", m_form.txtMAIL_BODY_TEXT10.Text)
            ' These ten combos use the same Nothing-to-empty-string conversion as in InsertData,
            ' so an empty body combo still saves.
            q.SetString("mail_body_combo01", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO01.Value, String.Empty).Trim())
            q.SetString("mail_body_combo02", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO02.Value, String.Empty).Trim())
            q.SetString("mail_body_combo03", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO03.Value, String.Empty).Trim())
            q.SetString("mail_body_combo04", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO04.Value, String.Empty).Trim())
            q.SetString("mail_body_combo05", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO05.Value, String.Empty).Trim())
            q.SetString("mail_body_combo06", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO06.Value, String.Empty).Trim())
            q.SetString("mail_body_combo07", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO07.Value, String.Empty).Trim())
            q.SetString("mail_body_combo08", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO08.Value, String.Empty).Trim())
            q.SetString("mail_body_combo09", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO09.Value, String.Empty).Trim())
            q.SetString("mail_body_combo10", Core.ReplaceNullValueAsString(Me.m_form.cmbMAIL_BODY_COMBO10.Value, String.Empty).Trim())
            q.SetString("mail_body_suffix", m_form.txtMAIL_BODY_SUFFIX.Text)
            ' The update-audit columns record the session's login group and user from
            ' SystemContext, not the form's key properties.
            q.SetString("koshin_login_group_id", SystemContext.LoginGroupID)
            q.SetString("kosin_login_user_id", SystemContext.LoginUserID)
            ' As in InsertData, the transaction is only committed after this statement runs
            ' without an exception.
            q.ExecuteNoQuery()

            access.Commit()

        Catch ex As Exception
            ' Rolls back any partial change before rethrowing, so a failed save leaves the stored
            ' template as it was.
            access.Rollback()
            Throw ex
        Finally
            ' q is Nothing here when the failure came from CreatePreparedQuery; otherwise it is
            ' disposed after the transaction has already ended.
            If Not q Is Nothing Then
                q.Dispose()
            End If
        End Try

    End Sub

End Class
