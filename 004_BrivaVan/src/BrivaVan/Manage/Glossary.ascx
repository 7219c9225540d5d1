<%@ Control Inherits="BrivaVan.Manage.Glossary" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<asp:DropDownList id="filterType" runat="server" AutoPostBack="true" />
<asp:Label id="CurGlossaryListID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblPageCount2" runat="server" />
<asp:Label id="RecordCount2" runat="server" />
<asp:Label id="no" runat="server" />
<asp:DataGrid id="displayGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="wrdStatus" runat="server" />
  <asp:Label id="wrdTitle" runat="server" />
  <asp:Label id="wrdType" runat="server" />
  <asp:Label id="wrdDate" runat="server" />
  <asp:ImageButton id="wrdEdit" runat="server" />
  <asp:ImageButton id="wrdDelete" runat="server" />
  <asp:ImageButton id="wrdLink" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="filterStatus" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="First" runat="server" />
<asp:LinkButton id="Previous" runat="server" />
<asp:LinkButton id="NextSet" runat="server" />
<asp:LinkButton id="Last" runat="server" />
<asp:Panel id="ViewGlossaryPane" runat="server" />
<div id="PageOptions" runat="server"></div>
<table><tr id="rowPortal" runat="server"></tr></table>
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curListTypeID" runat="server" />
<asp:Label id="curFilterTypeID" runat="server" />
<asp:Label id="curGlossaryID" runat="server" />
<asp:DropDownList id="curGlossaryFocus" runat="server" AutoPostBack="true" />
<asp:TextBox id="curGlossaryname" runat="server" />
<asp:DropDownList id="TreeIndex" runat="server" AutoPostBack="true" />
<asp:DropDownList id="itemFilter" runat="server" AutoPostBack="true" />
<asp:ListBox id="GlossaryList" runat="server" />
<asp:Label id="tGlossaryID" runat="server" />
<asp:Label id="tGlossaryType" runat="server" />
<asp:Label id="tGlossaryTitle" runat="server" />
<asp:Label id="tGlossaryRelease" runat="server" />
<asp:ImageButton id="GlossaryUpBtn" runat="server" />
<asp:ImageButton id="GlossaryDownBtn" runat="server" />
<asp:ImageButton id="GlossaryViewBtn" runat="server" />
<asp:ImageButton id="GlossaryLinkBtn" runat="server" />
<asp:ImageButton id="GlossaryReleaseBtn" runat="server" />
<asp:ImageButton id="GlossaryEditBtn" runat="server" />
<asp:ImageButton id="GlossaryAddBtn" runat="server" />
<asp:ImageButton id="GlossaryReleaseAllBtn" runat="server" />
<asp:ImageButton id="GlossaryDeleteBtn" runat="server" />
<asp:ImageButton id="GlossarySyncAll" runat="server" />
<asp:Label id="GlossaryCount" runat="server" />
<asp:TextBox id="gTitle" runat="server" />
<asp:Label id="gPortalID" runat="server" />
<asp:TextBox id="gWord" runat="server" />
<asp:TextBox id="gDefine" runat="server" />
<uc:GlobalControl id="gGlossaryType" runat="server" />
<asp:CheckBox id="gAutoActive" runat="server" />
<asp:ListBox id="gAlsoSee" runat="server" />
<asp:Button id="gAddWord" runat="server" />
<asp:Button id="gRemoveWord" runat="server" />
<asp:DropDownList id="gRelease" runat="server" />
<asp:TextBox id="gSuggestedFlag" runat="server" />
<asp:Label id="linkGlossaryTitle" runat="server" />
<asp:DropDownList id="linkGlossaryFocus" runat="server" AutoPostBack="true" />
<asp:ListBox id="linkList" runat="server" />
<asp:TextBox id="lgAltTitle" runat="server" />
<asp:DropDownList id="lgIsHome" runat="server" />
<asp:DropDownList id="lgGlossaryType" runat="server" />
<asp:Label id="lgSort" runat="server" />
<asp:Label id="lgRelease" runat="server" />
<asp:Label id="lgState" runat="server" />
<asp:LinkButton id="updateGlossary" runat="server" />
<asp:LinkButton id="cancelGlossary" runat="server" />
<asp:Panel id="EditGlossaryPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table><tr id="ListItem1" runat="server"></tr></table>
<table><tr id="ListItem2" runat="server"></tr></table>
<table><tr id="rowFilter" runat="server"></tr></table>
<table><tr id="rowList" runat="server"></tr></table>
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowTitle" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
<table id="tblItem" runat="server"></table>
<table id="tblTable" runat="server"></table>
<table id="tblLink" runat="server"></table>
<table><tr id="rowCombo" runat="server"></tr></table>
<bc:DbCombo id="tGlossarys" runat="server" />
<bc:DbCombo id="lgGlossary" runat="server" />
<bc:DbCombo id="gGlossary" runat="server" />
