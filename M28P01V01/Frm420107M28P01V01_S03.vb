' A modal sub-dialog that restores the print layout (.rpx file) of one selected form-definition
' row, either to its default or to its saved backup. Initialize reads the layout names and folder
' paths from the row and the business class into fields, which btnOk_Click then uses. The default
' choice deletes the current layout and its backup, may copy the standard layout into the
' user-group folder, and deletes the row's header and body definitions in one transaction. The
' backup choice swaps the backup file in for the current layout. The caller opens it through
' showSubDialog and reads the returned DialogResult.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection
Imports System.IO

Public Class Frm420107M28P01V01_S03
    Inherits Z01I01V01.Forms.BaseSubForm

#Region " プロパティ "

    ''' <summary>選択行データを表すDataRow</summary>
    ''' <remarks> 返却処理で使用していたパラメタを元に定義</remarks>
    Private _selectRow As DataRow = Nothing

    ''' <summary>標準様式名</summary>
    Private _motoRpxName As String = String.Empty

    ''' <summary>差込様式名</summary>
    Private _skRpxName As String = String.Empty

    ''' <summary>退避する様式名</summary>
    Private _defRpxName As String = String.Empty

    ''' <summary>ビジネスロジッククラスであるFncを表す</summary>
    Private fnc As Fnc420107M28P01V01 = Nothing

    ''' <summary>
    ''' Base folder for the user group, built with the False flag. Paths are made by plain
    ''' concatenation, so it must already end with a separator.
    ''' </summary>
    Private m_UserGroupPath As String = String.Empty

    ''' <summary>
    ''' Folder that holds the standard layouts, which are the source of the copy made in the default
    ''' branch.
    ''' </summary>
    Private m_DefaultPath As String = String.Empty

    ''' <summary>
    ''' Appended after ".rpx", so a layout "abc" has its backup at "abc.rpx.backup".
    ''' </summary>
    Private Const BACK_UP_FIX As String = ".backup"

    ''' <summary>ユーザーグループパス</summary>
    Private m_UserGroupPath2 As String = String.Empty

    ''' <summary>Rpx格納場所を表す値</summary>
    Private backup_flg As Boolean = False

#End Region

#Region " コンストラクタ "

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="argSelectRow">選択行の行データを表すDataRow</param>
    Public Sub New(ByVal argSelectRow As DataRow)

        ' The row passed in must carry the columns comprint_no, comprint_eda_no, report_file_nm,
        ' edit_kbn and copy_no, because Initialize and btnOk_Click read them.
        MyBase.New()

        InitializeComponent()

        ' The row is only stored here; all file and database work happens later, in Initialize and
        ' on OK.
        Me._selectRow = argSelectRow

    End Sub

#End Region

#Region " 初期処理 "

    ''' <summary>
    ''' Initializeをオーバーライド
    ''' </summary>
    ''' <remarks>テーブル定義と帳票定義の取得を行う</remarks>
    Protected Overrides Sub Initialize()

        MyBase.Initialize()

        fnc = New Fnc420107M28P01V01

        '一覧に使用するデータを読み込む
        Dim dt As DataTable = Nothing

        '表題データより帳票定義データから標準様式名称と定義様式名称の取得
        dt = T070SepDefLdgShtMstHer.GetReportFileName(Me._selectRow("comprint_no").ToString, Me._selectRow("comprint_eda_no").ToString)
        ' With no matching definition, the standard and saved names stay empty strings.
        If dt.Rows.Count > 0 Then
            ' Only the text before the first dot is kept, so "abc.rpx" gives "abc" and "a.b.rpx"
            ' gives just "a".
            Me._motoRpxName = dt.Rows(0)("MOTO_RPX_NM").ToString.Split(".")(0)
            Me._defRpxName = dt.Rows(0)("SK_RPX_NM").ToString.Split(".")(0)
        End If

        '基本パス（ユーザグループ）取得
        m_UserGroupPath = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
        ' The same lookup with the True flag; btnOk_Click uses this path instead whenever
        ' backup_flg is set.
        m_UserGroupPath2 = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, True)

        'デフォルト格納パス取得
        m_DefaultPath = fnc.GetDefaultPath()

        '差込様式の格納
        Me._skRpxName = Me._selectRow("report_file_nm").ToString.Split(".")(0)

        'バックアップ様式が存在するかどうか
        If Not fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, _skRpxName, Fnc420107M28P01V01.FileType.RPXBACK_FILE, False) Then
            ' Disabled when CheckPrintformExist finds no backup of the insert layout.
            rdoBackUp.Enabled = False
        End If

        '保存場所が個別の場合はバックアップ関係なし
        If (Me._selectRow("edit_kbn").ToString() = "1") Then
            ' Hiding the option is separate from the Enabled check above, so both conditions can
            ' apply at once.
            rdoBackUp.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' InitializeFormをオーバーライド
    ''' </summary>
    Protected Overrides Sub InitializeForm()

        MyBase.InitializeForm()

        Me.ClearControlsValue()

    End Sub

#End Region

#Region " ボタン押下 "

    ''' <summary>
    ''' OKボタン押下時の処理
    ''' </summary>
    ''' <param name="sender">コントロール</param>
    ''' <param name="e">イベント</param>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        'デフォルトの場合
        If rdoDefault.Checked Then

            '保存場所が組織の場合
            If Me._selectRow("edit_kbn").ToString() = "2" Then
                '組織の場合、ユーザー選択しているか確認
                If fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, _skRpxName, Fnc420107M28P01V01.FileType.RPX_FILE, backup_flg) Then
                    ' Picks the folder that matches the flag passed to CheckPrintformExist, so the
                    ' delete targets the file that was just found.
                    If backup_flg Then
                        File.Delete(m_UserGroupPath2 + _skRpxName + ".rpx")
                    Else
                        File.Delete(m_UserGroupPath & _skRpxName & ".rpx")
                    End If
                End If
                ' The backup copy is removed as well, so after a reset to default no stale backup
                ' can be restored.
                If fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, _skRpxName, Fnc420107M28P01V01.FileType.RPXBACK_FILE, backup_flg) Then
                    If backup_flg Then
                        File.Delete(m_UserGroupPath2 + _skRpxName + ".rpx" + BACK_UP_FIX)
                    Else
                        File.Delete(m_UserGroupPath & _skRpxName & ".rpx" + BACK_UP_FIX)
                    End If
                End If

                '標準レイアウトだったら、定義されているレイアウトをコピーして適応する
                If Not Me._selectRow("copy_no").ToString = "0" Then
                    ' The copy happens only when the standard layout exists; otherwise the user is
                    ' left with no layout file in the folder.
                    If File.Exists(fnc.GetDefaultFileName(Me._motoRpxName, Fnc420107M28P01V01.FileType.RPX_FILE)) Then
                        'パスが作られていない場合はコピーできなくなるのでパスを作成する
                        If (Not (SystemContext.LoginGroupID.Trim = String.Empty)) Then
                            Dim userGroupPath As String = String.Empty
                            userGroupPath = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
                            If (Not Directory.Exists(userGroupPath)) Then
                                Directory.CreateDirectory(userGroupPath)
                            End If
                        End If

                        ' The standard layout is written under the saved layout name
                        ' (_defRpxName), not under its own name.
                        File.Copy(Me.m_DefaultPath & Me._motoRpxName & ".rpx", Me.m_UserGroupPath & Me._defRpxName & ".rpx") '変更後の印刷様式名(標準レイアウト)を出力先にコピー
                    End If
                End If
            End If

            ' Using disposes the data access object even when the Catch path runs.
            Using CurrentDataAccess As Byd.Connection.DataAccess = DataAccess.GetInstance()

                Try
                    CurrentDataAccess.BeginTransaction()

                    ' Header and body rows are deleted inside one transaction, so either both are
                    ' removed or, on rollback, neither is.
                    T070SepDefLdgShtMstHer.PhysicalDeleteHead(CurrentDataAccess, _selectRow)
                    T070SepDefLdgShtMstBDw.PhysicalDeleteBody(CurrentDataAccess, _selectRow)

                    'Hashtable作成（枝番を初期化する）
                    Dim condition As New Hashtable
                    condition.Add("comprint_no", Me._selectRow("comprint_no").ToString)
                    ' Resets the branch number to "0" for this print number, matching the deleted
                    ' branch-specific definition.
                    condition.Add("comprint_eda_no", "0")

                    'T070_MSTPRINTR_STGの枝番初期値に戻す
                    T070MstPrintrStg.UpdateEdaNo(CurrentDataAccess, condition)

                    CurrentDataAccess.Commit()

                Catch ex As Exception
                    ' Any failure in the three statements undoes all of them. The file deletes and
                    ' copies done above are not undone.
                    CurrentDataAccess.Rollback()
                    MessageBox.Show(MessageManger.GetMessage("E0742019013", New String() {"個別帳票定義データ"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End Using

        'バックアップファイルの場合
        ElseIf rdoBackUp.Checked Then

            ' The whole restore is skipped when no backup file is found, and the dialog then
            ' simply closes with OK.
            If fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, _skRpxName, Fnc420107M28P01V01.FileType.RPXBACK_FILE, backup_flg) Then
                'バックアップファイルが存在する場合はメッセージ表示
                If MessageBox.Show(MessageManger.GetMessage("I0742010005"), "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    ' Exiting before DialogResult is set keeps the modal dialog open, so the user
                    ' can choose again.
                    Exit Sub
                End If
                'パスが作られていない場合はコピーできなくなるのでパスを作成する
                If (Not (SystemContext.LoginGroupID.Trim = String.Empty)) Then
                    Dim userGroupPath As String = String.Empty
                    userGroupPath = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
                    If (Not Directory.Exists(userGroupPath)) Then
                        Directory.CreateDirectory(userGroupPath)
                    End If
                End If

                ' The current layout is deleted first because File.Copy without the overwrite
                ' argument throws if the target already exists. The backup is deleted last, so it
                ' survives if the copy fails.
                If backup_flg Then
                    '初期様式を削除
                    File.Delete(m_UserGroupPath2 + _skRpxName + ".rpx")
                    'バックアップファイルコピー（名前を差込様式と一緒にし出力場所にコピー）
                    File.Copy(m_UserGroupPath2 + _skRpxName + ".rpx" + BACK_UP_FIX, m_UserGroupPath & _skRpxName & ".rpx")
                    'バックアップファイルの削除
                    File.Delete(m_UserGroupPath2 + _skRpxName + ".rpx" + BACK_UP_FIX)
                Else
                    '初期様式を削除
                    File.Delete(m_UserGroupPath & _skRpxName & ".rpx")
                    'バックアップファイルコピー（名前を差込様式と一緒にし出力場所にコピー）
                    File.Copy(m_UserGroupPath & _skRpxName & ".rpx" + BACK_UP_FIX, m_UserGroupPath & _skRpxName & ".rpx")
                    'バックアップファイルの削除
                    File.Delete(m_UserGroupPath & _skRpxName & ".rpx" + BACK_UP_FIX)
                End If
            End If
        End If

        ' Setting this closes the modal dialog. It is also reached when neither option is checked
        ' and after a rolled-back transaction.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region " サブ画面表示 "

    ''' <summary>
    ''' 復帰ファイル選択サブ画面
    ''' </summary>
    ''' <remarks>モーダル画面としてこの画面をインスタンス化する場所から呼び出される</remarks>
    Public Function showSubDialog() As System.Windows.Forms.DialogResult

        ' ShowDialog blocks until one of the button handlers sets DialogResult.
        Me.ShowDialog()

        ' The value returned is OK or Cancel as set by the handlers, or whatever value the form
        ' holds if it was closed another way.
        Return Me.DialogResult

    End Function

#End Region

    ''' <summary>
    ''' キャンセルボタン押下時の処理
    ''' </summary>
    ''' <param name="sender">イベントオブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' No file or database change happens on this path; it only closes the dialog with Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

End Class
