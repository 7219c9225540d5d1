Imports beldaVan.Core.Support
Imports Xunit

Public Class ScriptsTests

    <Fact>
    Public Sub ClearTextboxClearsOnlyTheSearchPrompt()
        Dim script As String = New Scripts(Nothing).clearTextbox()
        Assert.Contains("if (info.indexOf(""enter a query"") == 0) {", script)
    End Sub

End Class
