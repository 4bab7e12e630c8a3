Imports Xunit

Public Class SmokeTests
    <Fact>
    Public Sub RunnerWorks()
        Assert.Equal(2, 1 + 1)
    End Sub
End Class
