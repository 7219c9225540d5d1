<%@ Control Inherits="beldaVan.EditMods.EditPortal" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<igtab:UltraWebTab id="tabPortal" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:Label id="ptGUID" runat="server" />
   <asp:DropDownList id="ddGroup" runat="server" />
   <asp:CheckBox id="pIsFacable" runat="server" />
   <asp:CheckBox id="pIsSkinable" runat="server" />
   <asp:CheckBox id="pAutoLogin" runat="server" />
   <asp:Label id="pRelease" runat="server" />
   <asp:TextBox id="pName" runat="server" />
   <asp:TextBox id="pShort" runat="server" />
   <asp:TextBox id="pAlias" runat="server" />
   <asp:TextBox id="pURL" runat="server" />
   <asp:TextBox id="pDesc" runat="server" />
   <uc:EditorControl id="pTerms" runat="server" />
   <asp:CheckBox id="pDefault" runat="server" />
   <asp:CheckBox id="pProtect" runat="server" />
   <asp:DropDownList id="ddFace" runat="server" />
   <asp:DropDownList id="ddSkin" runat="server" />
   <asp:CheckBoxList id="pViewRoles" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:ImageButton id="PortalReleaseBtn" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curPortalID" runat="server" />
<asp:ListBox id="PortalList" runat="server" />
<asp:ImageButton id="PortalEditBtn" runat="server" />
<asp:ImageButton id="PortalAddBtn" runat="server" />
<asp:ImageButton id="PortalDeleteBtn" runat="server" />
<asp:LinkButton id="updatePortal" runat="server" />
<asp:LinkButton id="cancelPortal" runat="server" />
<asp:Panel id="EditPortalPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
