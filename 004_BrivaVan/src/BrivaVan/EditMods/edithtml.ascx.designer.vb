Option Strict On
Option Explicit On

Namespace BrivaVan.EditMods
Partial Public MustInherit Class EditHTML

    '''<summary>
    '''SystemMSG1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SystemMSG1 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''rowTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowTitle As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''ExitBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ExitBtn As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''SelectBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SelectBtn As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cssContainer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cssContainer As Global.beldaVan.Support.CssControl

    '''<summary>
    '''helpImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents helpImage As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''PortalList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PortalList As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''flipCB control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents flipCB As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hideCB control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hideCB As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tHTMLID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tHTMLID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tHTMLType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tHTMLType As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblPageCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPageCount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tHTMLTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tHTMLTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RecordCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RecordCount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tHTMLRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tHTMLRelease As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''filterbutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents filterbutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''SystemMSG2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SystemMSG2 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''hAutoActivate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hAutoActivate As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lblNoRecords_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNoRecords_1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hHTMLType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hHTMLType As Global.beldaVan.Support.GlobalControl

    '''<summary>
    '''lblNoRecords_2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNoRecords_2 As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hSuggestedFlag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hSuggestedFlag As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hPortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hPortalID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''htmlFilter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents htmlFilter As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ps control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ps As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''hRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hRelease As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''updatebutton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updatebutton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hModuleID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hModuleID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''itemFilter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents itemFilter As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''curHTMLTextID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curHTMLTextID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''theMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents theMessage As Global.beldaVan.Control.MessageControl

    '''<summary>
    '''hTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hDesktop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hDesktop As Global.beldaVan.Support.EditorControl

    '''<summary>
    '''hMobileSummary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hMobileSummary As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hMobile As Global.beldaVan.Support.EditorControl

    '''<summary>
    '''updateHTML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateHTML As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cancelHTML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelHTML As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''EditHTMLPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditHTMLPane As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''theMessage2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents theMessage2 As Global.beldaVan.Control.MessageControl

    '''<summary>
    '''tabHTML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHTML As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab

    '''<summary>
    '''aList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents aList As Global.beldaVan.Support.ItemSelection

    '''<summary>
    '''EnumGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EnumGrid As Global.System.Web.UI.WebControls.DataGrid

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
    '''curSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curSort As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''PageOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageOptions As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''rowFilter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowFilter As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''rowID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowID As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''rowType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowType As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''rowRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowRelease As Global.System.Web.UI.HtmlControls.HtmlTableRow
End Class
End Namespace
