<%@ Control Inherits="beldaVan.EditMods.EditSkins" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="FileControl" Src="~/beldaVan/Control/FileControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eBack" runat="server" />
  <asp:HyperLink id="eLink" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="portalFilter" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="SkinsPortalID" runat="server" />
<asp:Label id="SkinsRelease" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curSkinsID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="SkinsList" runat="server" />
<asp:ImageButton id="SkinsViewBtn" runat="server" />
<asp:ImageButton id="SkinsEditBtn" runat="server" />
<asp:ImageButton id="SkinsAddBtn" runat="server" />
<asp:ImageButton id="SkinsReleaseBtn" runat="server" />
<asp:ImageButton id="SkinsDeleteBtn" runat="server" />
<asp:LinkButton id="updateSkins" runat="server" />
<asp:LinkButton id="cancelSkins" runat="server" />
<asp:Panel id="EditSkinsPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<igtab:UltraWebTab id="tabSkin" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="sTitle" runat="server" />
   <uc:FileControl id="sCssPath" runat="server" />
   <uc:ColorControl id="sBackColor" runat="server" />
   <asp:TextBox id="sDescription" runat="server" />
   <asp:DropDownList id="sRelease" runat="server" />
   <uc:ColorControl id="sTextColor" runat="server" />
   <uc:ColorControl id="sNeutralColor" runat="server" />
   <uc:ColorControl id="sShadeColor" runat="server" />
   <uc:ColorControl id="sBorderColor" runat="server" />
   <uc:ColorControl id="sSelectColor" runat="server" />
   <uc:ImageControl id="sImgFile" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
