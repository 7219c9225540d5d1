Imports beldaVan.NordeFen
Imports Xunit

Public Class StoredProcedureScanTests

    ' A table name followed by whitespace, the usual case, is recorded once under its own name and nothing else.
    <Fact>
    Public Sub ScanRecordsOnlyTheTableNames()
        Dim sp As New StoredProcedure("GetOrders")
        sp.Text = "SELECT * FROM Orders WHERE ID = @ID" & vbCrLf & "UPDATE Customers SET Name = @Name"

        Assert.True(sp.Scan())

        Assert.Equal(2, sp.Table.Count)
        Assert.True(sp.Table.ContainsKey("Orders"))
        Assert.True(sp.Table.ContainsKey("Customers"))
    End Sub

End Class
