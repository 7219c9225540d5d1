Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports ALSARO.WebControls.Navigation
Imports beldaVan.Core.Support
Imports BrivaVan.Data
Imports Xunit

Public Class WidgetTests

    Private Shared Function MenuEntry(ByVal id As Integer, ByVal parent As Integer, ByVal sort As Integer, ByVal title As String, ByVal url As String) As BrivaVan.Transport.MenuItem
        Dim item As New BrivaVan.Transport.MenuItem
        item.IDMenuItem = id : item.ParentItemID = parent : item.Sort = sort
        item.Title = title : item.ShowTitle = True : item.iURL = url
        item.Release = 2 : item.AuthorizedRoles = "ALL" : item.Selected = -1
        Return item
    End Function

    Private Shared Function Tool(ByVal id As Integer, ByVal title As String, ByVal url As String) As BrivaVan.Transport.ToolItem
        Dim item As New BrivaVan.Transport.ToolItem
        item.IDToolItem = id : item.Sort = id : item.Title = title : item.ShowTitle = True : item.iURL = url
        item.Release = 2 : item.AuthorizedRoles = "ALL" : item.Selected = -1
        Return item
    End Function

    Private Shared Function SubTool(ByVal id As Integer, ByVal toolID As Integer, ByVal title As String, ByVal url As String) As BrivaVan.Transport.ToolSubItem
        Dim item As New BrivaVan.Transport.ToolSubItem
        item.IDToolSubItem = id : item.ToolItemID = toolID : item.Title = title : item.ShowTitle = True : item.iURL = url
        item.Release = 2 : item.AuthorizedRoles = "ALL" : item.Selected = -1
        Return item
    End Function


    <Fact>
    Public Sub BuildsAMenuBarFromItsItemsIntoTheMenuControl()
        Dim utils As beldaVan.Support.Utilities = NewPageUtilities()
        Dim bar As New BrivaVan.Transport.MenuBar
        bar.MenuStyle = 2 : bar.Alignment = 4 : bar.ExpandEffect = 6
        utils.StoreCache("MenuBar:5", AsStored(bar.ToDataSet()), -1)
        Dim items() As BrivaVan.Transport.MenuItem = {MenuEntry(1, 0, 2, "Tools", "http://127.0.0.1/tools.aspx"), _
            MenuEntry(2, 0, 1, "Home", "http://127.0.0.1/home.aspx"), MenuEntry(3, 1, 1, "Search", "http://127.0.0.1/find.aspx")}
        utils.StoreCache("MenuItems:5", AsStored(items(0).ToDataSet(items)), -1)

        Dim db As MenuBarDB = BehindLicenceCheck(Of MenuBarDB)("_AppendPath", "")
        Dim failure As Exception = Nothing
        db.ThrowErrors = True
        AddHandler db.ErrorMessage, Sub(sender As Object, ex As Exception) failure = ex
        Dim menu As ASPnetMenu = NewMenu("menu5")
        db.buildMenus(5, menu, utils, "http://127.0.0.1/home.aspx")

        Assert.Null(failure)
        Assert.Equal(ASPnetMenuStyle.Dynamic, menu.MenuStyle)
        Assert.Equal(ASPnetMenuAlignment.AbsCenterX, menu.Alignment)
        Assert.Equal(ASPnetMenuEffect.Slide, menu.ExpandEffect)
        Assert.Equal(New String() {"Home", "Tools"}, Labels(menu.TopGroup))
        Assert.Equal("http://127.0.0.1/home.aspx", menu.TopGroup.Items(0).URL)
        Assert.Equal(New String() {"Search"}, Labels(menu.TopGroup.Items(1).SubGroup))
    End Sub

    <Fact>
    Public Sub BuildsAToolbarAndTheSubBarOfTheToolTheLinkSelects()
        Dim utils As beldaVan.Support.Utilities = NewPageUtilities()
        Dim tools() As BrivaVan.Transport.ToolItem = {Tool(1, "Home", "http://127.0.0.1/home.aspx"), Tool(2, "Tools", "http://127.0.0.1/tools.aspx")}
        Dim subs() As BrivaVan.Transport.ToolSubItem = {SubTool(7, 1, "About", "http://127.0.0.1/home.aspx?about=1"), _
            SubTool(8, 2, "Search", "http://127.0.0.1/tools.aspx?find=1")}
        Dim ds As New DataSet
        ds.Tables.Add(New BrivaVan.Transport.ToolBar().ToDataSet().Tables(0).Copy)
        ds.Tables.Add(tools(0).ToDataSet(tools).Tables(0).Copy)
        ds.Tables.Add(subs(0).ToDataSet(subs).Tables(0).Copy)
        utils.StoreCache("ToolBar:3", AsStored(ds), -1)

        Dim db As ToolBarDB = BehindLicenceCheck(Of ToolBarDB)("MenuHeight", "", "_AppendPath", "", "groupHeight", "", "groupWidth", "", _
            "_topHash", New Hashtable, "_linkHash", New Hashtable, "_bottomHash", New Hashtable)
        Dim failure As Exception = Nothing
        db.ThrowErrors = True
        AddHandler db.ErrorMessage, Sub(sender As Object, ex As Exception) failure = ex
        Dim topBar As ASPnetMenu = NewMenu("tools3")
        Dim subBar As ASPnetMenu = NewMenu("subtools3")

        Assert.True(db.buildToobars(3, topBar, utils, "http://127.0.0.1/tools.aspx?find=1", subBar))
        Assert.Null(failure)
        Assert.Equal(New String() {"Home", "Tools"}, Labels(topBar.TopGroup))
        Assert.Equal(New String() {"Search"}, Labels(subBar.TopGroup))
        Assert.Equal("Tools", topBar.ForceHighlightedItem.Label)
    End Sub

    <Fact>
    Public Sub MenuItemRoundTripsThroughItsPropertyBag()
        Dim source As BrivaVan.Transport.MenuItem = MenuEntry(3, 1, 4, "Search", "http://127.0.0.1/find.aspx")
        source.Properties = New Properties("MenuItem")
        Dim bag As PropertyBag = source.ToPropertyBag()
        Assert.Equal("IDMenuItem", bag.DefaultProperty)
        bag.Properties("Title").Value = "Find"

        Dim copy As New BrivaVan.Transport.MenuItem
        copy.Properties = New Properties("MenuItem")
        Assert.True(copy.FromPropertyBag(bag))
        Assert.Equal(3, copy.IDMenuItem)
        Assert.Equal(1, copy.ParentItemID)
        Assert.Equal(4, copy.Sort)
        Assert.Equal("Find", copy.Title)
        Assert.Equal("http://127.0.0.1/find.aspx", copy.iURL)
        Assert.Equal("ALL", copy.AuthorizedRoles)
    End Sub

End Class
