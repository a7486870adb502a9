Public Class StartTests
    <Fact>
    Public Sub MainFormOpens()
        Dim f = StartMain()
        Assert.True(f.Visible)
        TestHost.CloseMain()
    End Sub
End Class
