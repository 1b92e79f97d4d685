Imports Xunit

Public Class MessageTests
    <Fact>
    Public Sub TitleDefaultsToEmpty()
        Assert.Equal("", Global.Message.Message.gTitle)
    End Sub
End Class
