<%@ Control Inherits="BrivaVan.EditMods.EditFlash" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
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
  <asp:HyperLink id="eLink" runat="server" />
  <asp:Label id="eSuggest" runat="server" />
  <asp:Label id="eExpire" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="htmlFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<bc:DbCombo id="tFLASHs" runat="server" />
<asp:DropDownList id="itemFilter" runat="server" />
<asp:Label id="tFLASHID" runat="server" />
<asp:Label id="tFLASHType" runat="server" />
<asp:Label id="tFLASHTitle" runat="server" />
<asp:Label id="tFLASHRelease" runat="server" />
<table><tr id="rowFilter" runat="server"></tr></table>
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowTitle" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
<asp:TextBox id="fCodebase" runat="server" />
<asp:TextBox id="fClassID" runat="server" />
<uc:ImageControl id="fFlashFile" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="fPortalID" runat="server" />
<asp:Label id="curFlashTextID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" />
<asp:ImageButton id="FlashViewBtn" runat="server" />
<asp:ImageButton id="FlashEditBtn" runat="server" />
<asp:ImageButton id="FlashAddBtn" runat="server" />
<asp:ImageButton id="FlashReleaseBtn" runat="server" />
<asp:ImageButton id="FlashDeleteBtn" runat="server" />
<asp:LinkButton id="SelectBtn" runat="server" />
<asp:LinkButton id="ExitBtn" runat="server" />
<asp:TextBox id="fTitle" runat="server" />
<uc:GlobalControl id="fFlashType" runat="server" />
<asp:TextBox id="fName" runat="server" />
<asp:TextBox id="fWidth" runat="server" />
<asp:TextBox id="fHeight" runat="server" />
<asp:DropDownList id="fQuality" runat="server" />
<uc:ColorControl id="fBGColor" runat="server" />
<asp:CheckBox id="fIsLoop" runat="server" />
<asp:TextBox id="fExpire" runat="server" />
<asp:DropDownList id="fRelease" runat="server" />
<asp:TextBox id="fSuggestedFlag" runat="server" />
<asp:LinkButton id="updateFlash" runat="server" />
<asp:LinkButton id="cancelFlash" runat="server" />
<asp:Panel id="EditFlashPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table><tr><td id="cellPreview" runat="server"></td></tr></table>
