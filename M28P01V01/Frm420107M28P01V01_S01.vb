' Copies a selected label print definition under a new name typed into txtRpxNM. The constructor
' keeps the chosen row, and its comprint_no and report_file_nm columns drive the copy. On OK, the
' name is validated and checked for uniqueness. One transaction then takes the next copy number,
' copies the header, body, master and print-label rows using keys from a shared Hashtable, and
' copies the source .rpx file into a per-login folder. The database commit comes only after the
' file copy succeeds, any failure rolls back, and on success the form closes with DialogResult.OK.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Public Class Frm420107M28P01V01_S01
    Inherits Z01I01V01.Forms.BaseSubForm

    Private _selectRow As DataRow = Nothing
    Private fnc As Fnc420107M28P01V01 = Nothing

#Region "初期表示処理"
    Public Sub New(ByVal argSelectRow As DataRow)
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        Me.InitializeComponent()
        Me._selectRow = argSelectRow
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        'ユーティリティクラスのインスタンスを生成
        fnc = New Fnc420107M28P01V01()
        Me.m_Controls.Add(txtRpxNM)
    End Sub

    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

        'コントロールのクリア
        Me.ClearControlsValue()

        Me.m_Controls.Add(txtRpxNM)

    End Sub
#End Region

    ''' <summary>
    ''' Only a name that is empty after trimming fails here, with an error box. Every other control,
    ''' and a name that passes, goes on to the base check.
    ''' </summary>
    Protected Overrides Function CheckItem(ByVal argControl As Z01I01V01.Controls.IControlEx) As Boolean
        Select Case argControl.Id
            Case txtRpxNM.Id

                If Me.txtRpxNM.Text.Trim().Equals(String.Empty) Then
                    MessageBox.Show(MessageManger.GetMessage("E0742019001", "送り状名"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
        End Select

        Return MyBase.CheckItem(argControl)
    End Function

#Region "OK"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If Not CheckGroup() Then
            Exit Sub
        End If

        Dim da As DataAccess = DataAccess.GetInstance()
        '２次元バーコード作成指示書ＣＤ
        Dim comprint_no As String = String.Empty

        Dim copy_no As String = String.Empty
        Dim rtn_hsh As New Hashtable
        Dim avl_value As String() = New String(2) {}

        Dim str_report_file_nm As String = String.Empty
        Dim str_to_report_file_nm As String = String.Empty
        Dim str_to_raw_file_path As String = String.Empty
        Dim str_report_no As String = String.Empty

        ' The duplicate-name check runs before the transaction begins, so this exit needs no
        ' rollback.
        If Entity.T070SepDefLdgShtMstHer.ExistsPrintName(txtRpxNM.Text, da) Then
            MessageBox.Show(MessageManger.GetMessage("E0742019209", "送り状名称"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            da.BeginTransaction()
            'コピー枝番
            'データ件数取得
            avl_value = Entity.T070SepDefLdgShtMstHer.GetMaxCopyNo(_selectRow!comprint_no.ToString(), da)
            ' Element 0 becomes the branch number and element 1 the copy number, which are used in
            ' every key and file name below.
            comprint_no = avl_value(0)
            copy_no = avl_value(1)


            ' File names pad the copy number to three digits, so values above 999 are refused. A
            ' non-numeric value makes Integer.Parse throw into the catch, which rolls back.
            If Integer.Parse(copy_no) > 999 Then
                Windows.Forms.MessageBox.Show(Z01I01V01.Utility.MessageManger.GetMessage("E0742019087"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                da.Rollback()
                Exit Sub
            End If

            rtn_hsh.Add("comprint_no", _selectRow!comprint_no.ToString())
            rtn_hsh.Add("comreport_no", _selectRow!comprint_no.ToString())
            rtn_hsh.Add("sel_comprint_eda_no", comprint_no)
            rtn_hsh.Add("comprint_eda_no", comprint_no)
            'コピー枝番
            rtn_hsh.Add("copy_no", copy_no)

            rtn_hsh.Add("report_nm", txtRpxNM.Text)
            ' The row's comprint_no is trimmed here but not in the keys above. For example,
            ' comprint_no "R01 " with copy_no "7" gives "R01#007.rpx".
            rtn_hsh.Add("report_file_nm", _selectRow!comprint_no.ToString().Trim() & "#" & copy_no.ToString().PadLeft(3, "0"c) & ".rpx")
            '【「急送業務ヘッダＣＭ96」コピー】
            Z01I01V01.Entity.T070SepDefLdgShtMstHer.SelectInsertCopyHeadData(da, rtn_hsh)
            '【「急送業務明細_（配送選択）_ＣＭ96」コピー】
            Z01I01V01.Entity.T070SepDefLdgShtMstBDw.SelectInsertCopyBodyData(da, rtn_hsh)
            '【「定形ラベル送り状マスタC14」コピー】
            Z01I01V01.Entity.T070DefLdgShtMst.SelectInsertCopyData(da, rtn_hsh)


            '【「印刷ラベル保管管理テーブル」コピー】
            Z01I01V01.Entity.T070PrtLblCnfMst.SelectInsertCopyData(da, rtn_hsh)
            str_report_no = _selectRow!comprint_no.ToString().Trim() & "#" & copy_no.ToString.PadLeft(3, "0"c)
            Dim filename As String = _selectRow!report_file_nm.ToString()
            ' Keeps the text before the first dot, so "a.b.rpx" yields "a".
            str_to_report_file_nm = filename.Split("."c)(0)
            'rpxファイル
            str_to_raw_file_path = Me.fnc.GetFilePath2(Configuration.SystemContext.ComMemberID, Configuration.SystemContext.LoginGroupID, Configuration.SystemContext.LoginUserID, False)
            str_report_file_nm = Me.fnc.GetDefaultFileName(str_to_report_file_nm, Fnc420107M28P01V01.FileType.RPX_FILE)


            If Not IO.File.Exists(str_report_file_nm) Then
                MessageBox.Show(MessageManger.GetMessage("E0742019210", "コピー元RPXファイル"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                da.Rollback()
                Exit Sub
            End If

            ' An existing target stops the copy before File.Copy runs, and the inserted rows are
            ' rolled back.
            If IO.File.Exists(str_to_raw_file_path & str_report_no & ".rpx") Then
                MessageBox.Show("同一のファイルが存在します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                da.Rollback()
                Exit Sub
            End If

            If Not IO.Directory.Exists(str_to_raw_file_path) Then
                IO.Directory.CreateDirectory(str_to_raw_file_path)
            End If

            ' The copy runs before Commit, so a failed copy throws into the catch and the inserted
            ' rows roll back with it.
            IO.File.Copy(str_report_file_nm, str_to_raw_file_path & str_report_no & ".rpx")


            da.Commit()
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Dispose()

            Exit Sub
        Catch ex As Exception
            da.Rollback()
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "閉じる"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without setting DialogResult and without touching the database.
        Me.Dispose()         '終了
    End Sub
#End Region

End Class
