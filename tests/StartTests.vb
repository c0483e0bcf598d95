Imports Zither

Public Class StartTests
    <Fact>
    Public Sub NotenNamenSindGefüllt()
        SubRoutinen.NotenNameInit()
        Assert.Equal(36, NotenTabAnfang)
    End Sub
End Class
