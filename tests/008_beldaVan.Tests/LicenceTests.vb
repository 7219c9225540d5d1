Imports System.ComponentModel
Imports beldaVan.Data
Imports Xunit

Public Class LicenceTests

    <Fact>
    Public Sub DataClassIsRefusedWithoutALicence()
        Assert.Throws(Of LicenseException)(Function() New ReviewerDB("Server=127.0.0.1;Database=portal"))
    End Sub

End Class
