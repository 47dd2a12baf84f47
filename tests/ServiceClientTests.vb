Public Class ServiceClientTests
    <Fact>
    Sub RefusalsAndAnUnreachableServiceGiveFalse()
        Dim api As New dorvatraTimerApi
        Assert.False(api.ValidateCode(KnownEmail, "WRONG1"))
        Assert.False(api.RequestCode("nobody@example.com"))
        api.Jwt("not-a-token")
        Assert.False(api.ValidateJWT())
        Assert.False(api.ReportActivity("/tmp/x", "Created"))
        My.Settings("ServiceUrl") = "http://localhost:9/"
        Try
            Assert.False(api.RequestCode(KnownEmail))
        Finally
            My.Settings("ServiceUrl") = ServiceUrl
        End Try
    End Sub
End Class
