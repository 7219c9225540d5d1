Imports System.Data
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Web
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the layout control on a page of its own, with the page helper it reads (made behind its licence check).
    ''' </summary>
    Private Function ShowLayout(ByVal page As String, ByVal query As String) As Global.BrivaVan.Control.DynamicControl
        Dim context As HttpContext = NewContext(page, query, New StringWriter)
        Dim settings As beldaVan.Settings.PortalSettings = CType(context.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        context.Items("System.Utilities") = FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities))
        settings.CurrentUser = New beldaVan.Security.UserProfile
        GetType(beldaVan.Settings.PortalSettings).GetField("_Utilities", Flags).SetValue(settings, context.Items("System.Utilities"))
        Dim handler As New ControlPage("~/Controls/DynamicControl.ascx")
        CType(handler, IHttpHandler).ProcessRequest(context)
        Return CType(handler.FindControl("box"), Global.BrivaVan.Control.DynamicControl)
    End Function

    ''' <summary>Clicks the layout control's Customize button; returns the redirect target.</summary>
    Public Function Customize(ByVal page As String, ByVal query As String) As String
        CType(ShowLayout(page, query).FindControl("custom"), UI.IPostBackEventHandler).RaisePostBackEvent("")
        Return HttpContext.Current.Response.RedirectLocation
    End Function

    ''' <summary>
    ''' Loads a page state whose user has saved one module (7) in the pane given into the layout control, its zones
    ''' named by their ids as a page's layout names its panes; returns the id of the zone that holds the module.
    ''' </summary>
    Public Function PlaceModule(ByVal pane As String) As String
        Dim layout As Global.BrivaVan.Control.DynamicControl = ShowLayout("default.aspx", "")
        For Each zone As String In New String() {"headerPane", "leftPane", "contentPane", "rightPane", "footerPane", "miscZone"}
            CType(layout.FindControl(zone), UI.WebControls.WebControl).ToolTip = zone
        Next
        Dim state As New DataSet
        Dim saved As DataTable = state.Tables.Add()
        For Each column As String In "psCollapsible psPaneName IDModules ModuleTitle Release FriendlyName Movable TitleVisible ModuleHeight cssTitle".Split(" "c)
            saved.Columns.Add(column)
        Next
        saved.Rows.Add("2", pane, "7", "News", "1", "News", "1", "1", "", "ItemHeading")
        state.Tables.Add().Columns.Add("IDModules")
        state.Tables.Add().Columns.Add("ElName")
        layout.LoadPageState(state)
        Dim placed As UI.Control = layout.FindControl("Mod_7")
        Return If(placed Is Nothing, "", placed.Parent.ID)
    End Function
End Class

''' <summary>The layout control that places a page's modules in its zones, shown in a page.</summary>
Public Class LayoutTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>Customize on a page opened without a query reloads it in customize mode, Layout=1 opening the query.</summary>
    <Fact>
    Public Sub CustomizeOnAPageWithoutAQueryOpensItsLayout()
        Assert.Equal("http://127.0.0.1/default.aspx?Layout=1", _site.Host.Customize("default.aspx", ""))
    End Sub

    ''' <summary>
    ''' A module the user saved in the footer pane is placed there: the layout places into its panes, and the zone of the
    ''' modules not placed, which the markup holds after them, is none of them.
    ''' </summary>
    <Fact>
    Public Sub ASavedModuleIsPlacedInTheFooterPane()
        Assert.Equal("footerPane", _site.Host.PlaceModule("footerPane"))
    End Sub

End Class
