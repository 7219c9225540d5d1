Namespace beldaVan.EditMods
Partial Public Class EditPermissions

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
    '''pNotExpire control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pNotExpire As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''itemCustomer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents itemCustomer As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rowCustomer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowCustomer As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''curUsers control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curUsers As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''EnumTypes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EnumTypes As Global.System.Web.UI.WebControls.DropDownList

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
    '''noPerms control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents noPerms As Global.System.Web.UI.WebControls.Label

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
    '''curFilterTypeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curFilterTypeID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''curPermID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curPermID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''PortalList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PortalList As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''itemTypes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents itemTypes As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tPermID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tPermID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tPermType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tPermType As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tPermTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tPermTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tPermRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tPermRelease As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''PermViewBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermViewBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''PermReleaseBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermReleaseBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''PermEditBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermEditBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''PermAddBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermAddBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''PermDeleteBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermDeleteBtn As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''PermCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PermCount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pManage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pManage As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''pBlock control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pBlock As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''pRequestCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pRequestCount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pAttemptCount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pAttemptCount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pNumRequests control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pNumRequests As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pMessage As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pExpireDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pExpireDate As Global.Dune5.WebControls.DateTimePicker

    '''<summary>
    '''pRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pRelease As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''updatePermission control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updatePermission As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''cancelPermission control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cancelPermission As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''EditPermissionPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EditPermissionPane As Global.System.Web.UI.WebControls.Panel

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
    '''rowTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowTitle As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''rowRelease control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rowRelease As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''curSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents curSort As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''EnumGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EnumGrid As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''tItemIDs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tItemIDs As Global.beldaVan.Control.DbCombo

    '''<summary>
    '''tUsers control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tUsers As Global.beldaVan.Control.DbCombo

    '''<summary>
    '''eUsers control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents eUsers As Global.beldaVan.Support.UserDetails

    '''<summary>
    '''pSelectType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pSelectType As Global.beldaVan.Support.SectionControl
End Class
End Namespace
