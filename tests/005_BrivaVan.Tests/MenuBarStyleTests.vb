Imports ALSARO.WebControls.Navigation
Imports BrivaVan.Data
Imports Xunit

Public Class MenuBarStyleTests

    <Fact>
    Public Sub SelectedGroupClassComesFromItsOwnColumn()
        Dim utils As beldaVan.Support.Utilities = NewPageUtilities()
        Dim bar As New BrivaVan.Transport.MenuBar
        bar.DefaultGroupSelectedCss = "groupSelected"
        bar.DefaultIChildExpandedCss = "itemExpanded"
        utils.StoreCache("MenuBar:6", AsStored(bar.ToDataSet()), -1)

        Dim db As MenuBarDB = BehindLicenceCheck(Of MenuBarDB)("_AppendPath", "")
        Dim menu As ASPnetMenu = NewMenu("menu6")
        Dim startItemID As Integer

        Assert.True(db.ConfigureMenus(menu, 6, startItemID, utils))
        Assert.Equal("groupSelected", menu.DefaultGroupSelectedCssClass)
        Assert.Equal("itemExpanded", menu.DefaultItemChildExpandedCssClass)
    End Sub

End Class
