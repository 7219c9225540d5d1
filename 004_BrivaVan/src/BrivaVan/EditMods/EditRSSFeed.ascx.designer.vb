Option Strict On
Option Explicit On

Namespace BrivaVan.EditMods
Partial Public Class EditRSSFeed

    '''<summary>
    '''tabItem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabItem As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''lblPageCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPageCount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RecordCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RecordCount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''curSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curSort As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblNoRecords_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNoRecords_1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''EnumGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EnumGrid As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''ps control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ps As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''updatebutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updatebutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''sectionFilter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sectionFilter As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Firstbutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Firstbutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Prevbutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Prevbutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Nextbutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Nextbutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Lastbutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lastbutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''PageOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageOptions As Global.System.Web.UI.HtmlControls.HtmlContainerControl

    '''<summary>
    '''helpImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents helpImage As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''theMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents theMessage As Global.beldaVan.Control.MessageControl

    '''<summary>
    '''SystemMSG1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SystemMSG1 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''RSSPortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSPortalID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RSSRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSRelease As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''curModuleID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curModuleID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''curRSSID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curRSSID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''PortalList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PortalList As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''RSSList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSList As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''RSSReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''RSSEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''RSSAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''RSSDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RSSDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''rSyndicateURL control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rSyndicateURL As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rCopyright control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rCopyright As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rTTLNumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rTTLNumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rSectionType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rSectionType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rFilterResponses control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rFilterResponses As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rNumElements control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rNumElements As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rListType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rListType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rUseGUID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rUseGUID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rDescription As Global.beldaVan.Support.EditorControl

    '''<summary>
    '''rRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rRelease As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''updateRSS control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateRSS As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cancelRSS control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelRSS As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''EditRSSPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditRSSPane As Global.System.Web.UI.WebControls.Panel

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
    '''rLanguageID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rLanguageID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rUsers control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rUsers As Global.beldaVan.Support.UserDetails

    '''<summary>
    '''rRssImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rRssImage As Global.beldaVan.Support.ImageControl

    '''<summary>
    '''rAltTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rAltTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rSuggestedFlag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rSuggestedFlag As Global.System.Web.UI.WebControls.TextBox
End Class
End Namespace
