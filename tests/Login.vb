Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Xunit

' 画面と SystemContext は共有の状態なので、テストは順に走らせる。
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>テストのログイン状態（seed の会員 M0001・PC P01・ユーザー U001）</summary>
Public Module Login

    Public Sub AsSeededUser()
        ' The member, PC, group and user of the seed data.
        SignIn("M0001/P01/G01/U001")
    End Sub

    ''' <summary>会員/PC/グループ/ユーザーでログインする。</summary>
    Public Sub SignIn(owner As String)
        ' Split on '/' into member, PC, group and user; a string with fewer than four parts throws
        ' IndexOutOfRangeException.
        Dim ids = owner.Split("/"c)
        SystemContext.ComMemberID = ids(0)
        SystemContext.ComPcID = ids(1)
        SystemContext.LoginUserID = ids(3)
        ' Called after the IDs are set.
        SystemContext.Initialize()
    End Sub

End Module
