' Declares the server controls of a page-management user control derived from
' beldaVan.PortalModuleControl: a listing that can be filtered and paged, plus an edit form laid
' out on a tab control. ASP.NET binds each Protected WithEvents field to the markup control whose
' ID matches its name when the control tree is built. Renaming either side alone leaves the field
' Nothing at run time. WithEvents lets handlers attach with Handles clauses. No logic is declared
' here. The fields are state shared by every part of the partial class.
Imports System.Data.SqlClient
Imports System.Math

Imports System.ComponentModel

Imports System.Web
Imports System.Web.Mail

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports ActiveUp.WebControls

Imports beldaVan.Control

Imports BrivaVan
Imports BrivaVan.Page
Imports BrivaVan.RoleModule

Imports beldaVan
Imports beldaVan.Functions
Imports beldaVan.Methods

Imports Microsoft.VisualBasic

Namespace BrivaVan.Manage

    Partial Public Class Page
        Inherits beldaVan.PortalModuleControl

#Region "Web Form Designer Generated Code"

        ''' <summary>
        ''' LinkButton posts back without validating a form of its own. Its Click event is the hook
        ''' for saving from the listing.
        ''' </summary>
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' Both dropdowns hold the filter criteria. Their selected values survive postbacks through
        ''' view state until filterbutton is clicked.
        ''' </summary>
        Protected WithEvents pageStatus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pageState As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' These four ImageButtons drive paging. An ImageButton raises Click with the click
        ''' coordinates, so any Handles routine must accept ImageClickEventArgs.
        ''' </summary>
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.ImageButton
        Protected WithEvents showPageListing As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' Both buttons apply to the edit form, not the listing. Keeping them apart from
        ''' updatebutton lets each kind of save have its own handler.
        ''' </summary>
        Protected WithEvents updatePage As System.Web.UI.WebControls.ImageButton
        Protected WithEvents cancelPage As System.Web.UI.WebControls.ImageButton
        ''' <summary>
        ''' The edit fields below are hosted inside this tab control's tabs. Depending on how the
        ''' tabs are templated, a field may only be reachable after the tab's content has been
        ''' created.
        ''' </summary>
        Protected WithEvents tabPage As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' The message control and its panel form the feedback area. Toggling the panel's Visible
        ''' hides the message without clearing it.
        ''' </summary>
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' The HtmlTable and HtmlTableRow fields need runat=server in the markup. Setting Visible
        ''' to False removes the element from the rendered output entirely.
        ''' </summary>
        Protected WithEvents tablePanel As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblInfo As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' IsInfo and NoInfo are paired rows. Showing one and hiding the other switches between a
        ''' filled and an empty state.
        ''' </summary>
        Protected WithEvents IsInfo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents NoInfo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents tblPageList As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblPageEdit As System.Web.UI.HtmlControls.HtmlTable

        ''' <summary>
        ''' pPageTypeID, pSelectType, pPageType, the image, CSS and editor fields are
        ''' beldaVan.Support types. How they read and write their values is defined by that
        ''' library.
        ''' </summary>
        Protected WithEvents pPageTypeID As beldaVan.Support.GlobalControl

        ''' <summary>
        ''' Free-text page header settings. A TextBox returns its Text as typed, so an empty box
        ''' yields an empty string, never Nothing.
        ''' </summary>
        Protected WithEvents pMetaRefresh As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaLocation As System.Web.UI.WebControls.TextBox
        Protected WithEvents pPageTop As System.Web.UI.WebControls.TextBox
        Protected WithEvents pPageOnLoad As System.Web.UI.WebControls.TextBox
        Protected WithEvents pPageOnRefresh As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaAbstract As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaAuthor As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaKeyword As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaCopyright As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaRevisit As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMetaExpire As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' pMetaRobots offers a fixed set of options, unlike the free-text meta fields above. Its
        ''' SelectedValue must match an existing item when set from code, or ASP.NET throws.
        ''' </summary>
        Protected WithEvents pMetaRobots As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pIsStart As System.Web.UI.WebControls.CheckBox

        Protected WithEvents pSelectType As beldaVan.Support.SectionControl
        Protected WithEvents pPageType As beldaVan.Support.PageControl
        ''' <summary>
        ''' The display-option dropdowns share one rule: a value set from stored data must exist
        ''' among their items.
        ''' </summary>
        Protected WithEvents pTitleBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pTabList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pPopupBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pStatusBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pMenuBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pFacesID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pSkinsID As System.Web.UI.WebControls.DropDownList

        Protected WithEvents pTabs As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pSecure As System.Web.UI.WebControls.CheckBox

        Protected WithEvents pImageOff As beldaVan.Support.ImageControl
        Protected WithEvents pImageOn As beldaVan.Support.ImageControl
        ''' <summary>
        ''' pOrder is a Label, so its value is shown but not posted back as editable input.
        ''' </summary>
        Protected WithEvents pOrder As System.Web.UI.WebControls.Label
        Protected WithEvents pRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents pMobile As System.Web.UI.WebControls.TextBox
        Protected WithEvents pURL As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' pViewRoles allows several selections. Reading it means walking Items and checking each
        ''' item's Selected.
        ''' </summary>
        Protected WithEvents pViewRoles As System.Web.UI.WebControls.CheckBoxList

        ''' <summary>
        ''' Column text boxes return raw strings. Any numeric use needs parsing that copes with
        ''' blank or non-numeric input.
        ''' </summary>
        Protected WithEvents pColLeft As System.Web.UI.WebControls.TextBox
        Protected WithEvents pColCenter As System.Web.UI.WebControls.TextBox
        Protected WithEvents pColRight As System.Web.UI.WebControls.TextBox

        ''' <summary>
        ''' One CSS control per layout region: header, left, center, right and footer.
        ''' </summary>
        Protected WithEvents pCSSHeader As beldaVan.Support.CssControl
        Protected WithEvents pCSSLeft As beldaVan.Support.CssControl
        Protected WithEvents pCSSCenter As beldaVan.Support.CssControl
        Protected WithEvents pCSSRight As beldaVan.Support.CssControl
        Protected WithEvents pCSSFooter As beldaVan.Support.CssControl

        ''' <summary>
        ''' pItemType and pItemID are edited as a pair. The ID is free text, so its type is not
        ''' enforced by the control.
        ''' </summary>
        Protected WithEvents pItemType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pItemID As System.Web.UI.WebControls.TextBox

        Protected WithEvents pDescription As beldaVan.Support.EditorControl

        ''' <summary>
        ''' Each CheckBox posts only its Checked state, which reads False when the box is unchecked.
        ''' </summary>
        Protected WithEvents pLogin As System.Web.UI.WebControls.CheckBox
        Protected WithEvents pReturnTo As System.Web.UI.WebControls.CheckBox
        Protected WithEvents pShowMobile As System.Web.UI.WebControls.CheckBox

        ''' <summary>
        ''' pStatus and pLockContent are single-choice settings that face the same item-existence
        ''' rule when preselected.
        ''' </summary>
        Protected WithEvents pStatus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pLockContent As System.Web.UI.WebControls.DropDownList

        ''' <summary>
        ''' Each region's settings pair two dropdowns with one free-text box.
        ''' </summary>
        Protected WithEvents pColAHeader As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColVHeader As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColHeader As System.Web.UI.WebControls.TextBox

        ''' <summary>
        ''' Same three-control layout for the footer region.
        ''' </summary>
        Protected WithEvents pColAFooter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColVFooter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColFooter As System.Web.UI.WebControls.TextBox

        ''' <summary>
        ''' The left and center regions follow the same dropdown pattern.
        ''' </summary>
        Protected WithEvents pColALeft As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColVLeft As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pColACenter As System.Web.UI.WebControls.DropDownList

#End Region

    End Class

End Namespace
