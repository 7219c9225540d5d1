Imports System.Data
Imports Coalesys.PanelBar
Imports BrivaVan.Data
Imports Xunit

Public Class PanelGroupTests

    Private Shared Function Table(ByVal ParamArray columnsAndValues() As Object) As DataSet
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add()
        Dim row As DataRow = t.NewRow()
        For i As Integer = 0 To columnsAndValues.Length - 1 Step 2
            t.Columns.Add(CStr(columnsAndValues(i)), columnsAndValues(i + 1).GetType())
            row(CStr(columnsAndValues(i))) = columnsAndValues(i + 1)
        Next
        t.Rows.Add(row)
        Return ds
    End Function

    Private Shared ReadOnly TabItem As DataSet = Table("IDTabItem", 3, "TabID", 1, "Release", 2, "Sort", 1, "AuthorizedRoles", "ALL", "RequireLogin", 0, _
        "Title", "Feed", "tInternal", 0, "TabType", 0, "TabItemID", 0, "tElementsID", 0, "tTabID", 0, "tPortalID", 0, "AppendVars", "", _
        "tURL", "http://127.0.0.1/feed.aspx", "tImageOn", "", "tIconOn", "", "tImage", "", "tIcon", "", _
        "ItemCssOn", "on", "ItemCssOff", "off", "urlTarget", "")

    Private Shared ReadOnly Element As DataSet = Table("IDElements", 4, "TabID", 1, "Release", 2, "ElOrder", 1, "AuthorizedRoles", "ALL", _
        "RequireLogin", False, "ElName", "Feed", "ElImgOn", "", "ElImgOff", "", "LinkInternal", False, "ElType", 0, "ElItemID", 0, _
        "LinkelID", 0, "LinkTabID", 0, "PortalID", 0, "ElURL", "http://127.0.0.1/feed.aspx")

    ' A tab list of one tab (TypeType 1: tab items, 0: pages) whose single entry links outside the
    ' site, built for the page curURL.
    Private Shared Function BuildNav(ByVal curURL As String, ByVal typeType As Integer) As PanelBar
        Dim utils As beldaVan.Support.Utilities = NewPageUtilities()
        utils.Context.Items("System.User") = New beldaVan.Security.UserProfile()
        utils.Context.Items("System.Sections") = New beldaVan.Data.Sections("", Nothing, New DataView(New DataTable))
        Dim noSettings As New DataSet : noSettings.Tables.Add()
        utils.StoreCache("TabBar:7", noSettings, -1)
        utils.StoreCache("TabList:7", Table("IDTab", 1, "TabListID", 7, "TypeType", typeType, "AuthorizedRoles", "ALL", "RequireLogin", 0, _
            "AltTitle", "", "TabName", "News", "preHTML", "", "postHTML", "", "ItemCssOff", "", "ItemCssOn", "", "MaxItems", 0, _
            "LinkRelease", 1, "Release", 2, "TabImgOn", "", "TabImgOff", "", "TabCssOn", "", "TabCssOff", ""), -1)
        Dim db As TabsDB = BehindLicenceCheck(Of TabsDB)("dsTabItems", TabItem.Copy, "dsElements", Element.Copy, "objHub", BehindLicenceCheck(Of Hub)())
        Dim failure As Exception = Nothing
        db.ThrowErrors = True
        AddHandler db.ErrorMessage, Sub(sender As Object, ex As Exception) failure = ex
        Dim nav As New PanelBar
        Assert.True(db.buildTabs(7, 0, 0, nav, utils, curURL))
        Assert.Null(failure)
        Return nav
    End Function

    <Fact>
    Public Sub AnOutsideTabItemIsMarkedActiveOnlyOnItsOwnPage()
        Dim elsewhere As PanelBar = BuildNav("http://127.0.0.1/default.aspx", 1)
        Assert.Equal("off", elsewhere.Groups(0).Items(0).CaptionCssClass)
        Assert.False(elsewhere.Groups(0).Expanded)

        Dim onIt As PanelBar = BuildNav("http://127.0.0.1/feed.aspx", 1)
        Assert.Equal("on", onIt.Groups(0).Items(0).CaptionCssClass)
        Assert.True(onIt.Groups(0).Expanded)
    End Sub

    <Fact>
    Public Sub AnOutsidePageOpensItsTabOnlyOnItsOwnPage()
        Dim elsewhere As PanelBar = BuildNav("http://127.0.0.1/default.aspx", 0)
        Assert.False(elsewhere.Groups(0).Expanded)
        Assert.Equal("http://127.0.0.1/feed.aspx", elsewhere.Groups(0).Items(0).URL)
        Dim onIt As PanelBar = BuildNav("http://127.0.0.1/feed.aspx", 0)
        Assert.True(onIt.Groups(0).Expanded)
        Assert.Equal("http://127.0.0.1/feed.aspx", onIt.Groups(0).Items(0).URL)
    End Sub

End Class
