Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Xunit

''' <summary>SystemContext.Initialize（ログインユーザーあり・なし）</summary>
Public Class SystemContextTests

    <Fact>
    Public Sub InitializeReadsTheLoginUserGroupAndMemberFlags()
        Login.AsSeededUser()
        Assert.True(SystemContext.Initialize(), SystemContext.ErrorMessage)
        Assert.Equal("郵便 太郎", SystemContext.LoginUserNM)
        Assert.Equal("G01", SystemContext.LoginGroupID)
        Assert.Equal("出荷グループ", SystemContext.LoginGroupNM)
        Assert.Equal("1", SystemContext.MemberDic.LblLyoutrFncUtlPbyFlg)
    End Sub

    <Fact>
    Public Sub InitializeFailsWithItsReasonWhenTheUserIsUnknown()
        Login.AsSeededUser()
        SystemContext.LoginUserID = "NOBODY"
        Try
            Assert.False(SystemContext.Initialize())
            Assert.Contains("NOBODY", SystemContext.ErrorMessage)
        Finally
            Login.AsSeededUser()
        End Try
    End Sub

End Class
