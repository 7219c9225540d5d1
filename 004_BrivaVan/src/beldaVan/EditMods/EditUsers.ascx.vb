' Declares the state of a portal module user control. It holds a few private helper and
' data-access references, then a long set of protected WithEvents fields typed as ASP.NET, HTML
' and Infragistics server controls: text boxes, drop-down and check-box lists, list boxes, tab
' strips, a data grid, table rows, panels, labels, and link and image buttons. No logic appears
' here, because the constructor and InitializeComponent have empty bodies. Construction therefore
' only calls the base constructor and runs the initializer that stores Me in portalModule. Every
' other field stays Nothing or zero until assigned, and Option Strict Off lets code in the file
' use late binding and implicit narrowing conversions.
Option Strict Off
Imports beldaVan.Support
Imports PriteLix.SupportModule
Imports PriteLix.cssBELDANIA
Imports beldaVan.Modules
Imports PriteLix.MiveVo
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebChart
Imports System.Configuration.ConfigurationSettings
Imports beldaVan.EditMods

Namespace beldaVan.EditMods

    Partial Public Class EditUsers
        Inherits PortalModuleControl

        ''' <summary>
        ''' ItemID and ResultCount are value-type Integers, so both start at 0 rather than Nothing.
        ''' Code that tests them cannot tell a 0 set on purpose from one that was never set.
        ''' </summary>
        Private ItemID As Integer
        Private ResultCount As Integer
        ''' <summary>
        ''' These three helper references and objHub have no initializers, so each is Nothing until
        ''' assigned. Calling a member on one before that raises a NullReferenceException.
        ''' </summary>
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' Gets Me during construction, after the base constructor has run. It is the same object
        ''' seen through its base type, so overridable members called through it still reach this
        ''' class's overrides.
        ''' </summary>
        Private portalModule As PortalModuleControl = Me

        ''' <summary>
        ''' A CheckBoxList allows several items to be selected at once, and each ListItem keeps its
        ''' own Selected flag. Reading the full choice means looping over Items, because
        ''' SelectedValue gives only the first selected item.
        ''' </summary>
        Protected WithEvents mViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents rRequestText As System.Web.UI.WebControls.TextBox
        Protected WithEvents rIgnoreStats As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rIsPublic As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rName As System.Web.UI.WebControls.TextBox
        Protected WithEvents rPortalID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rCode As System.Web.UI.WebControls.TextBox
        Protected WithEvents rBlockAccess As System.Web.UI.WebControls.CheckBox
        Protected WithEvents rDescription As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' UltraWebTab is the Infragistics tab control. tabRole and tabList are separate instances,
        ''' each with its own tab collection and selected tab.
        ''' </summary>
        Protected WithEvents tabRole As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents luRequest As System.Web.UI.WebControls.DropDownList
        Protected WithEvents luRequestMessage As System.Web.UI.WebControls.TextBox
        Protected WithEvents luRoles As System.Web.UI.WebControls.DropDownList
        Protected WithEvents luRelease As System.Web.UI.WebControls.Label
        Protected WithEvents uMessageFormat As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uFirstName As System.Web.UI.WebControls.TextBox
        Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' Setting Visible to False on a server-side HtmlTableRow leaves the row out of the
        ''' rendered HTML altogether, rather than hiding it with styling. The same applies to the
        ''' other row fields.
        ''' </summary>
        Protected WithEvents rowUsername As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowStyle As System.Web.UI.HtmlControls.HtmlTableRow
        ''' <summary>
        ''' A ListBox uses single selection unless its SelectionMode is Multiple. In that mode
        ''' SelectedIndex reports only the lowest selected index.
        ''' </summary>
        Protected WithEvents linkList As System.Web.UI.WebControls.ListBox
        Protected WithEvents tblItem As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' An ImageButton posts back and raises Click with the pixel coordinates of the point
        ''' clicked on the image.
        ''' </summary>
        Protected WithEvents UserLinkBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents linkUserRole As System.Web.UI.WebControls.Label
        Protected WithEvents curSort As System.Web.UI.WebControls.Label

        ''' <summary>
        ''' Declaring a field WithEvents makes VB wrap it in a property. Assigning a new control to
        ''' it detaches any Handles-bound handlers from the old control and attaches them to the new
        ''' one.
        ''' </summary>
        Protected WithEvents uRememberMe As System.Web.UI.WebControls.CheckBox
        Protected WithEvents uSystemContact As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uPreferredContact As System.Web.UI.WebControls.DropDownList
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uViewModules As System.Web.UI.WebControls.DropDownList
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents RoleReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents uTestPassword As System.Web.UI.WebControls.Button
        Protected WithEvents rowFindBy As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents curRoleID As System.Web.UI.WebControls.Label
        Protected WithEvents uSetPassword As System.Web.UI.WebControls.Button
        Protected WithEvents RoleList As System.Web.UI.WebControls.ListBox
        Protected WithEvents uLanguageID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uUserTypeID As beldaVan.Support.GlobalControl
        Protected WithEvents PortalReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents uDateFormat As System.Web.UI.WebControls.TextBox
        Protected WithEvents noUsers As System.Web.UI.WebControls.Label
        Protected WithEvents uRequestPXC As System.Web.UI.WebControls.Button
        Protected WithEvents RoleAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RoleEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RoleDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' A LinkButton renders as a hyperlink that posts back through client script, so it cannot
        ''' post back in a browser with scripting turned off.
        ''' </summary>
        Protected WithEvents updateRole As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelRole As System.Web.UI.WebControls.LinkButton
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents EditRolePane As System.Web.UI.WebControls.Panel
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents curUserID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' theMessage and theMessage2 share the MessageControl type but are separate instances, as
        ''' are the SystemMSG1 and SystemMSG2 panels. Changing one therefore leaves its counterpart
        ''' as it was.
        ''' </summary>
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents RoleIndex As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents EnumRoles As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents UserList As System.Web.UI.WebControls.ListBox
        Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents tUserID As System.Web.UI.WebControls.Label
        Protected WithEvents tUserType As System.Web.UI.WebControls.Label
        Protected WithEvents tUserTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tUserRelease As System.Web.UI.WebControls.Label
        Protected WithEvents UserViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents UserReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents UserEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents UserAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents UserDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents uUsername As System.Web.UI.WebControls.TextBox
        Protected WithEvents uPassword As System.Web.UI.WebControls.TextBox
        Protected WithEvents uLocation As System.Web.UI.WebControls.TextBox
        Protected WithEvents uOccupation As System.Web.UI.WebControls.TextBox
        Protected WithEvents uInterests As System.Web.UI.WebControls.TextBox
        Protected WithEvents uBiography As beldaVan.Support.EditorControl
        Protected WithEvents uSignature As beldaVan.Support.EditorControl
        Protected WithEvents uFakeEmail As System.Web.UI.WebControls.TextBox
        Protected WithEvents uURL As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' A DataGrid fills its rows only when DataBind is called. On later postbacks it rebuilds
        ''' them from view state, unless view state is disabled.
        ''' </summary>
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents uMSNIM As System.Web.UI.WebControls.TextBox
        Protected WithEvents uICQ As System.Web.UI.WebControls.TextBox
        Protected WithEvents uAIM As System.Web.UI.WebControls.TextBox
        Protected WithEvents uYahoo As System.Web.UI.WebControls.TextBox
        Protected WithEvents uEmail As System.Web.UI.WebControls.TextBox
        Protected WithEvents uScreenName As System.Web.UI.WebControls.TextBox
        Protected WithEvents uFullName As System.Web.UI.WebControls.TextBox
        Protected WithEvents uJoinDate As System.Web.UI.WebControls.TextBox
        Protected WithEvents uLastLoginDate As System.Web.UI.WebControls.TextBox
        Protected WithEvents uFirstPageDate As System.Web.UI.WebControls.TextBox
        Protected WithEvents uLastPageDate As System.Web.UI.WebControls.TextBox
        Protected WithEvents uLoginAttempt As System.Web.UI.WebControls.TextBox
        Protected WithEvents uAttemptDate As System.Web.UI.WebControls.TextBox
        Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents uIsAnonymous As System.Web.UI.WebControls.CheckBox
        Protected WithEvents uPhotoURL As System.Web.UI.WebControls.TextBox
        Protected WithEvents itemType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uStyle As System.Web.UI.WebControls.TextBox
        Protected WithEvents uTimeZone As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uApproved As System.Web.UI.WebControls.DropDownList
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents uProfileApproved As System.Web.UI.WebControls.CheckBox
        Protected WithEvents uPortal As System.Web.UI.WebControls.DropDownList
        Protected WithEvents uPossibleMatch As System.Web.UI.WebControls.DropDownList
        Protected WithEvents upxcGUID As System.Web.UI.WebControls.TextBox
        Protected WithEvents luState As System.Web.UI.WebControls.Label
        Protected WithEvents updateUser As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelUser As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditUserPane As System.Web.UI.WebControls.Panel
        Protected WithEvents tblRole As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblUser As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' luUser and tUSERs use the DbCombo type from beldaVan.Control rather than a framework
        ''' list control, so their members and behaviour come from that type.
        ''' </summary>
        Protected WithEvents luUser As beldaVan.Control.DbCombo
        Protected WithEvents tblDisplay As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' A Label renders its Text inside a span element. Text changed after view-state tracking
        ''' begins is kept in view state, so a value set here survives a postback.
        ''' </summary>
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents tUSERs As beldaVan.Control.DbCombo
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents tblLink As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents uStateModule As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowList As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowCombo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
        Protected WithEvents titleRelease As System.Web.UI.WebControls.Label

        ''' <summary>
        ''' The empty body still implicitly calls the base class's parameterless constructor, then
        ''' runs the field initializers, which is how portalModule receives its value.
        ''' </summary>
        Public Sub New()
        End Sub

#Region " Web Form Designer Generated Code "

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        ''' <summary>
        ''' Declared as Object with no initializer, so it holds Nothing. The empty
        ''' InitializeComponent above carries DebuggerStepThrough, which makes the debugger step
        ''' over it instead of into it.
        ''' </summary>
        Private designerPlaceholderDeclaration As System.Object

#End Region

    End Class

End Namespace
