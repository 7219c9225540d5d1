Imports beldaVan.Factory.Configuration
Imports Xunit

Public Class ConfigurationTests

    <Fact>
    Public Sub ConfigurationForwardsAListErrorOnce()
        Dim config As New Configuration("")
        Dim count As Integer
        AddHandler config.ConfigError, Sub(sender As Object, e As beldaVan.Core.IEventable) count += 1
        Assert.False(config.Tasks.RemoveTask(1))
        Assert.Equal(1, count)
    End Sub

End Class
