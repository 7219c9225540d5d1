' Declares the server-control fields behind a portal module's toolbar editing screen: text, list
' and check inputs, style and image pickers, a paged data grid with navigation buttons, HTML
' tables, two tab menus and message panels. The class is partial and inherits the portal's module
' control, so these fields join any other declarations of the same class. Option Strict Off
' permits late binding and implicit narrowing conversions throughout this file.
Option Strict Off
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports Microsoft.ApplicationBlocks.ExceptionManagement ' for Exception Handling, not required.

Imports Omnipotent.TypeLibrary.General
Imports Omnipotent.DataLibrary
Imports Omnipotent.DataLibraryMethods
Imports beldaVan.Core

Namespace BrivaVan.EditMods
    Partial Public Class EditToolbar
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' ASP.NET assigns each Protected WithEvents field from the markup control whose ID equals
        ''' the field name; if either name changes alone, the field stays Nothing and any use of it
        ''' throws a NullReferenceException.
        ''' </summary>
        Protected WithEvents msRelease As DropDownList
        Protected WithEvents Checkboxlist1 As CheckBoxList
        Protected WithEvents msiID As TextBox
        Protected WithEvents msiItemType As DropDownList
        Protected WithEvents msiItemShortcut As TextBox
        ''' <summary>
        ''' The style pickers come in threes, a base control plus Down and Over variants, and the
        ''' same triple pattern repeats for the msiS style controls and for the image pickers
        ''' further down.
        ''' </summary>
        Protected WithEvents msiCss As beldaVan.Support.CssControl
        Protected WithEvents msiCssDown As beldaVan.Support.CssControl
        Protected WithEvents msiCssOver As beldaVan.Support.CssControl
        Protected WithEvents msiAlt As TextBox
        Protected WithEvents msiLIconWidth As TextBox
        Protected WithEvents msiLIconHeight As TextBox
        Protected WithEvents msiRIconWidth As TextBox
        Protected WithEvents msiRIconHeight As TextBox
        Protected WithEvents msiCausesValidation As CheckBox
        Protected WithEvents msiClientSideOnClick As TextBox
        Protected WithEvents msiHeight As TextBox
        Protected WithEvents msiWidth As TextBox
        Protected WithEvents msiSCss As beldaVan.Support.CssControl
        Protected WithEvents msiSCssDown As beldaVan.Support.CssControl
        Protected WithEvents msiSCssOver As beldaVan.Support.CssControl
        Protected WithEvents msiURLTarget As TextBox
        Protected WithEvents msEnableCount As DropDownList
        Protected WithEvents msspCountType As TextBox
        Protected WithEvents msAppendVars As TextBox
        Protected WithEvents msParentNode As DropDownList
        ''' <summary>
        ''' Because these link buttons are WithEvents, a method of this class can handle their Click
        ''' through a Handles clause without wiring the event by hand.
        ''' </summary>
        Protected WithEvents updateToolSubItem As LinkButton
        Protected WithEvents cancelToolSubItem As LinkButton
        Protected WithEvents EditToolSubItemPane As Panel
        ''' <summary>
        ''' The message control and its panel form a pair, so code that shows a message usually also
        ''' needs the panel made visible.
        ''' </summary>
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As Panel
        Protected WithEvents previewName As Label
        Protected WithEvents blankMessage As Label
        Protected WithEvents lblNoPreview As Label
        Protected WithEvents lblPageCount As Label
        Protected WithEvents RecordCount As Label
        Protected WithEvents curSort As Label
        Protected WithEvents lblNoRecords_1 As Label
        Protected WithEvents lblNoRecords_2 As HyperLink
        ''' <summary>
        ''' The grid, the page-size list and the update, first, previous, next and last buttons work
        ''' as one paging set, with the labels around them giving counts, sort and empty-result
        ''' text.
        ''' </summary>
        Protected WithEvents EnumGrid As DataGrid
        Protected WithEvents ps As DropDownList
        Protected WithEvents updatebutton As LinkButton
        Protected WithEvents Firstbutton As LinkButton
        Protected WithEvents Prevbutton As LinkButton
        Protected WithEvents Nextbutton As LinkButton
        Protected WithEvents Lastbutton As LinkButton
        ''' <summary>
        ''' HtmlTable fields are assigned only when the markup element carries runat="server" and a
        ''' matching id; once assigned, code can show or hide a whole table section through Visible.
        ''' </summary>
        Protected WithEvents tblToolBar As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblToolItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblToolSubItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents miSelectType As beldaVan.Support.SectionControl
        Protected WithEvents miPageType As beldaVan.Support.PageControl
        ''' <summary>
        ''' Both tab menus are WithEvents, so their events can be handled in this class through
        ''' Handles.
        ''' </summary>
        Protected WithEvents Level1Tabs As ALSARO.WebControls.Navigation.ASPnetMenu
        Protected WithEvents Level2Tabs As ALSARO.WebControls.Navigation.ASPnetMenu
        ''' <summary>
        ''' The mii image pickers number eighteen, six groups of base, Down and Over for the image,
        ''' left icon and right icon, each also in an S form.
        ''' </summary>
        Protected WithEvents miiImage As beldaVan.Support.ImageControl
        Protected WithEvents miiImageDown As beldaVan.Support.ImageControl
        Protected WithEvents miiImageOver As beldaVan.Support.ImageControl
        Protected WithEvents miiLIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiLIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents miiRIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiRIconOver As beldaVan.Support.ImageControl
        Protected WithEvents miiSImage As beldaVan.Support.ImageControl
        Protected WithEvents miiSImageDown As beldaVan.Support.ImageControl
        Protected WithEvents miiSImageOver As beldaVan.Support.ImageControl
        Protected WithEvents miiSLIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiSLIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiSLIconOver As beldaVan.Support.ImageControl
        Protected WithEvents miiSRIcon As beldaVan.Support.ImageControl
        Protected WithEvents miiSRIconDown As beldaVan.Support.ImageControl
        Protected WithEvents miiSRIconOver As beldaVan.Support.ImageControl
        ''' <summary>
        ''' These section and page pickers carry the ms prefix and match the mi pair declared above
        ''' in type.
        ''' </summary>
        Protected WithEvents msSelectType As beldaVan.Support.SectionControl
        Protected WithEvents msPageType As beldaVan.Support.PageControl
        Protected WithEvents msiImage As beldaVan.Support.ImageControl
        Protected WithEvents msiImageDown As beldaVan.Support.ImageControl
        Protected WithEvents msiImageOver As beldaVan.Support.ImageControl
        Protected WithEvents msiLIcon As beldaVan.Support.ImageControl
        Protected WithEvents msiLIconDown As beldaVan.Support.ImageControl

    End Class


End Namespace
