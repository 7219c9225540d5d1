#Region "Namespaces"

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Diagnostics

Imports ActiveUp.Mail
Imports Infragistics.WebUI.UltraWebNavigator
Imports beldaVan.Core
Imports BrivaVan.Data

#End Region

Namespace BrivaVan.EditMods
    Partial Class EditGlossary
        Inherits beldaVan.PortalModuleControl

#Region " Component Designer Generated Code "

        Public Sub New()
            ' The base constructor must run first so the inherited portal module state exists
            ' before this control is used.
            MyBase.New()
        End Sub

        'Required by the Web Form Designer
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        ''' <summary>
        ''' Each field here is filled by ASP.NET from the control with the same ID in the .ascx
        ''' markup. The parsed markup class derives from this one, so the fields must stay
        ''' Protected. A renamed field or ID is left as Nothing, and its Handles clauses stop
        ''' firing.
        ''' </summary>
        Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' A TextBox's Text comes back from the posted form data, so its value survives a postback
        ''' even with view state turned off.
        ''' </summary>
        Protected WithEvents glAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' The field is typed as HyperLink, not Label, so the markup control with this ID has to be
        ''' a HyperLink for the field to be filled.
        ''' </summary>
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' A DataGrid keeps its rendered rows in view state, so on a postback its Items can be read
        ''' without binding it again. Turning view state off leaves the grid empty until it is
        ''' rebound.
        ''' </summary>
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        ''' <summary>
        ''' SelectedValue is taken from the posted form, but the Items list itself comes back only
        ''' through view state.
        ''' </summary>
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' LinkButtons post back through client script that ASP.NET adds to the page, so these
        ''' buttons do nothing in a browser with scripting disabled.
        ''' </summary>
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents artFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' HtmlContainerControl binds only to an HTML element marked runat="server" whose ID
        ''' matches. A plain element in the markup leaves this field as Nothing.
        ''' </summary>
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents ccPageType As beldaVan.Support.PageControl
        ''' <summary>
        ''' An HtmlTableRow set to Visible = False renders nothing, so code can hide a whole table
        ''' row and all the controls inside it through this field.
        ''' </summary>
        Protected WithEvents ListItem1 As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents ListItem2 As System.Web.UI.HtmlControls.HtmlTableRow
        ''' <summary>
        ''' The list and its current selection are restored on a postback only if the items are
        ''' still there when post data loads. With view state off, the items must be bound again
        ''' before the selection is read.
        ''' </summary>
        Protected WithEvents curGlossaryFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
        ''' <summary>
        ''' An ImageButton submits the form without client script. Its Click handler receives
        ''' ImageClickEventArgs, which carry the X and Y of the click on the image.
        ''' </summary>
        Protected WithEvents GlossaryLinkBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents linkGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents linkGlossaryFocus As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' A ListBox restores its selected items from the posted form. An item counts as selected
        ''' only if it also exists in the restored Items list.
        ''' </summary>
        Protected WithEvents linkList As System.Web.UI.WebControls.ListBox
        Protected WithEvents tblItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents glIName As System.Web.UI.WebControls.TextBox
        Protected WithEvents glCSSHighlight As beldaVan.Support.CssControl
        Protected WithEvents glFocusType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents GlossaryReleaseAllBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossarySyncAll As System.Web.UI.WebControls.ImageButton
        ''' <summary>
        ''' Button defaults to CausesValidation True. Any validator on the page has to pass before
        ''' this button's server Click handler runs, unless the markup turns validation off for the
        ''' button.
        ''' </summary>
        Protected WithEvents gRemoveWord As System.Web.UI.WebControls.Button
        Protected WithEvents gAddWord As System.Web.UI.WebControls.Button
        Protected WithEvents GlossaryCount As System.Web.UI.WebControls.Label
        Protected WithEvents GlossaryUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lgAltTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents lgSort As System.Web.UI.WebControls.Label
        Protected WithEvents lgRelease As System.Web.UI.WebControls.Label
        Protected WithEvents tblLink As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' These two buttons submit the form like any Button. Because CausesValidation defaults to
        ''' True, failing validators also stop a Click on either one unless the markup sets it
        ''' False.
        ''' </summary>
        Protected WithEvents glOK As System.Web.UI.WebControls.Button
        Protected WithEvents glCancel As System.Web.UI.WebControls.Button
        Protected WithEvents glGlossaryTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents hypTree As System.Web.UI.WebControls.HyperLink
        Protected WithEvents tGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryType As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryRelease As System.Web.UI.WebControls.Label
        Protected WithEvents GlossaryViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents lgIsHome As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgGlossaryType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgState As System.Web.UI.WebControls.Label
        Protected WithEvents rowList As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowCombo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents gTitle As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' These Label fields hold current list, filter and item IDs between postbacks. A Label's
        ''' Text survives a postback only through view state, so turning view state off on them
        ''' loses the selection.
        ''' </summary>
        Protected WithEvents curListTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents curFilterTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents glListType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gSuggestedFlag As System.Web.UI.WebControls.TextBox
        Protected WithEvents glAlphaSelect As System.Web.UI.WebControls.DropDownList
        Protected WithEvents glIGFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tGlossarys As beldaVan.Control.DbCombo
        Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents gGlossary As beldaVan.Control.DbCombo
        Protected WithEvents titleRelease As System.Web.UI.WebControls.Label
        Protected WithEvents lgGlossary As beldaVan.Control.DbCombo
        Protected WithEvents glPortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents glTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents glModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents glNumElements As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' An unchecked box sends no value in the form. On a postback, CheckBox reads that absence
        ''' as Checked = False.
        ''' </summary>
        Protected WithEvents glShowPaging As System.Web.UI.WebControls.CheckBox
        Protected WithEvents glGlossaryType As beldaVan.Support.GlobalControl
        Protected WithEvents glFilterType As beldaVan.Support.GlobalControl
        ''' <summary>
        ''' A Panel renders as a container element. Setting its Visible to False hides it together
        ''' with every child control inside.
        ''' </summary>
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents glForceTitle As System.Web.UI.WebControls.CheckBox
        Protected WithEvents glKeyValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents glDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents glStartLocation As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gWord As System.Web.UI.WebControls.TextBox
        Protected WithEvents gDefine As System.Web.UI.WebControls.TextBox
        Protected WithEvents gGlossaryType As beldaVan.Support.GlobalControl
        Protected WithEvents gAutoActive As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gAlsoSee As System.Web.UI.WebControls.ListBox
        Protected WithEvents gRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gTreeItem As System.Web.UI.WebControls.DropDownList
        Protected WithEvents TreeIndex As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curlistGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents listGlossaryList As System.Web.UI.WebControls.ListBox
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents listGlossaryReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents listGlossaryAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents listGlossaryEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents listGlossaryDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents listGlossaryTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents updatelistGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancellistGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditlistGlossaryPane As System.Web.UI.WebControls.Panel
        Protected WithEvents curGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents curGlossaryname As System.Web.UI.WebControls.TextBox
        Protected WithEvents GlossaryList As System.Web.UI.WebControls.ListBox
        Protected WithEvents gPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents GlossaryReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents GlossaryWord As System.Web.UI.WebControls.TextBox
        Protected WithEvents GlossaryDefine As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditGlossaryPane As System.Web.UI.WebControls.Panel
        Protected WithEvents tbllistGlossary As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblGlossary As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' A DropDownList raises SelectedIndexChanged only when the posted value differs from the
        ''' one saved in view state. Without AutoPostBack, the event is raised on the next form
        ''' submit rather than at once.
        ''' </summary>
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        Private designerPlaceholderDeclaration As System.Object

#End Region

#Region " Page Variables "

        ''' <summary>
        ''' A new control instance is built for every request, so itemId starts at 0 each time. It
        ''' carries nothing over from a previous postback unless it is stored elsewhere.
        ''' </summary>
        Private itemId As Integer = 0
        ''' <summary>
        ''' With no initializer, ResultCount holds 0 until code on the same request assigns it.
        ''' </summary>
        Private ResultCount As Integer
        ''' <summary>
        ''' These helper objects are Nothing until assigned, so code must create them before calling
        ''' any of their members.
        ''' </summary>
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As Hub

        'Define the properties
        Private portalModule As beldaVan.PortalModuleControl = Me

#End Region

    End Class
End Namespace
