Imports System
Imports System.Data.SqlClient
Imports BrivaVan.Data
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.UltraWebNavigator
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Support.Utilities
Imports beldaVan.Support.DropDowns
Imports PriteLix.Support

Namespace BrivaVan.EditMods

    Partial Public Class EditToolbar
        Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' Each Protected WithEvents field is filled in by ASP.NET with the control whose ID in the
        ''' .ascx markup matches the field name. A field with no matching control stays Nothing for
        ''' the whole request, so renaming one side without the other breaks every use of the field.
        ''' WithEvents turns the field into a property that re-attaches any Handles-clause event
        ''' handlers whenever a new control is assigned.
        ''' </summary>
        Protected WithEvents mbDefaultTarget As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' TextBox.Text is always a string and is empty rather than Nothing when left blank, so
        ''' number-like inputs such as spacing, offsets, width and height need parsing that copes
        ''' with empty or non-numeric text.
        ''' </summary>
        Protected WithEvents mbDefaultItemSpacing As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbDefaultISelectCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectCssDown As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCssDown As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultItemCss As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultGroupSelectedCss As beldaVan.Support.CssControl
        Protected WithEvents tabItem As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' An ImageButton posts back with the click coordinates, so its Click handler receives
        ''' ImageClickEventArgs rather than plain EventArgs. The same holds for every ImageButton
        ''' declared here.
        ''' </summary>
        Protected WithEvents ToolBarCopyBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ToolBarEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mbDefaultGroupCss As beldaVan.Support.CssControl
        Protected WithEvents ToolSubItemStylesBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ToolItemStylesBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents tabTool As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents msiName As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbDefaultISelectedCssOver As beldaVan.Support.CssControl
        Protected WithEvents mbDefaultISelectedCssDown As beldaVan.Support.CssControl
        ''' <summary>
        ''' setSubTitle and setTitle are ordinary Buttons, so they submit the form. Unless the
        ''' markup sets CausesValidation otherwise, it stays True and the page validators run before
        ''' the click event fires.
        ''' </summary>
        Protected WithEvents setSubTitle As System.Web.UI.WebControls.Button
        Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents msHTML As beldaVan.Support.EditorControl
        Protected WithEvents displayTabs As System.Web.UI.WebControls.CheckBox
        Protected WithEvents displaySubItems As System.Web.UI.WebControls.CheckBox
        ''' <summary>
        ''' The itemId field is reset on each request, but text set on a Label after view-state
        ''' tracking begins is carried through view state. While view state is enabled, labels such
        ''' as this one can therefore keep an ID across postbacks.
        ''' </summary>
        Protected WithEvents curToolBarID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' A ListBox has SelectedIndex -1 when nothing is chosen, and SelectedItem is then Nothing,
        ''' so code reading the chosen toolbar must allow for an empty selection.
        ''' </summary>
        Protected WithEvents ToolBarList As System.Web.UI.WebControls.ListBox
        Protected WithEvents ToolBarReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ToolBarAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mbShadowOffset As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' An unchecked CheckBox posts no value. On postback, Checked reads False both when the
        ''' user cleared it and when it was never ticked.
        ''' </summary>
        Protected WithEvents mbShadowEnabled As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbShadowColor As beldaVan.Support.ColorControl
        Protected WithEvents mbOffsetY As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbOffsetX As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Once a DropDownList has items, it always reports a selection, with SelectedIndex falling
        ''' back to 0. SelectedIndex is -1 only when the list is empty, and the same holds for the
        ''' other DropDownLists here.
        ''' </summary>
        Protected WithEvents mbMenuStyle As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ToolBarDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mbMenuData As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbIsMovable As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbIsContextMenu As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHighlightSelectedPath As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHighlightExpandPath As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbHideSelectElements As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbFloatingOffsetY As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' A LinkButton renders as a link that posts back through client script, so it cannot
        ''' submit in a browser with scripting turned off.
        ''' </summary>
        Protected WithEvents updateToolBar As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelToolBar As System.Web.UI.WebControls.LinkButton
        ''' <summary>
        ''' Setting Visible to False on this Panel stops all of its child controls from rendering,
        ''' though those children still keep their view state.
        ''' </summary>
        Protected WithEvents EditToolBarPane As System.Web.UI.WebControls.Panel
        Protected WithEvents curToolItemID As System.Web.UI.WebControls.Label
        Protected WithEvents curToolItem As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbFloatingOffsetX As System.Web.UI.WebControls.TextBox
        Protected WithEvents mbFloatingAlignment As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbCauseValidation As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mbAlignment As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tbRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tbSort As System.Web.UI.WebControls.Label
        Protected WithEvents tbModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents tbPortalID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents tbAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mbCss As beldaVan.Support.CssControl
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents miHTML As beldaVan.Support.EditorControl
        Protected WithEvents miiName As System.Web.UI.WebControls.TextBox
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents setTitle As System.Web.UI.WebControls.Button
        Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
        Protected WithEvents msiLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents titleRelease As System.Web.UI.WebControls.Label
        Protected WithEvents msiRIcon As beldaVan.Support.ImageControl
        Protected WithEvents msiRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents msiRIconOver As beldaVan.Support.ImageControl
        Protected WithEvents msiSImage As beldaVan.Support.ImageControl
        Protected WithEvents msiSImageDown As beldaVan.Support.ImageControl
        Protected WithEvents msiSImageOver As beldaVan.Support.ImageControl
        Protected WithEvents msiSLIcon As beldaVan.Support.ImageControl
        Protected WithEvents msiSLIconDown As beldaVan.Support.ImageControl
        Protected WithEvents msiSLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents msiSRIcon As beldaVan.Support.ImageControl
        Protected WithEvents msiSRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents msiSRIconOver As beldaVan.Support.ImageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage As beldaVan.Control.MessageControl

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

        ''' <summary>
        ''' A class-level Dim is a Private instance field. A fresh control instance is built for
        ''' every request, so itemId and ResultCount start at 0 on each postback. A value that has
        ''' to survive a round trip cannot be left only in these fields.
        ''' </summary>
        Dim itemId, ResultCount As Integer

        ''' <summary>
        ''' These reference fields start as Nothing on every request. Each must be assigned before
        ''' one of its instance members is called, otherwise a NullReferenceException is thrown.
        ''' </summary>
        Dim objUtils As DBConvertNulls
        ''' <summary>
        ''' These helper fields belong to each control instance, so two copies of this module on one
        ''' page hold separate helper references.
        ''' </summary>
        Dim objControlUtils As DropDowns
        Dim objPageUtils As Utilities
        Dim objHub As Hub
        ''' <summary>
        ''' This field is separate from the control itself, so it refers only to whatever instance
        ''' is assigned to it and does not point at Me unless set that way.
        ''' </summary>
        Dim portalModule As PortalModuleControl
    End Class
End Namespace
