<%@ Control Inherits="beldaVan.EditMods.EditPermissions" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="dune" Namespace="Dune5.WebControls" Assembly="Dune5.WebControls" %>
<%@ Register TagPrefix="bs" Namespace="beldaVan.Support" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Button id="pNotExpire" runat="server" />
<asp:DropDownList id="itemCustomer" runat="server" />
<table><tr id="rowCustomer" runat="server"></tr></table>
<asp:Label id="curUsers" runat="server" />
<asp:DropDownList id="EnumTypes" runat="server" AutoPostBack="true" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:Label id="noPerms" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curFilterTypeID" runat="server" />
<asp:Label id="curPermID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="itemTypes" runat="server" AutoPostBack="true" />
<asp:Label id="tPermID" runat="server" />
<asp:Label id="tPermType" runat="server" />
<asp:Label id="tPermTitle" runat="server" />
<asp:Label id="tPermRelease" runat="server" />
<asp:ImageButton id="PermViewBtn" runat="server" />
<asp:ImageButton id="PermReleaseBtn" runat="server" />
<asp:ImageButton id="PermEditBtn" runat="server" />
<asp:ImageButton id="PermAddBtn" runat="server" />
<asp:ImageButton id="PermDeleteBtn" runat="server" />
<asp:Label id="PermCount" runat="server" />
<asp:DropDownList id="pManage" runat="server" />
<asp:CheckBox id="pBlock" runat="server" />
<asp:TextBox id="pRequestCount" runat="server" />
<asp:TextBox id="pAttemptCount" runat="server" />
<asp:TextBox id="pNumRequests" runat="server" />
<asp:TextBox id="pMessage" runat="server" />
<dune:DateTimePicker id="pExpireDate" runat="server" />
<asp:DropDownList id="pRelease" runat="server" />
<asp:LinkButton id="updatePermission" runat="server" />
<asp:LinkButton id="cancelPermission" runat="server" />
<asp:Panel id="EditPermissionPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table><tr id="rowFilter" runat="server"></tr></table>
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowTitle" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
<asp:Label id="curSort" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true" OnSortCommand="Sort_Grid" OnItemDataBound="EnumGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eFullName" runat="server" />
  <asp:Label id="eType" runat="server" />
  <asp:Label id="eItem" runat="server" />
  <asp:Label id="eRequest" runat="server" />
  <asp:Label id="eAttempt" runat="server" />
  <asp:Label id="eNumRequest" runat="server" />
  <asp:Label id="eBlock" runat="server" />
  <asp:Label id="eManage" runat="server" />
  <asp:Label id="eExpire" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<bc:DbCombo id="tItemIDs" runat="server" />
<bc:DbCombo id="tUsers" runat="server" />
<bs:UserDetails id="eUsers" runat="server" />
<uc:SectionControl id="pSelectType" runat="server" />
