<%@ Control Inherits="BrivaVan.EditMods.EditJumpPages" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:SectionControl id="jpSelectType" runat="server" />
   <uc:PageControl id="jpPageType" runat="server" />
   <asp:TextBox id="jpTitle" runat="server" />
   <asp:Label id="mgPortalID" runat="server" />
   <asp:CheckBoxList id="jpViewRoles" runat="server" />
   <asp:TextBox id="jpKey" runat="server" />
   <asp:TextBox id="jpPwd" runat="server" />
   <asp:TextBox id="jpDescription" runat="server" />
   <asp:TextBox id="jpAppendVars" runat="server" />
   <asp:DropDownList id="jpRelease" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Label id="noPages" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:Label id="curjPageID" runat="server" />
<asp:Label id="curMainGroupNumber" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="jPageList" runat="server" />
<asp:ImageButton id="jPageReleaseBtn" runat="server" />
<asp:ImageButton id="jPageAddBtn" runat="server" />
<asp:ImageButton id="jPageEditBtn" runat="server" />
<asp:ImageButton id="jPageDeleteBtn" runat="server" />
<asp:ImageButton id="jPageGroupBtn" runat="server" />
<asp:Label id="gMasterTypeID" runat="server" />
<asp:LinkButton id="updatejPage" runat="server" />
<asp:LinkButton id="canceljPage" runat="server" />
<asp:Panel id="EditjPagePane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:DropDownList id="enumList" runat="server" AutoPostBack="true" />
<asp:Label id="curSort" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AllowSorting="true" />
<table id="tbljPage" runat="server"></table>
<table id="tblDisplay" runat="server"></table>
