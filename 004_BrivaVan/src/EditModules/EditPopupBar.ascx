<%@ Control Inherits="BrivaVan.EditMods.EditPopupBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<table><tr><td id="cellPreview" runat="server"></td></tr></table>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="PopupList" runat="server" />
<asp:ImageButton id="PopupViewBtn" runat="server" />
<asp:ImageButton id="PopupEditBtn" runat="server" />
<asp:ImageButton id="PopupAddBtn" runat="server" />
<asp:ImageButton id="PopupReleaseBtn" runat="server" />
<asp:ImageButton id="PopupDeleteBtn" runat="server" />
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="pURLTarget" runat="server" />
   <asp:TextBox id="pIName" runat="server" />
   <asp:DropDownList id="pPortalID" runat="server" />
   <asp:DropDownList id="pPopupAction" runat="server" />
   <asp:TextBox id="pPopRepeat" runat="server" />
   <asp:TextBox id="pPopSeed" runat="server" />
   <asp:DropDownList id="pRelease" runat="server" />
   <asp:DropDownList id="pShowTitle" runat="server" />
   <asp:TextBox id="pTitle" runat="server" />
   <asp:TextBox id="pWidth" runat="server" />
   <asp:TextBox id="pHeight" runat="server" />
   <asp:TextBox id="pOffsetX" runat="server" />
   <asp:TextBox id="pOffsetY" runat="server" />
   <asp:DropDownList id="pIsDragable" runat="server" />
   <asp:DropDownList id="pIsDocking" runat="server" />
   <asp:TextBox id="pDelayedShow" runat="server" />
   <asp:TextBox id="pDelayedHide" runat="server" />
   <asp:DropDownList id="pWindowScroll" runat="server" />
   <asp:TextBox id="pWindowSizeX" runat="server" />
   <asp:TextBox id="pWindowSizeY" runat="server" />
   <asp:TextBox id="pAppendVars" runat="server" />
   <asp:CheckBoxList id="pViewRoles" runat="server" />
   <uc:SectionControl id="pSelectType" runat="server" />
   <uc:PageControl id="pPageType" runat="server" />
   <uc:EditorControl id="pWindowMessage" runat="server" />
   <uc:EditorControl id="pMessage" runat="server" />
   <asp:DropDownList id="pPopupStyle" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Button id="updatePopup" runat="server" />
<asp:Button id="cancelPopup" runat="server" />
<asp:Panel id="EditPopupPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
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
  <asp:Label id="eImp" runat="server" />
  <asp:Label id="eViews" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<uc:CssControl id="pPopupcss" runat="server" />
