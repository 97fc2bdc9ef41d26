Namespace Configuration

    ''' <summary>データベースの種類（SystemContext.SysInfo.SQLType の値）</summary>
    Public Enum SQLServerType
        ''' <summary>Access の書き方</summary>
        ACCESS = 0
    End Enum

End Namespace
