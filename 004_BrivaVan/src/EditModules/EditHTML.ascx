<%@ Control Inherits="BrivaVan.EditMods.EditHTML" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bs" Namespace="beldaVan.Support" Assembly="BrivaVan.Web" %>
<asp:Panel id="SystemMSG1" runat="server" />
<table><tr id="rowTitle" runat="server"></tr></table>
<asp:LinkButton id="ExitBtn" runat="server" />
<asp:LinkButton id="SelectBtn" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:HyperLink id="flipCB" runat="server" />
<table id="hideCB" runat="server"></table>
<asp:Label id="tHTMLID" runat="server" />
<asp:Label id="tHTMLType" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="tHTMLTitle" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="tHTMLRelease" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DropDownList id="htmlFilter" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:Label id="hModuleID" runat="server" />
<asp:DropDownList id="itemFilter" runat="server" />
<asp:Label id="curHTMLTextID" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:LinkButton id="updateHTML" runat="server" />
<asp:LinkButton id="cancelHTML" runat="server" />
<asp:Panel id="EditHTMLPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<igtab:UltraWebTab id="tabHTML" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:CssControl id="cssContainer" runat="server" />
   <asp:CheckBox id="hAutoActivate" runat="server" />
   <uc:GlobalControl id="hHTMLType" runat="server" />
   <asp:TextBox id="hSuggestedFlag" runat="server" />
   <asp:DropDownList id="hPortalID" runat="server" />
   <asp:DropDownList id="hRelease" runat="server" />
   <asp:TextBox id="hTitle" runat="server" />
   <uc:EditorControl id="hDesktop" runat="server" />
   <asp:TextBox id="hMobileSummary" runat="server" />
   <uc:EditorControl id="hMobile" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<bs:ItemSelection id="aList" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eType" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eSuggest" runat="server" />
  <asp:Label id="eDate" runat="server" />
  <asp:Label id="eActivate" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<asp:Label id="curSort" runat="server" />
<table id="PageOptions" runat="server"></table>
<table><tr id="rowFilter" runat="server"></tr></table>
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
