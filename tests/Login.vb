Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Xunit

' 画面と SystemContext は共有の状態なので、テストは順に走らせる。
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>テストのログイン状態（seed の会員 M0001・PC P01・ユーザー U001）</summary>
Public Module Login

    Public Sub AsSeededUser()
        SystemContext.ComMemberID = "M0001"
        SystemContext.ComPcID = "P01"
        SystemContext.LoginUserID = "U001"
        SystemContext.Initialize()
    End Sub

End Module
