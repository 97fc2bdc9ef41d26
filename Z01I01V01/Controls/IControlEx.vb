Namespace Controls

    ''' <summary>
    ''' 共通入力コントロール。画面（BaseSubForm）の m_Controls に並べ、入力チェック（CheckItem）で Id により見分ける。
    ''' </summary>
    Public Interface IControlEx
        ''' <summary>コントロールごとに一意の番号</summary>
        ReadOnly Property Id As Integer
    End Interface

    ''' <summary>コントロールのグループ（0:なし）</summary>
    Public Enum GroupKey As Short
        None = 0
    End Enum

    ''' <summary>日付の表示形式</summary>
    Public Enum NH_DateTimeFormat
        ''' <summary>yyyy/MM/dd（入力は yyyyMMdd でもよい）</summary>
        yyyyMMdd
    End Enum

    ''' <summary>コントロールの Id を振り出す。</summary>
    Friend NotInheritable Class ControlId
        Private Shared s_Last As Integer

        Private Sub New()
        End Sub

        Friend Shared Function NewId() As Integer
            Return Threading.Interlocked.Increment(s_Last)
        End Function
    End Class

End Namespace
