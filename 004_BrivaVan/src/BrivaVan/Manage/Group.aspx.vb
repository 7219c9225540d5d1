' Declares part of a page module, Group, built on PortalModuleControl. It holds references to the
' page's controls, including two UltraWebTab controls (tabGroup and tabItem), two DataGrids,
' paging image buttons, drop-down lists and message panels, along with helper objects and
' per-request counters. The class has no logic of its own: the constructor and InitializeComponent
' are empty, and the helper fields are declared without being created, so any code that uses them
' must assign them first. Every plain field lives for one request only, because ASP.NET builds a
' new instance of the page class for each request.
#Region "Namespaces"
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Mobile
Imports PriteLix.Support
Imports beldaVan.Support
Imports beldaVan.Control
Imports BrivaVan.Control
Imports Infragistics.WebUI.WebSchedule
Imports beldaVan.Menus
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebTab
Imports BrivaVan.Data
Imports beldaVan

#End Region

Namespace BrivaVan.Manage

    Partial Public Class Group
        Inherits PortalModuleControl

#Region "Declarations"

        ''' <summary>
        ''' Starts at 0 on every request, and nothing here sets it, so it holds a value only after
        ''' code in the same request assigns one.
        ''' </summary>
        Private ResultCount As Integer
        ''' <summary>
        ''' A new Hashtable is made with each page instance. Keys are matched by Equals: adding a
        ''' key that is already present with Add throws, while assigning through the indexer
        ''' replaces the old value.
        ''' </summary>
        Dim idHash As New Hashtable

        ''' <summary>
        ''' These four helpers start as Nothing, so calling a member on any of them before it is
        ''' assigned raises a NullReferenceException.
        ''' </summary>
        Private objUtils As DBConvertNulls
        ''' <summary>
        ''' Set to the current instance during construction, so it is a base-typed reference to this
        ''' same control rather than a separate module.
        ''' </summary>
        Private portalModule As portalModuleControl = Me
        Private objControlUtils As DropDowns
        Private objPageUtils As Utilities
        Private objHub As Hub

#End Region

        ''' <summary>
        ''' Field initializers, including the new Hashtable and the Me reference above, run after
        ''' the base constructor and before this empty body.
        ''' </summary>
        Public Sub New()
        End Sub

#Region "Code Placed here by Web Form Designer"
        'Required by the Web Form Designer
        Private designerPlaceholderDeclaration As System.Object


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

#End Region

#Region "Code Rendered by Manager"

        ''' <summary>
        ''' ASP.NET sets each of these fields to the control whose ID equals the field name, and a
        ''' field with no matching control stays Nothing. WithEvents lets handler methods attach to
        ''' a control's events through Handles clauses.
        ''' </summary>
        Protected WithEvents switchFind As System.Web.UI.WebControls.HyperLink
        Protected WithEvents switchFilter As System.Web.UI.WebControls.HyperLink
        Protected WithEvents imgFind As System.Web.UI.WebControls.Image
        Protected WithEvents imgFilter As System.Web.UI.WebControls.Image
        Protected WithEvents tItems As beldaVan.Control.DbCombo
        Protected WithEvents groupLink As System.Web.UI.WebControls.DropDownList
        Protected WithEvents clearGroup As System.Web.UI.WebControls.Button
        Protected WithEvents grpSection As System.Web.UI.WebControls.DropDownList
        Protected WithEvents itemLink As System.Web.UI.WebControls.DropDownList
        Protected WithEvents itemList As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents groupList As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents showPanel As System.Web.UI.WebControls.HyperLink
        Protected WithEvents prevItem As System.Web.UI.WebControls.ImageButton
        Protected WithEvents nextItem As System.Web.UI.WebControls.ImageButton
        Protected WithEvents noGroup As System.Web.UI.WebControls.Label
        Protected WithEvents addGroup As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' A DataGrid shows rows only after its DataSource is set and DataBind is called, and it
        ''' keeps the bound rows in view state across postbacks unless view state is turned off.
        ''' </summary>
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents grpFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton

        Protected WithEvents tablePanel As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' A Label keeps its Text in view state, so a value placed here survives postbacks while
        ''' view state stays enabled, unlike the plain fields.
        ''' </summary>
        ''' <summary>
        ''' Controls inside an UltraWebTab are created as children of the tab. They are reached
        ''' through these fields only when their IDs match the names declared here.
        ''' </summary>
        Protected WithEvents tabGroup As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' A second MessageControl and Panel pair, separate from theMessage and SystemMSG1, so each
        ''' part of the page can carry its own message.
        ''' </summary>
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents showItemListing As System.Web.UI.WebControls.HyperLink
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents gIcon As beldaVan.Support.ImageControl
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents gPortalID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents updateIbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents gImgName As beldaVan.Support.ImageControl
        Protected WithEvents psItem As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gSelectType As beldaVan.Support.SectionControl
        Protected WithEvents gIName As System.Web.UI.WebControls.TextBox
        Protected WithEvents addItem As System.Web.UI.WebControls.ImageButton
        Protected WithEvents showIItemListing As System.Web.UI.WebControls.HyperLink
        Protected WithEvents showGroupListing As System.Web.UI.WebControls.HyperLink
        Protected WithEvents gViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents gGroupSections As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gGroupElements As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gDescription As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' ItemGrid is a separate DataGrid from EnumGrid, so binding, paging and sorting one leaves
        ''' the other unchanged.
        ''' </summary>
        Protected WithEvents ItemGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents gShowTitle As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gShowDescription As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gNumElements As System.Web.UI.WebControls.TextBox
        Protected WithEvents gShowPaging As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents gSort As System.Web.UI.WebControls.Label
        Protected WithEvents tabItem As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents gRelease As System.Web.UI.WebControls.DropDownList
#End Region

        ' - VARIABLES ------------------------------------------------------------------------------
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' Starts as Nothing. A DataView only filters and sorts the rows of its underlying
        ''' DataTable, so it reflects later changes to that table rather than holding a copy.
        ''' </summary>
        Dim dvList As DataView
        ''' <summary>
        ''' Both counters default to 0 and, like the other plain fields, are not kept between
        ''' postbacks unless stored elsewhere, for example in view state or a Label's Text.
        ''' </summary>
        Dim GroupsCount As Integer
        Dim CurrentGroups As Integer


    End Class


End Namespace
