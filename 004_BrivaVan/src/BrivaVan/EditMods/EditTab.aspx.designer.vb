Option Strict On
Option Explicit On


Namespace BrivaVan.EditMods
Partial Public Class EditTab

    '''<summary>
    '''tblTable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTable As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''theMessage2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents theMessage2 As Global.beldaVan.Control.MessageControl

    '''<summary>
    '''SystemMSG2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SystemMSG2 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tabPanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabPanel As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''tblTabItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTabItem As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tbBorderColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBorderColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tPortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tPortalID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbCssClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbCssClass As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tImageOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tImageOn As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbDefaultTabCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDefaultTabCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tbDefaultTabCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDefaultTabCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tbDefaultItemCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDefaultItemCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tbDefaultItemCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDefaultItemCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tGroupsID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tGroupsID As Global.beldaVan.Support.GroupControl

    '''<summary>
    '''tSectionsID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tSectionsID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''curTabItemID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curTabItemID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TabItemIndex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemIndex As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''TabItemList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''PortalList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PortalList As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''TabItemUpBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemUpBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabItemDownBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemDownBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''helpImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents helpImage As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''TabItemReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''tiItemCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiItemCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tiAppendVars control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiAppendVars As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''updateTabItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateTabItem As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cancelTabItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelTabItem As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TabItemEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabItemAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabItemDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabItemDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''tiTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tiURLTarget control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiURLTarget As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''EditTabItemPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditTabItemPane As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''curModuleID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curModuleID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbIconPlacement control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbIconPlacement As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tiSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiSort As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tiRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''tbEffect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbEffect As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbExpandMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbExpandMode As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbBackgroundImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBackgroundImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbClearPixelImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbClearPixelImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSDActiveImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSDActiveImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSDDisableImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSDDisableImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSDEnableImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSDEnableImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSUActiveImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSUActiveImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSUDisableImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSUDisableImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tbSUEnableImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSUEnableImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tblTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTab As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tblTabList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTabList As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''EditTabPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditTabPane As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''cancelTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelTab As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''updateTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateTab As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''ltState control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltState As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ltPostHTML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltPostHTML As Global.beldaVan.Support.EditorControl

    '''<summary>
    '''ltPreHTML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltPreHTML As Global.beldaVan.Support.EditorControl

    '''<summary>
    '''tbScrollMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbScrollMode As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbFollowYScroll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbFollowYScroll As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tbGenPrefix control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbGenPrefix As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbSectionHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbSectionHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ltDefaultItemCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltDefaultItemCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''ltDefaultItemCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltDefaultItemCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''ltTabCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltTabCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''ltTabCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltTabCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tbSButtonBackgroundImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''SystemMSG1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SystemMSG1 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbBHoverFontAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''theMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents theMessage As Global.beldaVan.Control.MessageControl

    '''<summary>
    '''ltRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltRelease As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ltSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltSort As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ltDivColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltDivColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''TabIndex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabIndex As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ltDivHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltDivHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tiImageOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''tbBHoverFontColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbBHoverFontFamily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontFamily As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbBHoverFontPadLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontPadLeft As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ltAltTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltAltTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tMaxItems control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tMaxItems As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tiViewRoles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiViewRoles As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''tDefaultItemCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tDefaultItemCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tbBHoverFontPadRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontPadRight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbBHoverFontSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''titlePortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents titlePortalID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbBHoverFontStyle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontStyle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbBHoverFontWeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBHoverFontWeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''chkIsEdit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkIsEdit As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tDefaultItemCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tDefaultItemCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tTabCssOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tTabCssOff As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tTabCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tTabCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''tImageOff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tImageOff As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''tTabVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tTabVisible As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ltTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltTabs As Global.beldaVan.Control.DbCombo

    '''<summary>
    '''tMobileVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tMobileVisible As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tMobile As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tOrder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tOrder As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ltTabID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltTabID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TabDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''curTabListID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curTabListID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''mViewRoles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mViewRoles As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''TabListList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''TabAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''tiImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''TabListReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabListAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''tiSelectType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiSelectType As Global.beldaVan.Support.SectionControl

    '''<summary>
    '''TabReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabDownBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabDownBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabUpBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabUpBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''curTabID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curTabID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''EditTabListPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditTabListPane As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''TabListEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''tiItemCssOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiItemCssOn As Global.beldaVan.Support.CssControl

    '''<summary>
    '''TabListDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''TabListGroupBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabListGroupBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''cancelTabList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelTabList As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''updateTabList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateTabList As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''tbHoverFontWeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontWeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontStyle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontStyle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontPadRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontPadRight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontPadLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontPadLeft As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontFamily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontFamily As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbHoverFontColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbHoverFontAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbHoverFontAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbAutoSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbAutoSize As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tbItemFontWeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontWeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontStyle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontStyle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontPadRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontPadRight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontPadLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontPadLeft As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontFamily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontFamily As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbItemFontColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbBackgroundColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBackgroundColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tblLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblLink As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''tbItemFontAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemFontAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbBorderSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBorderSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontWeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontWeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tiIconOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''titleRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents titleRelease As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbDividerColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDividerColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbDividerHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbDividerHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontStyle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontStyle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontPadRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontPadRight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontPadLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontPadLeft As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontFamily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontFamily As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonFontColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbButtonFontAlign control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonFontAlign As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbBOShadowColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBOShadowColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbBOHighlightColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBOHighlightColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbBIShadowColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBIShadowColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbBIHighlightColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbBIHighlightColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbButtonHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbButtonColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbIconHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbIconHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbIconWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbIconWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbInnerHighlightColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbInnerHighlightColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tabItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabItem As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''tbButtonBorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbButtonBorder As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbZIndex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbZIndex As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tiPageType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tiPageType As Global.beldaVan.Support.PageControl

    '''<summary>
    '''tbPanelWidth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPanelWidth As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbInnerShadowColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbInnerShadowColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''TabList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TabList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''tbItemSpacing control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbItemSpacing As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tRequireLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''tbLoadingText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbLoadingText As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbPortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPortalID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbOuterHighlightColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbOuterHighlightColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbOuterShadowColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbOuterShadowColor As Global.beldaVan.Support.ColorControl

    '''<summary>
    '''tbPanelHeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPanelHeight As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbPanelTop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPanelTop As Global.System.Web.UI.WebControls.TextBox
End Class
End Namespace
