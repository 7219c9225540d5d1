<%@ Control Inherits="BrivaVan.EditMods.EditRSSFeed" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="bs" Namespace="beldaVan.Support" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="rSyndicateURL" runat="server" />
   <asp:TextBox id="rCopyright" runat="server" />
   <asp:TextBox id="rTTLNumber" runat="server" />
   <asp:DropDownList id="rSectionType" runat="server" />
   <asp:DropDownList id="rFilterResponses" runat="server" />
   <asp:TextBox id="rTitle" runat="server" />
   <asp:TextBox id="rNumElements" runat="server" />
   <asp:DropDownList id="rListType" runat="server" />
   <asp:DropDownList id="rUseGUID" runat="server" />
   <uc:EditorControl id="rDescription" runat="server" />
   <asp:DropDownList id="rRelease" runat="server" />
   <asp:DropDownList id="rLanguageID" runat="server" />
   <bs:UserDetails id="rUsers" runat="server" />
   <uc:ImageControl id="rRssImage" runat="server" />
   <asp:TextBox id="rAltTitle" runat="server" />
   <asp:TextBox id="rSuggestedFlag" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eListType" runat="server" />
  <asp:Label id="eSectionType" runat="server" />
  <asp:HyperLink id="eLink" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="sectionFilter" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="RSSPortalID" runat="server" />
<asp:Label id="RSSRelease" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curRSSID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="RSSList" runat="server" />
<asp:ImageButton id="RSSReleaseBtn" runat="server" />
<asp:ImageButton id="RSSEditBtn" runat="server" />
<asp:ImageButton id="RSSAddBtn" runat="server" />
<asp:ImageButton id="RSSDeleteBtn" runat="server" />
<asp:LinkButton id="updateRSS" runat="server" />
<asp:LinkButton id="cancelRSS" runat="server" />
<asp:Panel id="EditRSSPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
