Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports beldaVan.Support
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Security.Principal
Imports System.Web
Imports System.Web.Security

Namespace beldaVan.EditMods
Partial Public Class EditPage
    Inherits beldaVan.PortalModuleControl

    ''' <summary>
    ''' Declaring each control WithEvents lets handlers attach to its events through Handles
    ''' clauses. ASP.NET assigns each field the control with the same ID from the markup, and a
    ''' field whose ID is missing there stays Nothing.
    ''' </summary>
    Protected WithEvents artFilter As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' A LinkButton posts back through client script, so it does nothing when script is off. Its
    ''' postback carries the current artFilter selection to the server.
    ''' </summary>
    Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
    ''' <summary>
    ''' Rows added to this table from code are not rebuilt from view state on postback, so they must
    ''' be created again on every request.
    ''' </summary>
    Protected WithEvents tblDisplay As System.Web.UI.HtmlControls.HtmlTable

    ' //----- Portal Page
    Protected WithEvents pPageTypeID As beldaVan.Support.GlobalControl
    ''' <summary>
    ''' The meta and page-script boxes take any typed text, so their values reach the server as
    ''' entered, with no fixed list of allowed values like the drop-downs have.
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
    ''' Robots is a drop-down, so only the listed values can be chosen, unlike the free-text meta
    ''' boxes around it.
    ''' </summary>
    Protected WithEvents pMetaRobots As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' An unchecked box sends nothing with the form, so its Checked property reads back as False
    ''' after a postback.
    ''' </summary>
    Protected WithEvents pIsStart As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pSelectType As beldaVan.Support.SectionControl
    Protected WithEvents pPageType As beldaVan.Support.PageControl
    Protected WithEvents pPopupBar As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pTabs As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pSecure As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' Off and On each get their own image picker, so the two images are set separately.
    ''' </summary>
    Protected WithEvents pImageOff As beldaVan.Support.ImageControl
    Protected WithEvents pImageOn As beldaVan.Support.ImageControl
    ''' <summary>
    ''' A Label's text is never posted back by the browser, so the order shown here cannot be
    ''' changed by the user on this form.
    ''' </summary>
    Protected WithEvents pOrder As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A DropDownList with items always has one selected, so this value can't be left blank unless
    ''' the list holds an empty item. The same holds for pStatus and pLockContent.
    ''' </summary>
    Protected WithEvents pRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pTitle As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Mobile and URL are free text like the title, so their contents arrive as strings with no
    ''' format enforced by the control.
    ''' </summary>
    Protected WithEvents pMobile As System.Web.UI.WebControls.TextBox
    Protected WithEvents pURL As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Any number of roles can be checked, including none. Read each item's Selected flag, because
    ''' SelectedValue returns only the first checked item.
    ''' </summary>
    Protected WithEvents pViewRoles As System.Web.UI.WebControls.CheckBoxList
    ''' <summary>
    ''' Each of the five regions (header, footer, left, center, right) has one text box, one
    ''' CssControl and a pair of A/V drop-downs. The header and footer text boxes are declared
    ''' further down with their drop-downs.
    ''' </summary>
    Protected WithEvents pColLeft As System.Web.UI.WebControls.TextBox
    Protected WithEvents pColCenter As System.Web.UI.WebControls.TextBox
    Protected WithEvents pColRight As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' There is one CssControl per region, in the order header, left, center, right, footer.
    ''' </summary>
    Protected WithEvents pCSSHeader As beldaVan.Support.CssControl
    Protected WithEvents pCSSLeft As beldaVan.Support.CssControl
    Protected WithEvents pCSSCenter As beldaVan.Support.CssControl
    Protected WithEvents pCSSRight As beldaVan.Support.CssControl
    Protected WithEvents pCSSFooter As beldaVan.Support.CssControl
    ''' <summary>
    ''' The item ID is a TextBox, so it comes back as a string and any numeric use has to convert it
    ''' first.
    ''' </summary>
    Protected WithEvents pItemType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pItemID As System.Web.UI.WebControls.TextBox
    Protected WithEvents pDescription As beldaVan.Support.EditorControl
    ''' <summary>
    ''' These three check boxes are independent, and each yields its own Boolean.
    ''' </summary>
    Protected WithEvents pLogin As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pReturnTo As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pShowMobile As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pStatus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pLockContent As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Every region's A and V drop-downs come as a pair, declared next to that region's text box
    ''' where it has one.
    ''' </summary>
    Protected WithEvents pColAHeader As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVHeader As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColHeader As System.Web.UI.WebControls.TextBox
    Protected WithEvents pColAFooter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVFooter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColFooter As System.Web.UI.WebControls.TextBox
    Protected WithEvents pColALeft As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVLeft As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColACenter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVCenter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColARight As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVRight As System.Web.UI.WebControls.DropDownList

    ''' <summary>
    ''' These buttons write title or panel settings to other pages, so one click changes more than
    ''' the page being edited.
    ''' </summary>
    Protected WithEvents syncTitleFace As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Each sync button raises its own Click event, so each needs a separate handler. A plain
    ''' Button submits the form even without client script.
    ''' </summary>
    Protected WithEvents syncTitleAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncPanelFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncPanelAll As System.Web.UI.WebControls.Button

End Class
End Namespace
