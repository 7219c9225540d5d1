' Declares the server controls and private helper fields for the EditMenuBar control, which
' inherits PortalModuleControl. Each control is a Protected WithEvents field that ASP.NET fills,
' while the control tree is being built and before Init, with the markup control whose ID matches
' the field name. WithEvents lets methods of this class attach to those controls' events with
' Handles clauses. A field with no matching markup control stays Nothing, so any code that touches
' it throws a NullReferenceException. The Dim fields at the end are private and start as 0 or
' Nothing on each request.
Namespace BrivaVan.EditMods

    Partial Public Class EditMenuBar
        Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' The ImageControl, CssControl, PageControl, SectionControl, ColorControl and
        ''' EditorControl fields are bound by ID in the same way as the standard controls, so
        ''' renaming any field here also means renaming the matching ID in markup.
        ''' </summary>
        Protected WithEvents miiChildRSelectedIconOver As beldaVan.Support.ImageControl
        Protected WithEvents miiChildRSelectedIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiChildRSelectedIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiChildLSelectedIconOver As beldaVan.Support.ImageControl
        Protected WithEvents miiChildLSelectedIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiChildLSelectedIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiChildSelectedImageOver As beldaVan.Support.ImageControl
        Protected WithEvents miiChildSelectedImageDown As beldaVan.Support.ImageControl
        Protected WithEvents miiImageDown As beldaVan.Support.ImageControl
        ''' <summary>
        ''' A CheckBoxList can report several choices at once, so each ListItem's Selected flag has
        ''' to be read in a loop; SelectedItem returns only the lowest-indexed checked item, or
        ''' Nothing when none is checked.
        ''' </summary>
        Protected WithEvents mViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents previewName As System.Web.UI.WebControls.Label
        Protected WithEvents miiImageOver As beldaVan.Support.ImageControl
        Protected WithEvents miiChildSelectedImage As beldaVan.Support.ImageControl
        Protected WithEvents miiChildExpandedRIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiChildExpandedLIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiChildExpandedImage As beldaVan.Support.ImageControl
        Protected WithEvents miPageType As beldaVan.Support.PageControl
        Protected WithEvents miSelectType As beldaVan.Support.SectionControl
        ''' <summary>
        ''' HtmlTable fields are HTML server controls, so they are bound only if the markup table
        ''' has runat="server" and an id of tblMenuItem or tblMenuBar.
        ''' </summary>
        Protected WithEvents tblMenuItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblMenuBar As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' Setting Visible to False on a Panel stops every control inside it from rendering, but
        ''' the fields for those inner controls still hold their objects and can still be read and
        ''' set.
        ''' </summary>
        Protected WithEvents EditMenuItemPane As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' On postback a LinkButton or ImageButton raises Click after Page.Validate has run when
        ''' CausesValidation is True, which is the default. The handler still fires even when
        ''' validation fails, so it has to test Page.IsValid itself.
        ''' </summary>
        Protected WithEvents cancelMenuItem As System.Web.UI.WebControls.LinkButton
        Protected WithEvents updateMenuItem As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' A DropDownList with items always has one selected, so SelectedIndex is 0 rather than -1
        ''' when nothing was chosen. A changed selection reaches the server only on the next
        ''' postback unless AutoPostBack is set in markup.
        ''' </summary>
        Protected WithEvents miParentNode As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents miiShortcut As System.Web.UI.WebControls.TextBox
        Protected WithEvents mispCountType As System.Web.UI.WebControls.TextBox
        Protected WithEvents miEnableCount As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miSelected As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miSortOrder As System.Web.UI.WebControls.Label
        Protected WithEvents miRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miTitle As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' ImageButton Click handlers receive ImageClickEventArgs, which carries the click's X and
        ''' Y inside the image, so their Handles signature differs from that of the LinkButton Click
        ''' handlers.
        ''' </summary>
        Protected WithEvents MenuItemDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuItemAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents blankMessage As System.Web.UI.WebControls.Label
        Protected WithEvents miiLIcon As beldaVan.Support.ImageControl
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents miiLIconDown As beldaVan.Support.ImageControl
        ''' <summary>
        ''' Label text set in code is kept in view state. Values written to labels such as
        ''' curModuleID, curMenuItemID or curSort therefore come back on the next postback, as long
        ''' as view state is enabled for the control.
        ''' </summary>
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents MenuItemEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuItemReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuItemDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuItemUpBtn As System.Web.UI.WebControls.ImageButton
        ''' <summary>
        ''' Unlike a DropDownList, a ListBox such as MenuItemList or MenuBarList has SelectedIndex
        ''' -1 when nothing is picked. SelectedItem is then Nothing, so code reading the current
        ''' entry needs that case covered.
        ''' </summary>
        Protected WithEvents MenuItemList As System.Web.UI.WebControls.ListBox
        Protected WithEvents MenuIndex As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curSelect As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoPreview As System.Web.UI.WebControls.Label
        Protected WithEvents miiLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        Protected WithEvents miiRIcon As beldaVan.Support.ImageControl
        Protected WithEvents curMenuItemName As System.Web.UI.WebControls.TextBox
        Protected WithEvents curStartItemID As System.Web.UI.WebControls.Label
        Protected WithEvents curMenuItemID As System.Web.UI.WebControls.Label
        Protected WithEvents EditMenuBarPane As System.Web.UI.WebControls.Panel
        Protected WithEvents cancelMenuBar As System.Web.UI.WebControls.LinkButton
        Protected WithEvents updateMenuBar As System.Web.UI.WebControls.LinkButton
        Protected WithEvents tbStartNode As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tbAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiURLTarget As System.Web.UI.WebControls.TextBox
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        Protected WithEvents miiRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiChildSelectedCssOver As beldaVan.Support.CssControl
        Protected WithEvents miiRIconOver As beldaVan.Support.ImageControl
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miiChildSelectedCssDown As beldaVan.Support.CssControl
        Protected WithEvents miiSImage As beldaVan.Support.ImageControl
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents miiSImageDown As beldaVan.Support.ImageControl
        Protected WithEvents miiSImageOver As beldaVan.Support.ImageControl
        Protected WithEvents miiSLIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiSLIconDown As beldaVan.Support.ImageControl
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents miiSLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents miiChildSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents miiChildExpandedCss As beldaVan.Support.CssControl
        Protected WithEvents miiSCssOver As beldaVan.Support.CssControl
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents miiSCssDown As beldaVan.Support.CssControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents miiSCss As beldaVan.Support.CssControl
        ''' <summary>
        ''' TextBox.Text is always a free-form string. Any number read from fields such as miiWidth,
        ''' miiHeight, migItemSpacing, mbExpandDelay or mbEffectDuration must be parsed with empty
        ''' and non-numeric input in mind; for example, Integer.Parse("") throws a FormatException.
        ''' </summary>
        Protected WithEvents miiWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiClientSideOnClick As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' An unticked CheckBox posts no value, and ASP.NET reads that absence as False. Checked on
        ''' fields such as miiCausesValidation, miIsDisabled or mbShadowEnabled therefore reflects
        ''' the user's choice after a postback.
        ''' </summary>
        Protected WithEvents miiCausesValidation As System.Web.UI.WebControls.CheckBox
        Protected WithEvents miiRIconHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiRIconWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiLIconHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiLIconWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiAlt As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiCssOver As beldaVan.Support.CssControl
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents miiCssDown As beldaVan.Support.CssControl
        ''' <summary>
        ''' A DataGrid rebuilds its rows from view state on postback. Calling DataBind again before
        ''' an ItemCommand or paging event is handled replaces those rows and can drop the event for
        ''' the row that was clicked.
        ''' </summary>
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents miiCss As beldaVan.Support.CssControl
        Protected WithEvents miiItemShortcut As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiItemType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miiID As System.Web.UI.WebControls.TextBox
        Protected WithEvents migWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents migHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents miExpandOffsetY As System.Web.UI.WebControls.TextBox
        Protected WithEvents miExpandOffsetX As System.Web.UI.WebControls.TextBox
        Protected WithEvents migOrientation As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miiSRIcon As beldaVan.Support.ImageControl
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents miiSRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents migExpandDirection As System.Web.UI.WebControls.DropDownList
        Protected WithEvents migExpandEffect As System.Web.UI.WebControls.DropDownList
        Protected WithEvents migChildSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents migItemSpacing As System.Web.UI.WebControls.TextBox
        Protected WithEvents migSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents migCss As beldaVan.Support.CssControl
        Protected WithEvents miiSRIconOver As beldaVan.Support.ImageControl
        ''' <summary>
        ''' HtmlContainerControl is the base type for HTML elements that have content. PageOptions
        ''' can therefore be any container tag marked runat="server", and its content is set through
        ''' InnerHtml or InnerText.
        ''' </summary>
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents miGroupID As System.Web.UI.WebControls.TextBox
        Protected WithEvents miRequireLogin As System.Web.UI.WebControls.DropDownList
        Protected WithEvents miIsDisabled As System.Web.UI.WebControls.CheckBox
        Protected WithEvents miNoWrap As System.Web.UI.WebControls.CheckBox
        Protected WithEvents miShowImage As System.Web.UI.WebControls.CheckBox
        Protected WithEvents miShowTitle As System.Web.UI.WebControls.CheckBox
        Protected WithEvents miSearchText As System.Web.UI.WebControls.TextBox
        Protected WithEvents miiTextAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbDefaultTarget As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbDefaultItemSpacing As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbDefaultISelectCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectCssDown As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCssDown As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultGroupSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents tabMenu As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents mbDefaultGroupCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectedCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectedCssDown As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultIChildSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents miiName As System.Web.UI.WebControls.TextBox
        Protected WithEvents miHTML As beldaVan.Support.EditorControl
        Protected WithEvents miiImage As beldaVan.Support.ImageControl
        Protected WithEvents mbCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultIChildExpandedCss As beldaVan.Support.CssControl
        Protected WithEvents curMenuBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curMenuType As System.Web.UI.WebControls.Label
        Protected WithEvents curMenuBarID As System.Web.UI.WebControls.Label
        Protected WithEvents TreePortal As System.Web.UI.WebControls.DropDownList
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents mbDefaultGChildSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents mbShadowOffset As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbShadowEnabled As System.Web.UI.WebControls.CheckBox
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents mbShadowColor As beldaVan.Support.ColorControl
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents mbOffsetY As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbOffsetX As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbMenuStyle As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbMenuData As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbIsMovable As System.Web.UI.WebControls.CheckBox
        ''' <summary>
        ''' setTitle is a Button, which posts back through a normal form submit. The LinkButton
        ''' fields post back through the page's __doPostBack script, so they stop working when
        ''' client script is off, while this button does not.
        ''' </summary>
        Protected WithEvents setTitle As System.Web.UI.WebControls.Button
        Protected WithEvents mbIsContextMenu As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHighlightSelectedPath As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHighlightExpandPath As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHideSelectElements As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents MenuBarList As System.Web.UI.WebControls.ListBox
        Protected WithEvents mbFloatingOffsetY As System.Web.UI.WebControls.TextBox
        Protected WithEvents MenuBarReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuBarAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents MenuBarEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents WebMenu1 As ALSARO.WebControls.Navigation.ASPnetMenu
        Protected WithEvents MenuBarDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mbTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents tbPortalID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tbModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents tbSort As System.Web.UI.WebControls.Label
        Protected WithEvents htmlFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tbRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbAlignment As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbCauseValidation As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbEffectDuration As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbFloatingOffsetX As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbExpandEffect As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbExpandDelay As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbFloatingAlignment As System.Web.UI.WebControls.DropDownList

        ''' <summary>
        ''' Dim at class level makes ResultCount private. It starts at 0 on every request because a
        ''' new instance of the control is built for each request, so no count carries over between
        ''' postbacks.
        ''' </summary>
        Dim ResultCount As Integer
        ''' <summary>
        ''' objUtils, objControlUtils, objPageUtils and objHub start as Nothing. Each must be
        ''' assigned, for example with New, before any of its members is called, and like
        ''' ResultCount each one lives for a single request only.
        ''' </summary>
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

    End Class

End Namespace
