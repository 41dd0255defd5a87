<Collection("server")>
Public Class ServerSmokeTests
    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
    End Sub

    <Fact>
    Public Sub SeedUserConnects()
        oServer.Connect()
        Assert.NotEqual("", Mirario.mdlGlobal.UserDBID)
    End Sub
End Class
