Namespace Configuration

    ''' <summary>業務ロジックの区分</summary>
    Public NotInheritable Class BusinessLogic

        ''' <summary>データベースの種類（SystemContext.SysInfo.SQLType の値）</summary>
        Public Enum SQLType
            ''' <summary>Access の書き方</summary>
            Ora = 0
            ''' <summary>SQL Server の書き方</summary>
            SqlSvr = 1
        End Enum

    End Class

End Namespace
