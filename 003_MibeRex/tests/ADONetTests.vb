Public Class ADONetTests
    <Fact>
    Public Sub Comillas_DoblaLaComilla()
        Assert.Equal("'O''Brien'", New ADONet().Comillas("O'Brien"))
    End Sub
End Class
