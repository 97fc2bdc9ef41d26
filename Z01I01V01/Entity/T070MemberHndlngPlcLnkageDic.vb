Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_会員取扱施設連携辞書：出荷元（com_member_id・com_pc_id・login_user_id）と、その出荷を扱う
    ''' 取扱施設（syu_com_member_id・syu_com_pc_id・syu_login_user_id）の連携。本日適用の行を保持して使う。
    ''' </summary>
    Public Class T070MemberHndlngPlcLnkageDic

        ''' <summary>
        ''' The field caches the current-period rows for all members and is shared by every caller
        ''' in the process; Nothing means not yet loaded.
        ''' </summary>
        Private Shared s_Table As DataTable

        ''' <summary>保持している連携を捨てる（次の参照で読み直す）</summary>
        Public Shared Sub TableInit()
            s_Table = Nothing
        End Sub

        Private Shared ReadOnly Property Table As DataTable
            Get
                ' The rows are loaded on first use and kept until TableInit. A change of date
                ' while they are cached is not seen until TableInit clears them.
                If s_Table Is Nothing Then
                    Dim loaded As New DataTable
                    Using query = DataAccess.GetInstance().CreatePreparedQuery(
                        "SELECT * FROM T070MemberHndlngPlcLnkageDic WHERE apl_stt_ymd <= :today AND apl_tmt_ymd >= :today")
                        query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                        query.Fill(loaded)
                    End Using
                    ' The field is assigned only after Fill returns, so a failed query leaves the
                    ' cache empty and the next access tries again.
                    s_Table = loaded
                End If
                Return s_Table
            End Get
        End Property

        ''' <summary>この会員・PCが取扱施設となっている連携（出荷元ごと）</summary>
        Public Shared ReadOnly Property GetSyukkaSakiData As DataTable
            Get
                Return Filter("syu_com_member_id", "syu_com_pc_id")
            End Get
        End Property

        ''' <summary>この会員・PCが出荷元となっている連携（取扱施設ごと）</summary>
        Public Shared ReadOnly Property GetSyukkaSakiData2 As DataTable
            Get
                Return Filter("com_member_id", "com_pc_id")
            End Get
        End Property

        Private Shared Function Filter(memberColumn As String, pcColumn As String) As DataTable
            ' The row filter compares the given columns with the logged-in member and PC, each
            ' value passed through ConvertSingleQuot before quoting. ToTable returns a new table,
            ' so changes to the result do not touch the cache.
            Dim view As New DataView(Table, memberColumn & " = '" & Utility.SqlHelper.ConvertSingleQuot(SystemContext.ComMemberID) &
                                     "' AND " & pcColumn & " = '" & Utility.SqlHelper.ConvertSingleQuot(SystemContext.ComPcID) & "'", String.Empty, DataViewRowState.CurrentRows)
            Return view.ToTable()
        End Function

        ''' <summary>出荷元から取扱施設への連携の料金精算区分（PytClnHndlngPlcDiv）が payDiv か</summary>
        Public Shared Function CheckPaySaki(payDiv As String, motoMemberId As String, motoPcId As String, motoUserId As String,
                                            sakiMemberId As String, sakiPcId As String, sakiUserId As String) As Boolean
            ' values and columns pair by index, giving seven equality tests from com_member_id =
            ' motoMemberId through PytClnHndlngPlcDiv = payDiv. The result is True when at least
            ' one cached row matches all seven.
            Dim values = {motoMemberId, motoPcId, motoUserId, sakiMemberId, sakiPcId, sakiUserId, payDiv}
            Dim columns = {"com_member_id", "com_pc_id", "login_user_id", "syu_com_member_id", "syu_com_pc_id", "syu_login_user_id", "PytClnHndlngPlcDiv"}
            Return Table.Select(String.Join(" AND ", columns.Select(Function(c, i) c & " = '" & Utility.SqlHelper.ConvertSingleQuot(values(i)) & "'"))).Length > 0
        End Function

    End Class

End Namespace
