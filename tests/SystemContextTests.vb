Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Xunit

''' <summary>SystemContext.Initialize（ログインユーザーがないとき）</summary>
Public Class SystemContextTests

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
