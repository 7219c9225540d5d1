Option Explicit On

Imports System.Collections
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Security.Principal
Imports System.IO
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan
''' <summary>
''' Admin page that lists the ASP.NET cache, the application state and the current request's Items
''' in three paged, sortable grids. Members of the SYS role can remove cache or application entries
''' here. When the page is called with a Query parameter, it streams a single entry as XML instead.
''' Each event that changes the view rebuilds all three grids through LinkDS.
''' </summary>
Public Class CacheViewer
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Data hub shared through the portal settings store; it is filled in Page_Init and used by
    ''' BuildContextDS.
    ''' </summary>
    Dim objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Page utilities from the portal settings store. SetTab, the skin fallback and the grid image
    ''' paths rely on it, so Page_Init must run first.
    ''' </summary>
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objControlUtils As beldaVan.Support.DropDowns
    ''' <summary>
    ''' Read once, when the page instance is constructed, from the Items of the request that creates
    ''' it. Every skin, section and object-store lookup on this page goes through it.
    ''' </summary>
    Dim _portalSettings As beldaVan.Settings.PortalSettings = HttpContext.Current.Items("PortalSettings")

    ''' <summary>
    ''' Current page index of appGrid, kept in ViewState so it survives postbacks; the key is
    ''' prefixed with the page's UniqueID. Before anything is stored, the Nothing from ViewState
    ''' converts to 0, so the first page is shown.
    ''' </summary>
    Public Property AppIndex() As Integer
        Get
            Return ViewState(Me.UniqueID & "_AppIndex")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_AppIndex") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same ViewState pattern for cacheGrid's page index. It is set by cacheGrid_PageIndexChanged
    ''' and reset to 0 when any per-page dropdown changes.
    ''' </summary>
    Public Property CacheIndex() As Integer
        Get
            Return ViewState(Me.UniqueID & "_CacheIndex")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_CacheIndex") = Value
        End Set
    End Property
    ''' <summary>
    ''' Page index for contextGrid, stored the same way and read by LinkDS on every rebind.
    ''' </summary>
    Public Property ContextIndex() As Integer
        Get
            Return ViewState(Me.UniqueID & "_ContextIndex")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_ContextIndex") = Value
        End Set
    End Property
    ''' <summary>
    ''' Sort expression last chosen in cacheGrid's header. LinkDS applies it to the DataView, so the
    ''' sort is kept across paging and deletes.
    ''' </summary>
    Public Property curCacheSort() As String
        Get
            Return viewstate(Me.UniqueID & "_curCacheSort")
        End Get
        Set(ByVal Value As String)
            viewstate(Me.UniqueID & "_curCacheSort") = Value
        End Set
    End Property
    ''' <summary>
    ''' Sort expression for appGrid, stored by appGrid_SortCommand and applied by LinkDS.
    ''' </summary>
    Public Property curAppSort() As String
        Get
            Return viewstate(Me.UniqueID & "_curAppSort")
        End Get
        Set(ByVal Value As String)
            viewstate(Me.UniqueID & "_curAppSort") = Value
        End Set
    End Property
    ''' <summary>
    ''' Sort expression for contextGrid, stored by contextGrid_SortCommand and applied by LinkDS.
    ''' </summary>
    Public Property curContextSort() As String
        Get
            Return viewstate(Me.UniqueID & "_curContextSort")
        End Get
        Set(ByVal Value As String)
            viewstate(Me.UniqueID & "_curContextSort") = Value
        End Set
    End Property
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' The controls below live inside the tab control, so SetTab re-resolves each one with
    ''' FindControl. Because they are WithEvents fields, that assignment also hooks this class's
    ''' Handles clauses to the found instances.
    ''' </summary>
    Protected WithEvents cacheReset As System.Web.UI.WebControls.LinkButton
    Protected WithEvents appReset As System.Web.UI.WebControls.LinkButton
    Protected WithEvents contextReset As System.Web.UI.WebControls.LinkButton

    Protected WithEvents cacheTable As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cacheHeader As System.Web.UI.WebControls.Label
    Protected WithEvents cacheLink As System.Web.UI.WebControls.HyperLink
    Protected WithEvents cacheGrid As System.Web.UI.WebControls.DataGrid

    Protected WithEvents appHeader As System.Web.UI.WebControls.Label
    Protected WithEvents appLink As System.Web.UI.WebControls.HyperLink
    Protected WithEvents appGrid As System.Web.UI.WebControls.DataGrid

    Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents cacheSize As System.Web.UI.WebControls.Label
    Protected WithEvents cacheCount As System.Web.UI.WebControls.Label
    Protected WithEvents appSize As System.Web.UI.WebControls.Label
    Protected WithEvents appCount As System.Web.UI.WebControls.Label
    Protected WithEvents cachePage As System.Web.UI.WebControls.DropDownList
    Protected WithEvents appPage As System.Web.UI.WebControls.DropDownList
    Protected WithEvents contextHeader As System.Web.UI.WebControls.Label
    Protected WithEvents contextPage As System.Web.UI.WebControls.DropDownList
    Protected WithEvents contextSize As System.Web.UI.WebControls.Label
    Protected WithEvents contextCount As System.Web.UI.WebControls.Label
    Protected WithEvents contextGrid As System.Web.UI.WebControls.DataGrid

    ''' <summary>
    ''' Container for the three lists. Its naming container means the grids cannot be reached
    ''' through these fields until SetTab runs.
    ''' </summary>
    Protected WithEvents tabGroup As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Runs before Load, so the helpers are ready by the time SetTab and Page_Load use them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Each helper is looked up in the portal settings store under a fixed name. Only when
        ' ReadObject reports it missing is a new one built from the request's connection string
        ' and stored, so later requests reuse the stored instance.
        If _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then _
                objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Context.Request, Context.Application, Context.Server), 0)

        If _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then _
                          objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request), 0)


        ' The hub needs only the connection string; BuildContextDS reads configuration through it.
        If _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then _
                    objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)

    End Sub
#End Region

    ''' <summary>
    ''' Points every grid, label, dropdown and reset button field at the instance inside tabGroup.
    ''' Page_Load calls this before any binding; without it, the fields would not refer to the
    ''' rendered controls and their events would not reach the handlers here.
    ''' </summary>
    Private Sub SetTab()
        'ok lets see where we stand
        objPageUtils.SetInfragistics(tabGroup, "")
        cacheTable = tabGroup.FindControl("cacheTable")

        cacheHeader = tabGroup.FindControl("cacheHeader")
        cacheLink = tabGroup.FindControl("cacheLink")
        cacheGrid = tabGroup.FindControl("cacheGrid")

        appHeader = tabGroup.FindControl("appHeader")
        appLink = tabGroup.FindControl("appLink")
        appGrid = tabGroup.FindControl("appGrid")


        cacheSize = tabGroup.FindControl("cacheSize")
        cacheCount = tabGroup.FindControl("cacheCount")

        appSize = tabGroup.FindControl("appSize")
        appCount = tabGroup.FindControl("appCount")

        cachePage = tabGroup.FindControl("cachePage")
        appPage = tabGroup.FindControl("appPage")


        contextHeader = tabGroup.FindControl("contextHeader")
        contextPage = tabGroup.FindControl("contextPage")
        contextSize = tabGroup.FindControl("contextSize")
        contextCount = tabGroup.FindControl("contextCount")
        contextGrid = tabGroup.FindControl("contextGrid")

        cacheReset = tabGroup.FindControl("cacheReset")
        appReset = tabGroup.FindControl("appReset")
        contextReset = tabGroup.FindControl("contextReset")
    End Sub
    ''' <summary>
    ''' Picks the stylesheet and wires the tab controls. On the first request it then either binds
    ''' the three grids or, when a Query parameter is present, writes one stored object as XML. On
    ''' postbacks it binds nothing itself; every event handler that changes the view calls LinkDS.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' '-- Support CSS Within Window Manager Application
        If Not pdCSS Is Nothing Then
            'User has custom skin, insert it
            If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.ActiveElement.SkinsID = -1 And _portalSettings.IsSkinable Then
                ' The user's own skin is used only when all of these hold: it is enabled, the
                ' active element has no fixed skin (SkinsID -1), the portal allows skinning, and
                ' its CSS file exists under the current root. A missing file falls through to the
                ' page skin check.
                If _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Skin.CSSPath) Then
                    pdCSS.Attributes("HREF") = _portalSettings.CurrentUser.Skin.CSSPath
                Else
                    ' Jumps to the page-skin check, so a missing user skin file gets the same
                    ' fallback chain as a user without a custom skin.
                    GoTo PAGETHEME
                End If
            Else
                'Ok, check for page skin
PAGETHEME:
                ' Fallback order is the active element's skin, then the portal skin, then the
                ' default portal.css link built by the utilities. Replace collapses the double
                ' slash that appears when the root ends with a slash and the CSS path starts with
                ' one, e.g. "/site/" and "/skins/a.css" give "/site/skins/a.css".
                If _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath) Then
                    pdCSS.Attributes("HREF") = CStr(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath).Replace("//", "/") 'page skin
                Else
                    'Ok, then check for portal skin
                    If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath) Then
                        'indicates no skin found at all, use default
                        pdCSS.Attributes("HREF") = Me.objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                    Else
                        'use the base portal skin
                        pdCSS.Attributes("HREF") = CStr(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath).Replace("//", "/")
                    End If
                End If
            End If

            ' Set on every branch, so the generic control renders as a stylesheet link whichever
            ' href was chosen.
            pdCSS.Attributes("TYPE") = "text/css"
            pdCSS.Attributes("REL") = "stylesheet"
        End If

        ' Must come before LinkDS and before the header and link assignments below, which use the
        ' fields it fills.
        SetTab()

        'setup the tabs here.
        'let's see where we are
        If Not Page.IsPostBack Then
            ' Only SYS role members see data. Others get the denial text in both headers, and
            ' LinkDS also exits early for them.
            If beldaVan.Security.UserProfile.IsInRole("SYS") Then
                ' Without Query the page shows the lists; with Query it serves one entry as XML
                ' instead.
                If Request("Query") Is Nothing Then
                    ' FLUSH=0 and FLUSH=2 are passed to the cache page as given; that page decides
                    ' what they mean.
                    appLink.NavigateUrl = Context.Items("System.Address") & "teleport/cache.aspx?FLUSH=0"
                    cacheLink.NavigateUrl = Context.Items("System.Address") & "teleport/cache.aspx?FLUSH=2"
                    LinkDS()
                Else
                    ' The key comes straight from the query string, as built by the grid links:
                    ' Type=1 for cache entries and Type=0 for application entries.
                    Dim strQuery As String = Request("Query")
                    If Request("Type") = "1" Then
                        Try
                            ' The serializer is built for the runtime type of the stored object. A
                            ' missing key makes GetType fail, and a type XmlSerializer cannot
                            ' handle makes the constructor throw; both land in the Catch.
                            Dim serial As New XmlSerializer(Context.Cache(strQuery).GetType)
                            Response.Clear()
                            Response.ContentType = "text/xml"
                            serial.Serialize(Response.OutputStream, Context.Cache(strQuery))
                            ' Response.End stops the request by raising ThreadAbortException. The
                            ' When filter keeps that exception out of the Catch, so the XML is not
                            ' followed by the error path.
                            Response.End()
                        Catch objex As Exception When Not TypeOf objex Is System.Threading.ThreadAbortException
                            ' Clears any partial XML so the page renders as HTML, with the message
                            ' in the cache header.
                            Response.Clear()
                            Response.ContentType = "text/html"
                            ExceptionManager.Publish(objex, AdditionalInfo.SetInfo(Context))
                            cacheHeader.Text = "Unable to view object"
                        End Try
                    Else
                        Try
                            ' Same flow for application state, keyed by the same Query value.
                            Dim serial As New XmlSerializer(Context.Application(strQuery).GetType)
                            Response.Clear()
                            Response.ContentType = "text/xml"
                            serial.Serialize(Response.OutputStream, Context.Application(strQuery))
                            Response.End()
                        Catch objex As Exception When Not TypeOf objex Is System.Threading.ThreadAbortException
                            ' A failure here puts the message in the application header instead.
                            Response.Clear()
                            Response.ContentType = "text/html"
                            ExceptionManager.Publish(objex, AdditionalInfo.SetInfo(Context))
                            appHeader.Text = "Unable to view object"
                        End Try
                    End If
                End If
            Else
                cacheHeader.Text = "You are not an administrator.  Access Denied"
                appHeader.Text = "You are not an administrator.  Access Denied"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds and binds all three grids in turn: cache, application state, then request Items. For
    ''' each, a fresh DataSet is filled and wrapped in a DataView with the stored sort. The page
    ''' size comes from the per-page dropdown, the stored page index is applied, and the count and
    ''' total size labels are set. Any exception escaping these steps marks all three size labels
    ''' "error".
    ''' </summary>
    Private Sub LinkDS()
        If Not beldaVan.Security.UserProfile.IsInRole("SYS") Then Exit Sub
        Dim LookDS As DataView
        Dim ds As DataSet
        ' Receives the summed serialized byte count from each Build call. It is reset to 0 before
        ' the second and third lists, so the totals do not carry over between lists.
        Dim TotalSize As Double
        Dim intIndex As Integer
        Try
            ds = New DataSet
            ' Filter 0 keeps every string-keyed cache entry.
            If BuildCacheDS(ds, 0, TotalSize) Then
                LookDS = New DataView(ds.Tables(0))
                LookDS.Sort = curCacheSort
                cacheGrid.DataSource = LookDS
                If Not Page.IsPostBack Then
                    ' The first load always starts at 10 rows per page.
                    cacheGrid.PageSize = 10 'this is work around
                    cacheGrid.CurrentPageIndex = Me.CacheIndex
                Else
                    ' On postback the dropdown value is a multiplier of ten: a selected value "3"
                    ' gives a page size of 30. A non-numeric value leaves 10 rows, and ReturnInt
                    ' falls back to 1, which also gives 10.
                    If IsNumeric(cachePage.SelectedValue) Then
                        'ok numeric, must be first or last page.
                        cacheGrid.PageSize = beldaVan.Settings.PortalSettings.ReturnInt(cachePage.SelectedValue, 1) * 10
                    Else
                        cacheGrid.PageSize = 10 'this is work around
                    End If
                    cacheGrid.CurrentPageIndex = Me.CacheIndex
                End If
                ' Rebuilt after the page size has been read, so the dropdown reflects the current
                ' page index for the next postback.
                beldaVan.Core.Support.DropDowns.PerPageDropdown(cachePage, cacheGrid.CurrentPageIndex, 10, 20, " items/page")

                cacheCount.Text = LookDS.Count
                cacheSize.Text = beldaVan.Core.Support.Utilities.ReturnFileSize(TotalSize)
                If LookDS.Count > 0 Then
                    cacheGrid.Visible = True
                    ' Keeps the page index in range after deletes or a larger page size. With 25
                    ' rows, page size 10 and index 3, 3*10 >= 25, so the index becomes (25-1)\10 =
                    ' 2, the last page.
                    If cacheGrid.CurrentPageIndex > 0 And cacheGrid.CurrentPageIndex * cacheGrid.PageSize >= LookDS.Count Then
                        cacheGrid.CurrentPageIndex = (LookDS.Count - 1) \ cacheGrid.PageSize
                    End If
                    ' DataSource is set again just before DataBind, so the sorted view is bound
                    ' after any index change.
                    cacheGrid.DataSource = LookDS
                    cacheGrid.DataBind()
                Else
                    cacheGrid.Visible = False
                End If

            Else
                ' BuildCacheDS returned False; only the size label is updated, and the grid and
                ' count are not touched.
                cacheSize.Text = "n/a"
            End If

            ds = New DataSet
            TotalSize = 0
            ' An empty filter lists every application key.
            If BuildAppDS(ds, "", TotalSize) Then
                LookDS = New DataView(ds.Tables(0))
                LookDS.Sort = curAppSort
                appGrid.DataSource = LookDS
                If Not Page.IsPostBack Then
                    appGrid.PageSize = 10 'this is work around
                    appGrid.CurrentPageIndex = Me.AppIndex
                Else
                    If IsNumeric(appPage.SelectedValue) Then
                        'ok numeric, must be first or last page.
                        appGrid.PageSize = beldaVan.Settings.PortalSettings.ReturnInt(appPage.SelectedValue, 1) * 10
                    Else
                        appGrid.PageSize = 10 'this is work around
                    End If
                    appGrid.CurrentPageIndex = Me.AppIndex
                End If

                appCount.Text = LookDS.Count
                ' With no rows, the dropdown is replaced by a single "No items" entry instead of
                ' page-size choices.
                If LookDS.Count > 0 Then
                    beldaVan.Core.Support.DropDowns.PerPageDropdown(appPage, appGrid.CurrentPageIndex, 10, 20, " items/page")
                    appPage.Enabled = True
                Else
                    beldaVan.Core.Support.DropDowns.NoAccessDropdown(appPage, "No items", -1)
                End If
                appSize.Text = beldaVan.Core.Support.Utilities.ReturnFileSize(TotalSize)
                If LookDS.Count > 0 Then
                    appGrid.Visible = True
                    ' Same clamp as the cache grid, so the last page is shown when the stored
                    ' index runs past the rows.
                    If appGrid.CurrentPageIndex > 0 And appGrid.CurrentPageIndex * appGrid.PageSize >= LookDS.Count Then
                        appGrid.CurrentPageIndex = (LookDS.Count - 1) \ appGrid.PageSize
                    End If
                    appGrid.DataSource = LookDS
                    appGrid.DataBind()
                Else
                    appGrid.Visible = False
                End If

            Else
                ' A failed build shows "Error reading" in the dropdown and sets the count label to
                ' 0.
                beldaVan.Core.Support.DropDowns.NoAccessDropdown(appPage, "Error reading", -1)
                appSize.Text = "n/a"
                appCount.Text = "0"
            End If

            ds = New DataSet
            TotalSize = 0
            ' Lists HttpContext.Items of this request; filter 0 keeps all string keys.
            If BuildContxtSysDS(ds, 0, TotalSize) Then
                LookDS = New DataView(ds.Tables(0))
                LookDS.Sort = curContextSort
                contextGrid.DataSource = LookDS
                If Not Page.IsPostBack Then
                    contextGrid.PageSize = 10 'this is work around
                    contextGrid.CurrentPageIndex = Me.ContextIndex
                Else
                    If IsNumeric(contextPage.SelectedValue) Then
                        'ok numeric, must be first or last page.
                        contextGrid.PageSize = beldaVan.Settings.PortalSettings.ReturnInt(contextPage.SelectedValue, 1) * 10
                    Else
                        contextGrid.PageSize = 10 'this is work around
                    End If
                    contextGrid.CurrentPageIndex = Me.ContextIndex
                End If


                ' The stored ContextIndex is bound as is; it returns to 0 whenever any per-page
                ' dropdown changes.
                beldaVan.Core.Support.DropDowns.PerPageDropdown(contextPage, contextGrid.CurrentPageIndex, 10, 20, " items/page")
                contextCount.Text = LookDS.Count
                contextSize.Text = beldaVan.Core.Support.Utilities.ReturnFileSize(TotalSize)
                If LookDS.Count > 0 Then
                    contextGrid.Visible = True
                    contextGrid.DataSource = LookDS
                    contextGrid.DataBind()
                Else
                    contextGrid.Visible = False
                End If
            Else
                contextSize.Text = "n/a"

            End If


        Catch objex As Exception
            ' Any exception from the three blocks ends up here. The lists after the failing one
            ' stay unbound, and all three sizes read "error".
            cacheSize.Text = "error"
            appSize.Text = "error"
            contextSize.Text = "error"
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the caller's DataSet (passed ByRef) with a new one holding a single "Cache" table,
    ''' used by the cache, application and Items lists. Key is the primary key, so adding a second
    ''' row with the same key throws. Size holds the formatted text, ActualSize the raw byte count,
    ''' and Serialize a view code read by the ItemDataBound handlers.
    ''' </summary>
    Private Sub BuildStructure(ByRef cacheDataset As DataSet)
        Try
            cacheDataset = New DataSet
            Dim t As DataTable
            Dim c As DataColumn
            t = cacheDataset.Tables.Add("Cache")
            c = t.Columns.Add("Key", Type.GetType("System.String"))
            t.Columns.Add("Size", Type.GetType("System.String"))
            t.Columns.Add("ActualSize", Type.GetType("System.Double"))
            t.Columns.Add("ObjectType", Type.GetType("System.String"))
            t.Columns.Add("Description", Type.GetType("System.String"))
            t.Columns.Add("Section", Type.GetType("System.String"))
            t.Columns.Add("Serialize", Type.GetType("System.Int32"))
            t.PrimaryKey = New DataColumn() {c}
        Catch objException As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for a "Context" table of Key, Value and Section, keyed on Key and filled
    ''' through AddSection.
    ''' </summary>
    Private Sub BuildSections(ByRef contextDataset As DataSet)
        Try
            contextDataset = New DataSet
            Dim t As DataTable
            Dim c As DataColumn
            t = contextDataset.Tables.Add("Context")
            c = t.Columns.Add("Key", Type.GetType("System.String"))
            t.Columns.Add("Value", Type.GetType("System.String"))
            t.Columns.Add("Section", Type.GetType("System.String"))
            t.PrimaryKey = New DataColumn() {c}
        Catch objException As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Fills the table from Context.Cache and returns False only if the enumeration itself fails; a
    ''' failure on a single entry is published and that entry skipped. totalCount is ByRef, so the
    ''' caller receives the sum. It gains the binary-serialized length of every serializable entry,
    ''' including entries that Filter later leaves out.
    ''' </summary>
    Public Function BuildCacheDS(ByRef cacheDataset As DataSet, Optional ByVal Filter As Integer = 0, Optional ByRef totalCount As Double = 0) As Boolean
        BuildCacheDS = True
        Try
            BuildStructure(cacheDataset)
            Dim valuePair As DictionaryEntry
            Dim valueSize As Double
            Dim valueRow As DataRow
            For Each valuePair In Context.Cache
                ' Non-string keys are skipped entirely and add nothing to the total.
                If TypeOf valuePair.Key Is String Then
                    Try
                        Dim strID As String
                        Dim strSubID As String
                        Dim section As Integer = -1
                        Dim stream As MemoryStream
                        Try
                            ' Size is measured by binary serialization. A value that cannot be
                            ' serialized counts as 0 bytes and leaves the total unchanged.
                            stream = beldaVan.Support.Utilities.BinarySerialize(valuePair.Value)
                            totalCount += stream.Length
                            valueSize = stream.Length
                        Catch exc As Exception
                            valueSize = 0
                        End Try
                        valueRow = cacheDataset.Tables("Cache").NewRow
                        valueRow.Item("Description") = ""
                        valueRow.Item("Key") = valuePair.Key
                        valueRow.Item("ActualSize") = valueSize
                        valueRow.Item("Size") = beldaVan.Core.Support.Utilities.ReturnFileSize(valueSize)
                        Dim key As String
                        ' Keys shaped "id:rest" with a numeric id are matched to a section type.
                        ' For "12:345:x", strID is "12" and key becomes "345:x", then "345";
                        ' Section gets type 12's title and Description the title returned for item
                        ' 345. Keys with no colon are "custom". A non-numeric id, or a type whose
                        ' Value is not above 0, gives "unknown".
                        If valuePair.Key.ToString.IndexOf(":") > -1 Then
                            strID = valuePair.Key.ToString.Substring(0, valuePair.Key.ToString.IndexOf(":"))
                            key = valuePair.Key.ToString.Substring(valuePair.Key.ToString.IndexOf(":") + 1)
                            If IsNumeric(strID) Then
                                If _portalSettings.SectionTypes.Section(strID, True).Value > 0 Then
                                    valueRow.Item("Section") = _portalSettings.SectionTypes.Section(strID, True).Title
                                    If key.IndexOf(":") > -1 Then
                                        key = key.Substring(0, key.IndexOf(":"))
                                    End If
                                    If IsNumeric(key) Then
                                        valueRow.Item("Description") = _portalSettings.SectionTypes.Section(strID, True).GetSectionTitle(key, "")
                                    End If

                                    ' Only a recognised section sets this, so a non-zero Filter
                                    ' keeps just the entries of that section type.
                                    section = strID

                                Else
                                    valueRow.Item("Section") = "unknown"
                                End If
                            Else
                                valueRow.Item("Section") = "unknown"
                            End If
                        Else
                            valueRow.Item("Section") = "custom"
                        End If
                        valueRow.Item("ObjectType") = valuePair.Value.GetType.FullName
                        ' Filter 0 keeps every row.
                        If Filter = 0 Or section = Filter Then cacheDataset.Tables("Cache").Rows.Add(valueRow)
                        ' Constructing an XmlSerializer serves as a probe: if it throws for the
                        ' type, Serialize is 0 and the grid disables the view link. The row object
                        ' is already in the table, so setting the column after Rows.Add still
                        ' updates it.
                        Try
                            Dim serial As New XmlSerializer(valuePair.Value.GetType)
                            valueRow.Item("Serialize") = 1
                        Catch objex As Exception
                            valueRow.Item("Serialize") = 0
                        End Try
                    Catch exc As Exception
                        Dim objExManager As AdditionalInfo

                        ' Call Exception manager to handle exceptions
                        ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                    End Try

                End If
            Next
        Catch exc As Exception
            Dim objExManager As AdditionalInfo

            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
            BuildCacheDS = False
        End Try
    End Function
    ''' <summary>
    ''' Same table and sizing as BuildCacheDS, but over the Items of the current request.
    ''' </summary>
    Public Function BuildContxtSysDS(ByRef cacheDataset As DataSet, Optional ByVal Filter As Integer = 0, Optional ByRef totalCount As Double = 0) As Boolean
        BuildContxtSysDS = True
        Try
            BuildStructure(cacheDataset)
            Dim valuePair As DictionaryEntry
            Dim valueSize As Double
            Dim valueRow As DataRow
            For Each valuePair In Context.Items
                If TypeOf valuePair.Key Is String Then
                    Try
                        ' Never changed here, so rows are added only when Filter is 0 or -1.
                        Dim section As Integer = -1
                        Dim stream As MemoryStream
                        Try
                            stream = beldaVan.Support.Utilities.BinarySerialize(valuePair.Value)
                            totalCount += stream.Length
                            valueSize = stream.Length
                        Catch exc As Exception
                            valueSize = 0
                        End Try
                        valueRow = cacheDataset.Tables("Cache").NewRow
                        valueRow.Item("Description") = ""
                        valueRow.Item("Key") = valuePair.Key
                        valueRow.Item("ActualSize") = valueSize
                        valueRow.Item("Size") = beldaVan.Core.Support.Utilities.ReturnFileSize(valueSize)
                        Dim key As String
                        ' The text before the first dot names the section, e.g.
                        ' "System.CurrentRoot" gives "System". Keys without a dot are "custom".
                        If valuePair.Key.ToString.IndexOf(".") > -1 Then
                            key = valuePair.Key.ToString.Substring(0, valuePair.Key.ToString.IndexOf("."))
                            valueRow.Item("Section") = key

                        Else
                            valueRow.Item("Section") = "custom"
                        End If
                        ' The value itself, not its type name, goes into ObjectType; contextGrid
                        ' shows this column as the value.
                        valueRow.Item("ObjectType") = valuePair.Value
                        If Filter = 0 Or section = Filter Then cacheDataset.Tables("Cache").Rows.Add(valueRow)
                    Catch exc As Exception
                        ' Call Exception manager to handle exceptions
                        ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                    End Try

                End If
            Next
        Catch exc As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
            BuildContxtSysDS = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the table from application state by index and returns False only when the loop itself
    ''' fails. A non-empty Filter keeps only keys containing it, compared in lower case, so "menu"
    ''' matches "Portal.MenuCache". As in BuildCacheDS, totalCount also counts entries the filter
    ''' drops, because the size is added before the filter check.
    ''' </summary>
    Public Function BuildAppDS(ByRef appDataset As DataSet, Optional ByVal Filter As String = "", Optional ByRef totalCount As Double = 0) As Boolean
        BuildAppDS = True
        Try
            BuildStructure(appDataset)

            Dim item As Integer
            Dim strKey As String
            Dim valueSize As Double
            Dim valueRow As DataRow
            Dim serial As XmlSerializer
            For item = 0 To Application.Keys.Count - 1
                Try
                    strKey = Application.GetKey(item)
                    Dim stream As MemoryStream
                    Try
                        ' The serialized length is the size; a failure counts as 0.
                        stream = beldaVan.Support.Utilities.BinarySerialize(Application.Item(strKey))
                        totalCount += stream.Length
                        valueSize = stream.Length
                    Catch exc As Exception
                        valueSize = 0
                    End Try

                    valueRow = appDataset.Tables("Cache").NewRow
                    valueRow.Item("Key") = strKey
                    ' Rows failing the filter are created but never added to the table.
                    If Filter.Length = 0 OrElse (Filter.Length > 0 And strKey.ToLower.IndexOf(Filter.ToLower) > -1) Then
                        valueRow.Item("Size") = beldaVan.Core.Support.Utilities.ReturnFileSize(valueSize)
                        valueRow.Item("ActualSize") = valueSize
                        Dim strID As String
                        Dim strSubID As String
                        Dim parseslash As Boolean = False
                        Dim section As Integer = -1
                        Dim strDescrip As String = ""
                        If strKey.Length > 0 Then
                            strID = strKey
                            ' strID is the text before the first colon, or the whole key when
                            ' there is none.
                            If strKey.IndexOf(":") > -1 Then strID = strKey.Substring(0, strKey.IndexOf(":"))

                            ' A numeric id with a colon gets the section title when the type's
                            ' Value is above 0, otherwise "unknown". The XmlSerializer probe then
                            ' sets Serialize to 1 or 0.
                            If IsNumeric(strID) AndAlso strKey.IndexOf(":") > -1 Then
                                If _portalSettings.SectionTypes.Section(strID, True).Value > 0 Then
                                    valueRow.Item("Section") = _portalSettings.SectionTypes.Section(strID, True).Title
                                Else
                                    valueRow.Item("Section") = "unknown"
                                End If
                                Try
                                    serial = New XmlSerializer(Application.Item(strKey).GetType)
                                    valueRow.Item("Serialize") = 1
                                Catch objex As Exception
                                    valueRow.Item("Serialize") = 0
                                End Try
                            Else
                                ' Keys without a colon that have an extension and map to an
                                ' existing file under the site get code -1. The grid turns that
                                ' code into a direct link to the key.
                                If strKey.IndexOf(":") = -1 AndAlso System.IO.Path.GetExtension(strKey) <> "" AndAlso System.IO.File.Exists(Server.MapPath(strKey)) Then
                                    valueRow.Item("Section") = "file reference"
                                    valueRow.Item("Serialize") = -1
                                Else
                                    ' Boolean values are treated as path markers: code -2 (shown
                                    ' as "File missing") with an extension, otherwise -3 (shown as
                                    ' "Directory"). All other values are "custom" and probed for
                                    ' XML serialization.
                                    If TypeOf (Application(strKey)) Is Boolean Then
                                        If System.IO.Path.GetExtension(strKey) <> "" Then
                                            valueRow.Item("Section") = "file reference"
                                            valueRow.Item("Serialize") = -2
                                        Else
                                            valueRow.Item("Section") = "directory reference"
                                            valueRow.Item("Serialize") = -3
                                        End If
                                    Else

                                        valueRow.Item("Section") = "custom"
                                        Try
                                            serial = New XmlSerializer(Application.Item(strKey).GetType)
                                            valueRow.Item("Serialize") = 1
                                        Catch objex As Exception
                                            valueRow.Item("Serialize") = 0
                                        End Try
                                    End If
                                End If
                            End If
                        Else
                            ' For an empty key only Section is set; Serialize is left unset.
                            valueRow.Item("Section") = "custom"
                        End If

                        ' GetType on a Nothing value throws; the per-entry Catch publishes it and
                        ' that key gets no row.
                        valueRow.Item("ObjectType") = Application(strKey).GetType.FullName
                        appDataset.Tables("Cache").Rows.Add(valueRow)
                    End If
                Catch objex As Exception
                    Dim objExManager As AdditionalInfo

                    ' Call Exception manager to handle exceptions
                    ExceptionManager.Publish(objex, AdditionalInfo.SetInfo(Context))
                End Try
            Next

        Catch exc As Exception
            Dim objExManager As AdditionalInfo

            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
            BuildAppDS = False
        End Try
    End Function
    ''' <summary>
    ''' Adds one Key/Value/Section row. Because Key is the primary key, a repeated key throws and is
    ''' published, so only the first row for a key is kept.
    ''' </summary>
    Private Sub AddSection(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByRef ctxDataset As DataSet)
        Try
            Dim row As DataRow
            row = ctxDataset.Tables("Context").NewRow
            row.Item("Key") = Key
            row.Item("Value") = Value
            row.Item("Section") = Section
            ctxDataset.Tables("Context").Rows.Add(row)
        Catch objException As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Context table from the portal configuration reader. The first result set adds one
    ''' "System.Is&lt;Name&gt;" row per entry, with its Release flag as "True" or "False". The next
    ''' two result sets are skipped, the fourth gives config settings, and the fifth gives page
    ''' access strings. The reader is closed in Finally on every path.
    ''' </summary>
    Public Function BuildContextDS(ByRef ctxDataset As DataSet, Optional ByVal Filter As String = "", Optional ByRef totalCount As Double = 0) As Boolean
        BuildContextDS = True
        Dim objReader As SqlDataReader = Nothing
        Try
            BuildSections(ctxDataset)
            'now let our friend access this...
            objReader = CType(objHub, beldaVan.Data.Hub).Config.GetConfigByPortalSR(_portalSettings.IDPortal)
            If Not objReader Is Nothing AndAlso objReader.HasRows Then
                While objReader.Read
                    ' The Boolean passed to the String parameter becomes "True" or "False".
                    If CType(objReader("Release"), Boolean) Then AddSection(objReader("Name"), CType("System.Is" & objReader("Name"), String), True, ctxDataset) Else AddSection(objReader("Name"), CType("System.Is" & objReader("Name"), String), False, ctxDataset)
                End While

                ' The two NextResult calls skip the result sets between the first set and the
                ' settings set. Their count must match the order of the sets GetConfigByPortalSR
                ' returns.
                objReader.NextResult()
                objReader.NextResult()
                If Not objReader Is Nothing AndAlso objReader.HasRows Then
                    While objReader.Read
                        AddSection(objReader("ConfigName"), objReader("SettingName"), objReader("SettingValue"), ctxDataset)
                    End While
                End If

                objReader.NextResult()
                If Not objReader Is Nothing AndAlso objReader.HasRows Then
                    Dim accessString As String
                    While objReader.Read

                        accessString = ""
                        If CType(objReader("IsValid"), Boolean) Then
                            ' Builds a query fragment from the positive ids: tabid 5 and elid 7
                            ' give "tabid=5&elid=7", while tabid 0 and elid 7 give "elid=7". Rows
                            ' whose IsValid is false get an empty string.
                            If objReader("tabid") > 0 Then accessString = accessString & IIf(accessString.Length <> 0, "&", "") & "tabid=" & objReader("tabid")
                            If objReader("elid") > 0 Then accessString = accessString & IIf(accessString.Length <> 0, "&", "") & "elid=" & objReader("elid")
                        Else
                            accessString = ""
                        End If
                        AddSection(objReader("ConfigName"), objReader("PageName"), accessString, ctxDataset)

                    End While
                End If
            End If


        Catch objException As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Context))

            BuildContextDS = False
        Finally
            If Not objReader Is Nothing Then objReader.Close()
        End Try
    End Function
    ''' <summary>
    ''' Styles each data row, points its delete button at the application entry, and turns the
    ''' Serialize code into the view link's text and target.
    ''' </summary>
    Private Sub appGrid_ItemDataBound(sender As Object, e As DataGridItemEventArgs) Handles appGrid.ItemDataBound
        Dim objClear As ImageButton
        Dim lblKey As Label
        Dim lblObject As Label
        Dim lblSection As Label
        Dim lblSize As Label
        Dim hlView As HyperLink
        Dim vs As Object
        Try
            ' Header, footer and pager rows are left untouched.
            If e.Item.itemtype = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                ' Highlights the row on hover and restores its own item or alternating class on
                ' mouse out.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.itemtype = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & appGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & appGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                objClear = e.Item.FindControl("aClear")
                lblKey = e.Item.FindControl("aKey")
                lblObject = e.Item.FindControl("aObject")
                lblSection = e.Item.FindControl("aSection")
                lblSize = e.Item.FindControl("aSize")
                hlView = e.Item.FindControl("aView")

                objClear.ImageUrl = objPageUtils.BuildImagePath("admin/delete.gif", 0, beldaVan.Core.Support.NothingTypes.None, False, "")

                ' CommandName 0 tells Delete_Click to remove the entry from application state; the
                ' key travels in CommandArgument.
                objClear.CommandName = 0
                objClear.CommandArgument = DataBinder.Eval(e.Item.DataItem, "Key")

                beldaVan.Core.Support.Utilities.FormatLabel(DataBinder.Eval(e.Item.DataItem, "Key"), lblKey, 20, "", True)
                lblObject.Text = DataBinder.Eval(e.Item.DataItem, "ObjectType")
                lblSection.Text = DataBinder.Eval(e.Item.DataItem, "Section")
                lblSize.Text = DataBinder.Eval(e.Item.DataItem, "Size")

                vs = DataBinder.Eval(e.Item.DataItem, "Serialize")
                ' Codes from BuildAppDS: 1 links to the XML view with Type=0, 0 disables the link,
                ' -1 links to the file itself, and -2 and -3 show text only.
                If vs = 1 Then
                    hlView.Text = "Click to view object"
                    hlView.NavigateUrl = "/teleport/cache.aspx?Query=" & Server.UrlEncode(CStr(DataBinder.Eval(e.Item.DataItem, "Key"))) & "&Type=0"
                Else
                    If vs = 0 Then
                        hlView.Text = "unable to view"
                        hlView.Enabled = False
                    Else
                        If vs = -1 Then
                            hlView.Text = "Click to view file"
                            hlView.NavigateUrl = DataBinder.Eval(e.Item.DataItem, "Key")
                        Else
                            If vs = -2 Then
                                hlView.Text = "File missing"
                                hlView.Enabled = False
                            Else
                                If vs = -3 Then
                                    hlView.Text = "Directory"
                                    hlView.Enabled = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch exc As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Same row setup for cache entries, but with CommandName 1, so Delete_Click removes from
    ''' Context.Cache.
    ''' </summary>
    Private Sub cacheGrid_ItemDataBound(sender As Object, e As DataGridItemEventArgs) Handles cacheGrid.ItemDataBound
        Dim objClear As ImageButton
        Dim lblKey As Label
        Dim lblDescription As Label
        Dim lblObject As Label
        Dim lblSize As Label
        Dim lblSection As Label
        Dim hlSerialize As HyperLink
        Try
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.itemtype = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & cacheGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & cacheGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If
                objClear = e.Item.FindControl("cClear")
                lblKey = e.Item.FindControl("cKey")
                lblDescription = e.Item.FindControl("cDescription")
                lblObject = e.Item.FindControl("cObject")
                lblSection = e.Item.FindControl("cSection")
                lblSize = e.Item.FindControl("cSize")
                hlSerialize = e.Item.FindControl("cView")


                objClear.ImageUrl = objPageUtils.BuildImagePath("admin/delete.gif", 0, beldaVan.Core.Support.NothingTypes.None, False, "")

                objClear.CommandName = 1

                objClear.CommandArgument = DataBinder.Eval(e.Item.DataItem, "Key")

                beldaVan.Core.Support.Utilities.FormatLabel(DataBinder.Eval(e.Item.DataItem, "Key"), lblKey, 20, "", True)
                ' Empty descriptions show "n/a". Longer ones are cut to 30 characters plus "...",
                ' with the full text in the tooltip; a 42-character title shows only its first 30.
                If CStr(DataBinder.Eval(e.Item.DataItem, "Description")).Length = 0 Then
                    lblDescription.Text = "n/a"
                Else
                    lblDescription.ToolTip = DataBinder.Eval(e.Item.DataItem, "Description")
                    If lblDescription.ToolTip.Length > 30 Then
                        lblDescription.Text = lblDescription.ToolTip.Substring(0, 30) & "..."
                    Else
                        lblDescription.Text = lblDescription.ToolTip
                    End If
                End If

                lblObject.Text = DataBinder.Eval(e.Item.DataItem, "ObjectType")
                lblSection.Text = DataBinder.Eval(e.Item.DataItem, "Section")
                lblSize.Text = DataBinder.Eval(e.Item.DataItem, "Size")
                ' Only code 1 gets a link; Type=1 makes Page_Load read from Context.Cache.
                If DataBinder.Eval(e.Item.DataItem, "Serialize") = 1 Then
                    hlSerialize.Text = "Click to view object"
                    hlSerialize.NavigateUrl = "/teleport/cache.aspx?Query=" & Server.UrlEncode(CStr(DataBinder.Eval(e.Item.DataItem, "Key"))) & "&Type=1"
                Else
                    hlSerialize.Text = "unable to view"
                    hlSerialize.Enabled = False
                End If
            End If
        Catch exc As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Rows are read-only here: there is no delete button or view link. The Value label shows the
    ''' ObjectType column, which BuildContxtSysDS fills with the item's value.
    ''' </summary>
    Private Sub contextGrid_ItemDataBound(sender As Object, e As DataGridItemEventArgs) Handles contextGrid.ItemDataBound
        Dim lblKey As Label
        Dim lblValue As Label
        Dim lblSection As Label
        Dim lblSize As Label

        Try
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.itemtype = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & contextGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & contextGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If
                lblKey = e.Item.FindControl("tKey")
                lblSection = e.Item.FindControl("tSection")
                lblValue = e.Item.FindControl("tValue")
                lblSize = e.Item.FindControl("tSize")

                lblKey.Text = DataBinder.Eval(e.Item.DataItem, "Key")
                lblValue.Text = DataBinder.Eval(e.Item.DataItem, "ObjectType")
                lblSection.Text = DataBinder.Eval(e.Item.DataItem, "Section")
                lblSize.Text = DataBinder.Eval(e.Item.DataItem, "Size")
            End If
        Catch exc As Exception
            ' Call Exception manager to handle exceptions
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Each sort handler stores the clicked expression and rebinds all grids, since Page_Load does
    ''' not bind on postback.
    ''' </summary>
    Private Sub contextGrid_SortCommand(source As Object, e As DataGridSortCommandEventArgs) Handles contextGrid.SortCommand
        Me.curContextSort = e.SortExpression
        LinkDS()
    End Sub
    Private Sub appGrid_SortCommand(source As Object, e As DataGridSortCommandEventArgs) Handles appGrid.SortCommand

        Me.curAppSort = e.SortExpression
        LinkDS()

    End Sub
    Private Sub cacheGrid_SortCommand(source As Object, e As DataGridSortCommandEventArgs) Handles cacheGrid.SortCommand
        Me.curCacheSort = e.SortExpression
        LinkDS()
    End Sub

    ''' <summary>
    ''' Each page handler stores the new index in ViewState first, so LinkDS reads it when
    ''' rebinding.
    ''' </summary>
    Private Sub cacheGrid_PageIndexChanged(source As Object, e As DataGridPageChangedEventArgs) Handles cacheGrid.PageIndexChanged

        Me.CacheIndex = e.NewPageIndex
        LinkDS()

    End Sub
    Private Sub contextGrid_PageIndexChanged(source As Object, e As DataGridPageChangedEventArgs) Handles contextGrid.PageIndexChanged

        Me.ContextIndex = e.NewPageIndex
        LinkDS()

    End Sub
    Private Sub appGrid_PageIndexChanged(source As Object, e As DataGridPageChangedEventArgs) Handles appGrid.PageIndexChanged
        Me.AppIndex = e.NewPageIndex
        LinkDS()


    End Sub
    ''' <summary>
    ''' Removes the entry named by the clicked button's CommandArgument: from Context.Cache when
    ''' CommandName is 1, otherwise from application state. Errors are ignored and all grids are
    ''' rebound. The late-bound access needs a sender exposing CommandName and CommandArgument, as
    ''' the ImageButtons set up in the ItemDataBound handlers do.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim strKey As String = sender.CommandArgument
        If CInt(sender.CommandName) = 1 Then
            Try
                Context.Cache.Remove(strKey)
            Catch objex As Exception
            End Try
        Else
            Try
                Context.Application.Remove(strKey)
            Catch objex As Exception
            End Try
        End If
        LinkDS()
    End Sub

    ''' <summary>
    ''' Shared by all three per-page dropdowns. A new page size makes the old indexes meaningless,
    ''' so all three lists go back to page 0.
    ''' </summary>
    Private Sub appPage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles appPage.SelectedIndexChanged, contextPage.SelectedIndexChanged, cachePage.SelectedIndexChanged
        AppIndex = 0
        ContextIndex = 0
        CacheIndex = 0
        LinkDS()
    End Sub
    ''' <summary>
    ''' Rebuilds the dropdown with index 0 and different arguments before rebinding, so LinkDS reads
    ''' the page size from the freshly built list.
    ''' </summary>
    Private Sub appReset_Click(sender As Object, e As EventArgs) Handles appReset.Click
        beldaVan.Core.Support.DropDowns.PerPageDropdown(appPage, 0, 10, 5, " items/page")
        LinkDS()
    End Sub
    Private Sub cacheReset_Click(sender As Object, e As EventArgs) Handles cacheReset.Click
        beldaVan.Core.Support.DropDowns.PerPageDropdown(cachePage, 0, 10, 5, " items/page")
        LinkDS()
    End Sub
    Private Sub contextReset_Click(sender As Object, e As EventArgs) Handles contextReset.Click
        beldaVan.Core.Support.DropDowns.PerPageDropdown(contextPage, 0, 10, 5, " items/page")
        LinkDS()
    End Sub
End Class
End Namespace
