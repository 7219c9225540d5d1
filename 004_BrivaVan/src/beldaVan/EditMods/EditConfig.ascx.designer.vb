Imports beldaVan.EditMods

Namespace beldaVan.EditMods
Partial Public Class EditConfig
    Inherits PortalModuleControl
    
    '''<summary>
    '''cfCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfCancel As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''prevID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents prevID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''rowForSure control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowForSure As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''btnAutoLocate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAutoLocate As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''findMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents findMessage As Global.beldaVan.Control.MessageControl
    
    '''<summary>
    '''rowFind control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowFind As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''cfTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfTitle As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''cfName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''cfRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfRelease As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rowRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowRequired As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''rowPageBind control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowPageBind As Global.System.Web.UI.HtmlControls.HtmlTableRow
    
    '''<summary>
    '''cfReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfReleaseBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''updatecf control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updatecf As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''cancelcf control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelcf As Global.System.Web.UI.WebControls.LinkButton
    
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
    '''curModuleID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curModuleID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''curcfID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curcfID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''cfPortals control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfPortals As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''cfList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfList As Global.System.Web.UI.WebControls.ListBox
    
    '''<summary>
    '''cfAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfAddBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''cfEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfEditBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''cfDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfDeleteBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''cfGroupBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cfGroupBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''EditcfPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditcfPane As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''curSettingsID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curSettingsID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''curConfigName1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curConfigName1 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''SettingsList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SettingsList As Global.System.Web.UI.WebControls.ListBox
    
    '''<summary>
    '''SettingsEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SettingsEditBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''SettingsAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SettingsAddBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''SettingsReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SettingsReleaseBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''SettingsDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SettingsDeleteBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''sTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sTitle As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''sName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''sDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sDescription As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''sType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sType As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''sValue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sValue As Global.Infragistics.WebUI.WebDataInput.WebTextEdit
    
    '''<summary>
    '''sRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sRelease As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''sRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sRequired As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''updateSettings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updateSettings As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''cancelSettings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelSettings As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''EditSettingsPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditSettingsPane As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''curPagesID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curPagesID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''curConfigName2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curConfigName2 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''PagesList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PagesList As Global.System.Web.UI.WebControls.ListBox
    
    '''<summary>
    '''PagesEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PagesEditBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''PagesAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PagesAddBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''PagesReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PagesReleaseBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''PagesDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PagesDeleteBtn As Global.System.Web.UI.WebControls.ImageButton
    
    '''<summary>
    '''pTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pTitle As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''pName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''pDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pDescription As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''pModule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pModule As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lstTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstTabs As Global.System.Web.UI.WebControls.ListBox
    
    '''<summary>
    '''lstPages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstPages As Global.System.Web.UI.WebControls.ListBox
    
    '''<summary>
    '''aPortalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents aPortalID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''aTabID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents aTabID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''aElID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents aElID As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''pRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pRelease As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''updatePages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updatePages As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''cancelPages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelPages As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''EditPagesPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditPagesPane As Global.System.Web.UI.WebControls.Panel
    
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
    '''tblCF control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblCF As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''tblDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblDetails As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''tblTable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTable As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''Table1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Table1 As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
End Namespace
