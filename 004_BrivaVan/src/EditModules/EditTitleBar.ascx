<%@ Control Inherits="BrivaVan.EditMods.EditTitleBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<asp:DropDownList id="itemFilter" runat="server" AutoPostBack="true" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eType" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eDesc" runat="server" />
  <asp:Label id="eImage" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="htmlFilter" runat="server" AutoPostBack="true" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:HyperLink id="helpImage" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:LinkButton id="SelectBtn" runat="server" />
<asp:LinkButton id="ExitBtn" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<table><tr><td id="cellPreview" runat="server"></td></tr></table>
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curTitleBarID" runat="server" />
<asp:ListBox id="TitleList" runat="server" />
<asp:ImageButton id="TitleViewBtn" runat="server" />
<asp:ImageButton id="TitleEditBtn" runat="server" />
<asp:ImageButton id="TitleAddBtn" runat="server" />
<asp:ImageButton id="TitleReleaseBtn" runat="server" />
<asp:ImageButton id="TitleDeleteBtn" runat="server" />
<asp:LinkButton id="updateTitle" runat="server" />
<asp:LinkButton id="cancelTitle" runat="server" />
<asp:Panel id="EditTitlePane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="dlImageAlign" runat="server" />
   <asp:DropDownList id="titlePortalID" runat="server" />
   <asp:DropDownList id="titleRelease" runat="server" />
   <asp:TextBox id="titleName" runat="server" />
   <asp:DropDownList id="dlTextAlign" runat="server" />
   <uc:CssControl id="titleCSS" runat="server" />
   <asp:TextBox id="titleURL" runat="server" />
   <uc:EditorControl id="titleDesc" runat="server" />
   <uc:CssControl id="titleDescCSS" runat="server" />
   <asp:CheckBox id="ShowDesc" runat="server" />
   <asp:CheckBox id="ShowTitle" runat="server" />
   <uc:ImageControl id="titleImage" runat="server" />
   <asp:TextBox id="titleImageWidth" runat="server" />
   <uc:CssControl id="titleImageCSS" runat="server" />
   <asp:CheckBox id="ShowImage" runat="server" />
   <uc:GlobalControl id="TitleType" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
