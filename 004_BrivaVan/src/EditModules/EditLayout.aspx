<%@ Page Inherits="BrivaVan.EditMods.EditLayout" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<html>
<head><link id="sysCSS" runat="server" /><link id="pdCSS" runat="server" /></head>
<body>
<form id="Form1" runat="server">
<asp:DropDownList id="configType" runat="server" AutoPostBack="true" />
<asp:DropDownList id="moduleType" runat="server" />
<asp:TextBox id="moduleTitle" runat="server" />
<asp:Button id="SetModuleBtn" runat="server" />
<asp:Button id="AddModuleBtn" runat="server" />
<asp:HyperLink id="reviewPage" runat="server" />
<asp:HyperLink id="editPage" runat="server" />
<asp:HyperLink id="facePage" runat="server" />
<asp:HyperLink id="skinPage" runat="server" />
<asp:HyperLink id="portalPage" runat="server" />
<asp:Image id="modIcon" runat="server" />
<asp:Button id="updateModules" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:PlaceHolder id="layoutPanel" runat="server" />
<igtab:UltraWebTab id="tabModule" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:Button id="SetPage" runat="server" />
   <asp:DropDownList id="currentPage" runat="server" />
   <asp:DropDownList id="clonePage" runat="server" />
   <asp:Button id="cloneMods" runat="server" />
   <asp:Button id="copyPage" runat="server" />
   <asp:DropDownList id="pTitleBar" runat="server" />
   <asp:DropDownList id="pTabList" runat="server" />
   <asp:DropDownList id="pPopupBar" runat="server" />
   <asp:DropDownList id="pStatusBar" runat="server" />
   <asp:DropDownList id="pMenuBar" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabAbout" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="pTab" runat="server" />
   <asp:TextBox id="pageTitle" runat="server" />
   <asp:DropDownList id="pFacesID" runat="server" />
   <asp:DropDownList id="pSkinsID" runat="server" />
   <asp:DropDownList id="pageReview" runat="server" />
   <asp:DropDownList id="pageStatus" runat="server" />
   <asp:Label id="modLabel" runat="server" />
   <asp:Label id="aboutText" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
</form>
</body>
</html>
