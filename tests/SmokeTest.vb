Public Class SmokeTest
    <Fact>
    Public Sub PageClassIsBuilt()
        Assert.NotNull(Type.GetType("OP_OPBilling, App"))
    End Sub
End Class
