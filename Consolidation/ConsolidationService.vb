' Runs the consolidation step on planned transaction rows. It gets summary rows per slip type,
' goes from each summary row to its target records and then to their detail rows, and updates
' those detail rows through the DAO. The same queries run in two passes. The first pass only
' gathers management numbers so it can find the lowest and highest, which set the range of a
' record lock taken through ExclusiveControl. The second pass runs inside one DataAccess
' transaction. A shared flag on SubKanshiMsgForm stops two runs from overlapping, and the Finally
' block clears it and releases the lock.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' サービスロジッククラス
''' </summary>
''' <remarks></remarks>
Public Class ConsolidationService
#Region "定数定義"
    '''<summary>自プログラムID</summary>
    Private Const MAIN_PG_ID As String = "420107H06P01V01"

    '''<summary>サブプログラムID</summary>
    Private Const SUB_PG_ID As String = "0"

    '''<summary>処理区分「集約処理」</summary>
    Private Const Syori_KBN As String = "2"
#End Region
#Region "変数定義"

    '''<summary>データアクセスオブジェクト変数</summary>
    Private dao As New DpcPlanTrxDao

    '''<summary>フォームクラス変数</summary>
    Private frm As ConsolidationForm
    '''<summary>ファンクションクラス変数</summary>
    Private fnc As ConsolidationLogic
    '''<summary>画面遷移システム</summary>
    Public StartMode As Integer = 0
#End Region

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    ''' <param name="argfrm">画面クラスの変数</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argfrm As ConsolidationForm)
        'フォーム変数の設定
        frm = argfrm
        ' The logic object gets the same form, so GetCondition can build search conditions from
        ' the form's current inputs.
        fnc = New ConsolidationLogic(frm)
    End Sub

    '''<summary>
    ''' 集約処理（SUB削除)
    ''' </summary>
    ''' <param name="argProcessModel">処理区分(1:確定処理　2:取消処理)</param>
    ''' <remarks></remarks>
    Public Function ShuyakuProcess(ByVal argProcessModel As String) As Integer

        ' Result code: 0 when no detail rows were found, 1 when at least one set was processed, 9
        ' when a duplicate run or lock failure occurred, and -1 when an exception occurred.
        Dim ret As Integer = 0

        Dim dtSumm As DataTable '送り状種別別件数情報データビュー
        Dim dtDat1 As DataTable '集約処理実行対象データビュー
        Dim dtDat2 As DataTable '集約処理実行対象データビュー(宛先、様単位)

        Dim conditionTbl As Hashtable = Nothing '検索条件 
        Dim My_DA As DataAccess = Nothing  'データーアクセス

        '重複起動のチェック
        If SubKanshiMsgForm.ExecuteExists Then
            '重複起動エラー
            MessageBox.Show(MessageManger.GetMessage("E0742019093"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' This return happens before the Try block, so the Finally block does not run and the
            ' flag set by the running instance stays as it is.
            Return 9
        End If
        SubKanshiMsgForm.ExecuteExists = True

        Try
            Dim ProcessModel As String = String.Empty '処理対象信書便物
            Dim lock_sendingtype As String = String.Empty '送り状種別
            Dim drcnd_sum As DataRow
            Dim drsel_dat1 As DataRow

            ' Only "1" is passed to the summary query; any other mode is passed as an empty
            ' string.
            If argProcessModel.Equals("1") Then
                ProcessModel = "1"
            End If
            lock_sendingtype = Core.ReplaceNullValueAsString(frm.drpOkurijyoShubetu.SelectedValue, "")

            '送り状種別別件数情報の取得
            dtSumm = Entity.T070CndSummary.GetCndSummaryData(ProcessModel, lock_sendingtype)

            '対象トラン№範囲を算出する
            '排他制御に使うトランのみ先に一覧にしておく
            My_DA = DataAccess.GetInstance

            ' First pass, outside any transaction: it reads every detail row only to collect
            ' kanri_no values for the lock range.
            Dim thm_lock_dat1 As Hashtable = Nothing '検索条件（データ取得用）
            Dim list As ArrayList = New ArrayList '複数の値を持つ場合の入れ物
            For Each drcnd_sum In dtSumm.Rows
                thm_lock_dat1 = fnc.GetCondition '検索条件の設定
                dtDat1 = dao.GetDpcPlnTrxHerData(My_DA, argProcessModel, thm_lock_dat1, drcnd_sum, StartMode) '集約処理対象レコードの取得
                For Each drsel_dat1 In dtDat1.Rows

                    '集約処理実行対象データビュー(宛先、様単位)
                    dtDat2 = dao.GetDpcPlnTrxHerData2(My_DA, argProcessModel, thm_lock_dat1, drsel_dat1, StartMode)

                    '取得したデータ数分`for`で回す
                    For i As Integer = 0 To dtDat2.Rows.Count - 1
                        '取得した内容`管理番号`をarrayListに格納
                        list.Add(dtDat2.Rows(i).Item("kanri_no"))
                    Next
                Next

            Next

            ' The range is found by comparing strings, not numbers. For example, values "0005",
            ' "0012" and "0003" give a low of "0003" and a high of "0012"; values that are not
            ' zero-padded, such as "9" and "10", would give a low of "10".
            Dim bSokuSaki As String = "" '範囲の小さいほう
            Dim kSokuSaki As String = "" '範囲の大きいほう
            For rowIdx As Integer = 0 To list.Count - 1
                ' The first value sets both ends of the range; each later value can only widen it.
                If bSokuSaki = "" And kSokuSaki = "" Then
                    bSokuSaki = list(rowIdx).ToString.Trim
                    kSokuSaki = list(rowIdx).ToString.Trim
                Else

                    If list(rowIdx).ToString.Trim > kSokuSaki Then
                        kSokuSaki = list(rowIdx).ToString.Trim
                    End If

                    If list(rowIdx).ToString.Trim < bSokuSaki Then
                        bSokuSaki = list(rowIdx).ToString.Trim
                    End If
                End If
            Next

            '排他制御
            If bSokuSaki <> "" And kSokuSaki <> "" Then
                Dim exclusiveAuthorizeResult As Boolean
                Dim errMessage As String = String.Empty
                exclusiveAuthorizeResult = ExclusiveControl.LockRec(MAIN_PG_ID, SUB_PG_ID, Syori_KBN, bSokuSaki, kSokuSaki, errMessage)

                If Not exclusiveAuthorizeResult Then
                    MessageBox.Show(errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' This return is inside the Try block, so the Finally block still clears the
                    ' running flag and calls UnLockRec.
                    Return 9
                End If
            End If

            '登録、削除を一トランザクションで行おうとしているため
            'データアクセス処理はBeginTransactionとCommitの間で呼ぶ必要がある
            My_DA.BeginTransaction()

            '初期表示同様にデータを取得して処理を行う。
            For Each drcnd_sum In dtSumm.Rows
                ' Second pass: it repeats the first pass's queries on the same connection, now
                ' inside the transaction, so the rows updated are the ones read here.
                conditionTbl = fnc.GetCondition '検索条件の設定
                dtDat1 = dao.GetDpcPlnTrxHerData(My_DA, argProcessModel, conditionTbl, drcnd_sum, StartMode) '集約処理対象レコードの取得

                For Each drsel_dat1 In dtDat1.Rows

                    dtDat2 = dao.GetDpcPlnTrxHerData2(My_DA, argProcessModel, conditionTbl, drsel_dat1, StartMode)

                    ' Detail sets with no rows are skipped and do not change the result code.
                    If dtDat2.Rows.Count > 0 Then
                        ret = 1 '制約条件にあてはまるデータのがあればマーク

                        If argProcessModel = "1" Then
                            ' Each detail set gets its own new number from the numbering table.
                            ' When the source row has moto_commember_id, the ID is the member ID,
                            ' then the PC ID padded to 8, then the number zero-padded to 8. For
                            ' example, a number of 123 becomes "00000123".
                            Dim kanriNo As String = Entity.T070Numbering.GetNo(My_DA, "010").ToString()

                            'IDは戻り番号（郵便物管理番号の一部）の前に会員No、会場PC No
                            'をつなげて作成する。
                            '今回区別を行うのは元管理番号を保持しているため
                            If Not Core.ReplaceNullValueAsString(drsel_dat1.Item("moto_commember_id"), String.Empty).Equals(String.Empty) Then
                                '元管理番号が存在している場合は登録されている操作惣代行者端末のコードを利用する
                                kanriNo = SystemContext.ComMemberID & SystemContext.ComPcID.PadRight(8, " "c) & kanriNo.PadLeft(8, "0"c)
                            Else
                                ' Otherwise the member ID is padded to 16 characters, so both
                                ' forms put the 8-digit number at the same offset.
                                kanriNo = SystemContext.ComMemberID.PadRight(16, " "c) & kanriNo.PadLeft(8, "0"c)
                            End If
                            dao.SetDpcPlnTrxHerData(My_DA, argProcessModel, kanriNo, dtDat2)
                        Else
                            ' In any mode other than "1", the detail rows are updated with an
                            ' empty management number.
                            dao.SetDpcPlnTrxHerData(My_DA, argProcessModel, String.Empty, dtDat2)
                        End If
                    End If

                Next
            Next

            ' Every insert and delete from both loops is committed together.
            My_DA.Commit()

        Catch ex As Exception
            'ログ書き込み
            Utility.WriteErrLog.WriteErrLog(ex, False)
            ret = -1
            If (Not My_DA Is Nothing) Then
                ' An exception in either pass or in the lock call rolls back whatever work was
                ' done on this connection.
                My_DA.Rollback()
            End If

        Finally

            ' Clearing the flag here allows the next run even after an error or an early return
            ' inside the Try block.
            SubKanshiMsgForm.ExecuteExists = False

            '排他制御
            Dim exclusiveFreeResult As Boolean
            Dim errMessage As String = String.Empty
            ' UnLockRec runs even when LockRec was never called or failed.
            exclusiveFreeResult = ExclusiveControl.UnLockRec(MAIN_PG_ID, SUB_PG_ID, errMessage)
            If Not exclusiveFreeResult Then
                MessageBox.Show(errMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            If (Not My_DA Is Nothing) Then
                My_DA.Rollback()
            End If
        End Try

        Return ret
    End Function

End Class
