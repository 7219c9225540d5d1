Namespace BrivaVan.EditMods
Partial Public Class EditToolbar
    Inherits beldaVan.PortalModuleControl

    '''<summary>
    '''ToolItemList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''ToolItemUpBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemUpBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolItemDownBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemDownBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolItemReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolItemEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolItemAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolItemDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolItemDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''miTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miSortOrder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miSortOrder As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''miiTextAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiTextAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''miiShortcut control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiShortcut As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miSearchText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miSearchText As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miShowTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miShowTitle As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''miShowImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miShowImage As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''miNoWrap control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miNoWrap As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''miIsDisabled control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miIsDisabled As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''miRequireLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miRequireLogin As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''miSelected control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miSelected As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''miRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miRelease As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''mViewRoles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mViewRoles As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''miGroupID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miGroupID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''migCss control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents migCss As Global.beldaVan.Support.CssControl

    '''<summary>
    '''migSelectedCss control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents migSelectedCss As Global.beldaVan.Support.CssControl

    '''<summary>
    '''migItemSpacing control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents migItemSpacing As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''migHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents migHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''migWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents migWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiItemType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiItemType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''miiItemShortcut control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiItemShortcut As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiCss control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiCss As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiCssDown control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiCssDown As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiCssOver control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiCssOver As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiAlt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiAlt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiLIconWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiLIconWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiLIconHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiLIconHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiRIconWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiRIconWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiRIconHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiRIconHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiCausesValidation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiCausesValidation As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''miiClientSideOnClick control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiClientSideOnClick As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miiSCss control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiSCss As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiSCssDown control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiSCssDown As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiSCssOver control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiSCssOver As Global.beldaVan.Support.CssControl

    '''<summary>
    '''miiURLTarget control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miiURLTarget As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miEnableCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miEnableCount As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''mispCountType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mispCountType As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''miAppendVars control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents miAppendVars As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''updateToolItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateToolItem As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cancelToolItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelToolItem As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''EditToolItemPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditToolItemPane As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''curToolSubItemID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curToolSubItemID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''curToolSubItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curToolSubItem As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ToolSubItemList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''ToolSubItemUpBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemUpBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolSubItemDownBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemDownBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolSubItemReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolSubItemEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolSubItemAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''ToolSubItemDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolSubItemDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''msTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''msSortOrder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msSortOrder As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''msiTextAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msiTextAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''msiShortcut control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msiShortcut As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''msSearchText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msSearchText As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''msShowTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msShowTitle As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''msShowImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msShowImage As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''msNoWrap control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msNoWrap As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''msIsDisabled control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msIsDisabled As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''msRequireLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msRequireLogin As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''msSelected control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msSelected As Global.System.Web.UI.WebControls.DropDownList

End Class
End Namespace
