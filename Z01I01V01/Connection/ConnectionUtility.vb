Imports Byd.Connection

Namespace Connection

    ''' <summary>データベース接続の取得</summary>
    Public NotInheritable Class ConnectionUtility

        Private Sub New()
        End Sub

        ''' <summary>共有の接続とは別の、専用の接続を開いてトランザクションを始めたもの</summary>
        Public Shared ReadOnly Property GetDataAccessAlone As DataAccess
            Get
                ' Each read of this property creates a new DataAccess and begins a transaction on
                ' it. The caller owns that instance and its open transaction, and two reads give
                ' two independent instances.
                Dim access As New DataAccess()
                access.BeginTransaction()
                Return access
            End Get
        End Property

    End Class

End Namespace
