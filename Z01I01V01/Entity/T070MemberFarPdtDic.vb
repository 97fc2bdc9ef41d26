Namespace Entity

    ''' <summary>
    ''' T70_会員料金商品辞書。マスタ更新で会員マスタ（T060LPMember）を取り込んだかを持つ。
    ''' </summary>
    Public Class T070MemberFarPdtDic

        ''' <summary>このプロセスで会員マスタを取り込んだら True</summary>
        Public Shared Property T030MasterUpFlg As Boolean

    End Class

End Namespace
